' Shows a grid of drawing paths and lets the user add, remove or open them, keeping the
' ASOCIACIONES table on conexionProyecto in step with the grid. The caller must set cCad and
' conexionProyecto and call ConectaDataSource before the form loads, because the grid setup looks
' up the Id, Ruta and Tipo columns by name. Adding asks cCad for a path, appends a row, inserts it
' in the database and copies the database Id back into the row. Removing deletes the grid row and,
' when it has a numeric Id, the database record. Opening stores the path in rutaSeleccionada, sets
' opcion to Yes and closes the dialog.
Imports System.IO

Public Class DlgSeleccionPlanos
    ''' <summary>
    ''' Same object as the grid's data source, set by ConectaDataSource; until then it is Nothing,
    ''' which AgregarPlano checks for.
    ''' </summary>
    Dim tablaPlanos As DataTable
    ''' <summary>
    ''' Last row created by AgregarPlano; GuardarPlanoSeleccionado writes the new database Id into
    ''' it, and RemueveFila removes it.
    ''' </summary>
    Dim fila As DataRow
    Dim rutaReferenciaDefault = Application.StartupPath + "\Referencias"
    Public cCad As ControlCad
    Public rutaSeleccionada As String
    Public rutaReferencias As String
    ''' <summary>
    ''' Stays No unless AbrirPlano sets it to Yes just before closing, so the caller should read
    ''' rutaSeleccionada only when this is Yes.
    ''' </summary>
    Public opcion As DialogResult = DialogResult.No
    Public adaptador As SqlServerCe.SqlCeDataAdapter


    Public conexionProyecto As SqlServerCe.SqlCeConnection

    ''' <summary>
    ''' The grid binds to the object itself and tablaPlanos keeps a reference to it, so the object
    ''' must be a DataTable for that assignment to succeed.
    ''' </summary>
    Public Sub ConectaDataSource(dataSource As Object)
        gridPlanos.DataSource = dataSource
        Me.tablaPlanos = dataSource
    End Sub

    Private Sub ConfiguraGrid()

        gridviewPlanos.Columns("Id").Caption = "Id"
        gridviewPlanos.Columns("Ruta").Caption = "Ruta del plano"


        ' A VisibleIndex of -1 hides Id and Tipo from view while their values stay in the bound
        ' rows.
        gridviewPlanos.Columns("Id").VisibleIndex = -1
        gridviewPlanos.Columns("Tipo").VisibleIndex = -1
        ' Ruta is shown with a button editor, and AllowEdit False stops the path from being typed
        ' over by hand.
        gridviewPlanos.Columns("Ruta").ColumnEdit = repositorBtnSeleccionarPlano
        gridviewPlanos.Columns("Ruta").OptionsColumn.AllowEdit = False
    End Sub

    Private Sub SeleccionPlanos_Load(sender As Object, e As EventArgs) Handles Me.Load
        ConfiguraGrid()
    End Sub

    Private Sub btnAgregarPlano_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnAgregarPlano.ItemClick
        AgregarPlano()
    End Sub


    Private Sub AgregarPlano()
        If IsNothing(tablaPlanos) Then
            MsgBox("No existe la tabla de planos", MsgBoxStyle.Critical, "OPUS CAD")
            Exit Sub
        End If
        Dim ruta As String = cCad.AbrirDialogoPlano()
        ' A Nothing path from the drawing dialog ends the method before any row is added.
        If IsNothing(ruta) Then Exit Sub
        ' The row is added inside BeginDataUpdate/EndDataUpdate so the grid refreshes once, and
        ' MoveLast then focuses it so FocusedRowHandle below points to the new row.
        gridviewPlanos.BeginDataUpdate()
        fila = tablaPlanos.NewRow
        tablaPlanos.Rows.Add(fila)
        gridviewPlanos.EndDataUpdate()
        gridviewPlanos.MoveLast()

        gridviewPlanos.RefreshEditor(False)
        Dim index As Integer = gridviewPlanos.FocusedRowHandle
        If index <> -1 Then
            Dim nombre As String = Path.GetFileNameWithoutExtension(ruta)
            ' The new row gets type 0 both in the grid and in the database insert.
            gridviewPlanos.SetRowCellValue(index, "Ruta", ruta)
            gridviewPlanos.SetRowCellValue(index, "Tipo", 0)
            GuardarPlanoSeleccionado(ruta, 0)
        End If
    End Sub


    Private Sub AgregarPlanoViejo()
        If IsNothing(tablaPlanos) Then
            MsgBox("No existe la tabla de planos", MsgBoxStyle.Critical, "OPUS CAD")
            Exit Sub
        End If
        gridviewPlanos.BeginDataUpdate()
        fila = tablaPlanos.NewRow
        tablaPlanos.Rows.Add(fila)
        gridviewPlanos.EndDataUpdate()
        gridviewPlanos.SelectRow(gridviewPlanos.RowCount - 1)
    End Sub

    Private Sub repositorBtnBuscarCarpetaReferencia_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles repositorBtnBuscarCarpetaReferencia.ButtonClick
        SeleccionCarpetaReferencias()
    End Sub

    ''' <summary>
    ''' Removes only the row held in fila, the one most recently added.
    ''' </summary>
    Private Sub RemueveFila()

        tablaPlanos.Rows.Remove(fila)
        gridPlanos.RefreshDataSource()

    End Sub

    Private Sub SeleccionCarpetaReferencias()

        Dim selectorCarpeta = New FolderBrowserDialog

        If selectorCarpeta.ShowDialog() = DialogResult.OK Then
            ' The updated RutaReferencia value is written between BeginUpdate and EndUpdate so the
            ' grid repaints once.
            gridPlanos.BeginUpdate()
            ' Writes to the focused row, the one whose button was clicked.
            gridviewPlanos.GetDataRow(gridviewPlanos.FocusedRowHandle)("RutaReferencia") = selectorCarpeta.SelectedPath
            gridPlanos.EndUpdate()
        End If

    End Sub

    Private Sub gridviewPlanos_MouseDown(sender As Object, e As MouseEventArgs) Handles gridviewPlanos.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            menuPlanos.ShowPopup(MousePosition)
        End If
    End Sub

    Private Sub btnQuitarPlano_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnQuitarPlano.ItemClick
        QuitarPLano()
    End Sub

    Private Sub QuitarPLano()
        ' A handle of -1 means no row is focused, so there is nothing to delete.
        Dim index As Integer = gridviewPlanos.FocusedRowHandle
        If index = -1 Then Exit Sub
        If MsgBox("¿Seguro desea eliminar el plano?", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "OPUS CAD") = MsgBoxResult.Yes Then
            Dim id As Integer = -1
            ' A row whose Id is missing or not numeric leaves id at -1, so only the grid row is
            ' removed and the database is not touched.
            Try
                If IsNumeric(gridviewPlanos.GetDataRow(index)("Id")) Then
                    id = gridviewPlanos.GetDataRow(index)("Id")
                End If
            Catch ex As Exception

            End Try
            ' The Id is read before DeleteRow because the handle no longer refers to that row
            ' after deletion.
            gridviewPlanos.DeleteRow(index)
            If id >= 0 Then EliminarPlanoSeleccionado(id) 'Elimina directamente de la BD, es la forma más segura
        End If

    End Sub

    Private Sub SeleccionPlanos_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Teclazo(e)
    End Sub

    Private Sub gridPlanos_KeyDown(sender As Object, e As KeyEventArgs) Handles gridPlanos.KeyDown
        Teclazo(e)
    End Sub

    ''' <summary>
    ''' Shared by the form's and the grid's KeyDown: Insert adds a drawing, Delete removes the
    ''' focused one, and other keys are ignored.
    ''' </summary>
    Private Sub Teclazo(e As KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Insert
                AgregarPlano()
            Case Keys.Delete
                QuitarPLano()
            Case Else

        End Select
    End Sub

    Private Sub InsertaPLano()
        gridviewPlanos.AddNewRow()
    End Sub

    ''' <summary>
    ''' Creates a database at the given path, defines a Referencias table with seven columns on a
    ''' new connection, and closes that connection afterwards.
    ''' </summary>
    Private Sub CrearArchivoReferencias(rutaReferencias As String)
        SqlCrearBaseDeDatos(rutaReferencias, "OpusAdmin")
        Dim sqlConexion As System.Data.SqlServerCe.SqlCeConnection = Nothing
        SqlConexionNueva(rutaReferencias, sqlConexion)

        Dim campos As New List(Of String)
        campos.Add("Id int ")
        campos.Add("LibroExcel nvarchar(4000) ")
        campos.Add("HojaExcel nvarchar(4000) ")
        campos.Add("CeldaExcel nvarchar(4000) ")
        campos.Add("Medicion float ")
        campos.Add("RutaPlano nvarchar(4000) ")
        campos.Add("Handle nvarchar(50)")
        SqlCrearTabla(sqlConexion, "Referencias", campos)
        SqlCerrarConexion(sqlConexion)

    End Sub

    Private Sub btnAbrirPlano_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnAbrirPlano.ItemClick
        AbrirPlano()
    End Sub


    Private Sub AbrirPlano()
        ' Negative handles mean no ordinary data row is focused, so the dialog stays open.
        If IsNothing(gridviewPlanos.FocusedRowHandle) Or gridviewPlanos.FocusedRowHandle < 0 Then
            Exit Sub
        End If

        rutaSeleccionada = (gridviewPlanos.GetDataRow(gridviewPlanos.FocusedRowHandle)("Ruta"))

        ' opcion is set before Close so the caller sees Yes together with the chosen path.
        opcion = DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub gridviewPlanos_DoubleClick(sender As Object, e As EventArgs) Handles gridviewPlanos.DoubleClick
        AbrirPlano()
    End Sub


    ''' <summary>
    ''' Runs on conexionProyecto, so the caller must supply that connection before any drawing is
    ''' added.
    ''' </summary>
    Private Sub GuardarPlanoSeleccionado(ruta As String, tipo As Integer)
        Dim consulta As String = "INSERT INTO ASOCIACIONES (RUTA,TIPO) VALUES (@ruta,@tipo)"
        Dim comando As New SqlServerCe.SqlCeCommand
        comando.Connection = conexionProyecto
        comando.CommandText = consulta
        comando.Parameters.AddWithValue("@ruta", ruta)
        comando.Parameters.AddWithValue("@tipo", tipo)
        comando.ExecuteNonQuery()
        ' The row added gets its Id, so Quitar can delete it in the same dialog.
        comando.CommandText = "SELECT MAX(ID) FROM ASOCIACIONES"
        fila("Id") = comando.ExecuteScalar()
        comando.Dispose()

    End Sub

    ''' <summary>
    ''' The delete is matched by Id alone, so an Id with no record changes nothing.
    ''' </summary>
    Private Sub EliminarPlanoSeleccionado(id As Integer)
        Dim consulta As String = "DELETE FROM ASOCIACIONES WHERE ID = @id"
        Dim comando As New SqlServerCe.SqlCeCommand
        comando.Connection = conexionProyecto
        comando.CommandText = consulta
        comando.Parameters.AddWithValue("@id", id)
        comando.ExecuteNonQuery()
        comando.Dispose()
    End Sub

    Private Sub BarLargeButtonItem1_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarLargeButtonItem1.ItemClick

    End Sub

    Private Sub DlgSeleccionPlanos_HelpRequested(sender As Object, hlpevent As HelpEventArgs) Handles Me.HelpRequested

    End Sub
End Class
