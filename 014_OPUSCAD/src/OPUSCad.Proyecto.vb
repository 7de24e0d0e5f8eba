' Links a CAD drawing viewer (ControlCad1) with a SQL Server Compact project database and an open
' spreadsheet, so that a spreadsheet cell can point to drawing entities. Opening a project
' reconnects conexionProyecto, loads the project, association and label tables, enables the
' toolbar, and then reopens the last plan and spreadsheet stored in the first PROYECTO row.
' REFERENCIAS rows key a workbook, sheet and cell to a plan path and an entity handle. Saving
' writes rows for ControlCad1.listaEntidades; lookup by the active cell reopens the stored plan
' when it differs and shows each handle. Option Compare Text makes every string comparison here
' case-insensitive, including plan-path checks.
Option Compare Text

Imports System.Drawing.Printing
Imports System.IO
Imports System.Runtime.CompilerServices
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Partial Public Class OPUSCad
    Inherits System.Windows.Forms.UserControl

#Region "Oject Designer"


#End Region

    Public Sub completarAcciones(rutaPlano As String)

    End Sub

    Private Sub btnBarPiezas_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarPiezas.ItemClick
        Me.btnBarEtiquetar.Enabled = False
        ' The label button stays disabled while the measurement runs. A negative count from
        ' ContarEntidades skips AplicaMedicion entirely, while zero still reaches it.
        Dim numeroElementos As Double = ControlCad1.ContarEntidades()
        If numeroElementos >= 0 Then
            AplicaMedicion(numeroElementos, "", "", False)
        End If
        Me.btnBarEtiquetar.Enabled = True
    End Sub

    Private Sub btnBarFactorEscala_EditValueChanged(sender As Object, e As EventArgs) Handles btnBarFactorEscala.EditValueChanged
        ' CDbl converts with the current culture, so a value that is not numeric raises an
        ' exception inside this handler.
        factorEscala = CDbl(btnBarFactorEscala.EditValue)

    End Sub

    Private Sub btnBarCapas_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarCapas.ItemClick
        ControlCad1.Capas()
    End Sub

    Private Sub btnBarMover_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarMover.ItemClick
        ControlCad1.Mover()
    End Sub

    Private Sub btnBarDeshacer_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarDeshacer.ItemClick
        ControlCad1.Deshacer()
    End Sub

    Private Sub btnBarRehacer_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarRehacer.ItemClick
        ControlCad1.Rehacer()
    End Sub

    Private Sub AgregarPlanos()
        Dim dlgSelecionar As New DlgSeleccionPlanos
        dlgSelecionar.conexionProyecto = conexionProyecto
        dlgSelecionar.cCad = ControlCad1
        Dim dtaPlanos As New DataTable
        ' The dialog receives the adapter as well as the filled table. The command builder gives
        ' that adapter generated insert, update and delete commands, so edits made in the dialog
        ' can be written back with Update. Only a result of Yes opens the chosen plan.
        Dim daPlanos As New SqlServerCe.SqlCeDataAdapter("SELECT * FROM ASOCIACIONES WHERE TIPO = 0", conexionProyecto)
        Dim cbPlanos As New SqlServerCe.SqlCeCommandBuilder(daPlanos)
        daPlanos.Fill(dtaPlanos)
        dlgSelecionar.ConectaDataSource(dtaPlanos)
        dlgSelecionar.adaptador = daPlanos
        dlgSelecionar.ShowDialog()
        If dlgSelecionar.opcion = DialogResult.Yes Then
            AbrePlanoCad(dlgSelecionar.rutaSeleccionada)
        End If
    End Sub

    Private Sub CargaListaPlanos()
        Dim tblPlanos As New DataTable
        ' The adapter is disposed once Fill has run, and the filled table lives on as the grid's
        ' data source.
        Dim daPlanos As New SqlServerCe.SqlCeDataAdapter("SELECT * FROM REFERENCIAS WHERE TIPO = 0", conexionProyecto)
        Dim cb As New SqlServerCe.SqlCeCommandBuilder(daPlanos)
        daPlanos.Fill(tblPlanos)
        daPlanos.Dispose()
        CargaPlanos(tblPlanos)
    End Sub

    ''' <summary>
    ''' Requires the table to have Id and Ruta columns. Ruta is shown read-only under the caption
    ''' Planos.
    ''' </summary>
    Private Sub CargaPlanos(tblPLanos As DataTable)
        GridControlPlanos.DataSource = tblPLanos
        GridViewPlanos.Columns("Id").Visible = False
        GridViewPlanos.Columns("Ruta").OptionsColumn.AllowEdit = False
        GridViewPlanos.Columns("Ruta").Caption = "Planos"
    End Sub

    ''' <summary>
    ''' lblPlano.Text keeps the full path even though the label is hidden, because both save methods
    ''' store lblPlano.Text as RutaPlano. rutaPlanoAbierto is what ObtenerLIstaHandles compares
    ''' against to avoid reopening the same plan.
    ''' </summary>
    Private Sub AbrePlanoCad(rutaPlano As String)
        rutaPlanoAbierto = rutaPlano
        ControlCad1.AbrirPlano(rutaPlano)
        planoAbierto = True
        SeteaBotonesEnabled()
        If Not desdeGenio Then GuardarUltimoPlanoAbierto(rutaPlano)
        lblPlano.Text = rutaPlano
        Me.lblPlano.Visible = False
        Me.lblRutaPlano.Caption = rutaPlano

    End Sub
    ''' <summary>
    ''' Existence is tested by cell, not by entity. With no row yet, the first entity inserts one,
    ''' and each later entity updates every row of that cell to its own handle. The plan is saved
    ''' only after the loop, and an exception shows a message and skips the remaining entities.
    ''' </summary>
    Private Sub GuardaReferencia(celda As String, medicion As Double)
        Try
            Dim existeEnTabla As String = ""
            For Each figid As vdFigure In ControlCad1.listaEntidades
                If Not ExisteReferencia(celda, existeEnTabla) Then
                    InsertarReferencia(celda, medicion, figid.Handle.Value, lblPlano.Text)
                Else
                    ActualizarReferencia(celda, medicion, lblPlano.Text, figid.Handle.Value)
                End If
            Next
            ControlCad1.GuardarPlano()
        Catch ex As Exception
            MsgBox("Error en guardar referencia: " + ex.Message, MsgBoxStyle.Critical, "OPUS CAD")
        End Try
    End Sub
    ''' <summary>
    ''' Clears every row of the cell, then inserts one row per entity, so three entities give three
    ''' rows and an empty list leaves none. Unlike GuardaReferencia, it does not save the plan.
    ''' </summary>
    Private Sub GuardaConjuntoReferencias(celda As String, medicion As Double)
        Try
            ELiminarReferencias(celda)
            For Each figid As vdFigure In ControlCad1.listaEntidades

                InsertarReferencia(celda, medicion, figid.Handle.Value, lblPlano.Text)

            Next
        Catch ex As Exception
            MsgBox("Error en guardar conjunto de referencias: " + ex.Message, MsgBoxStyle.Critical, "OPUS CAD")
        End Try
    End Sub
    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a quoted SQL literal, e.g. a'b becomes a''b.
    ''' </summary>
    Private Shared Function SqlTexto(valor As String) As String
        Return Replace(valor, "'", "''")
    End Function
    Private Function ExisteReferencia(celda As String, ByRef entityHandle As String) As Boolean
        Dim LibroExcel As String = ObtenerLibroAbierto()
        Dim HojaExcel As String = ObtenerHojaActiva()
        Dim drPlano As SqlServerCe.SqlCeDataReader
        Dim Sentencia As String = "SELECT * FROM REFERENCIAS WHERE "
        ' The key combines the open workbook, the active sheet and the given cell. The Handle of
        ' the first matching row goes back through entityHandle, and & "" turns DBNull into an
        ' empty string.
        Sentencia &= String.Format("LibroExcel = '{0}' AND HojaExcel = '{1}' AND CeldaExcel = '{2}'", SqlTexto(LibroExcel), SqlTexto(HojaExcel), SqlTexto(celda))
        Conexiones.SqlLlenarDataReader(drPlano, conexionProyecto, Sentencia, True)
        If drPlano.Read Then
            entityHandle = drPlano.Item("Handle") & ""
            Return True
        Else
            Return False
        End If
    End Function
    Private Sub InsertarReferencia(celda As String, medicion As Double, handle As String, rutaPlano As String)
        Dim libro As String = ObtenerLibroAbierto()
        Dim hoja As String = ObtenerHojaActiva()
        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim SQL As String = "INSERT INTO REFERENCIAS (LibroExcel,HojaExcel,CeldaExcel,Medicion,RutaPlano, Handle)"
        ' InvariantCulture writes the measurement with a period, e.g. 12.5 rather than 12,5, which
        ' would otherwise add an extra value to the list. The measurement goes in unquoted, while
        ' the handle is quoted as text.
        SQL &= String.Format(" values ('{0}','{1}','{2}',{3},'{4}','{5}')", SqlTexto(libro), SqlTexto(hoja), SqlTexto(celda), medicion.ToString(Globalization.CultureInfo.InvariantCulture), SqlTexto(rutaPlano), SqlTexto(handle))
        cmd.Connection = conexionProyecto
        cmd.CommandText = SQL
        cmd.ExecuteNonQuery()
        cmd.Dispose()
    End Sub

    Private Sub ActualizarReferencia(celda As String, medicion As Double, rutaPlano As String, handle As String)
        Dim libro As String = ObtenerLibroAbierto()
        Dim hoja As String = ObtenerHojaActiva()
        Dim cmd As New SqlServerCe.SqlCeCommand
        ' Here the measurement is written as a quoted literal ('12.5'), unlike the bare number in
        ' the INSERT. Every row matching the cell key is updated, whatever plan it belongs to.
        Dim SQL As String = String.Format("UPDATE REFERENCIAS SET Medicion = '{0}', RutaPlano = '{1}', Handle= '{2}'", medicion.ToString(Globalization.CultureInfo.InvariantCulture), SqlTexto(rutaPlano), SqlTexto(handle))
        SQL &= String.Format(" WHERE LibroExcel = '{0}' AND HojaExcel = '{1}' AND CeldaExcel = '{2}'", SqlTexto(libro), SqlTexto(hoja), SqlTexto(celda))
        cmd.Connection = conexionProyecto
        cmd.CommandText = SQL
        cmd.ExecuteNonQuery()
        cmd.Dispose()
    End Sub
    Private Sub ELiminarReferencias(celda As String)
        Dim libro As String = ObtenerLibroAbierto()
        Dim hoja As String = ObtenerHojaActiva()
        Dim cmd As New SqlServerCe.SqlCeCommand
        Dim SQL As String = "DELETE FROM REFERENCIAS "
        ' Deletes all rows for this workbook, sheet and cell, regardless of plan path or handle.
        SQL &= String.Format(" WHERE LibroExcel = '{0}' AND HojaExcel = '{1}' AND CeldaExcel = '{2}'", SqlTexto(libro), SqlTexto(hoja), SqlTexto(celda))
        cmd.Connection = conexionProyecto
        cmd.CommandText = SQL
        cmd.ExecuteNonQuery()
        cmd.Dispose()
    End Sub
    Private Sub GridViewPlanos_DoubleClick(sender As Object, e As EventArgs) Handles GridViewPlanos.DoubleClick
        ' Reads Ruta from the focused row of whichever table was last bound to the grid:
        ' tblAsociacionesPlanos or the REFERENCIAS table loaded by CargaPlanos.
        Dim rutaPlano As String = GridViewPlanos.GetDataRow(GridViewPlanos.FocusedRowHandle)("Ruta")
        AbrePlanoCad(rutaPlano)

    End Sub
    Private Sub btnBarReferencias_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarReferencias.ItemClick
        'Mostrar la pieza o entidad correspondiente a la celda
        ObtenerReferencia()
    End Sub
    Private Sub ObtenerReferencia()
        ' An empty cell address does nothing. ControlCad1.listaHandles is cleared only after the
        ' lookup, which may already have switched plans.
        Dim celdaExcel As String = ObtenerCeldaActiva()
        If celdaExcel <> "" Then
            Dim listaHandles As List(Of vdHandle) = ObtenerLIstaHandles(celdaExcel)
            ControlCad1.listaHandles.Clear()
            If listaHandles.Count > 0 Then
                For Each hnd As vdHandle In listaHandles
                    ' Errors are swallowed per handle, so one entity that cannot be shown does not
                    ' stop the rest.
                    Try
                        ControlCad1.MostrarReferencia(hnd)

                    Catch ex As Exception

                    End Try
                Next
            Else
                MsgBox("No existe ninguna referencia para la celda " & celdaExcel, MsgBoxStyle.Information, "OPUS CAD")
            End If
        End If


    End Sub
    Private Function ObtenerLIstaHandles(celdaExcel As String) As List(Of vdHandle)
        Dim listaHandles As New List(Of vdHandle)
        Dim LibroExcel As String = ObtenerLibroAbierto()
        Dim HojaExcel As String = ObtenerHojaActiva()
        Dim dr As SqlServerCe.SqlCeDataReader
        Dim Sentencia As String = "SELECT * FROM REFERENCIAS WHERE "
        Sentencia &= String.Format("LibroExcel = '{0}' AND HojaExcel = '{1}' AND CeldaExcel = '{2}'", SqlTexto(LibroExcel), SqlTexto(HojaExcel), SqlTexto(celdaExcel))
        Conexiones.SqlLlenarDataReader(dr, conexionProyecto, Sentencia, True)
        ' A row whose plan differs from rutaPlanoAbierto reopens that plan, and the comparison is
        ' case-insensitive. When rows span two plans, only the last one stays open, yet handles
        ' from both are returned.
        While dr.Read
            Dim dtbRutaPlano As String = dr.Item("RutaPlano") & ""
            If dtbRutaPlano <> rutaPlanoAbierto Then
                AbrePlanoCad(dr.Item("RutaPlano") & "")
            End If
            ' The stored handle must be decimal text, e.g. "255" becomes 255. Any other text
            ' raises an exception, which the caller does not catch.
            Dim hnd As New vdHandle(Convert.ToUInt64(dr.Item("Handle")))
            listaHandles.Add(hnd)
        End While
        Return listaHandles
    End Function
    Private Sub btnBarAbrirProyecto_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarAbrirProyecto.ItemClick
        DialgoAbrirProyecto()
    End Sub

    Private Sub btnBarCrearProyecto_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarCrearProyecto.ItemClick
        CrearProyectoOPUSCAD()
    End Sub

    Private Sub CrearProyectoOPUSCAD()
        Dim dlgCrearProy As New DlgCrearProyecto
        If dlgCrearProy.ShowDialog = DialogResult.Yes Then
            AbrirProyectoOPUSCAD(dlgCrearProy.filePath)
        End If
    End Sub

    Private Sub AbrirProyectoOPUSCAD(proyectoFileName As String)
        Try
            ' proyectoFullName and the four tables are replaced before any database work. On
            ' failure they keep the new, possibly empty, state.
            proyectoFullName = proyectoFileName
            Dim Sql As String
            Dim cmd As New SqlServerCe.SqlCeCommand
            Dim da As New SqlServerCe.SqlCeDataAdapter

            tblProyecto = New DataTable
            tblAsociacionesExcel = New DataTable
            tblAsociacionesPlanos = New DataTable
            tblEtiquetas = New DataTable

            ' The previous connection is closed before SqlConexionNueva is handed the same
            ' variable for the new file.
            If conexionProyecto.State = ConnectionState.Open Then
                conexionProyecto.Close()
            End If

            Conexiones.SqlConexionNueva(proyectoFileName, conexionProyecto)

            Sql = "SELECT * FROM PROYECTO"
            cmd.Connection = conexionProyecto
            cmd.CommandText = Sql
            da.SelectCommand = cmd
            da.Fill(tblProyecto)


            Sql = String.Format("SELECT * FROM ASOCIACIONES WHERE TIPO = {0}", CInt(TipoAsociacion.Plano))
            cmd = New SqlServerCe.SqlCeCommand
            cmd.Connection = conexionProyecto
            cmd.CommandText = Sql
            da = New SqlServerCe.SqlCeDataAdapter
            da.SelectCommand = cmd
            da.Fill(tblAsociacionesPlanos)

            Sql = String.Format("SELECT * FROM ASOCIACIONES WHERE TIPO = {0}", CInt(TipoAsociacion.Excel))
            cmd = New SqlServerCe.SqlCeCommand
            cmd.Connection = conexionProyecto
            cmd.CommandText = Sql
            da = New SqlServerCe.SqlCeDataAdapter
            da.SelectCommand = cmd
            da.Fill(tblAsociacionesExcel)


            Sql = "SELECT * FROM ETIQUETAS"
            cmd = New SqlServerCe.SqlCeCommand
            cmd.Connection = conexionProyecto
            cmd.CommandText = Sql
            da = New SqlServerCe.SqlCeDataAdapter
            da.SelectCommand = cmd

            ' Any failure while filling ETIQUETAS leads to creating the table and one default
            ' prefix, ETI-1, then filling again. A second failure goes to the outer Catch.
            Try
                da.Fill(tblEtiquetas)
            Catch ex As Exception
                Dim Campos As New List(Of String)
                Campos.Add("Prefijo nvarchar(25) PRIMARY KEY ")
                Campos.Add("Layer nvarchar(100) ")
                Campos.Add("Color nvarchar(100) ")
                Campos.Add("Decimales int ")
                Campos.Add("EscalaFont int ")
                Campos.Add("Font nvarchar(30) ")
                Campos.Add("ColumnaEtiqueta nvarchar(10) ")
                Campos.Add("ColumnaMedicion nvarchar(10)")
                Conexiones.SqlCrearTabla(conexionProyecto, "Etiquetas", Campos)
                ' ColumnaEtiqueta and ColumnaMedicion are left empty in the default row.
                Conexiones.ExecuteNonQuery("INSERT INTO ETIQUETAS (PREFIJO, LAYER, COLOR, DECIMALES, ESCALAFONT, FONT) VALUES ('ETI-1','OPUSCAD','64, 224, 208',2,1, 'Arial')", conexionProyecto)
                da.Fill(tblEtiquetas)
            End Try
            ' The same table instance is shared with ControlCad1 before InicializaEtiquetas runs.
            ControlCad1.tblEtiquetas = tblEtiquetas
            GridControlPlanos.DataSource = tblAsociacionesPlanos
            proyectoAbierto = True
            SeteaBotonesEnabled()

            ' The handlers are attached on the first project opened only, before its first prefix is selected.
            Static conManejadores As Boolean
            If Not conManejadores Then
                AddHandler ControlCad1.ParametrosCAD1.Etiqueta, AddressOf AgregaEtiqueta
                AddHandler ControlCad1.ParametrosCAD1.CambioPrefijo, AddressOf ActualizaConfiguracionParametros

                AddHandler ControlCad1.eventoParametros, AddressOf EventoParametrosCad
                conManejadores = True
            End If
            ControlCad1.InicializaEtiquetas(tblEtiquetas)

            ' An empty PROYECTO table ends here, after the buttons are enabled, so no plan or
            ' spreadsheet is reopened and GuardarUltimoProyectoAbierto is not called.
            If tblProyecto.Rows.Count = 0 Then
                Exit Sub
            End If
            ' Only the first row is used, and & "" makes a null value count as empty.
            If tblProyecto.Rows(0).Item("UltimoPlano") & "" <> "" Then
                AbrePlanoCad(tblProyecto.Rows(0).Item("Ultimoplano"))
            End If
            ' When desdeOpus is set, the stored spreadsheet is not reopened.
            If Not desdeOpus Then

                If tblProyecto.Rows(0).Item("UltimaHojaCalculo") & "" <> "" Then
                    AbrirExcel(tblProyecto.Rows(0).Item("UltimaHojaCalculo"))

                End If
            End If
            GuardarUltimoProyectoAbierto()
        Catch ex As Exception
            ' Steps that ran before an exception stay in effect, e.g. a new connection with
            ' proyectoAbierto still unchanged.
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub DialgoAbrirProyecto()
        Dim dlgAbrirProyecto As New OpenFileDialog
        dlgAbrirProyecto.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        dlgAbrirProyecto.Filter = "Proyectos OPUS CAD|*.poc"
        If dlgAbrirProyecto.ShowDialog = DialogResult.OK Then
            AbrirProyectoOPUSCAD(dlgAbrirProyecto.FileName)
            ' ultProyPath is set even when opening failed, because AbrirProyectoOPUSCAD handles
            ' its own errors.
            ultProyPath = dlgAbrirProyecto.FileName
        End If
    End Sub

    Private Sub SeteaBotonesEnabled()
        btnBarAbrirPlano.Enabled = proyectoAbierto
        ' Saving the plan is enabled whether or not a project is open. Every other button follows
        ' proyectoAbierto, and this runs after both project and plan opening.
        btnBarGuardarPlano.Enabled = True
        btnBarAbrirExcel.Enabled = proyectoAbierto
        btnBarEnviarExcel.Enabled = proyectoAbierto
        btnBarMedirDistancia.Enabled = proyectoAbierto
        btnBarMedirArea.Enabled = proyectoAbierto
        btnBarMedirPiezas.Enabled = proyectoAbierto
        btnBarLinea.Enabled = proyectoAbierto
        btnBarPolilinea.Enabled = proyectoAbierto
        btnBarEntidades.Enabled = proyectoAbierto
        btnBarPiezas.Enabled = proyectoAbierto
        btnBarMedirDistancia.Enabled = proyectoAbierto
        btnBarFactorEscala.Enabled = proyectoAbierto
        btnBarOsnap.Enabled = proyectoAbierto
        btnBarCapas.Enabled = proyectoAbierto
        btnBarReferencias.Enabled = proyectoAbierto
        btnBarZoom.Enabled = proyectoAbierto
        btnBarMover.Enabled = proyectoAbierto
        btnBarDeshacer.Enabled = proyectoAbierto
        btnBarRehacer.Enabled = proyectoAbierto
        btnBarEtiquetar.Enabled = proyectoAbierto
        cmdImgExcel.Enabled = proyectoAbierto
    End Sub

    Private Sub btnBarSplitter_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarSplitter.ItemClick
        Me.SplitContainerControl1.Horizontal = Not Me.SplitContainerControl1.Horizontal
    End Sub

    ''' <summary>
    ''' Public counterpart of the splitter button handler, with the same toggle.
    ''' </summary>
    Public Sub CambiarHorienracion()
        Me.SplitContainerControl1.Horizontal = Not Me.SplitContainerControl1.Horizontal
    End Sub

    ''' <summary>
    ''' Splits the command line at commas into ArgArray(1) onward, trimmed. Example:
    ''' "a, b ,c" gives a, b, c and returns 3. An empty command line returns 1. ArgArray must be
    ''' sized to at least MaxArgs + 1 before the call, and characters are appended to whatever each
    ''' slot already holds.
    ''' </summary>
    Public Function Obtener_Linea_Comando() As Integer

        Dim ArgCntr As Integer
        Dim CmdStr As String
        Dim I As Integer
        Dim K As Char

        ArgCntr = 1
        ' Command() returns only the arguments, without the program path.
        CmdStr = Command()

        'Fill our argument array
        For I = 1 To Len(CmdStr)
            K = Mid$(CmdStr, I, 1)
            If Not K = "," Then
                ArgArray(ArgCntr) = ArgArray(ArgCntr) & K
            Else
                ' Once MaxArgs slots are filled, the rest of the line is dropped. With MaxArgs =
                ' 2, "a,b,c" gives a and b.
                If ArgCntr = MaxArgs Then
                    Exit For
                Else
                    ArgCntr = ArgCntr + 1
                End If
            End If
        Next I

        'remove any extra spaces
        For I = 1 To ArgCntr
            ArgArray(I) = Trim$(ArgArray(I))
        Next I
        'return # of args
        Obtener_Linea_Comando = ArgCntr

    End Function

    Private Sub btnBarEnviarOPUS_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarEnviarOPUS.ItemClick

    End Sub

    Private Sub ObtenerRango()
        Dim rutaPlano As String = ControlCad1.RutaPlano()
        Dim rutaExcel As String = ObtenerRutaExcel()
        Dim hojaActiva As String = ObtenerHojaActiva() & ""
        Dim outFile As Stream
        ' File.OpenWrite writes from the start without truncating, so shorter output leaves the
        ' tail of the previous content in the exchange file.
        outFile = File.OpenWrite(Me.pathIntercambioOPUS)
        Dim srOut As New StreamWriter(outFile)
        ' With no component, the file is opened and closed without writing anything new.
        If Not componente = Nothing Then
            For Each dato As Object In Me.SpreadSheet.WorkbookView1.ActiveWorksheet.Cells
                Dim varValor As Object = dato.Value
                Dim strAddress As String = dato.address
                Dim booValido As Integer = 1

                ' Each cell becomes a seven-line record: value, spreadsheet path, sheet, address,
                ' project, plan, and a * separator. Text such as "abc" is written as 0.
                If Not IsNumeric(varValor) Then
                    varValor = 0
                End If
                If booValido <> 0 Then
                    'escibir los datos
                    srOut.WriteLine(varValor)
                    srOut.WriteLine(rutaExcel)
                    srOut.WriteLine(hojaActiva)
                    srOut.WriteLine(strAddress)
                    ' Without an open project, the project and plan lines are written empty. This
                    ' also clears proyectoFullName itself and rutaPlano for all remaining cells.
                    If Not proyectoAbierto Then
                        proyectoFullName = ""
                        rutaPlano = ""
                    End If
                    srOut.WriteLine(proyectoFullName)
                    srOut.WriteLine(rutaPlano)
                    srOut.WriteLine("*")
                End If
            Next
        End If
        srOut.Close()
    End Sub

    Private Sub EnviarOPUS()
        ObtenerRango()
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        VerificaLicenciamiento2()

    End Sub

    Private Sub VerificaLicenciamiento(iVeces As Integer, desdeOPUS As Boolean)

    End Sub

    Private Sub VerificaLicenciamiento2()

    End Sub

    Public Sub NumerosGeneradores_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs)
        ' The spreadsheet is saved before it is closed, after the dock panel has been told to
        ' close.
        RaiseEvent CerrarDockPanelEvent()
        GuardarExcelFinal()
        CerrarExcel()
    End Sub

    Public Sub CerrarCad()

    End Sub

    Private Sub btnBarPantallaCompleta_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarPantallaCompleta.ItemClick
        SeteaTipoPantalla()
    End Sub

    ''' <summary>
    ''' Cycles the splitter through three layouts: 0 → position 0, 1 → 372, 2 → Height − 120 (e.g.
    ''' 800 gives 680), then back to 0. Any other value changes nothing.
    ''' </summary>
    Private Sub SeteaTipoPantalla()
        Select Case tipoPantalla
            Case Is = 0
                Me.SplitContainerControl1.SplitterPosition = 0
                tipoPantalla = 1
            Case Is = 1
                Me.SplitContainerControl1.SplitterPosition = 372
                tipoPantalla = 2
            Case Is = 2
                Me.SplitContainerControl1.SplitterPosition = Me.Height - 120
                tipoPantalla = 0
        End Select
    End Sub

    Private Sub btnBarEspañol_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarEspañol.ItemClick
        Español()
    End Sub

    Private Sub btnBarIngles_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarIngles.ItemClick
        Ingles()
    End Sub

    Private Sub Español()
        ' Copies the Spanish language files from rutaInicioLenguajes\Español into the VectorDraw
        ' install folder.
        Dim rutaVectorDraw = ObtieneRutavectorDraw()
        Dim rutaIdiomaEspañol As String = rutaInicioLenguajes & "\Español"

        CopiarArchivosLenguaje(rutaIdiomaEspañol, rutaVectorDraw)
    End Sub

    Private Sub Ingles()
        ' Same copy as Español, but from the Ingles subfolder.
        Dim rutaVectorDraw = ObtieneRutavectorDraw()
        Dim rutaIdiomaIngles As String = rutaInicioLenguajes & "\Ingles"
        CopiarArchivosLenguaje(rutaIdiomaIngles, rutaVectorDraw)
    End Sub

    Private Function ObtieneRutavectorDraw()
        ' Returns the Path value of this LocalMachine key as an Object. If the key is absent,
        ' OpenSubKey returns Nothing and the GetValue call throws.
        Dim regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\VectorDraw\6.1.6018.0")
        Return regKey.GetValue("Path")
    End Function


End Class
