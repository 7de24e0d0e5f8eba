' Lets the user reorder and edit the rows of a concepts grid, tying each row's concept to a
' resource of a work (Obra). Moving a row down swaps every field with the next row. Editing the
' Concepto column checks for duplicates within the same work, then looks the resource up and
' inserts it through helpers elsewhere in the class. The CellValueChanged handler is detached
' around programmatic cell writes so those writes do not re-enter SeleccionaManual, and the
' conceptosCellValueChange flag adds a second gate. The up and down buttons are enabled or
' disabled by the selected row's position.
Partial Public Class Conceptos
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Moves the selected row down one place by swapping all eighteen columns with the row below,
    ''' then moves focus so the moved data stays selected. Any runtime error jumps to L0.
    ''' </summary>
    Private Sub btnBajar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBajar.Click
        On Error GoTo L0

        Dim selection As Integer() = gridView1.GetSelectedRows
        If IsNothing(selection) Then Exit Sub
        ' Rows whose Control is DBNull are not moved.
        If IsDBNull(gridView1.GetDataRow(selection(0))("Control")) Then Exit Sub
        ' The swap writes the Concepto cell, so without detaching the handler each write would run
        ' the duplicate check and the resource lookup.
        RemoveHandler gridView1.CellValueChanged, AddressOf gridView1_CellValueChanged

        If selection(0) + 1 = 0 Then
            btnSubir.Enabled = False
        Else
            btnSubir.Enabled = True
        End If

        ' After the move the row sits one place lower. For example, with 5 rows a row at index 3
        ' moves to index 4, the last, so moving down is disabled.
        If selection(0) = gridView1.RowCount - 2 Then
            btnBajar.Enabled = False
        Else
            btnBajar.Enabled = True
        End If

        ' The next row's values are cached before it is overwritten. Appending "" turns DBNull
        ' into an empty string, but Control, Item and Prefijo are converted straight to Integer.
        Dim obra1 As String = gridView1.GetDataRow(selection(0) + 1)("Obra") & ""
        Dim Valor1 As String = gridView1.GetDataRow(selection(0) + 1)("Concepto") & ""
        Dim Descripcion1 As String = gridView1.GetDataRow(selection(0) + 1)("Descripcio") & ""
        Dim control1 As Integer = gridView1.GetDataRow(selection(0) + 1)("Control")
        Dim item1 As Integer = gridView1.GetDataRow(selection(0) + 1)("Item")
        Dim Prefijo1 As Integer = gridView1.GetDataRow(selection(0) + 1)("Prefijo")
        Dim Directorio1 As String = gridView1.GetDataRow(selection(0) + 1)("Directorio") & ""
        Dim Formula1 As String = gridView1.GetDataRow(selection(0) + 1)("Formula") & ""
        Dim Formula1_1 As String = gridView1.GetDataRow(selection(0) + 1)("Formula1") & ""
        Dim unidad1 As String = gridView1.GetDataRow(selection(0) + 1)("Unidad") & ""
        Dim comentario1 As String = gridView1.GetDataRow(selection(0) + 1)("Comentario") & ""
        Dim constantes1 As String = gridView1.GetDataRow(selection(0) + 1)("Constantes") & ""
        Dim DescCorta1 As String = gridView1.GetDataRow(selection(0) + 1)("DescCorta") & ""
        Dim UnidadFor1 As String = gridView1.GetDataRow(selection(0) + 1)("UnidadFor") & ""
        Dim FormatoCo1 As String = gridView1.GetDataRow(selection(0) + 1)("FormatoCo") & ""
        Dim UnidItems1 As String = gridView1.GetDataRow(selection(0) + 1)("UnidItems") & ""
        Dim CeldaXLS1 As String = gridView1.GetDataRow(selection(0) + 1)("CeldaXLS") & ""
        Dim TextoXLS1 As String = gridView1.GetDataRow(selection(0) + 1)("TextoXLS") & ""

        ' The selected row's values are copied down into the next row, and the cached values then
        ' go into the selected row.
        gridView1.SetRowCellValue(selection(0) + 1, "Obra", gridView1.GetDataRow(selection(0))("Obra"))
        gridView1.SetRowCellValue(selection(0) + 1, "Concepto", gridView1.GetDataRow(selection(0))("Concepto"))
        gridView1.SetRowCellValue(selection(0) + 1, "Descripcio", gridView1.GetDataRow(selection(0))("Descripcio"))
        gridView1.SetRowCellValue(selection(0) + 1, "Control", gridView1.GetDataRow(selection(0))("Control"))
        gridView1.SetRowCellValue(selection(0) + 1, "Item", gridView1.GetDataRow(selection(0))("Item"))
        gridView1.SetRowCellValue(selection(0) + 1, "Prefijo", gridView1.GetDataRow(selection(0))("Prefijo"))
        gridView1.SetRowCellValue(selection(0) + 1, "Directorio", gridView1.GetDataRow(selection(0))("Directorio"))
        gridView1.SetRowCellValue(selection(0) + 1, "Formula", gridView1.GetDataRow(selection(0))("Formula"))
        gridView1.SetRowCellValue(selection(0) + 1, "Formula1", gridView1.GetDataRow(selection(0))("Formula1"))
        gridView1.SetRowCellValue(selection(0) + 1, "Unidad", gridView1.GetDataRow(selection(0))("Unidad"))
        gridView1.SetRowCellValue(selection(0) + 1, "Comentario", gridView1.GetDataRow(selection(0))("Comentario"))
        gridView1.SetRowCellValue(selection(0) + 1, "Constantes", gridView1.GetDataRow(selection(0))("Constantes"))
        gridView1.SetRowCellValue(selection(0) + 1, "DescCorta", gridView1.GetDataRow(selection(0))("DescCorta"))
        gridView1.SetRowCellValue(selection(0) + 1, "UnidadFor", gridView1.GetDataRow(selection(0))("UnidadFor"))
        gridView1.SetRowCellValue(selection(0) + 1, "FormatoCo", gridView1.GetDataRow(selection(0))("FormatoCo"))
        gridView1.SetRowCellValue(selection(0) + 1, "UnidItems", gridView1.GetDataRow(selection(0))("UnidItems"))
        gridView1.SetRowCellValue(selection(0) + 1, "CeldaXLS", gridView1.GetDataRow(selection(0))("CeldaXLS"))
        gridView1.SetRowCellValue(selection(0) + 1, "TextoXLS", gridView1.GetDataRow(selection(0))("TextoXLS"))

        gridView1.SetRowCellValue(selection(0), "Obra", obra1)
        gridView1.SetRowCellValue(selection(0), "Concepto", Valor1)
        gridView1.SetRowCellValue(selection(0), "Descripcio", Descripcion1)
        gridView1.SetRowCellValue(selection(0), "Control", control1)
        gridView1.SetRowCellValue(selection(0), "Item", item1)
        gridView1.SetRowCellValue(selection(0), "Prefijo", Prefijo1)
        gridView1.SetRowCellValue(selection(0), "Directorio", Directorio1)
        gridView1.SetRowCellValue(selection(0), "Formula", Formula1)
        gridView1.SetRowCellValue(selection(0), "Formula1", Formula1_1)
        gridView1.SetRowCellValue(selection(0), "Unidad", unidad1)
        gridView1.SetRowCellValue(selection(0), "Comentario", comentario1)
        gridView1.SetRowCellValue(selection(0), "Constantes", constantes1)
        gridView1.SetRowCellValue(selection(0), "DescCorta", DescCorta1)
        gridView1.SetRowCellValue(selection(0), "UnidadFor", UnidadFor1)
        gridView1.SetRowCellValue(selection(0), "FormatoCo", FormatoCo1)
        gridView1.SetRowCellValue(selection(0), "UnidItems", UnidItems1)
        gridView1.SetRowCellValue(selection(0), "CeldaXLS", CeldaXLS1)
        gridView1.SetRowCellValue(selection(0), "TextoXLS", TextoXLS1)
        ' Focus follows the data to its new position.
        gridView1.FocusedRowHandle = selection(0) + 1

        AddHandler gridView1.CellValueChanged, AddressOf gridView1_CellValueChanged


        Exit Sub
