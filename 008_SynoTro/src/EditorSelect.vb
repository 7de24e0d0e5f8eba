''' <summary>
''' A dialog that builds a SELECT formula string from a condition, a grid of option rows and an
''' optional else text. Each row pairs a Primera value with a Tercera result; the Entonces column
''' only shows a fixed ";". On Aceptar the condition and every filled row are checked through the
''' owner form, which must be an Expresion. The rows are joined into OpcionesCase and then wrapped
''' into Sentencia, which the caller reads after ShowDialog when Operacion is "Aceptar".
''' Armar_select opens a nested EditorSelect with the same owner to edit a SELECT inside a Tercera
''' cell or the else text.
''' </summary>
Public Class EditorSelect

    ''' <summary>
    ''' Empty while Aceptar runs, "Aceptar" only after Sentencia is fully built, and "Cancelar" from
    ''' the cancel button; callers treat anything but "Aceptar" as no change.
    ''' </summary>
    Public Operacion As String

    ''' <summary>
    ''' Filled by recorrer_Opciones, one "( ( Primera) ; Tercera )" piece per filled row, joined by
    ''' ";"; cleared when a row fails.
    ''' </summary>
    Public OpcionesCase As String = ""
    ''' <summary>
    ''' The finished formula; it is meaningful only when Operacion is "Aceptar".
    ''' </summary>
    Public Sentencia As String = ""
    ''' <summary>
    ''' Backs gridControl1 with three string columns that are read by name in the row loops.
    ''' </summary>
    Public datatable As New DataTable
    ''' <summary>
    ''' Set when a row fails validation in recorrer_Opciones and read by Aceptar right after that
    ''' call.
    ''' </summary>
    Private err As Boolean = False

    Public Sub New()
        InitializeComponent()
        ' Runs after InitializeComponent because it binds gridControl1, which that call creates.
        InitData()
    End Sub
    Private Sub InitData()

        '// Add columns to DataTable.
        datatable.Columns.Add("Primera", GetType(String))
        ' Agregar_Condicion sets this column to ";" and the cell can't be edited; the built
        ' formula never reads it.
        datatable.Columns.Add("Entonces", GetType(String))
        datatable.Columns.Add("Tercera", GetType(String))

        '// Bind the DataTable to the GridControl.
        gridControl1.DataSource = datatable

    End Sub

    Private Sub btnAceptar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAceptar.Click
        Try
            Dim ok As Boolean
            Operacion = ""
            ' An empty condition stops here, before the owner is asked to validate it.
            If txtCondicion.Text = "" Then
                MsgBox("Debe ingresar la condición", MsgBoxStyle.Critical, "Condición")
                Exit Sub
            End If

            ' The owner must be an Expresion or the cast throws into the Catch; ok is then read as
            ' the validity result.
            CType(Me.Owner, Expresion).Verificar_Condicion(txtCondicion.Text, ok)

            If Not ok Then
                MsgBox("La condición no es válida", MsgBoxStyle.Critical, "Condición")
                Exit Sub
            End If


            ' OpcionesCase is only filled here, so the check for missing options has to come after
            ' this call.
            recorrer_Opciones()

            If err Then
                Exit Sub
            End If

            If OpcionesCase = "" And txtElse.Text = "" Then
                MsgBox("Debe ingresar opciones ", MsgBoxStyle.Critical, "Opciones")
                Exit Sub
            Else

                ' For example, condition B1 = "Suma", one row 1 / A1 + A2 and else A1 - A2 give
                ' SELECT(B1 = "Suma":( ( 1) ; A1 + A2 ); ( (ELSE); A1 - A2 ) ).
                Sentencia = "SELECT(" + txtCondicion.Text.Trim + ":" + OpcionesCase

                If txtElse.Text <> "" Then
                    ' With no option rows there is no leading ";", so the else piece follows the
                    ' colon directly.
                    If OpcionesCase = "" Then
                        Sentencia = Sentencia + " ( (ELSE); " + txtElse.Text.Trim + " ) )"
                    Else
                        Sentencia = Sentencia + "; ( (ELSE); " + txtElse.Text.Trim + " ) )"
                    End If
                Else

                    ' With no else text, only the closing parenthesis of SELECT( is added.
                    Sentencia = Sentencia + ")"
                End If

                'SELECT(B1 = "Suma":A1 + A2; (ELSE); A1 - A2)
            End If
            Operacion = "Aceptar"
            Me.Close()

        Catch ex As Exception
            Titulo(1) = "btnAceptar_Click"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
            Estado = False
        End Try
    End Sub

    Private Sub btnCancelar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancelar.Click
        Operacion = "Cancelar"
        Me.Close()
    End Sub

    Private Sub btnAgregarOpcion_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnAgregarOpcion.ItemClick
        Agregar_Condicion()
    End Sub

    Private Sub recorrer_Opciones()
        Dim fila As Int32

        ' A row with an empty Primera or an empty Tercera is skipped without a message.
        For fila = 0 To gridView1.RowCount - 1
            If gridView1.GetDataRow(fila)("Primera") <> "" And gridView1.GetDataRow(fila)("Tercera") <> "" Then
                ' Primera is checked inside parentheses, the same way it is wrapped in the built
                ' piece.
                If Not Verificar_Izq(("(" & gridView1.GetDataRow(fila)("Primera") & ")")) Then
                    MsgBox("La opción de la fila " & fila + 1 & " no es válida ", MsgBoxStyle.Critical, "Opciones")
                    err = True
                    OpcionesCase = ""
                    ' err is set and OpcionesCase cleared, so Aceptar stops and the form stays
                    ' open; the message gives the row number counting from 1.
                    Exit Sub
                End If


                If Not CType(Me.Owner, Expresion).Verificar_Expresion((gridView1.GetDataRow(fila)("Tercera") & "")) Then
                    MsgBox("La opción de la fila " & fila + 1 & " no es válida ", MsgBoxStyle.Critical, "Opciones")
                    err = True
                    OpcionesCase = ""
                    Exit Sub
                End If

                ' For example, rows 1→A1 and 2→A2 give "( ( 1) ; A1 );( ( 2) ; A2 );", and the
                ' trailing ";" is removed after the loop.
                OpcionesCase = OpcionesCase + "( ( " + gridView1.GetDataRow(fila)("Primera") + ") ; " + gridView1.GetDataRow(fila)("Tercera") + " );"

            End If
        Next

        ' Reset only after every row passes, so an earlier failure does not block a later Aceptar.
        err = False

        If OpcionesCase.Length > 0 Then
            OpcionesCase = OpcionesCase.Remove(OpcionesCase.Length - 1, 1)
        End If
    End Sub


    Private Sub gridView1_CellValueChanging(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles gridView1.CellValueChanging
        ' Sending Escape while the Entonces cell is being edited cancels the edit, so its ";"
        ' stays.
        If e.Column.Name = "colEntonces" Then
            SendKeys.Send("{ESC}")
        End If

    End Sub

    Private Sub btnEliminarOpcion_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnEliminarOpcion.ItemClick
        Eliminar_Condicion()
    End Sub

    Private Sub RepositoryItemComboBox1_SelectedValueChanged(sender As Object, e As EventArgs) Handles RepositoryItemComboBox1.SelectedValueChanged
        Try
            ' SelectedIndex -1 means no item is chosen; otherwise the item is added to the end of
            ' the condition, not at the caret.
            If CType(sender, DevExpress.XtraEditors.ComboBoxEdit).SelectedIndex <> -1 Then
                txtCondicion.Text &= CType(sender, DevExpress.XtraEditors.ComboBoxEdit).SelectedItem
            End If
        Catch ex As Exception
            MsgBox("RepositoryItemComboBox1_SelectedValueChanged" + vbCr + ex.ToString, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    ''' <summary>
    ''' In a nested editor this combo holds the owner's RepositorFormulas items, which Armar_select
    ''' copies in.
    ''' </summary>
    Private Sub RepositoryItemComboBox2_SelectedValueChanged(sender As Object, e As EventArgs) Handles RepositoryItemComboBox2.SelectedValueChanged
        Try
            If CType(sender, DevExpress.XtraEditors.ComboBoxEdit).SelectedIndex <> -1 Then
                txtCondicion.Text &= CType(sender, DevExpress.XtraEditors.ComboBoxEdit).SelectedItem
            End If
        Catch ex As Exception
            MsgBox("RepositoryItemComboBox2_SelectedValueChanged" + vbCr + ex.ToString, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    Private Function ValorPrimera(fila As Integer) As String
        ' PostEditor commits the open cell editor, so text still being typed is returned; & ""
        ' turns a missing value into "".
        gridView1.PostEditor()
        Return gridView1.GetRowCellValue(fila, "Primera") & ""
    End Function

    ''' <summary>
    ''' celda is replaced only when the nested editor closes with Aceptar; ubi is passed on as the
    ''' position for Obtener_Sentencia_case.
    ''' </summary>
    Private Sub Armar_select(ByRef celda As String, ubi As Integer)
        Dim editor As New EditorSelect
        Try

            Dim lleno As Boolean
            ' The nested editor shares this owner, so its own Aceptar validates against the same
            ' Expresion.
            editor.Owner = Me.Owner

            For fila As Int32 = 0 To RepositoryItemComboBox1.Items.Count - 1
                editor.RepositoryItemComboBox1.Items.Add(RepositoryItemComboBox1.Items(fila))
            Next

            For fila As Int32 = 0 To CType(editor.Owner, Expresion).RepositorFormulas.Items.Count - 1
                editor.RepositoryItemComboBox2.Items.Add(CType(editor.Owner, Expresion).RepositorFormulas.Items(fila))
            Next

            Dim ini, fin As Integer
            Dim leyenda As String
            Dim j As Integer = ubi

            leyenda = CType(editor.Owner, Expresion).Obtener_Sentencia_case(j, celda, ini, fin)

            ' "error" means the owner could not read the formula; the editor is not shown, but
            ' Finally still disposes it.
            If leyenda = "error" Then
                MsgBox("La Formula es Incorrecta", MsgBoxStyle.Exclamation, "Obtener SELECT")
                Exit Sub
            End If

            ' Nothing leaves the nested editor empty, so a new SELECT is built from scratch.
            If Not IsNothing(leyenda) Then
                CType(editor.Owner, Expresion).Completar_Editor_Case(editor, leyenda)

                ' A last row whose Primera is "ELSE" is removed, so recorrer_Opciones won't
                ' rebuild it as an ordinary option.
                If editor.gridView1.GetDataRow(editor.gridView1.RowCount - 1)("Primera") & "" = "ELSE" Then

                    editor.gridView1.DeleteRow(editor.gridView1.RowCount - 1)

                End If

                editor.gridView1.MoveFirst()

                lleno = True
            End If

            ' Modal: the call returns only after the nested editor is closed by Aceptar, Cancelar
            ' or the window.
            editor.ShowDialog()
            If editor.Operacion = "Aceptar" Then
                celda = editor.Sentencia
            End If

        Catch ex As Exception
            Titulo(1) = "Armar_select"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
            Estado = False
        Finally
            ' A dialog shown with ShowDialog is only hidden: disposed here, before Mono's finalizer disposes it with its owner.
            editor.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Edits the Tercera cell of the first selected row as a nested SELECT, passing 1 as the
    ''' position.
    ''' </summary>
    Private Sub RepositorSELECT_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles RepositorSELECT.ButtonClick
        Dim rowsSelected() As Integer
        rowsSelected = gridView1.GetSelectedRows()

        If IsNothing(rowsSelected) OrElse rowsSelected.Length = 0 Then
            Exit Sub
        End If

        ' Column index 2 is Tercera.
        Dim celda As String = gridView1.GetDataRow(rowsSelected(0))(2) & ""

        Armar_select(celda, 1)

        gridView1.SetRowCellValue(rowsSelected(0), "Tercera", celda)

        gridView1.AddNewRow()
        gridView1.FocusedRowHandle = 1
        gridView1.DeleteRow(gridView1.RowCount - 1)
    End Sub

    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        ' txtElse.Text is a property passed ByRef, so VB copies the accepted Sentencia back into
        ' the text box; the caret position is passed as ubi.
        Armar_select(txtElse.Text, txtElse.SelectionStart)
    End Sub

    Private Sub btnTo_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnTo.ItemClick
        Dim rowsSelected() As Integer
        rowsSelected = gridView1.GetSelectedRows()

        If IsNothing(rowsSelected) OrElse rowsSelected.Length = 0 Then
            Exit Sub
        End If

        ' The operator is appended to the selected row's Primera value, including any text still
        ' being typed. For example, "5" becomes "5 to ".
        Dim celda As String = ValorPrimera(rowsSelected(0))

        gridView1.SetRowCellValue(rowsSelected(0), "Primera", celda & " to ")

        gridView1.AddNewRow()
        gridView1.FocusedRowHandle = 1
        gridView1.DeleteRow(gridView1.RowCount - 1)
    End Sub

    Private Sub btnBarra_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarra.ItemClick
        Dim rowsSelected() As Integer
        rowsSelected = gridView1.GetSelectedRows()

        If IsNothing(rowsSelected) OrElse rowsSelected.Length = 0 Then
            Exit Sub
        End If

        Dim celda As String = ValorPrimera(rowsSelected(0))

        ' "|" is added with no spaces around it, unlike the other operators.
        gridView1.SetRowCellValue(rowsSelected(0), "Primera", celda & "|")

        gridView1.AddNewRow()
        gridView1.FocusedRowHandle = 1
        gridView1.DeleteRow(gridView1.RowCount - 1)
    End Sub

    Private Sub btnMayor_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnMayor.ItemClick
        Dim rowsSelected() As Integer
        rowsSelected = gridView1.GetSelectedRows()

        If IsNothing(rowsSelected) OrElse rowsSelected.Length = 0 Then
            Exit Sub
        End If

        Dim celda As String = ValorPrimera(rowsSelected(0))

        ' Same pattern as btnTo, adding " > " to Primera.
        gridView1.SetRowCellValue(rowsSelected(0), "Primera", celda & " > ")

        gridView1.AddNewRow()
        gridView1.FocusedRowHandle = 1
        gridView1.DeleteRow(gridView1.RowCount - 1)
    End Sub

    Private Sub btnMayorIgual_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnMayorIgual.ItemClick
        Dim rowsSelected() As Integer
        rowsSelected = gridView1.GetSelectedRows()

        If IsNothing(rowsSelected) OrElse rowsSelected.Length = 0 Then
            Exit Sub
        End If

        Dim celda As String = ValorPrimera(rowsSelected(0))

        gridView1.SetRowCellValue(rowsSelected(0), "Primera", celda & " >= ")

        gridView1.AddNewRow()
        gridView1.FocusedRowHandle = 1
        gridView1.DeleteRow(gridView1.RowCount - 1)
    End Sub

    Private Sub btnMenor_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnMenor.ItemClick
        Dim rowsSelected() As Integer
        rowsSelected = gridView1.GetSelectedRows()

        If IsNothing(rowsSelected) OrElse rowsSelected.Length = 0 Then
            Exit Sub
        End If

        Dim celda As String = ValorPrimera(rowsSelected(0))

        gridView1.SetRowCellValue(rowsSelected(0), "Primera", celda & " < ")

        gridView1.AddNewRow()
        gridView1.FocusedRowHandle = 1
        gridView1.DeleteRow(gridView1.RowCount - 1)
    End Sub

    Private Sub btnMenorIgual_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnMenorIgual.ItemClick
        Dim rowsSelected() As Integer
        rowsSelected = gridView1.GetSelectedRows()

        If IsNothing(rowsSelected) OrElse rowsSelected.Length = 0 Then
            Exit Sub
        End If

        Dim celda As String = ValorPrimera(rowsSelected(0))

        gridView1.SetRowCellValue(rowsSelected(0), "Primera", celda & " <= ")

        gridView1.AddNewRow()
        gridView1.FocusedRowHandle = 1
        gridView1.DeleteRow(gridView1.RowCount - 1)
    End Sub

    Private Sub Agregar_Condicion()
        ' RowCount read before AddNewRow is the index the new row is given, so the three cells
        ' below are set on it.
        Dim numFila As Integer = gridView1.RowCount
        gridView1.AddNewRow()
        gridView1.SetRowCellValue(numFila, "Primera", "")
        ' Every new row gets ";" as its Entonces value, which CellValueChanging keeps from being
        ' edited.
        gridView1.SetRowCellValue(numFila, "Entonces", ";")
        gridView1.SetRowCellValue(numFila, "Tercera", "")
    End Sub

    Private Sub Eliminar_Condicion()
        Dim rowsSelected() As Integer

        rowsSelected = gridView1.GetSelectedRows()

        If IsNothing(rowsSelected) OrElse rowsSelected.Length = 0 Then
            Exit Sub
        End If

        ' Only the first selected row is deleted, even when several rows are selected.
        gridView1.DeleteRow(rowsSelected(0))
    End Sub

    ''' <summary>
    ''' Same action as btnAgregarOpcion, from another toolbar item.
    ''' </summary>
    Private Sub BtnAgregarCondicion_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnAgregarCondicion.ItemClick
        Agregar_Condicion()
    End Sub

    Private Sub BtnEliminarCondicion_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnEliminarCondicion.ItemClick
        Eliminar_Condicion()
    End Sub

End Class
