' Gives the Conceptos grid copy, paste, insert and move-up operations over its rows of concept
' data. Copiar_Insumos takes a snapshot of the selected grid rows into the CopiaInsumos table.
' Pegar_Insumos later replays that table through CrearConcepto under a given Control and Item,
' logs each row into InsumosPegados, and then refilters. Filtering is on the Control column at
' index 3; inserting clears that filter, adds a row, and then restores it through Filtrar.
' Multi-row selection is switched on by Ctrl or by select-all, and each copy switches it back off.
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars

Imports VB = Microsoft.VisualBasic
Partial Public Class Conceptos
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Shows only rows whose Control column (index 3 in the column collection) equals the class's
    ''' current Control value; the same text serves as both filter string and display text.
    ''' </summary>
    Public Sub Filtrar_Control()
        gridView1.Columns(3).FilterInfo = New ColumnFilterInfo(ColumnFilterType.Custom, Nothing, "[Control] = " & Control, "[Control] = " & Control)
        gridView1.ApplyColumnsFilter()
    End Sub

    ''' <summary>
    ''' Applies the same filter as Filtrar_Control, but the Control parameter hides the class
    ''' member, so the caller's number decides which rows stay visible.
    ''' </summary>
    Public Sub Filtrar_por_Insumo(Control As Integer, Concepto As String)
        gridView1.Columns(3).FilterInfo = New ColumnFilterInfo(ColumnFilterType.Custom, Nothing, "[Control] = " & Control, "[Control] = " & Control)
        gridView1.ApplyColumnsFilter()
    End Sub
    ''' <summary>
    ''' Copies 18 named fields of each selected row into CopiaInsumos, which serves as the clipboard
    ''' that Pegar_Insumos reads. The table is cleared only when at least one row is selected, so an
    ''' empty selection keeps the previous copy.
    ''' </summary>
    Private Sub Copiar_Insumos()
        Dim selectedRows As Integer()
        Dim CuantasTengo As Integer
        Dim i As Integer
        Dim row As DataRow

        selectedRows = gridView1.GetSelectedRows()
        If IsNothing(selectedRows) = False Then
            If selectedRows.Length > 0 Then

                CopiaInsumos.Clear()
                For CuantasTengo = 0 To selectedRows.Length - 1

                    row = CopiaInsumos.NewRow
                    ' GetDataRow turns each view row handle into its underlying DataRow, so the
                    ' copy holds the stored values, not the cell display text.
                    row("Control") = gridView1.GetDataRow(selectedRows(CuantasTengo))("Control")
                    row("Item") = gridView1.GetDataRow(selectedRows(CuantasTengo))("Item")
                    row("Obra") = gridView1.GetDataRow(selectedRows(CuantasTengo))("Obra")
                    row("Concepto") = gridView1.GetDataRow(selectedRows(CuantasTengo))("Concepto")
                    row("Descripcio") = gridView1.GetDataRow(selectedRows(CuantasTengo))("Descripcio")
                    row("Prefijo") = gridView1.GetDataRow(selectedRows(CuantasTengo))("Prefijo")
                    row("Directorio") = gridView1.GetDataRow(selectedRows(CuantasTengo))("Directorio")
                    row("Formula") = gridView1.GetDataRow(selectedRows(CuantasTengo))("Formula")
                    row("Formula1") = gridView1.GetDataRow(selectedRows(CuantasTengo))("Formula1")
                    row("Unidad") = gridView1.GetDataRow(selectedRows(CuantasTengo))("Unidad")
                    row("Comentario") = gridView1.GetDataRow(selectedRows(CuantasTengo))("Comentario")
                    row("Constantes") = gridView1.GetDataRow(selectedRows(CuantasTengo))("Constantes")
                    row("DescCorta") = gridView1.GetDataRow(selectedRows(CuantasTengo))("DescCorta")
                    row("UnidadFor") = gridView1.GetDataRow(selectedRows(CuantasTengo))("UnidadFor")
                    row("FormatoCo") = gridView1.GetDataRow(selectedRows(CuantasTengo))("FormatoCo")
                    row("UnidItems") = gridView1.GetDataRow(selectedRows(CuantasTengo))("UnidItems")
                    row("CeldaXLS") = gridView1.GetDataRow(selectedRows(CuantasTengo))("CeldaXLS")
                    row("TextoXLS") = gridView1.GetDataRow(selectedRows(CuantasTengo))("TextoXLS")
                    CopiaInsumos.Rows.Add(row)
                Next CuantasTengo
            End If
        End If
        ' Multi-select is turned off after every copy, even when nothing was selected; Ctrl in
        ' gridView1_KeyDown or select-all turns it back on.
        gridView1.OptionsSelection.MultiSelect = False
    End Sub
    ''' <summary>
    ''' Pastes the CopiaInsumos rows under destination Control c and Item it. Each row is passed to
    ''' CrearConcepto field by field and is also appended to InsumosPegados. The view is then
    ''' refiltered, and CrearConcepto runs once more with no arguments.
    ''' </summary>
    Private Sub Pegar_Insumos(c As Integer, it As Integer)
        Dim i As Integer
        Dim i2 As Integer
        Dim Obra As String
        Dim Concepto As String
        Dim Desc As String
        Dim Control As Integer
        Dim Item As Integer
        Dim Prefijo As Integer
        Dim Directorio As String
        Dim Formula As String
        Dim Formula1 As String
        Dim Unidad As String
        Dim Comentario As String
        Dim Constantes As String
        Dim DescCorta As String
        Dim UnidadFor As String
        Dim FormatoCo As String
        Dim UnidItems As String
        Dim CeldaXLS As String
        Dim TextoXLS As String
        Dim row As DataRow

        ' A trailing row whose Concepto is null is treated as an empty placeholder and removed
        ' first, so the pasted concepts do not follow a blank line.
        If gridView1.RowCount > 0 Then
            If IsDBNull(gridView1.GetDataRow(gridView1.RowCount - 1)("Concepto")) = True Then
                gridView1.DeleteRow(gridView1.RowCount - 1)
            End If
        End If

        For i = 0 To CopiaInsumos.Rows.Count - 1
            ' Appending "" turns a DBNull cell into an empty string, so text fields never reach
            ' CrearConcepto as null.
            Obra = CopiaInsumos.Rows(i)("Obra") & ""
            Concepto = CopiaInsumos.Rows(i)("Concepto") & ""
            Desc = CopiaInsumos.Rows(i)("Descripcio") & ""
            ' The copied Control and Item are discarded; every pasted row is rebound to c and it.
            Control = c
            Item = it
            ' Prefijo is an Integer declared outside the loop. When a copied Prefijo is null, the
            ' previous pasted row's value is reused, or 0 on the first row.
            If IsDBNull(CopiaInsumos.Rows(i)("Prefijo")) = False Then
                Prefijo = CopiaInsumos.Rows(i)("Prefijo")
            End If
            Directorio = CopiaInsumos.Rows(i)("Directorio") & ""
            Formula = CopiaInsumos.Rows(i)("Formula") & ""
            Formula1 = CopiaInsumos.Rows(i)("Formula1") & ""
            Unidad = CopiaInsumos.Rows(i)("Unidad") & ""
            Comentario = CopiaInsumos.Rows(i)("Comentario") & ""
            Constantes = CopiaInsumos.Rows(i)("Constantes") & ""
            DescCorta = CopiaInsumos.Rows(i)("DescCorta") & ""
            UnidadFor = CopiaInsumos.Rows(i)("UnidadFor") & ""
            FormatoCo = CopiaInsumos.Rows(i)("FormatoCo") & ""
            UnidItems = CopiaInsumos.Rows(i)("UnidItems") & ""
            CeldaXLS = CopiaInsumos.Rows(i)("CeldaXLS") & ""
            TextoXLS = CopiaInsumos.Rows(i)("TextoXLS") & ""

            CrearConcepto(Obra, Concepto, Desc, Control, Item, Prefijo, Directorio, Formula, Formula1, Unidad, Comentario, Constantes, DescCorta, UnidadFor, FormatoCo, UnidItems, CeldaXLS, TextoXLS)

            row = InsumosPegados.NewRow
            ' Copies by column position, so InsumosPegados needs at least as many columns as
            ' CopiaInsumos, in the same order. Control and Item are then overwritten, matching the
            ' arguments given to CrearConcepto.
            For i2 = 0 To CopiaInsumos.Columns.Count - 1
                row(i2) = CopiaInsumos.Rows(i)(i2)
            Next i2
            row("Control") = c
            row("Item") = it
            InsumosPegados.Rows.Add(row)
        Next i
        ' Refiltering happens once, after all rows are created, rather than per row.
        Filtrar()
        CrearConcepto()
    End Sub

    Private Sub MenuCCopiarInsumos_ItemClick(sender As Object, e As ItemClickEventArgs) Handles MenuCCopiarInsumos.ItemClick
        Try
            Copiar_Insumos()
        Catch ex As Exception
            MsgBox("MenuCCopiarInsumos_ItemClick" & vbCr & ex.ToString, vbCritical, "ERROR INESPERADO")
        End Try

    End Sub

    Private Sub MenuCPegarInsumos_ItemClick(sender As Object, e As ItemClickEventArgs) Handles MenuCPegarInsumos.ItemClick
        Try
            ' Paste targets the class's current Control and Item, the same pair
            ' Insertar_Insumo_Efe uses for new rows.
            Pegar_Insumos(Control, Item)
        Catch ex As Exception
            MsgBox("MenuCPegarInsumos_ItemClick" & vbCr & ex.ToString, vbCritical, "ERROR INESPERADO")
        End Try

    End Sub

    Private Sub gridView1_KeyDown(sender As Object, e As KeyEventArgs) Handles gridView1.KeyDown
        Try
            ' Any key pressed while Ctrl is held switches multi-select on, so Ctrl+click can add
            ' rows to the selection before a copy.
            If e.Control Then
                gridView1.OptionsSelection.MultiSelect = True
            End If
            ' KeyData includes modifier keys, so only a bare Insert adds a row; Ctrl+Insert does
            ' not.
            If e.KeyData = Keys.Insert Then
                Insertar_Insumo_Efe()
            End If
        Catch ex As Exception
            MsgBox("gridView1_KeyDown" & vbCr & ex.ToString, vbCritical, "ERROR INESPERADO")
        End Try

    End Sub

    Private Sub MenuCInsertarInsumo_ItemClick(sender As Object, e As ItemClickEventArgs) Handles MenuCInsertarInsumo.ItemClick
        ' Uses On Error instead of Try: any error shows its description and the handler returns.
        On Error GoTo err_
        Insertar_Insumo_Efe()
        Exit Sub