L0:
        ' Removing and then adding the handler leaves exactly one subscription, whether the error
        ' struck before or after the handler was detached.
        Dim ErrorHasta As Integer = Err.Number
        MsgBox("btnBajar_Click" & Chr(13) & Err.Description, MsgBoxStyle.Critical, "ERROR INESPERADO")
        RemoveHandler gridView1.CellValueChanged, AddressOf gridView1_CellValueChanged
        AddHandler gridView1.CellValueChanged, AddressOf gridView1_CellValueChanged

    End Sub

    ''' <summary>
    ''' Enables both buttons, then disables up on the first row, down on the last row, and both when
    ''' the grid is empty.
    ''' </summary>
    Private Sub Setear_Botones()
        Dim selection As Integer() = gridView1.GetSelectedRows
        If IsNothing(selection) Then Exit Sub

        btnSubir.Enabled = True
        btnBajar.Enabled = True
        If selection(0) = 0 Then btnSubir.Enabled = False
        If selection(0) = gridView1.RowCount - 1 Then btnBajar.Enabled = False
        If gridView1.RowCount = 0 Then
            btnSubir.Enabled = False
            btnBajar.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Public switches that let other code write grid cells without triggering SeleccionaManual.
    ''' </summary>
    Public Sub Habilita_gridView1_CellValueChanged()

        AddHandler gridView1.CellValueChanged, AddressOf gridView1_CellValueChanged
    End Sub

    Public Sub Deshabilita_gridView1_CellValueChanged()

        RemoveHandler gridView1.CellValueChanged, AddressOf gridView1_CellValueChanged
    End Sub
    Public Sub gridView1_CellValueChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles gridView1.CellValueChanged
        ' Concept edits are processed only while this shared flag is set, and only when they come
        ' from the column named colConcepto.
        If Not conceptosCellValueChange Then Exit Sub
        If e.Column.Name = "colConcepto" Then SeleccionaManual(e.RowHandle, e.Value)
    End Sub

    Private Sub SeleccionaManual(ByVal rowHandle As Int32, ByVal valor As Object)
        ' The handler stays detached for the whole check, so clearing the cell here and the writes
        ' in InsertaRecursoManual cause no nested call.
        RemoveHandler gridView1.CellValueChanged, AddressOf gridView1_CellValueChanged
        ' An edit that empties the concept is ignored.
        If gridView1.GetDataRow(rowHandle)("Concepto") & "" <> "" Then
            If VerificaEsUnico(valor, rowHandle, gridView1.GetDataRow(rowHandle)("Obra") & "") Then
                InsertaRecursoManual(rowHandle, valor)
            Else
                MsgBox("Ya esta asociado el recurso", MsgBoxStyle.Exclamation, "SynoTro")
                gridView1.SetRowCellValue(rowHandle, "Concepto", "")
            End If

        End If
        AddHandler gridView1.CellValueChanged, AddressOf gridView1_CellValueChanged
    End Sub

    ''' <summary>
    ''' Returns False if any other row has the same trimmed concept in the same work. An empty obra
    ''' matches every work. For example, valor "A1" on row 2 with obra "" is rejected if row 0 holds
    ''' "A1" in any work.
    ''' </summary>
    Private Function VerificaEsUnico(ByVal valor As String, ByVal rowHandle As Int32, ByVal obra As String) As Boolean
        Dim i As Integer
        For i = 0 To gridView1.RowCount - 1
            If Trim(gridView1.GetDataRow(i)("Concepto") & "") = Trim(valor) And Not i = rowHandle And (Trim(gridView1.GetDataRow(i)("Obra") & "") = Trim(obra) Or (obra & "") = "") Then
                Return False

            End If
        Next
        Return True
    End Function

    Private Sub InsertaRecursoManual(ByVal rowHandle As Int32, ByVal valorConcepto As String)

        ' Works out the work and its directory. A row with no work inherits both from the row
        ' above. A row that already has a work uses directorioSeleccionado.
        Dim VerObra As String = gridView1.GetDataRow(rowHandle)("Obra") & ""
        Dim Directorio_Obra As String
        If VerObra = "" Then
            ' On row 0 with no work, Directorio_Obra is never assigned, so the check below skips
            ' the whole insertion.
            If rowHandle > 0 Then
                VerObra = gridView1.GetDataRow(rowHandle - 1)("Obra") & ""
                Directorio_Obra = gridView1.GetDataRow(rowHandle - 1)("Directorio") & ""
            End If
        Else
            Directorio_Obra = directorioSeleccionado
        End If

        If Not (Directorio_Obra & "") = "" Then


            Dim xDescripcion As String
            Dim xUnidad As Integer
            Dim xFormula As String
            ' Starts as False, so unless the lookup sets it, the concept is treated as absent from
            ' the work.
            Dim xItemExiste As Boolean = False

            ObtieneConceptoDeObra(VerObra, Directorio_Obra, valorConcepto, xDescripcion, xUnidad, xFormula, xItemExiste)

            If xItemExiste Then
                Dim cadenaCorta As String
                ' Rows after the first keep their existing short description. Row 0 takes the
                ' first 20 characters of the looked-up description, or all of it if shorter.
                If rowHandle > 0 Then
                    cadenaCorta = gridView1.GetDataRow(rowHandle)("DescCorta") & ""
                Else
                    cadenaCorta = Mid(xDescripcion, 1, 20)
                End If
                ' Inserts the concept with the looked-up description, unit and formula and blank
                ' values for the other fields, then CrearConcepto runs.
                InsertarConceptoYDescripcion(valorConcepto, xDescripcion, xUnidad, "", Directorio_Obra, "", xFormula, "", "", cadenaCorta, VerObra, "", "", "", "", "")
                CrearConcepto()
            Else
                MsgBox("No existe el recurso en la obra", MsgBoxStyle.Exclamation, "SynoTro")
                ' When the resource is not in the work, the concept, work and directory cells are
                ' cleared. The handler is still detached by SeleccionaManual, so these writes do
                ' not trigger it.
                gridView1.SetRowCellValue(rowHandle, "Concepto", "")
                gridView1.SetRowCellValue(rowHandle, "Obra", "")
                gridView1.SetRowCellValue(rowHandle, "Directorio", "")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds a blank row using the class's Control and Item values, then restores focus. A negative
    ''' focus handle, meaning no row was focused, becomes 0.
    ''' </summary>
    Public Sub InsertarNuevo()

        Dim selection As Integer() = gridView1.GetSelectedRows
        If IsNothing(selection) Then Exit Sub
        Dim focus As Integer
        focus = gridView1.FocusedRowHandle
        gridControl1.SuspendLayout()

        ' Column filters are cleared before the row is added, and Filtrar runs at the end to
        ' filter the grid again.
        gridView1.ClearColumnsFilter()
        AddNewRow(gridControl1.DataSource, Control, Item, "")
        If focus < 0 Then focus = 0
        gridView1.FocusedRowHandle = focus
        Setear_Botones()
        gridControl1.ResumeLayout()
        Filtrar()
    End Sub

    ''' <summary>
    ''' Runs only when an Excel file is associated. The row's current CeldaXLS is passed to
    ''' Asociar_Celda_Excel, and Valor is written back to the cell only if it is not empty after the
    ''' call.
    ''' </summary>
    Private Sub RepositorCeldaXLS_ButtonClick(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles RepositorCeldaCXLS.ButtonClick
        Try
            If Not tieneExcelAsociado Then Exit Sub
            Dim selection As Integer() = gridView1.GetSelectedRows
            Dim Valor As String = gridView1.GetDataRow(selection(0))("CeldaXLS") & ""
            Dim texto As String = ""
            Asociar_Celda_Excel(Valor, texto)
            If Valor <> vbNullString Then
                If Not IsNothing(selection) Then gridView1.SetRowCellValue(selection(0), "CeldaXLS", Valor)
            End If
        Catch ex As Exception
            ' The error title and exception text are laid out by Centrar_MsgBox into a single
            ' message.
            titulo(1) = "RepositorCeldaXLS_ButtonClick"
            titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(titulo, 2)
            Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as RepositorCeldaXLS_ButtonClick, for the repCeldaExcel editor button.
    ''' </summary>
    Private Sub repCeldaExcel_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles repCeldaExcel.ButtonClick
        Try
            If Not tieneExcelAsociado Then Exit Sub
            Dim selection As Integer() = gridView1.GetSelectedRows
            Dim Valor As String = gridView1.GetDataRow(selection(0))("CeldaXLS") & ""
            Dim texto As String = ""
            Asociar_Celda_Excel(Valor, texto)
            If Valor <> vbNullString Then
                If Not IsNothing(selection) Then gridView1.SetRowCellValue(selection(0), "CeldaXLS", Valor)
            End If
        Catch ex As Exception
            titulo(1) = "repCeldaExcel_ButtonClick"
            titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(titulo, 2)
            Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
        End Try
    End Sub


End Class
