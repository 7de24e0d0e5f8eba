' Edits the item lists of the form's combo boxes and keeps the related stores in step: the combo
' items, the image map DatosImagenes, the concept grid Conceptos1 and the per-control strings in
' DatosControles. A double press on a combo opens an ItemsCombo dialog filled from those stores,
' and accepting it rebuilds them from the dialog's rows. Several methods filter
' Conceptos1.gridView1 by Control and Item and then read its first row. They depend on the shared
' control field and on the filter state the previous call left behind. The NavBar handlers only
' record in TipoControl which kind of control was picked.
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.Data

Partial Public Class Matriz
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Works on the form-level control field, not on a parameter, and reads it as a ComboBox whose
    ''' Name is numeric; Name is converted to Integer for ControlCmb and for the Conceptos1 filters.
    ''' The error handler resumes on error 5, so a statement raising it is skipped and the loop
    ''' continues.
    ''' </summary>
    Private Sub AbrirItemsCombo()
        On Error GoTo err_
        FormItemCombo = New ItemsCombo
        FormItemCombo.Owner = Me
        Dim I As Integer
        Dim neo As String
        Dim ControlCmb As Integer
        Dim cmbId As System.Windows.Forms.ComboBox
        ControlCmb = CType(control, Windows.Forms.ComboBox).Name
        I = CType(control, Windows.Forms.ComboBox).SelectedIndex
        cmbId = CType(control, Windows.Forms.ComboBox)
        ' Each row is added to It_Combo first and then filled through the view by index I, which
        ' relies on the view listing It_Combo rows in insertion order.
        Dim Tbl As DataTable = FormItemCombo.It_Combo
        Dim Fila As DataRow
        Dim CantFilas As Integer
        CantFilas = cmbId.Items.Count - 1
        For I = 0 To CantFilas
            Fila = Tbl.NewRow
            Tbl.Rows.Add(Fila)
            FormItemCombo.gridView1.SetRowCellValue(I, "Item", cmbId.Items(I))
            ' Image keys join the control name and the item index, e.g. control "7", item 2 gives
            ' "7-2"; the path is DirectorioMatrices plus the stored file name.
            neo = Trim(ControlCmb) & "-" & Trim(I)
            FormItemCombo.gridView1.SetRowCellValue(I, "Imagen", DirectorioMatrices & "\" & CType(DatosImagenes(neo), DatosImagenesItems).imagen)

            ' Narrows Conceptos1 to this control and item so that row 0 of its view is the concept
            ' for the current combo item; the positional columns 1 to 5 of the dialog grid are
            ' filled from it.
            Conceptos1.Control = CType(control.Name, Integer)
            Conceptos1.Item = I
            Conceptos1.gridView1.ClearColumnsFilter()
            Conceptos1.Filtrar()
            ' The arrays are rebuilt and decoded from the same stored strings on every pass; they
            ' have Items.Count + 1 slots, one per item plus a spare.
            Dim UnidItemsAux(cmbId.Items.Count) As String
            Dim CeldaXLS(cmbId.Items.Count) As String
            Dim TextoXLS(cmbId.Items.Count) As String
            ItControles = DatosControles(control.Name)
            Determina_UnidItems(UnidItemsAux, ItControles.UnidItems)
            Determina_SalidaXLS(CeldaXLS, TextoXLS, ItControles.SalidaXLS)
            ' With no concept row, only column 5 is cleared, and the unit and XLS cells of that
            ' row stay empty.
            If Conceptos1.gridView1.RowCount > 0 Then
                FormItemCombo.gridView1.SetRowCellValue(I, FormItemCombo.gridView1.Columns(1), Conceptos1.gridView1.GetDataRow(0).Item(2))
                FormItemCombo.gridView1.SetRowCellValue(I, FormItemCombo.gridView1.Columns(2), Conceptos1.gridView1.GetDataRow(0).Item(10))
                FormItemCombo.gridView1.SetRowCellValue(I, FormItemCombo.gridView1.Columns(3), Conceptos1.gridView1.GetDataRow(0).Item("Constantes"))
                FormItemCombo.gridView1.SetRowCellValue(I, FormItemCombo.gridView1.Columns(4), Conceptos1.gridView1.GetDataRow(0).Item("Concepto"))
                FormItemCombo.gridView1.SetRowCellValue(I, FormItemCombo.gridView1.Columns(5), Conceptos1.gridView1.GetDataRow(0).Item("DescCorta"))
                FormItemCombo.gridView1.SetRowCellValue(I, FormItemCombo.gridView1.Columns("UnidadFor"), Conceptos1.gridView1.GetDataRow(0).Item("UnidadFor"))

                FormItemCombo.gridView1.SetRowCellValue(I, FormItemCombo.gridView1.Columns("UnidItems"), UnidItemsAux(I))
                FormItemCombo.gridView1.SetRowCellValue(I, FormItemCombo.gridView1.Columns("CeldaXLS"), CeldaXLS(I))
                FormItemCombo.gridView1.SetRowCellValue(I, FormItemCombo.gridView1.Columns("TextoXLS"), TextoXLS(I))

            Else
                FormItemCombo.gridView1.SetRowCellValue(I, FormItemCombo.gridView1.Columns(5), "")
            End If
            FormItemCombo.gridControl1.RefreshDataSource()
        Next
        ' The dialog works on its own copy of the concept grid, so a cancel discards its edits;
        ' the copy is written back only on Aceptar.
        FormItemCombo.Conceptos1.Control = Conceptos1.Control
        Copiar_Grilla_Insumos(Conceptos1.gridView1, FormItemCombo.Conceptos1.gridView1)
        FormItemCombo.Conceptos1.CrearConcepto()
        FormItemCombo.Conceptos1.Control = CType(control.Name, Integer)
        FormItemCombo.Conceptos1.Filtrar()
        ' The unit column is shown only when multi-select is off and this control is CtrlUnDin; it
        ' then follows the dynamic-units menu check.
        If MenuCMultiSelect.Checked = False And CtrlUnDin = control.Name Then
            FormItemCombo.VerUnidItem = MenuCUnidadesDinamicas.Checked
        Else
            FormItemCombo.VerUnidItem = False
        End If
        FormItemCombo.ShowDialog()

        ' Any other Operacion leaves the combo, images, concepts and DatosControles as they were.
        If FormItemCombo.Operacion = "Aceptar" Then
            Dim CantIt As Integer = cmbId.Items.Count - 1
            ' Removing index 0 Count times empties the list whatever its size.
            For I = 0 To CantIt
                cmbId.Items.RemoveAt(0)
            Next
            Conceptos1.gridView1.ClearColumnsFilter()
            FormItemCombo.gridView1.ClearColumnsFilter()
            CadenaUnidades = ""
            CadenaSalidaXLS = ""
            Dim Unidades As String = ""
            Dim SalidaXLS As String = ""
            If FormItemCombo.gridView1.RowCount > 0 Then

                For I = 0 To FormItemCombo.gridView1.RowCount - 1
                    cmbId.Items.Add(FormItemCombo.gridView1.GetDataRow(I).Item(0))
                    ' A DBNull image keeps the existing entry, an empty string deletes the key,
                    ' and any other value is stored for the new index I, so images follow the
                    ' row's position after the dialog's reordering.
                    If IsDBNull(FormItemCombo.gridView1.GetDataRow(I).Item("Imagen")) = False Then
                        If FormItemCombo.gridView1.GetDataRow(I).Item("Imagen") = "" Then
                            neo = Trim(control.Name) & "-" & Trim(I)
                            DatosImagenes.Remove(neo)
                        Else
                            InsertarImagenItem(FormItemCombo.gridView1.GetDataRow(I).Item("Imagen"), ControlCmb, I)
                        End If
                    End If
                    ' Two rows with units "m2" and "kg" give "m2" & Chr(206) & "kg" & Chr(206).
                    ' CadenaSalidaXLS joins each cell and text with Chr(206) and closes each pair
                    ' with Chr(207). These strings are what Determina_UnidItems and
                    ' Determina_SalidaXLS receive the next time the dialog opens.
                    CadenaUnidades = CadenaUnidades & FormItemCombo.gridView1.GetDataRow(I).Item("UnidItems") & Chr(206)
                    CadenaSalidaXLS = CadenaSalidaXLS & FormItemCombo.gridView1.GetDataRow(I).Item("CeldaXls") & Chr(206) & FormItemCombo.gridView1.GetDataRow(I).Item("TextoXls") & Chr(207)
                Next
            End If
            Copiar_Grilla_Insumos(FormItemCombo.Conceptos1.gridView1, Conceptos1.gridView1)
            ItControles = DatosControles(control.Name)

            ItControles.UnidItems = CadenaUnidades
            ItControles.SalidaXLS = CadenaSalidaXLS
            ' ItControles is updated and then stored again by Remove and Add under the same key,
            ' which replaces the entry for this control.
            DatosControles.Remove(control.Name)
            DatosControles.Add(ItControles, control.Name)

            CadenaUnidades = ""
        End If
        Dim Fil As Integer
        Fil = CType(cmbId.Name, Integer)
        ' Filters by Control on column 3 before selecting the first item, and clears the filter
        ' afterwards.
        Conceptos1.gridView1.Columns(3).FilterInfo = New ColumnFilterInfo(ColumnFilterType.Custom, Nothing, "[Control] = " & Fil, "[Control] = " & Fil)
        Conceptos1.gridView1.ApplyColumnsFilter()
        If cmbId.Items.Count > 0 Then
            cmbId.SelectedIndex = 0
            cmbId.Refresh()
        End If
        Conceptos1.gridView1.ClearColumnsFilter()
        FormItemCombo.Dispose()
        GC.Collect()
        ClearMemory()
        Exit Sub
err_:
        ' Error 5 resumes at the next statement. Every other error is reported, and the dialog is
        ' disposed if it exists.
        Select Case Err.Number
            Case 5
                Resume Next
        End Select
        MsgBox("AbrirItemCombo: " & vbCr & Err.Number & "  " & Err.Description, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR INESPERADO")
        If FormItemCombo IsNot Nothing Then FormItemCombo.Dispose()
    End Sub
    ''' <summary>
    ''' For each row of origen (row index = item number), filters Conceptos1 to that item of the
    ''' current control and copies a non-empty constantes value into the first concept found. Empty
    ''' or DBNull values (&amp; "" turns DBNull into "") never overwrite. Items with no concept are
    ''' skipped.
    ''' </summary>
    Public Sub ActualizarConstantes(ByVal origen As GridView)
        Conceptos1.Control = CType(control.Name, Integer)
        For Fila As Integer = 0 To origen.RowCount - 1
            Conceptos1.Item = Fila
            Conceptos1.Filtrar()
            If Not IsNothing(Conceptos1.gridView1.GetDataRow(0)) Then
                If origen.GetDataRow(Fila).Item("constantes") & "" <> "" Then
                    Conceptos1.gridView1.SetRowCellValue(0, "Constantes", origen.GetDataRow(Fila).Item("constantes") & "")
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Clears all filters so the whole grid is searched, then deletes only the first row whose
    ''' control, item and concept all match. Rows with DBNull in any of the three are ignored.
    ''' </summary>
    Public Sub BorrarInsumosGrid(ByVal Contr As Integer, ByVal Item As Integer, ByVal Concepto As String)
        Conceptos1.gridView1.ClearColumnsFilter()
        For i = 0 To Conceptos1.gridView1.RowCount - 1
            If Not IsDBNull(Conceptos1.gridView1.GetDataRow(i).Item("control")) And Not IsDBNull(Conceptos1.gridView1.GetDataRow(i).Item("item")) And Not IsDBNull(Conceptos1.gridView1.GetDataRow(i).Item("concepto")) Then
                If Conceptos1.gridView1.GetDataRow(i).Item("control") = Contr And Conceptos1.gridView1.GetDataRow(i).Item("item") = Item And Conceptos1.gridView1.GetDataRow(i).Item("concepto") = Concepto Then
                    Conceptos1.gridView1.DeleteRow(i)
                    Exit For
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Linear search on column 4. On the first match it returns the row index in item, columns 1, 2
    ''' and 5 plus Uniditems as strings, and encontre = True. Without a match encontre is False and
    ''' the other ByRef values are left untouched.
    ''' </summary>
    Private Sub BuscarItem(ByVal grid As GridView, ByVal clave As String, ByRef item As Integer, ByRef Formula As String, ByRef comentario As String, ByRef DescCorta As String, ByRef encontre As Boolean, ByRef UnidItems As String)
        encontre = False
        For fila As Integer = 0 To grid.RowCount - 1
            If Not IsDBNull(grid.GetDataRow(fila).Item(4)) Then
                If grid.GetDataRow(fila).Item(4) = clave Then
                    item = fila
                    Formula = grid.GetDataRow(fila).Item(1) & ""
                    comentario = grid.GetDataRow(fila).Item(2) & ""
                    DescCorta = grid.GetDataRow(fila).Item(5) & ""
                    UnidItems = grid.GetDataRow(fila).Item("Uniditems") & ""
                    encontre = True
                    Exit For
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Finds the first Tbl row whose concepto equals clave, takes its Item and resets the outputs
    ''' to "". It then filters the dialog's concept grid by the current control and that item and
    ''' copies Formula, Comentario, UnidadFor and UnidItems from the first row with the same
    ''' concept. DescCorta always stays "" once found. It needs FormItemCombo to exist and leaves
    ''' both filters applied. With no match in Tbl, no output changes.
    ''' </summary>
    Private Sub BuscarItemEnTblInsumos(ByVal Tbl As DataTable, ByVal clave As String, ByRef item As Integer, ByRef Formula As String, ByRef comentario As String, ByRef DescCorta As String, ByRef UnidadFor As String, ByRef UnidItems As String)
        For fila As Integer = 0 To Tbl.Rows.Count - 1
            If Not IsDBNull(Tbl.Rows(fila).Item("concepto")) Then
                If Tbl.Rows(fila).Item("concepto") = clave Then
                    item = Tbl.Rows(fila).Item("Item")
                    Formula = ""
                    comentario = ""
                    DescCorta = ""
                    UnidadFor = ""
                    UnidItems = ""

                    FormItemCombo.Conceptos1.gridView1.Columns(3).FilterInfo = New ColumnFilterInfo(ColumnFilterType.Custom, Nothing, "[Control] = " & control.Name, "[Control] = " & control.Name)
                    FormItemCombo.Conceptos1.gridView1.Columns(4).FilterInfo = New ColumnFilterInfo(ColumnFilterType.Custom, Nothing, "[Item] = " & item, "[Item] = " & item)
                    FormItemCombo.Conceptos1.gridView1.ApplyColumnsFilter()
                    For i = 0 To FormItemCombo.Conceptos1.gridView1.RowCount - 1
                        If Not IsNothing(FormItemCombo.Conceptos1.gridView1.GetDataRow(i)) Then
                            If FormItemCombo.Conceptos1.gridView1.GetDataRow(i).Item("concepto") & "" = clave Then
                                Formula = FormItemCombo.Conceptos1.gridView1.GetDataRow(i).Item("Formula") & ""
                                comentario = FormItemCombo.Conceptos1.gridView1.GetDataRow(i).Item("Comentario") & ""
                                UnidadFor = FormItemCombo.Conceptos1.gridView1.GetDataRow(i).Item("UnidadFor") & ""
                                UnidItems = FormItemCombo.Conceptos1.gridView1.GetDataRow(i).Item("UnidItems") & ""
                                Exit For
                            End If
                        End If
                    Next
                    Exit For
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Only lowers ComboDropdown; it never raises it.
    ''' </summary>
    Public Sub ComboBoxsDropDownCatcher(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If ComboDropdown Then
            ComboDropdown = False
        End If
    End Sub
    Public Sub ComboBoxs_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Switches the combo to the editable DropDown style on every press.
        CType(sender, System.Windows.Forms.ComboBox).DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        ' Two presses within the system double-click time open the item editor.
        ' _LastMouseClickTime is a single field, so the interval is measured from the previous
        ' press handled here, whichever combo raised it.
        Dim delta As TimeSpan = DateTime.Now.Subtract(_LastMouseClickTime)
        If delta.TotalMilliseconds <= SystemInformation.DoubleClickTime Then
            AbrirItemsCombo()
        End If
        _LastMouseClickTime = DateTime.Now
        ' Records whether the list is open after the press, for ComboBoxsDropDownCatcher to reset.
        If CType(sender, System.Windows.Forms.ComboBox).DroppedDown Then
            ComboDropdown = True
        Else
            ComboDropdown = False
        End If
    End Sub
    ''' <summary>
    ''' Errors from AsignarConceptos are shown in a centered message built from Titulo(1) (where)
    ''' and Titulo(2) (the exception text), not rethrown.
    ''' </summary>
    Public Sub ComboBoxsEventCatcher(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            AsignarConceptos()
        Catch ex As Exception
            Titulo(1) = "ComboBoxsEventCatcher"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub
    ''' <summary>
    ''' Adds each ancestor's Left and Top to the caller's values, up to and including the first
    ''' parent whose Tag is "Matriz". Example: a control in a group box at (10,20) inside a panel
    ''' tagged "Matriz" at (5,5) adds 15 to left and 25 to top. An ancestor with that Tag must
    ''' exist.
    ''' </summary>
    Public Sub Posicion_Antecesores(ByVal control As System.Windows.Forms.Control, ByRef left As Integer, ByRef top As Integer)
        If control.Parent.Tag = "Matriz" Then
            left = left + control.Parent.Left
            top = top + control.Parent.Top
        Else
            left = left + control.Parent.Left
            top = top + control.Parent.Top
            Posicion_Antecesores(control.Parent, left, top)
        End If
    End Sub

    Public Sub GroupBoxsDragEnterEventCatcher(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs)
        ' Si el usuario arrastra un Item en el GrouoBox
        Try
            ' The drop is refused unless the data carries a NavBar link whose item is enabled;
            ' then only Copy is allowed.
            Dim itemLink As NavBarItemLink = GetItemLink(e.Data)
            e.Effect = DragDropEffects.None
            If itemLink IsNot Nothing AndAlso itemLink.Item.Enabled Then
                e.Effect = DragDropEffects.Copy
            End If
        Catch ex As Exception
            Titulo(1) = "GroupBoxsDragEnterEventCatcher"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub
    ''' <summary>
    ''' The link handlers below each set TipoControl to a fixed string naming the control kind to
    ''' create.
    ''' </summary>
    Private Sub navBarButton_LinkPressed(ByVal sender As Object, ByVal e As NavBarLinkEventArgs)
        TipoControl = "Button"
    End Sub

    Private Sub NavBarTexBox_LinkPressed(ByVal sender As Object, ByVal e As DevExpress.XtraNavBar.NavBarLinkEventArgs) Handles NavBarTexBox.LinkPressed
        TipoControl = "TextBox"
    End Sub

    Private Sub NavBarLabel_LinkPressed(ByVal sender As Object, ByVal e As DevExpress.XtraNavBar.NavBarLinkEventArgs) Handles NavBarLabel.LinkPressed
        TipoControl = "Label"
    End Sub

    Private Sub NavBarComboBox_LinkPressed(ByVal sender As Object, ByVal e As DevExpress.XtraNavBar.NavBarLinkEventArgs) Handles NavBarComboBox.LinkPressed
        TipoControl = "ComboBox"
    End Sub

    Private Sub NavBarGroupBox_LinkPressed(ByVal sender As Object, ByVal e As DevExpress.XtraNavBar.NavBarLinkEventArgs) Handles NavBarGroupBox.LinkPressed
        TipoControl = "GroupBox"
    End Sub

    Private Sub NavBarPictureBox_LinkPressed(ByVal sender As Object, ByVal e As DevExpress.XtraNavBar.NavBarLinkEventArgs) Handles NavBarPictureBox.LinkPressed
        TipoControl = "PictureBox"
    End Sub

    Private Sub NavBartree_LinkPressed(ByVal sender As Object, ByVal e As DevExpress.XtraNavBar.NavBarLinkEventArgs) Handles NavBartree.LinkPressed
        TipoControl = "Tree"
    End Sub

    Private Sub NavBarItemTexto_LinkPressed(ByVal sender As Object, ByVal e As DevExpress.XtraNavBar.NavBarLinkEventArgs) Handles NavBarItemTexto.LinkPressed
        TipoControl = "Texto"
    End Sub
    ''' <summary>
    ''' The wizard link maps to "TabControl" and the Excel link below to "BtnExcel", so the stored
    ''' string is not the link's name.
    ''' </summary>
    Private Sub NavBarWizard_LinkPressed(ByVal sender As Object, ByVal e As DevExpress.XtraNavBar.NavBarLinkEventArgs) Handles NavBarWizard.LinkPressed
        TipoControl = "TabControl"
    End Sub

    Private Sub NavBarAbreExcel_LinkPressed(ByVal sender As Object, ByVal e As DevExpress.XtraNavBar.NavBarLinkEventArgs) Handles NavBarAbreExcel.LinkPressed
        TipoControl = "BtnExcel"
    End Sub
    Private Sub NavBarPorentajes_LinkPressed(ByVal sender As Object, ByVal e As DevExpress.XtraNavBar.NavBarLinkEventArgs) Handles NavBarPorentajes.LinkPressed
        TipoControl = "Porcentaje"
    End Sub
    Private Sub NavBarHP_LinkPressed(ByVal sender As Object, ByVal e As DevExpress.XtraNavBar.NavBarLinkEventArgs) Handles NavBarHP.LinkPressed
        TipoControl = "HP"
    End Sub
    Private Sub NavBarPrecios_LinkPressed(ByVal sender As Object, ByVal e As DevExpress.XtraNavBar.NavBarLinkEventArgs) Handles NavBarPrecios.LinkPressed
        TipoControl = "Precios"
    End Sub
End Class