err_:
        Dim ErrNumb As Integer = Err.Number
        MsgBox("MenuCInsertarInsumo_ItemClick" & vbCr & Err.Description, vbCritical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' Adds a blank row for the current Control and Item and keeps the focus where it was. The
    ''' column filter is cleared before AddNewRow and restored by Filtrar afterwards, with layout
    ''' suspended in between.
    ''' </summary>
    Private Sub Insertar_Insumo_Efe()
        Dim selectedRows As Integer()
        Dim rowHandle As Int32


        selectedRows = gridView1.GetSelectedRows()
        If IsNothing(selectedRows) = True Then Exit Sub
        rowHandle = gridView1.FocusedRowHandle

        gridControl1.SuspendLayout()

        gridView1.ClearColumnsFilter()
        AddNewRow(gridControl1.DataSource, Control, Item, "")
        ' A negative handle (no focused data row) is clamped to 0, so the focus lands on the first
        ' row.
        If rowHandle < 0 Then rowHandle = 0
        gridView1.FocusedRowHandle = rowHandle
        Setear_Botones()
        gridControl1.ResumeLayout()
        Filtrar()
    End Sub

    ''' <summary>
    ''' MultiSelect has to be on before SelectAll, otherwise the view can hold only one selected
    ''' row.
    ''' </summary>
    Private Sub MenuCSeleccionarTodos_ItemClick(sender As Object, e As ItemClickEventArgs) Handles MenuCSeleccionarTodos.ItemClick
        gridView1.OptionsSelection.MultiSelect = True
        gridView1.SelectAll()
    End Sub

    Private Sub MenuCAgregar_ItemClick(sender As Object, e As ItemClickEventArgs) Handles MenuCAgregar.ItemClick
        Insertar_Insumo_Efe()
    End Sub

    ''' <summary>
    ''' Moves the first selected row up one place by swapping all 18 field values with the row
    ''' above, then moves the focus to the row's new position. The local Control and Item hide the
    ''' class members inside this handler.
    ''' </summary>
    Private Sub btnSubir_Click(sender As Object, e As EventArgs) Handles btnSubir.Click
        On Error GoTo err_
        Dim selectedRows As Integer()
        Dim Obra As String
        Dim Concepto As String
        Dim Desc As String
        Dim Control As Integer
        Dim Item As Integer
        Dim Prefijo As Integer
        Dim Directorio As String
        Dim Formula As String
        Dim Formula1 As String
        Dim Unidad As String
        Dim Comentario As String
        Dim Constantes As String
        Dim DescCorta As String
        Dim UnidadFor As String
        Dim FormatoCo As String
        Dim UnidItems As String
        Dim CeldaXLS As String
        Dim TextoXLS As String

        selectedRows = gridView1.GetSelectedRows()
        If IsNothing(selectedRows) = True Then Exit Sub
        ' A row with a null Control is left where it is.
        If IsDBNull(gridView1.GetDataRow(selectedRows(0))("Control")) = True Then Exit Sub

        ' Each of the 36 SetRowCellValue calls below would raise CellValueChanged, so the handler
        ' is detached for the swap and reattached at the end.
        RemoveHandler gridView1.CellValueChanged, AddressOf gridView1_CellValueChanged
        ' Button states reflect the row's new position: a row at handle 1 moves to handle 0, the
        ' top, so btnSubir is disabled.
        If selectedRows(0) = 1 Then btnSubir.Enabled = False Else btnSubir.Enabled = True
        If selectedRows(0) - 1 = gridView1.RowCount - 1 Then btnBajar.Enabled = False Else btnBajar.Enabled = True

        ' The upper row's values are saved before being overwritten. Control, Item and Prefijo are
        ' assigned without & "", so a null in any of them raises an error and jumps to err_. On
        ' the top row, handle -1 has no data row, and the read also ends at err_.
        Obra = gridView1.GetDataRow(selectedRows(0) - 1)("Obra") & ""
        Concepto = gridView1.GetDataRow(selectedRows(0) - 1)("Concepto") & ""
        Desc = gridView1.GetDataRow(selectedRows(0) - 1)("Descripcio") & ""
        Control = gridView1.GetDataRow(selectedRows(0) - 1)("Control")
        Item = gridView1.GetDataRow(selectedRows(0) - 1)("Item")
        Prefijo = gridView1.GetDataRow(selectedRows(0) - 1)("Prefijo")
        Directorio = gridView1.GetDataRow(selectedRows(0) - 1)("Directorio") & ""
        Formula = gridView1.GetDataRow(selectedRows(0) - 1)("Formula") & ""
        Formula1 = gridView1.GetDataRow(selectedRows(0) - 1)("Formula1") & ""
        Unidad = gridView1.GetDataRow(selectedRows(0) - 1)("Unidad") & ""
        Comentario = gridView1.GetDataRow(selectedRows(0) - 1)("Comentario") & ""
        Constantes = gridView1.GetDataRow(selectedRows(0) - 1)("Constantes") & ""
        DescCorta = gridView1.GetDataRow(selectedRows(0) - 1)("DescCorta") & ""
        UnidadFor = gridView1.GetDataRow(selectedRows(0) - 1)("UnidadFor") & ""
        FormatoCo = gridView1.GetDataRow(selectedRows(0) - 1)("FormatoCo") & ""
        UnidItems = gridView1.GetDataRow(selectedRows(0) - 1)("UnidItems") & ""
        CeldaXLS = gridView1.GetDataRow(selectedRows(0) - 1)("CeldaXLS") & ""
        TextoXLS = gridView1.GetDataRow(selectedRows(0) - 1)("TextoXLS") & ""

        ' The upper row receives every field of the selected row.
        gridView1.SetRowCellValue(selectedRows(0) - 1, "Obra", gridView1.GetDataRow(selectedRows(0))("Obra"))
        gridView1.SetRowCellValue(selectedRows(0) - 1, "Concepto", gridView1.GetDataRow(selectedRows(0))("Concepto"))
        gridView1.SetRowCellValue(selectedRows(0) - 1, "Descripcio", gridView1.GetDataRow(selectedRows(0))("Descripcio"))
        gridView1.SetRowCellValue(selectedRows(0) - 1, "Control", gridView1.GetDataRow(selectedRows(0))("Control"))
        gridView1.SetRowCellValue(selectedRows(0) - 1, "Item", gridView1.GetDataRow(selectedRows(0))("Item"))
        gridView1.SetRowCellValue(selectedRows(0) - 1, "Prefijo", gridView1.GetDataRow(selectedRows(0))("Prefijo"))
        gridView1.SetRowCellValue(selectedRows(0) - 1, "Directorio", gridView1.GetDataRow(selectedRows(0))("Directorio"))
        gridView1.SetRowCellValue(selectedRows(0) - 1, "Formula", gridView1.GetDataRow(selectedRows(0))("Formula"))
        gridView1.SetRowCellValue(selectedRows(0) - 1, "Formula1", gridView1.GetDataRow(selectedRows(0))("Formula1"))
        gridView1.SetRowCellValue(selectedRows(0) - 1, "Unidad", gridView1.GetDataRow(selectedRows(0))("Unidad"))
        gridView1.SetRowCellValue(selectedRows(0) - 1, "Comentario", gridView1.GetDataRow(selectedRows(0))("Comentario"))
        gridView1.SetRowCellValue(selectedRows(0) - 1, "Constantes", gridView1.GetDataRow(selectedRows(0))("Constantes"))
        gridView1.SetRowCellValue(selectedRows(0) - 1, "DescCorta", gridView1.GetDataRow(selectedRows(0))("DescCorta"))
        gridView1.SetRowCellValue(selectedRows(0) - 1, "UnidadFor", gridView1.GetDataRow(selectedRows(0))("UnidadFor"))
        gridView1.SetRowCellValue(selectedRows(0) - 1, "FormatoCo", gridView1.GetDataRow(selectedRows(0))("FormatoCo"))
        gridView1.SetRowCellValue(selectedRows(0) - 1, "UnidItems", gridView1.GetDataRow(selectedRows(0))("UnidItems"))
        gridView1.SetRowCellValue(selectedRows(0) - 1, "CeldaXLS", gridView1.GetDataRow(selectedRows(0))("CeldaXLS"))
        gridView1.SetRowCellValue(selectedRows(0) - 1, "TextoXLS", gridView1.GetDataRow(selectedRows(0))("TextoXLS"))

        ' The selected row receives the saved values of the upper row, completing the swap.
        gridView1.SetRowCellValue(selectedRows(0), "Obra", Obra)
        gridView1.SetRowCellValue(selectedRows(0), "Concepto", Concepto)
        gridView1.SetRowCellValue(selectedRows(0), "Descripcio", Desc)
        gridView1.SetRowCellValue(selectedRows(0), "Control", Control)
        gridView1.SetRowCellValue(selectedRows(0), "Item", Item)
        gridView1.SetRowCellValue(selectedRows(0), "Prefijo", Prefijo)
        gridView1.SetRowCellValue(selectedRows(0), "Directorio", Directorio)
        gridView1.SetRowCellValue(selectedRows(0), "Formula", Formula)
        gridView1.SetRowCellValue(selectedRows(0), "Formula1", Formula1)
        gridView1.SetRowCellValue(selectedRows(0), "Unidad", Unidad)
        gridView1.SetRowCellValue(selectedRows(0), "Comentario", Comentario)
        gridView1.SetRowCellValue(selectedRows(0), "Constantes", Constantes)
        gridView1.SetRowCellValue(selectedRows(0), "DescCorta", DescCorta)
        gridView1.SetRowCellValue(selectedRows(0), "UnidadFor", UnidadFor)
        gridView1.SetRowCellValue(selectedRows(0), "FormatoCo", FormatoCo)
        gridView1.SetRowCellValue(selectedRows(0), "UnidItems", UnidItems)
        gridView1.SetRowCellValue(selectedRows(0), "CeldaXLS", CeldaXLS)
        gridView1.SetRowCellValue(selectedRows(0), "TextoXLS", TextoXLS)
        ' The focus follows the moved row to its new place one position up.
        gridView1.FocusedRowHandle = selectedRows(0) - 1
        AddHandler gridView1.CellValueChanged, AddressOf gridView1_CellValueChanged
        Exit Sub
err_:
        Dim ErrNumb As Integer = Err.Number
        MsgBox("btnSubir_Click" & vbCr & Err.Description, vbCritical, "ERROR INESPERADO")
        ' Removing before adding leaves exactly one subscription whether the error came before or
        ' after the detach, because RemoveHandler on an unattached delegate does nothing.
        RemoveHandler gridView1.CellValueChanged, AddressOf gridView1_CellValueChanged
        AddHandler gridView1.CellValueChanged, AddressOf gridView1_CellValueChanged
    End Sub

End Class
