' Cell-editor and menu handlers for the concept grid gridView1, plus helpers that add a row and
' filter the grid. When an Obra cell is changed through its combo, the row's values are copied
' into the class's Aux fields and the row is blanked; the concept-selection button later writes
' those values back if the user has moved to another row without giving the blanked row a
' description. Deleted or replaced rows are logged into InsumosDel with Eliminados set. Bulk cell
' writes run with gridView1_CellValueChanged detached, either by RemoveHandler/AddHandler or by
' the conceptosCellValueChange flag.
Imports DevExpress.XtraEditors.Controls

Partial Public Class Conceptos
    Inherits DevExpress.XtraEditors.XtraUserControl


    ''' <summary>
    ''' Appends one concept row with the given values and then reapplies the Control/Item filter
    ''' through Filtrar. The row's index is taken as the row count before AddNewRow, so the new row
    ''' is expected to be the last visible row once the filter is cleared.
    ''' </summary>
    Public Sub CrearConcepto(ByVal Obra As String, ByVal concepto As String, ByVal descrip As String, ByVal Control As Integer, ByVal Item As Integer, ByVal Prefijo As Integer, ByVal Directorio As String, ByVal Formula As String, ByVal Formula1 As String, ByVal Unidad As String, ByVal Comentario As String, ByVal constantes As String, ByVal descCorta As String, ByVal unidadFor As String, ByVal FormatoCo As String, ByVal UnidItems As String, ByVal CeldaXLS As String, ByVal TextoXLS As String)
        Try

            ' Detached so the eighteen SetRowCellValue writes below do not each run
            ' gridView1_CellValueChanged; it is reattached after the Try block, so an exception
            ' still leaves it attached.
            RemoveHandler (gridView1).CellValueChanged, AddressOf gridView1_CellValueChanged
            gridControl1.SuspendLayout()
            ' Cleared first so that RowCount covers every row rather than only the rows of the
            ' current Control/Item; Filtrar at the end restores the filter.
            gridView1.ClearColumnsFilter()

            IndiceConceptos = gridView1.RowCount
            gridView1.AddNewRow()
            gridControl1.RefreshDataSource()
            gridView1.SetRowCellValue(IndiceConceptos, "Obra", Obra)
            gridView1.SetRowCellValue(IndiceConceptos, "Concepto", concepto)
            gridView1.SetRowCellValue(IndiceConceptos, "Descripcio", descrip)
            gridView1.SetRowCellValue(IndiceConceptos, "Control", Control)
            gridView1.SetRowCellValue(IndiceConceptos, "Item", Item)
            gridView1.SetRowCellValue(IndiceConceptos, "Prefijo", Prefijo)
            gridView1.SetRowCellValue(IndiceConceptos, "Directorio", Directorio)
            gridView1.SetRowCellValue(IndiceConceptos, "Formula", Formula)
            gridView1.SetRowCellValue(IndiceConceptos, "Formula1", Formula1)
            gridView1.SetRowCellValue(IndiceConceptos, "Unidad", Unidad)
            gridView1.SetRowCellValue(IndiceConceptos, "Comentario", Comentario)
            gridView1.SetRowCellValue(IndiceConceptos, "Constantes", constantes)
            gridView1.SetRowCellValue(IndiceConceptos, "DescCorta", descCorta)
            gridView1.SetRowCellValue(IndiceConceptos, "UnidadFor", unidadFor)
            gridView1.SetRowCellValue(IndiceConceptos, "FormatoCo", FormatoCo)
            gridView1.SetRowCellValue(IndiceConceptos, "UnidItems", UnidItems)
            gridView1.SetRowCellValue(IndiceConceptos, "CeldaXLS", CeldaXLS)
            gridView1.SetRowCellValue(IndiceConceptos, "TextoXLS", TextoXLS)
            gridControl1.ResumeLayout()
            ' If Item is negative, Filtrar exits at once and the grid stays unfiltered after the
            ' insert.
            Filtrar()

        Catch ex As Exception
            MsgBox("Crear Concepto" & Chr(13) & ex.ToString)
        End Try
        ' Commits any value still open in the cell editor before the handler is reattached.
        gridView1.PostEditor()
        AddHandler (gridView1).CellValueChanged, AddressOf gridView1_CellValueChanged
    End Sub

    ''' <summary>
    ''' Deletes the selected rows and records each one's control, item and concepto in InsumosDel.
    ''' </summary>
    Private Sub MenuCEliminar_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCEliminar.ItemClick
        Try
            Dim IndiceFilasConAdvertencias() As Integer
            IndiceFilasConAdvertencias = gridView1.GetSelectedRows
            If IsNothing(IndiceFilasConAdvertencias) Then Exit Sub

            ' Walks from the last selected row to the first, so deleting a row does not shift the
            ' indices of selected rows that are still to be processed.
            For Adv = IndiceFilasConAdvertencias.Length - 1 To 0 Step -1
                ' Rows whose control is null are neither logged nor deleted.
                If IsDBNull(gridView1.GetDataRow(IndiceFilasConAdvertencias(Adv)).Item("control")) = False Then
                    ItInsumosDel.Control = gridView1.GetDataRow(IndiceFilasConAdvertencias(Adv)).Item("control")
                    ItInsumosDel.Item = gridView1.GetDataRow(IndiceFilasConAdvertencias(Adv)).Item("item")
                    ' Appending "" turns a null concepto into an empty string.
                    ItInsumosDel.Concepto = gridView1.GetDataRow(IndiceFilasConAdvertencias(Adv)).Item("concepto") & ""
                    InsumosDel.Add(ItInsumosDel)
                    gridView1.DeleteRow(IndiceFilasConAdvertencias(Adv))
                End If
            Next
            ' Set even when no selected row had a control value.
            Eliminados = True
        Catch ex As Exception
            MsgBox("MenuCEliminar_ItemClick-Insumos" & Chr(13) & ex.ToString, vbCritical, "ERROR INESPERADO")
        End Try
    End Sub


    ''' <summary>
    ''' Runs when the Obra combo of a row changes, and only acts if exactly one row is selected.
    ''' </summary>
    Private Sub repositoryItemComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles repositoryItemComboBox1.SelectedIndexChanged
        Dim IndiceFilasConAdvertencias() As Integer
        IndiceFilasConAdvertencias = gridView1.GetSelectedRows
        If IsNothing(IndiceFilasConAdvertencias) Then Exit Sub
        If IndiceFilasConAdvertencias.Length = 1 Then
            SetearFilaVacia(IndiceFilasConAdvertencias(0), IndiceFilaAux)
            Try
                ' Column 1 of Lista_Obras holds the folder that Busqueda returns for an obra name
                ' in column 0; any error reading it is ignored.
                If CType(sender, DevExpress.XtraEditors.ComboBoxEdit).SelectedIndex >= 0 Then
                    directorioSeleccionado = Lista_Obras(CType(sender, DevExpress.XtraEditors.ComboBoxEdit).SelectedIndex, 1).Trim
                End If
            Catch
            End Try
            ' The row is backed up and blanked only if it already had an obra
            ' (ObraRepositorActual, captured on Enter) and a non-empty Concepto; a new or empty
            ' row just takes the new obra.
            If IsDBNull(gridView1.GetDataRow(IndiceFilasConAdvertencias(0)).Item("Concepto")) Then Exit Sub
            If ObraRepositorActual = "" Then Exit Sub
            If gridView1.GetDataRow(IndiceFilasConAdvertencias(0)).Item("Concepto") = "" Then Exit Sub

            'guardo los valores de los campos eliminados
            IndiceFilaAux = IndiceFilasConAdvertencias(0)
            ' These Aux fields hold the only copy of the row's previous values;
            ' repositoryItemButtonEdit1_ButtonClick writes them back to row IndiceFilaAux.
            ConceptoAux = gridView1.GetDataRow(IndiceFilasConAdvertencias(0)).Item("Concepto")

            DescripcionAux = gridView1.GetDataRow(IndiceFilasConAdvertencias(0)).Item("Descripcio")

            ObraAux = gridView1.GetDataRow(IndiceFilasConAdvertencias(0)).Item("Obra")

            DirectorioAux = gridView1.GetDataRow(IndiceFilasConAdvertencias(0)).Item("Directorio")

            FormulaAux = gridView1.GetDataRow(IndiceFilasConAdvertencias(0)).Item("Formula")

            Formula1Aux = gridView1.GetDataRow(IndiceFilasConAdvertencias(0)).Item("Formula1")

            UnidadAux = gridView1.GetDataRow(IndiceFilasConAdvertencias(0)).Item("Unidad")

            ComentarioAux = gridView1.GetDataRow(IndiceFilasConAdvertencias(0)).Item("Comentario")

            ConstantesAux = gridView1.GetDataRow(IndiceFilasConAdvertencias(0)).Item("Constantes")

            DescCortaAux = gridView1.GetDataRow(IndiceFilasConAdvertencias(0)).Item("DescCorta")

            UnidadForAux = gridView1.GetDataRow(IndiceFilasConAdvertencias(0)).Item("UnidadFor")

            FormatoCoAux = gridView1.GetDataRow(IndiceFilasConAdvertencias(0)).Item("FormatoCo")

            UnidItemsAux = gridView1.GetDataRow(IndiceFilasConAdvertencias(0)).Item("UnidItems")

            CeldaXLSAux = gridView1.GetDataRow(IndiceFilasConAdvertencias(0)).Item("CeldaXLS")

            TextoXLSAux = gridView1.GetDataRow(IndiceFilasConAdvertencias(0)).Item("TextoXLS")

            ' The replaced concept is logged as removed, in the same way as a delete from the
            ' menu.
            ItInsumosDel.Control = gridView1.GetDataRow(IndiceFilasConAdvertencias(0)).Item("control")
            ItInsumosDel.Item = gridView1.GetDataRow(IndiceFilasConAdvertencias(0)).Item("item")
            ItInsumosDel.Concepto = gridView1.GetDataRow(IndiceFilasConAdvertencias(0)).Item("concepto")
            InsumosDel.Add(ItInsumosDel)
            Eliminados = True

            'seteo la fila con valores vacios
            gridView1.SetRowCellValue(IndiceFilasConAdvertencias(0), "Obra", Lista_Obras(CType(sender, DevExpress.XtraEditors.ComboBoxEdit).SelectedIndex, 0).Trim)
            ' The row keeps only the newly chosen obra name from column 0 of Lista_Obras. Control,
            ' Item and Prefijo are blanked here but have no Aux copy, so the restore does not
            ' bring them back.
            gridView1.SetRowCellValue(IndiceFilasConAdvertencias(0), "Concepto", "")
            gridView1.SetRowCellValue(IndiceFilasConAdvertencias(0), "Descripcio", "")
            gridView1.SetRowCellValue(IndiceFilasConAdvertencias(0), "Control", "")
            gridView1.SetRowCellValue(IndiceFilasConAdvertencias(0), "Item", "")
            gridView1.SetRowCellValue(IndiceFilasConAdvertencias(0), "Prefijo", "")
            gridView1.SetRowCellValue(IndiceFilasConAdvertencias(0), "Directorio", "")
            gridView1.SetRowCellValue(IndiceFilasConAdvertencias(0), "Formula", "")
            gridView1.SetRowCellValue(IndiceFilasConAdvertencias(0), "Formula1", "")
            gridView1.SetRowCellValue(IndiceFilasConAdvertencias(0), "Unidad", "")
            gridView1.SetRowCellValue(IndiceFilasConAdvertencias(0), "Comentario", "")
            gridView1.SetRowCellValue(IndiceFilasConAdvertencias(0), "Constantes", "")
            gridView1.SetRowCellValue(IndiceFilasConAdvertencias(0), "DescCorta", "")
            gridView1.SetRowCellValue(IndiceFilasConAdvertencias(0), "UnidadFor", "")
            gridView1.SetRowCellValue(IndiceFilasConAdvertencias(0), "FormatoCo", "")
            gridView1.SetRowCellValue(IndiceFilasConAdvertencias(0), "UnidItems", "")
            gridView1.SetRowCellValue(IndiceFilasConAdvertencias(0), "CeldaXLS", "")
            gridView1.SetRowCellValue(IndiceFilasConAdvertencias(0), "TextoXLS", "")
        End If
    End Sub

    ''' <summary>
    ''' Opens the Expresion formula editor on the first selected row and, if accepted with a single
    ''' row selected, writes the edited items back to the grid.
    ''' </summary>
    Private Sub repositoryItemButtonEdit2_ButtonClick(sender As Object, e As ButtonPressedEventArgs) Handles repositoryItemButtonEdit2.ButtonClick
        Try
            Dim IndiceFilasConAdvertencias() As Integer
            IndiceFilasConAdvertencias = gridView1.GetSelectedRows

            If IsNothing(IndiceFilasConAdvertencias) Then Exit Sub

            Dim ExpresionF As New Expresion
            ExpresionF.RepositoryItemComboBox1.Items.Clear()

            ' Fills the dialog's variable combo from the controls under
            ' FormularioMatrizActual.Panel1.
            RecorrerVariablesCuantitativasRep(FormularioMatrizActual.Panel1, ExpresionF.RepositoryItemComboBox1, ExpresionF.RepositorFormulas)

            ' The comment, unit, and format fields are loaded only when the row already has a
            ' Formula; otherwise the dialog opens with those fields empty.
            If Not IsDBNull(gridView1.GetDataRow(IndiceFilasConAdvertencias(0)).Item("Formula")) Then
                ExpresionF.txtExpresion.Text = gridView1.GetDataRow(IndiceFilasConAdvertencias(0)).Item("Formula")
                ExpresionF.txtComentario.Text = gridView1.GetDataRow(IndiceFilasConAdvertencias(0)).Item("Comentario") & ""
                ExpresionF.txtUnidad.Text = gridView1.GetDataRow(IndiceFilasConAdvertencias(0)).Item("UnidadFor") & ""
                ExpresionF.txtFormatoCo.Text = gridView1.GetDataRow(IndiceFilasConAdvertencias(0)).Item("FormatoCo") & ""
                ExpresionF.Establecer_Formato_Comentario(gridView1.GetDataRow(IndiceFilasConAdvertencias(0)).Item("FormatoCo") & "")
            End If
            ExpresionF.gridControl1.DataSource = MedTip
            ExpresionF.Cargar_Items(gridView1)
            ' EstadoActual is the grid row the dialog starts on. Its previous and next buttons are
            ' disabled at the ends; with 5 rows, row 0 disables btnAnt and row 4 disables btnSig.
            ExpresionF.EstadoActual = IndiceFilasConAdvertencias(0)
            ExpresionF.TextConcepto.Caption = gridView1.GetDataRow(IndiceFilasConAdvertencias(0)).Item("Concepto") & ""
            ExpresionF.TextDescripción.Caption = gridView1.GetDataRow(IndiceFilasConAdvertencias(0)).Item("Descripcio") & ""
            ExpresionF.LblRecurso.Text = gridView1.GetDataRow(IndiceFilasConAdvertencias(0)).Item("Concepto") & ": " & gridView1.GetDataRow(IndiceFilasConAdvertencias(0)).Item("Descripcio") & ""
            If ExpresionF.EstadoActual = 0 Then
                ExpresionF.btnAnt.Enabled = False
            End If

            If ExpresionF.EstadoActual = gridView1.RowCount - 1 Then
                ExpresionF.btnSig.Enabled = False
            End If

            ExpresionF.ShowDialog()
            ' With several rows selected, the dialog still opens on the first one, but nothing is
            ' written back.
            If ExpresionF.Operacion = "Aceptar" Then
                If IndiceFilasConAdvertencias.Length = 1 Then
                    Dim RTFCo As String
                    ' The comment's RTF is copied into txtFormatoCo before Actualizar_Items, so
                    ' the stored FormatoCo carries the comment's formatting.
                    RTFCo = ExpresionF.txtComentario.Rtf
                    ExpresionF.txtFormatoCo.Text = RTFCo
                    ExpresionF.Actualizar_Items(gridView1)
                End If
            End If


            ' The parameterless CrearConcepto runs whether or not the dialog was accepted or
            ' cancelled.
            CrearConcepto()

        Catch ex As Exception
            MsgBox("repositoryItemButtonEdit2_ButtonClick" & Chr(13) & ex.ToString, vbCritical, "ERROR INESPERADO")
        End Try

    End Sub

    ''' <summary>
    ''' Opens the concept-selection dialog for the single selected row and loads the chosen mappings
    ''' through CargarMapeos.
    ''' </summary>
    Private Sub repositoryItemButtonEdit1_ButtonClick(sender As Object, e As ButtonPressedEventArgs) Handles repositoryItemButtonEdit1.ButtonClick
        Dim Obra, Dir As String

        Dim IndiceFilasConAdvertencias() As Integer
        IndiceFilasConAdvertencias = gridView1.GetSelectedRows
        If IsNothing(IndiceFilasConAdvertencias) Then Exit Sub
        If IndiceFilasConAdvertencias.Length <> 1 Then Exit Sub
        ' Nothing is restored when the selected row is the one last blanked by the Obra combo. For
        ' any other row, the blanked row gets its Aux values back only if its Descripcio is still
        ' null or empty, meaning no concept was chosen for it.
        If IndiceFilasConAdvertencias(0) = IndiceFilaAux Then

        ElseIf IsDBNull(gridView1.GetDataRow(IndiceFilaAux).Item("Descripcio")) Then
            gridView1.SetRowCellValue(IndiceFilaAux, "Concepto", ConceptoAux)
            gridView1.SetRowCellValue(IndiceFilaAux, "Descripcio", DescripcionAux)
            gridView1.SetRowCellValue(IndiceFilaAux, "Obra", ObraAux)
            gridView1.SetRowCellValue(IndiceFilaAux, "Directorio", DirectorioAux)
            gridView1.SetRowCellValue(IndiceFilaAux, "Formula", FormulaAux)
            gridView1.SetRowCellValue(IndiceFilaAux, "Formula1", Formula1Aux)
            gridView1.SetRowCellValue(IndiceFilaAux, "Unidad", UnidadAux)
            gridView1.SetRowCellValue(IndiceFilaAux, "Comentario", ComentarioAux)
            gridView1.SetRowCellValue(IndiceFilaAux, "Constantes", ConstantesAux)
            gridView1.SetRowCellValue(IndiceFilaAux, "DescCorta", DescCortaAux)
            gridView1.SetRowCellValue(IndiceFilaAux, "UnidadFor", UnidadForAux)
            gridView1.SetRowCellValue(IndiceFilaAux, "FormatoCo", FormatoCoAux)
            gridView1.SetRowCellValue(IndiceFilaAux, "UnidItems", UnidItemsAux)
            gridView1.SetRowCellValue(IndiceFilaAux, "CeldaXLS", CeldaXLSAux)
            gridView1.SetRowCellValue(IndiceFilaAux, "TextoXLS", TextoXLSAux)
        ElseIf gridView1.GetDataRow(IndiceFilaAux).Item("Descripcio") = "" Then
            gridView1.SetRowCellValue(IndiceFilaAux, "Concepto", ConceptoAux)
            gridView1.SetRowCellValue(IndiceFilaAux, "Descripcio", DescripcionAux)
            gridView1.SetRowCellValue(IndiceFilaAux, "Obra", ObraAux)
            gridView1.SetRowCellValue(IndiceFilaAux, "Directorio", DirectorioAux)
            gridView1.SetRowCellValue(IndiceFilaAux, "Formula", FormulaAux)
            gridView1.SetRowCellValue(IndiceFilaAux, "Formula1", Formula1Aux)
            gridView1.SetRowCellValue(IndiceFilaAux, "Unidad", UnidadAux)
            gridView1.SetRowCellValue(IndiceFilaAux, "Comentario", ComentarioAux)
            gridView1.SetRowCellValue(IndiceFilaAux, "Constantes", ConstantesAux)
            gridView1.SetRowCellValue(IndiceFilaAux, "DescCorta", DescCortaAux)
            gridView1.SetRowCellValue(IndiceFilaAux, "UnidadFor", UnidadForAux)
            gridView1.SetRowCellValue(IndiceFilaAux, "FormatoCo", FormatoCoAux)
            gridView1.SetRowCellValue(IndiceFilaAux, "UnidItems", UnidItemsAux)
            gridView1.SetRowCellValue(IndiceFilaAux, "CeldaXLS", CeldaXLSAux)
            gridView1.SetRowCellValue(IndiceFilaAux, "TextoXLS", TextoXLSAux)
        End If

        ' With an obra already in the row, that obra's folder is opened as the insumos connection
        ' before the dialog is shown.
        If (gridView1.GetDataRow(IndiceFilasConAdvertencias(0)).Item("Obra") & "") <> "" Then
            Obra = gridView1.GetDataRow(IndiceFilasConAdvertencias(0)).Item("Obra")
            ' Busqueda returns Nothing for an obra not in Lista_Obras, so Trim here needs a listed
            ' obra.
            Dir = Busqueda(Obra).Trim
            Fox_Conexion_Nueva(Dir, Conexion_Insumos, True)
            Variables_Globales.Obra_Insumos = Obra
            Variables_Globales.Dir_Insumos = Dir
            ' Cleared so the dialog does not show rows from a previous selection.
            Form_Sel_Conc.TablaSeleccionMapeo.Rows.Clear()
            Form_Sel_Conc.ShowDialog()
            ' Detached only around CargarMapeos, since the dialog itself does not write to this
            ' grid.
            RemoveHandler (gridView1).CellValueChanged, AddressOf gridView1_CellValueChanged
            CargarMapeos(Form_Sel_Conc, Obra, Dir)
            AddHandler (gridView1).CellValueChanged, AddressOf gridView1_CellValueChanged
        Else


            ' With no obra in the row, the dialog is opened in local mode and the obra is taken
            ' from its Obra property afterwards.
            Form_Sel_Conc.CargaLocal = True
            Form_Sel_Conc.TablaSeleccionMapeo.Rows.Clear()
            Form_Sel_Conc.ShowDialog()

            Obra = Form_Sel_Conc.Obra & ""
            ' Leaves without loading if the dialog's obra is not in Lista_Obras, for example when
            ' it was closed with no obra.
            If IsNothing(Busqueda(Obra)) Then Exit Sub
            Dir = Busqueda(Obra).Trim
            Fox_Conexion_Nueva(Dir, Conexion_Insumos, True)
            Variables_Globales.Obra_Insumos = Obra
            Variables_Globales.Dir_Insumos = Dir
            ' Off while the mappings are loaded, so the cells they write do not run gridView1_CellValueChanged (it would
            ' look the row's obra up in the folder last chosen in an Obra cell); by its flag, as CrearConcepto attaches it.
            conceptosCellValueChange = False
            CargarMapeos(Form_Sel_Conc, Obra, Dir)
            conceptosCellValueChange = True

        End If
    End Sub

    ''' <summary>
    ''' Captures the row's current obra when the combo gets focus, before SelectedIndexChanged
    ''' replaces it; null becomes "".
    ''' </summary>
    Private Sub repositoryItemComboBox1_Enter(sender As Object, e As EventArgs) Handles repositoryItemComboBox1.Enter
        If IsNothing(gridView1.GetSelectedRows) Then Exit Sub
        ObraRepositorActual = gridView1.GetDataRow(gridView1.GetSelectedRows(0)).Item("Obra") & ""

    End Sub
    ''' <summary>
    ''' Linear search of Lista_Obras for a row whose column 0, trimmed, equals Obra, trimmed,
    ''' returning column 1 untrimmed. For example, column 0 " A1 " matches "A1". With no match, the
    ''' loop ends and the function returns Nothing, which callers must check before using the
    ''' result.
    ''' </summary>
    Private Function Busqueda(ByVal Obra As String) As String
        For i As Integer = 0 To UBound(Lista_Obras)
            If Lista_Obras(i, 0).Trim = Obra.Trim Then
                Return Lista_Obras(i, 1)
            End If
        Next
    End Function

    ''' <summary>
    ''' Shows only rows whose Control and Item equal the class's own Control and Item members; a
    ''' negative Item leaves the current filter unchanged.
    ''' </summary>
    Public Sub Filtrar()
        If Item < 0 Then Exit Sub
        ' The display text equals the filter string, so for Control = 7 and Item = 2, the filters
        ' read "[Control] = 7" and "[Item] = 2".
        Dim ColumnFilterControl As New DevExpress.XtraGrid.Columns.ColumnFilterInfo(DevExpress.XtraGrid.Columns.ColumnFilterType.Value, Nothing, "[Control] = " & Control, "[Control] = " & Control)
        Dim ColumnFilterItem As New DevExpress.XtraGrid.Columns.ColumnFilterInfo(DevExpress.XtraGrid.Columns.ColumnFilterType.Value, Nothing, "[Item] = " & Item, "[Item] = " & Item)
        ' The filters are assigned by column position 3 and 4, so reordering the grid's columns
        ' would move them to other fields.
        Me.gridView1.Columns(3).FilterInfo = ColumnFilterControl
        Me.gridView1.Columns(4).FilterInfo = ColumnFilterItem
        Me.gridView1.ApplyColumnsFilter()
    End Sub


End Class
