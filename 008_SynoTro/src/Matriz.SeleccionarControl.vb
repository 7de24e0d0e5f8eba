' Handles a mouse press on a control in the Matriz designer. It selects the control, shows its
' property object in propertyGrid1, rebuilds the context menu, popup menu and toolbar for the
' control's kind, and on a right click opens the popup and copies the control's current size into
' its property object. The kind is the string in the control's Tag, and three Select Case blocks
' branch on that same Tag, so they must stay in step. Property objects sit in the Tag of lista
' items whose Text equals the control's Name. Per-control flags come from DatosControles, keyed by
' that same Name.
Imports DevExpress.XtraEditors
Imports System.Windows.Forms
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraTab
Imports System.IO.Path
Imports SpreadsheetGear
Imports Microsoft.Office.Interop
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Columns
Imports System.Drawing.Printing
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraBars

Partial Public Class Matriz
    Inherits XtraForm


    ''' <summary>
    ''' Wired to the form's own MouseDown. Any designer control that should react must route its
    ''' MouseDown here with itself as sender, because every step below reads the kind and name from
    ''' sender rather than from the form.
    ''' </summary>
    Sub Control_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' Only container kinds can start a rubber-band rectangle. Because VB's Or is not
        ' short-circuiting, both Tag comparisons are always evaluated.
        If CType(sender, Control).Tag = "GroupBox" Or CType(sender, Control).Tag = "TabPage" Then
            ' dibujar turns the drawing mode on. dibujando stops a second press from moving the
            ' start point of a rectangle that is already being drawn.
            If dibujar Then
                If Not dibujando Then
                    ' The start corner is in the sender's client coordinates, because e.X and e.Y
                    ' are relative to the control that was pressed.
                    Rectangulo.X = e.X
                    Rectangulo.Y = e.Y
                    dibujando = True
                    ' ancho and alto start out as the press point itself, not as a width and
                    ' height, so any later use must treat them as the last corner position.
                    ancho = e.X
                    alto = e.Y
                End If
            End If
        End If

        ' This is true only when Ctrl is the sole modifier held, because ModifierKeys is compared
        ' with Keys.Control for equality. For example, with Ctrl+Shift held, ModifierKeys is
        ' Control Or Shift, which is not equal to Keys.Control, so FlagControl becomes False.
        FlagControl = ModifierKeys = Keys.Control
        Try
            ' Selecting the sender in comboBox1 keeps the combo in step with the clicked control.
            ' The lookup below then reads the name and kind back through comboBox1.SelectedItem,
            ' not through sender.
            comboBox1.SelectedItem = sender
            ' control is a field that later handlers share. It is set before any menu work, so
            ' even when an exception is caught below it still points at the last pressed control.
            control = CType(sender, Control)
            ' This is a linear search of lista for the item whose Text equals the control's Name,
            ' and the first match wins. If there is no match, or the kind has no Case here (such
            ' as Porcentaje), propertyGrid1 keeps showing the previous object.
            For i = 0 To lista.Items.Count - 1
                If lista.Items(i).Text = CType(comboBox1.SelectedItem, Control).Name Then
                    ' Each kind keeps its own property class in the lista item's Tag. The cast
                    ' must match that class, and a mismatch raises InvalidCastException, which the
                    ' Catch below handles.
                    Select Case CType(comboBox1.SelectedItem, Control).Tag
                        Case "TextBox"
                            propertyGrid1.SelectedObject = CType(lista.Items(i).Tag, PropiedadesTextBox)
                        Case "Label"
                            propertyGrid1.SelectedObject = CType(lista.Items(i).Tag, Propiedades)
                        Case "GroupBox"
                            propertyGrid1.SelectedObject = CType(lista.Items(i).Tag, PropiedadesGroup)
                        ' ComboBox and Tree share one property class, so one Case covers both.
                        Case "ComboBox", "Tree"
                            propertyGrid1.SelectedObject = CType(lista.Items(i).Tag, PropiedadesColeccion)
                        Case "PictureBox"
                            propertyGrid1.SelectedObject = CType(lista.Items(i).Tag, PropiedadesFigura)
                        Case "TabPage"
                            propertyGrid1.SelectedObject = CType(lista.Items(i).Tag, PropiedadesTabPage)
                        Case "TabControl"
                            propertyGrid1.SelectedObject = CType(lista.Items(i).Tag, PropiedadesTabControl)
                        Case "Button"
                            propertyGrid1.SelectedObject = CType(lista.Items(i).Tag, PropiedadesButton)
                        Case "Texto"
                            propertyGrid1.SelectedObject = CType(lista.Items(i).Tag, PropiedadesTexto)
                        Case "TabControl"
                            propertyGrid1.SelectedObject = CType(lista.Items(i).Tag, PropiedadesTabControl)
                        Case "Check"
                            propertyGrid1.SelectedObject = CType(lista.Items(i).Tag, PropiedadesCheck)
                        Case "Radio"
                            propertyGrid1.SelectedObject = CType(lista.Items(i).Tag, PropiedadesRadio)
                        ' BtnExcel reuses the Button property class, and Precios reuses the
                        ' GroupBox one.
                        Case "BtnExcel"
                            propertyGrid1.SelectedObject = CType(lista.Items(i).Tag, PropiedadesButton)
                        Case "Precios"
                            propertyGrid1.SelectedObject = CType(lista.Items(i).Tag, PropiedadesGroup)
                    End Select
                    Exit For
                End If
            Next

            ' The press offset inside the control is kept in the DX and DY fields for other
            ' handlers to read. Like the rectangle start, it is in the sender's client
            ' coordinates.
            DX = e.X
            DY = e.Y

            ' Every context item is hidden and every popup and toolbar item disabled, then the
            ' Select Case below turns back on only what fits the kind. A new menu item must be
            ' reset here as well, or it keeps its state from the previously clicked control.
            ' Rename is the one item left visible for every kind. MenuCUnidadesDinamicas is hidden
            ' here too, and only the list kinds show it again. Its check mark is left as it is:
            ' unchecking it would clear CtrlUnDin through CheckedChanged.
            MenuCCambiarNombre.Visibility = BarItemVisibility.Always

            MenuCVisible.Visibility = BarItemVisibility.Never
            ' The check mark is read from DatosControles before the kind is known, so every kind
            ' gets it refreshed even though only some kinds show the item.
            MenuCVisible.Checked = CType(DatosControles(control.Name), Variables_Globales.DatosControlesItems).Visible

            MenuCGuardarControl.Visibility = BarItemVisibility.Never

            MenuCEliminar.Visibility = BarItemVisibility.Never
            MenuCObtenerControlPanel.Visibility = BarItemVisibility.Never
            MenuCAsignarFormula.Visibility = BarItemVisibility.Never
            MenuCTopes.Visibility = BarItemVisibility.Never
            MenuCCambiarTexto.Visibility = BarItemVisibility.Never
            MenuCObtenerControl.Visibility = BarItemVisibility.Never
            MenuCEditarItems.Visibility = BarItemVisibility.Never
            MenuCAsignarConceptos.Visibility = BarItemVisibility.Never
            MenuCAsignarVariables.Visibility = BarItemVisibility.Never
            MenuCSetearPrincipal.Visibility = BarItemVisibility.Never
            MenuCBuscarImagen.Visibility = BarItemVisibility.Never
            MenuCEditarItemsTree.Visibility = BarItemVisibility.Never
            MenuCAgregarHoja.Visibility = BarItemVisibility.Never
            MenuCEliminarHoja.Visibility = BarItemVisibility.Never
            MenuCCambiarToolTip.Visibility = BarItemVisibility.Never
            MenuCImagenesDinamicas.Visibility = BarItemVisibility.Never
            MenuCHabilitar.Visibility = BarItemVisibility.Never
            MenuCAgrupador.Visibility = BarItemVisibility.Never
            MenuCAlinearA.Visibility = BarItemVisibility.Never
            MenuCOrdenamiento.Visibility = BarItemVisibility.Never
            MenuCAsignarMatriz.Visibility = BarItemVisibility.Never
            MenuCAsociarImagenButton.Visibility = BarItemVisibility.Never
            MenuCAlinearTextoButton.Visibility = BarItemVisibility.Never
            MenuCAlinearImagen.Visibility = BarItemVisibility.Never
            MenuCCambiarEstiloSolapa.Visibility = BarItemVisibility.Never
            MenuCAlinearPestañas.Visibility = BarItemVisibility.Never
            MenuCPegarControl.Visibility = BarItemVisibility.Never
            MenuCPegarControlPanel.Visibility = BarItemVisibility.Never
            MenuCCopiarControl.Visibility = BarItemVisibility.Never
            MenuCAsociarExcel.Visibility = BarItemVisibility.Never
            MenuCProtegerMatriz.Visibility = BarItemVisibility.Never
            MenuCDesprotegerMatriz.Visibility = BarItemVisibility.Never
            MenuCHabilitada.Visibility = BarItemVisibility.Never
            MenuCEsPlano.Visibility = BarItemVisibility.Never
            ' Only the exact string FALSE clears the check mark. Any other value, including an
            ' empty string, leaves MenuCHabilitada checked.
            If CType(DatosControles(control.Name), Variables_Globales.DatosControlesItems).Habilitado = "FALSE" Then
                MenuCHabilitada.Checked = False
            Else
                MenuCHabilitada.Checked = True
            End If
            MenuCMultiSelect.Visibility = BarItemVisibility.Never
            MenuCAsociarCelda.Visibility = BarItemVisibility.Never
            MenuCDescripcionXLS.Visibility = BarItemVisibility.Never
            MenuCHPExcel.Visibility = BarItemVisibility.Never
            MenuCAsociaClave.Visibility = BarItemVisibility.Never
            MenuCUnidadesDinamicas.Visibility = BarItemVisibility.Never

            ' The P items belong to the popup menu and the Barra items to the toolbar. They are
            ' disabled rather than hidden, so the toolbar keeps its layout while the Select Case
            ' below re-enables what fits.
            MenuPBuscarImagen.Enabled = False
            MenuPObtenerControl.Enabled = False
            MenuPAsignarInsumos.Enabled = False
            MenuPGuardarControl.Enabled = False
            MenuPEliminar.Enabled = False
            MenuPCambiarNombre.Enabled = False
            BarraCambiarLetra.Enabled = False
            BarraColor.Enabled = False
            BarraColorLetra.Enabled = False
            BarraTexto.Enabled = False

            ' The kind is read from sender here but from comboBox1.SelectedItem in the lookup
            ' above. The two agree whenever sender is one of the combo's items.
            Select Case CType(sender, Control).Tag
                Case "TextBox"
                    MenuCAsignarFormula.Visibility = BarItemVisibility.Always
                    MenuCTopes.Visibility = BarItemVisibility.Always
                    MenuCCambiarTexto.Visibility = BarItemVisibility.Always
                    MenuCEliminar.Visibility = BarItemVisibility.Always
                    MenuCGuardarControl.Visibility = BarItemVisibility.Always
                    MenuCVisible.Visibility = BarItemVisibility.Always
                    BarraCambiarLetra.Enabled = True
                    BarraColor.Enabled = True
                    BarraColorLetra.Enabled = True
                    BarraTexto.Enabled = True
                    MenuPGuardarControl.Enabled = True
                    MenuPEliminar.Enabled = True
                    MenuPCambiarNombre.Enabled = True
                    MenuCCambiarToolTip.Visibility = BarItemVisibility.Always
                    MenuCAlinearA.Visibility = BarItemVisibility.Always
                    MenuCCopiarControl.Visibility = BarItemVisibility.Always
                    MenuCHabilitar.Visibility = BarItemVisibility.Always
                    MenuCAsociarCelda.Visibility = BarItemVisibility.Always

                ' Label gets the same items as TextBox, minus formula, limits, enable and the
                ' Habilitar item.
                Case "Label"

                    MenuCCambiarTexto.Visibility = BarItemVisibility.Always
                    MenuCEliminar.Visibility = BarItemVisibility.Always
                    MenuCGuardarControl.Visibility = BarItemVisibility.Always
                    MenuCVisible.Visibility = BarItemVisibility.Always
                    BarraCambiarLetra.Enabled = True
                    BarraColor.Enabled = True
                    BarraColorLetra.Enabled = True
                    BarraTexto.Enabled = True
                    MenuPGuardarControl.Enabled = True
                    MenuPEliminar.Enabled = True
                    MenuPCambiarNombre.Enabled = True
                    MenuCCambiarToolTip.Visibility = BarItemVisibility.Always
                    MenuCAlinearA.Visibility = BarItemVisibility.Always
                    MenuCCopiarControl.Visibility = BarItemVisibility.Always
                    MenuCAsociarCelda.Visibility = BarItemVisibility.Always

                ' GroupBox can act as a container, so it gets Obtener and Pegar for taking and
                ' pasting child controls, which leaf kinds never get.
                Case "GroupBox"
                    MenuCObtenerControl.Visibility = BarItemVisibility.Always
                    MenuCCambiarTexto.Visibility = BarItemVisibility.Always
                    MenuCEliminar.Visibility = BarItemVisibility.Always
                    MenuCGuardarControl.Visibility = BarItemVisibility.Always
                    MenuCVisible.Visibility = BarItemVisibility.Always
                    MenuPObtenerControl.Enabled = True
                    BarraCambiarLetra.Enabled = True
                    BarraColor.Enabled = True
                    BarraColorLetra.Enabled = True
                    BarraTexto.Enabled = True
                    MenuPGuardarControl.Enabled = True
                    MenuPEliminar.Enabled = True
                    MenuPCambiarNombre.Enabled = True
                    MenuCCambiarToolTip.Visibility = BarItemVisibility.Always
                    ' The grouping and formula items appear only when Ensamblado is set. The
                    ' grouping check is cleared only when AccessibleName is exactly N, and any
                    ' other value checks it. An empty or Nothing name therefore checks it, because
                    ' VB compares Nothing as an empty string.
                    If Ensamblado Then
                        MenuCAgrupador.Visibility = BarItemVisibility.Always
                        MenuCAgrupador.Checked = control.AccessibleName <> "N"
                        MenuCAsignarFormula.Visibility = BarItemVisibility.Always
                    End If
                    MenuCPegarControl.Visibility = BarItemVisibility.Always
                    MenuCCopiarControl.Visibility = BarItemVisibility.Always

                ' List kinds enable MenuPAsignarInsumos and leave BarraTexto and
                ' MenuPCambiarNombre disabled, unlike the text kinds.
                Case "ComboBox"
                    MenuCEditarItems.Visibility = BarItemVisibility.Always
                    MenuCAsignarConceptos.Visibility = BarItemVisibility.Always
                    MenuCAsignarFormula.Visibility = BarItemVisibility.Always
                    MenuCAsignarVariables.Visibility = BarItemVisibility.Always
                    MenuCEliminar.Visibility = BarItemVisibility.Always
                    MenuCGuardarControl.Visibility = BarItemVisibility.Always
                    MenuCVisible.Visibility = BarItemVisibility.Always
                    MenuPAsignarInsumos.Enabled = True
                    BarraCambiarLetra.Enabled = True
                    BarraColor.Enabled = True
                    BarraColorLetra.Enabled = True
                    MenuPGuardarControl.Enabled = True
                    MenuPEliminar.Enabled = True
                    MenuCCambiarToolTip.Visibility = BarItemVisibility.Always
                    MenuCHabilitar.Visibility = BarItemVisibility.Always
                    MenuCAlinearA.Visibility = BarItemVisibility.Always
                    MenuCCopiarControl.Visibility = BarItemVisibility.Always
                    MenuCMultiSelect.Visibility = BarItemVisibility.Always

                    ' MultiSelect is stored as a string, and only the exact value True checks the
                    ' item.
                    If CType(DatosControles(control.Name), Variables_Globales.DatosControlesItems).MultiSelect = "True" Then
                        MenuCMultiSelect.Checked = True
                    Else
                        MenuCMultiSelect.Checked = False
                    End If

                    ' CtrlUnDin holds either -1 or the numeric name of the one control that owns
                    ' dynamic units. With CtrlUnDin = -1, every ComboBox and Tree offers the item.
                    ' With CtrlUnDin = 12, only the control named 12 offers it. The name goes
                    ' through CDbl, so a name that is not numeric raises an exception and ends in
                    ' the Catch.
                    If CtrlUnDin = CDbl(control.Name) Or CtrlUnDin = -1 Then
                        ' A multi-select list never offers dynamic units, even when it is the
                        ' owning control.
                        If Not MenuCMultiSelect.Checked Then
                            MenuCUnidadesDinamicas.Visibility = BarItemVisibility.Always
                            ' A non-empty UnidItems checks the item. An empty one leaves whatever
                            ' check mark the item already had.
                            If CType(DatosControles(control.Name), Variables_Globales.DatosControlesItems).UnidItems <> "" Then
                                MenuCUnidadesDinamicas.Checked = True
                            End If
                        End If
                    Else
                        MenuCUnidadesDinamicas.Visibility = BarItemVisibility.Never
                    End If

                ' Tree repeats the ComboBox rules, but uses the tree item editor and leaves out
                ' the alignment item.
                Case "Tree"
                    MenuCEditarItemsTree.Visibility = BarItemVisibility.Always
                    MenuCAsignarConceptos.Visibility = BarItemVisibility.Always
                    MenuCAsignarFormula.Visibility = BarItemVisibility.Always
                    MenuCAsignarVariables.Visibility = BarItemVisibility.Always
                    MenuCEliminar.Visibility = BarItemVisibility.Always
                    MenuCGuardarControl.Visibility = BarItemVisibility.Always
                    MenuCVisible.Visibility = BarItemVisibility.Always
                    MenuPAsignarInsumos.Enabled = True
                    BarraCambiarLetra.Enabled = True
                    BarraColor.Enabled = True
                    BarraColorLetra.Enabled = True
                    MenuPGuardarControl.Enabled = True
                    MenuPEliminar.Enabled = True
                    MenuCCambiarToolTip.Visibility = BarItemVisibility.Always
                    MenuCHabilitar.Visibility = BarItemVisibility.Always
                    MenuCCopiarControl.Visibility = BarItemVisibility.Always
                    MenuCMultiSelect.Visibility = BarItemVisibility.Always

                    If CType(DatosControles(control.Name), Variables_Globales.DatosControlesItems).MultiSelect = "True" Then
                        MenuCMultiSelect.Checked = True
                    Else
                        MenuCMultiSelect.Checked = False
                    End If

                    ' The same ownership rule as ComboBox applies, driven by the same CtrlUnDin
                    ' field, so at most one list control of either kind shows the item once
                    ' CtrlUnDin is set.
                    If CtrlUnDin = CDbl(control.Name) Or CtrlUnDin = -1 Then
                        If Not MenuCMultiSelect.Checked Then
                            MenuCUnidadesDinamicas.Visibility = BarItemVisibility.Always
                            If CType(DatosControles(control.Name), Variables_Globales.DatosControlesItems).UnidItems <> "" Then
                                MenuCUnidadesDinamicas.Checked = True
                            End If
                        End If
                    Else
                        MenuCUnidadesDinamicas.Visibility = BarItemVisibility.Never
                    End If

                ' PictureBox is the only kind whose Habilitada and EsPlano items are shown. It
                ' enables no toolbar font or colour items.
                Case "PictureBox"
                    MenuCSetearPrincipal.Visibility = BarItemVisibility.Always
                    MenuCEliminar.Visibility = BarItemVisibility.Always
                    MenuCGuardarControl.Visibility = BarItemVisibility.Always
                    MenuCBuscarImagen.Visibility = BarItemVisibility.Always
                    MenuCVisible.Visibility = BarItemVisibility.Always
                    MenuPBuscarImagen.Enabled = True
                    MenuPGuardarControl.Enabled = True
                    MenuPEliminar.Enabled = True
                    MenuCCambiarToolTip.Visibility = BarItemVisibility.Always
                    MenuCImagenesDinamicas.Visibility = BarItemVisibility.Always
                    MenuCCopiarControl.Visibility = BarItemVisibility.Always
                    MenuCHabilitada.Visibility = BarItemVisibility.Always
                    MenuCAsociarCelda.Visibility = BarItemVisibility.Always
                    MenuCEsPlano.Visibility = BarItemVisibility.Always
                    ' Only an AccessibleName of exactly True checks EsPlano. Here AccessibleName
                    ' stores a flag, as it also does for the grouping check on containers.
                    MenuCEsPlano.Checked = control.AccessibleName = "True"

                ' TabControl enables BarraTexto but none of the font or colour toolbar items, and
                ' it gets the tab style and tab alignment items.
                Case "TabControl"
                    MenuCAgregarHoja.Visibility = BarItemVisibility.Always
                    MenuCGuardarControl.Visibility = BarItemVisibility.Always
                    MenuPGuardarControl.Enabled = True
                    MenuCEliminar.Visibility = BarItemVisibility.Always
                    MenuPEliminar.Enabled = True
                    MenuCCambiarEstiloSolapa.Visibility = BarItemVisibility.Always
                    MenuCAlinearPestañas.Visibility = BarItemVisibility.Always
                    MenuCCopiarControl.Visibility = BarItemVisibility.Always
                    MenuCCambiarTexto.Visibility = BarItemVisibility.Always
                    MenuCHabilitar.Visibility = BarItemVisibility.Always
                    BarraTexto.Enabled = True

                ' TabPage gets sheet add and remove items in place of Eliminar and GuardarControl,
                ' so a page is removed through its sheet item, not as a standalone control.
                Case "TabPage"
                    MenuCObtenerControl.Visibility = BarItemVisibility.Always
                    MenuCCambiarTexto.Visibility = BarItemVisibility.Always
                    MenuPObtenerControl.Enabled = True
                    BarraCambiarLetra.Enabled = True
                    BarraColor.Enabled = True
                    BarraColorLetra.Enabled = True
                    BarraTexto.Enabled = True
                    MenuCAgregarHoja.Visibility = BarItemVisibility.Always
                    MenuCEliminarHoja.Visibility = BarItemVisibility.Always
                    MenuPCambiarNombre.Enabled = True
                    MenuCCambiarToolTip.Visibility = BarItemVisibility.Always
                    MenuCVisible.Visibility = BarItemVisibility.Always
                    MenuCPegarControl.Visibility = BarItemVisibility.Always
                    MenuCHabilitar.Visibility = BarItemVisibility.Always
                    ' The grouping rule is the same as for GroupBox, but Ensamblado does not add a
                    ' formula item for pages.
                    If Ensamblado Then
                        MenuCAgrupador.Visibility = BarItemVisibility.Always
                        MenuCAgrupador.Checked = control.AccessibleName <> "N"
                    End If

                ' Button is the only kind with the matrix-assignment and key-association items.
                Case "Button"
                    MenuCAsignarFormula.Visibility = BarItemVisibility.Always
                    MenuCCambiarTexto.Visibility = BarItemVisibility.Always
                    MenuCEliminar.Visibility = BarItemVisibility.Always
                    MenuCGuardarControl.Visibility = BarItemVisibility.Always
                    MenuCVisible.Visibility = BarItemVisibility.Always
                    BarraCambiarLetra.Enabled = True
                    BarraColor.Enabled = True
                    BarraColorLetra.Enabled = True
                    BarraTexto.Enabled = True
                    MenuPGuardarControl.Enabled = True
                    MenuPEliminar.Enabled = True
                    MenuPCambiarNombre.Enabled = True
                    MenuCCambiarToolTip.Visibility = BarItemVisibility.Always
                    MenuCAsignarMatriz.Visibility = BarItemVisibility.Always
                    MenuCAsociarImagenButton.Visibility = BarItemVisibility.Always
                    MenuCAlinearTextoButton.Visibility = BarItemVisibility.Always
                    MenuCAlinearImagen.Visibility = BarItemVisibility.Always
                    MenuCCopiarControl.Visibility = BarItemVisibility.Always
                    MenuCAsociaClave.Visibility = BarItemVisibility.Always
                    MenuCHabilitar.Visibility = BarItemVisibility.Always

                ' Texto gets the same items as Label.
                Case "Texto"
                    MenuCCambiarTexto.Visibility = BarItemVisibility.Always
                    MenuCEliminar.Visibility = BarItemVisibility.Always
                    MenuCGuardarControl.Visibility = BarItemVisibility.Always
                    MenuCVisible.Visibility = BarItemVisibility.Always
                    BarraCambiarLetra.Enabled = True
                    BarraColor.Enabled = True
                    BarraColorLetra.Enabled = True
                    BarraTexto.Enabled = True
                    MenuPGuardarControl.Enabled = True
                    MenuPEliminar.Enabled = True
                    MenuPCambiarNombre.Enabled = True
                    MenuCCambiarToolTip.Visibility = BarItemVisibility.Always
                    MenuCAlinearA.Visibility = BarItemVisibility.Always
                    MenuCCopiarControl.Visibility = BarItemVisibility.Always
                    MenuCAsociarCelda.Visibility = BarItemVisibility.Always

                ' Check and Radio share the Button image and text alignment items, but have no
                ' formula, matrix or key items.
                Case "Check"
                    MenuCCambiarTexto.Visibility = BarItemVisibility.Always
                    MenuCEliminar.Visibility = BarItemVisibility.Always
                    MenuCGuardarControl.Visibility = BarItemVisibility.Always
                    MenuCVisible.Visibility = BarItemVisibility.Always
                    BarraCambiarLetra.Enabled = True
                    BarraColor.Enabled = True
                    BarraColorLetra.Enabled = True
                    BarraTexto.Enabled = True
                    MenuPGuardarControl.Enabled = True
                    MenuPEliminar.Enabled = True
                    MenuPCambiarNombre.Enabled = True
                    MenuCCambiarToolTip.Visibility = BarItemVisibility.Always
                    MenuCAsociarImagenButton.Visibility = BarItemVisibility.Always
                    MenuCAlinearTextoButton.Visibility = BarItemVisibility.Always
                    MenuCAlinearImagen.Visibility = BarItemVisibility.Always
                    MenuCCopiarControl.Visibility = BarItemVisibility.Always
                    MenuCHabilitar.Visibility = BarItemVisibility.Always
                Case "Radio"
                    MenuCCambiarTexto.Visibility = BarItemVisibility.Always
                    MenuCEliminar.Visibility = BarItemVisibility.Always
                    MenuCGuardarControl.Visibility = BarItemVisibility.Always
                    MenuCVisible.Visibility = BarItemVisibility.Always
                    BarraCambiarLetra.Enabled = True
                    BarraColor.Enabled = True
                    BarraColorLetra.Enabled = True
                    BarraTexto.Enabled = True
                    MenuPGuardarControl.Enabled = True
                    MenuPEliminar.Enabled = True
                    MenuPCambiarNombre.Enabled = True
                    MenuCCambiarToolTip.Visibility = BarItemVisibility.Always
                    MenuCAsociarImagenButton.Visibility = BarItemVisibility.Always
                    MenuCAlinearTextoButton.Visibility = BarItemVisibility.Always
                    MenuCAlinearImagen.Visibility = BarItemVisibility.Always
                    MenuCCopiarControl.Visibility = BarItemVisibility.Always
                    MenuCHabilitar.Visibility = BarItemVisibility.Always

                ' BtnExcel has no Visible item, but it does get cell association, which Button
                ' lacks.
                Case "BtnExcel"
                    MenuCEliminar.Visibility = BarItemVisibility.Always
                    MenuCGuardarControl.Visibility = BarItemVisibility.Always
                    BarraCambiarLetra.Enabled = True
                    BarraColor.Enabled = True
                    BarraColorLetra.Enabled = True
                    BarraTexto.Enabled = True
                    MenuPGuardarControl.Enabled = True
                    MenuPEliminar.Enabled = True
                    MenuPCambiarNombre.Enabled = True
                    MenuCCambiarToolTip.Visibility = BarItemVisibility.Always
                    MenuCAsociarImagenButton.Visibility = BarItemVisibility.Always
                    MenuCAlinearTextoButton.Visibility = BarItemVisibility.Always
                    MenuCAlinearImagen.Visibility = BarItemVisibility.Always
                    MenuCCopiarControl.Visibility = BarItemVisibility.Always
                    ' Hidden explicitly, as the reset block above also does.
                    MenuCUnidadesDinamicas.Visibility = BarItemVisibility.Never
                    MenuCAsociarCelda.Visibility = BarItemVisibility.Always
                    MenuCHabilitar.Visibility = BarItemVisibility.Always
                    MenuCCambiarTexto.Visibility = BarItemVisibility.Always

                ' Porcentaje has no property class in either lista lookup, so only menus and the
                ' toolbar change for it.
                Case "Porcentaje"
                    MenuCUnidadesDinamicas.Visibility = BarItemVisibility.Never
                    MenuCEliminar.Visibility = BarItemVisibility.Always
                    MenuCGuardarControl.Visibility = BarItemVisibility.Always
                    BarraCambiarLetra.Enabled = True
                    BarraColor.Enabled = True
                    BarraColorLetra.Enabled = True
                    BarraTexto.Enabled = True
                    MenuPGuardarControl.Enabled = True
                    MenuPEliminar.Enabled = True
                    MenuPCambiarNombre.Enabled = True
                    MenuCCambiarToolTip.Visibility = BarItemVisibility.Always
                    MenuCAlinearTextoButton.Visibility = BarItemVisibility.Always
                    MenuCCopiarControl.Visibility = BarItemVisibility.Always
                ' Precios gets no Pegar item, unlike GroupBox, and no Visible or GuardarControl
                ' context item, although MenuPGuardarControl is enabled.
                Case "Precios"
                    MenuCObtenerControl.Visibility = BarItemVisibility.Always
                    MenuCCambiarTexto.Visibility = BarItemVisibility.Always
                    MenuCEliminar.Visibility = BarItemVisibility.Always
                    BarraCambiarLetra.Enabled = True
                    BarraColor.Enabled = True
                    BarraColorLetra.Enabled = True
                    BarraTexto.Enabled = True
                    MenuPGuardarControl.Enabled = True
                    MenuPEliminar.Enabled = True
                    MenuCCambiarToolTip.Visibility = BarItemVisibility.Always
            End Select
            ' The concepts grid is made visible on every press, whatever the kind and whichever
            ' button was used.
            Conceptos1.gridControl1.Visible = True

            ' A right click opens the menu and refreshes the property size. Any other button only
            ' raises the control in the z-order.
            If e.Button = Windows.Forms.MouseButtons.Right Then
                ' The WinForms ContextMenu is attached to the sender, and the DevExpress
                ' PopupMenu2 is shown at MousePosition, which is in screen coordinates, unlike e.X
                ' and e.Y.
                CType(sender, Control).ContextMenu = ContextMenu3
                PopupMenu2.ShowPopup(MousePosition)

                ' CambiarEstilo runs after the popup is shown, with the same sender.
                CambiarEstilo(sender)

                ' This second lookup copies the control's current Width and Height into the Tamaño
                ' of its property object, so the grid shows the size left by any earlier resize.
                ' Only the first lista item with a matching name is updated.
                For i = 0 To lista.Items.Count - 1
                    If lista.Items(i).Text = CType(sender, Control).Name Then
                        Select Case CType(sender, Control).Tag
                            Case "TextBox"
                                CType(lista.Items(i).Tag, PropiedadesTextBox).Tamaño = New Size(CType(sender, Control).Width, CType(sender, Control).Height)
                            Case "Label"
                                With CType(lista.Items(i).Tag, Propiedades)
                                    .Tamaño = New Size(CType(sender, Control).Width, CType(sender, Control).Height)
                                End With
                            Case "GroupBox"
                                CType(lista.Items(i).Tag, PropiedadesGroup).Tamaño = New Size(CType(sender, Control).Width, CType(sender, Control).Height)
                            Case "ComboBox", "Tree"
                                CType(lista.Items(i).Tag, PropiedadesColeccion).Tamaño = New Size(CType(sender, Control).Width, CType(sender, Control).Height)
                            Case "PictureBox"
                                CType(lista.Items(i).Tag, PropiedadesFigura).Tamaño = New Size(CType(sender, Control).Width, CType(sender, Control).Height)
                            ' TabPage and Porcentaje have no Case here, so their stored size is
                            ' not refreshed on a right click.
                            Case "TabControl"
                                CType(lista.Items(i).Tag, PropiedadesTabControl).Tamaño = New Size(CType(sender, Control).Width, CType(sender, Control).Height)
                            Case "Button"
                                CType(lista.Items(i).Tag, PropiedadesButton).Tamaño = New Size(CType(sender, Control).Width, CType(sender, Control).Height)
                            Case "Texto"
                                CType(lista.Items(i).Tag, PropiedadesTexto).Tamaño = New Size(CType(sender, Control).Width, CType(sender, Control).Height)
                            Case "Check"
                                CType(lista.Items(i).Tag, PropiedadesCheck).Tamaño = New Size(CType(sender, Control).Width, CType(sender, Control).Height)
                            Case "Radio"
                                CType(lista.Items(i).Tag, PropiedadesRadio).Tamaño = New Size(CType(sender, Control).Width, CType(sender, Control).Height)
                            Case "BtnExcel"
                                CType(lista.Items(i).Tag, PropiedadesButton).Tamaño = New Size(CType(sender, Control).Width, CType(sender, Control).Height)

                            Case "Precios"
                                CType(lista.Items(i).Tag, PropiedadesGroup).Tamaño = New Size(CType(sender, Control).Width, CType(sender, Control).Height)

                        End Select
                        Exit For
                    End If
                Next
            Else
                ' BringToFront reorders the control only among its siblings in its parent's
                ' control collection.
                CType(sender, Control).BringToFront()

            End If

        Catch ex As Exception
            ' Titulo is filled at indexes 1 and 2, and the count 2 is passed to Centrar_MsgBox
            ' along with the array.
            Titulo(1) = "Control_MouseDown"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            ' The style 0 + 16 gives an OK-only box with the critical icon. Opcion keeps the
            ' result, which can only be OK.
            Opcion = MsgBox(mensaje, 0 + 16, "ERROR INESPERADO")
        End Try


    End Sub



End Class
