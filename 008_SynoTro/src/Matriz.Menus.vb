' Handles the mouse, drag-and-drop and menu events of the Matriz design form. Clicks on the
' background panel clear the selection and rebuild the context menu, and palette items dragged
' from the nav bar are accepted only when enabled. Toolbar and context-menu clicks are routed to
' helper routines that act on the shared control field. That field holds the selected component
' and is read by many handlers, so Panel1_MouseDown clearing it decides which actions can run.
' Dock panels for inputs, components and properties are shown and re-layered here, and unexpected
' errors are reported through the Titulo array and Centrar_MsgBox.
Imports System.Drawing.Imaging
Imports System.IO
Imports DevExpress.Utils.Frames
Imports System.Math
Imports DevExpress.XtraTreeList
Imports System.Drawing.Drawing2D
Imports DevExpress.XtraBars
Imports DevExpress.Utils
Imports DevExpress.XtraNavBar
Imports SpreadsheetGear
Imports Microsoft.Win32
Imports DevExpress.XtraGrid.Views.Layout.ViewInfo
Imports DevExpress.XtraExport.Helpers

Partial Public Class Matriz
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Copies each TablaMapeo row's CeldaXLS value into its Formula1 column, so every mapped cell
    ''' reference becomes that row's formula; an empty table leaves nothing to do.
    ''' </summary>
    Private Sub ActualizaCeldaXLS()
        For cnt As Integer = 0 To Conceptos1.TablaMapeo.Rows.Count - 1
            Conceptos1.TablaMapeo.Rows(cnt).Item("Formula1") = Conceptos1.TablaMapeo.Rows(cnt).Item("CeldaXLS")
        Next
    End Sub
    ''' <summary>
    ''' Passes the selected component and its selected entry to Conceptos1. The component number
    ''' comes from the control's Name, and the entry comes from a ComboBox's SelectedIndex or a Tree
    ''' leaf's Tag. Both start at -1, and Conceptos1 is only called once each has been set, so a
    ''' ComboBox with nothing selected (SelectedIndex -1) or any other Tag does nothing.
    ''' </summary>
    Private Sub AsignarConceptos()
        ''''' OLD ASIGNAR CONCEPTOS
        Dim contgv As Integer = -1
        Dim contdt As Integer = -1
        Try
            If Not IsNothing(control) Then
                ' The control's Name must parse as an integer; a non-numeric name throws here and
                ' ends in the error dialog below.
                contgv = CInt(control.Name)
                If control.Tag = "ComboBox" Then
                    contdt = CType(control, ComboBox).SelectedIndex
                ElseIf control.Tag = "Tree" Then
                    If Not IsNothing(CType(control, Tree).nodSelected) Then
                        ' Only leaf nodes carry an entry number in their Tag; choosing a node with
                        ' children hides the Conceptos grid and leaves without filtering.
                        If CType(control, Tree).nodSelected.GetNodeCount(False) = 0 Then
                            contdt = CType(control, Tree).nodSelected.Tag
                        Else
                            Conceptos1.gridControl1.Visible = False
                            Exit Sub
                        End If
                    End If
                Else
                End If
                If Not contgv = -1 And Not contdt = -1 Then
                    Conceptos1.Control = contgv
                    Conceptos1.Item = contdt
                    Conceptos1.Filtrar()
                    Conceptos1.CrearConcepto()
                End If
            Else
                Exit Sub
            End If
        Catch ex As Exception
            ' Shared error pattern used throughout: Titulo(1) gets the routine name and Titulo(2)
            ' the full exception text, both entries are handed to Centrar_MsgBox, and its result
            ' is shown in a critical message box, after which the handler returns normally.
            Titulo(1) = "AsignarConceptos"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub
    ''' <summary>
    ''' Removes from the Conceptos grid every row whose fourth column (index 3) equals the given
    ''' control number; rows holding DBNull in that column are kept.
    ''' </summary>
    Private Sub BorrarInsumosControl(ByVal control As Integer)
        'En la grilla de insumos se eliminan los conceptos del control seleccionado, ya que se borró.
        'Parámetro: control que se borra

        Dim i As Integer
        Dim f As Integer = 0

        ' Column filters are cleared first so RowCount and GetDataRow cover every row, not only
        ' the filtered ones; rows of the deleted control hidden by a filter would otherwise
        ' survive.
        Conceptos1.gridView1.ClearColumnsFilter()

        i = 0
        ' The index only advances when nothing was deleted, because the loop relies on DeleteRow
        ' moving the next row into position i. Example with control 5 and column values 5, 5, 7:
        ' row 0 is deleted twice, then 7 sits at index 0, is kept, i becomes 1 and the loop ends.
        Do While i < Conceptos1.gridView1.RowCount
            If Not IsDBNull(Conceptos1.gridView1.GetDataRow(i).Item(3)) Then
                If Conceptos1.gridView1.GetDataRow(i).Item(3) = control Then
                    Conceptos1.gridView1.DeleteRow(i)
                Else
                    i = i + 1
                End If
            Else
                i = i + 1
            End If
        Loop

    End Sub

#Region "Drag & Drop"

#Region "Los 3 primeros puntos, incluyendo el menu de los controles"
    'Crear los 4 puntos
    Private Sub Panel1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseDown
        ' In drawing mode with no rectangle in progress, the press point becomes the rectangle's
        ' origin and is also stored in ancho and alto; dibujando is then raised so later presses
        ' don't restart the rectangle.
        If dibujar = True Then
            If dibujando = False Then
                Rectangulo.X = e.X
                Rectangulo.Y = e.Y
                dibujando = True
                ancho = e.X
                alto = e.Y
            End If
        End If

        'Cada vez que se clickee el fondo el control asignado será nada
        control = Nothing

        'Se guarda en una variable la posición donde se hizo click derecho
        PDX = e.X
        PDY = e.Y

        ' A right-click rebuilds the context menu: every component-specific entry is hidden first
        ' and the panel-level entries are then shown, so the background menu offers no action that
        ' needs a selected component.
        If (e.Button = MouseButtons.Right) Then
            'Se deshabilita el item del menú eliminar control
            MenuCEliminar.Visibility = BarItemVisibility.Never

            'Se deshabilitan los otros items del menu de los componentes
            MenuCBuscarImagen.Visibility = BarItemVisibility.Never
            MenuCEditarItems.Visibility = BarItemVisibility.Never
            MenuCCambiarTexto.Visibility = BarItemVisibility.Never
            MenuCGuardarControl.Visibility = BarItemVisibility.Never
            MenuCObtenerControl.Visibility = BarItemVisibility.Never
            MenuCAsignarConceptos.Visibility = BarItemVisibility.Never
            MenuCAsignarFormula.Visibility = BarItemVisibility.Never
            MenuCSetearPrincipal.Visibility = BarItemVisibility.Never
            MenuCTopes.Visibility = BarItemVisibility.Never

            MenuCEditarItemsTree.Visibility = BarItemVisibility.Never
            MenuCCambiarNombre.Visibility = BarItemVisibility.Never
            MenuCVisible.Visibility = BarItemVisibility.Never
            MenuCAsignarVariables.Visibility = BarItemVisibility.Never
            MenuCAgregarHoja.Visibility = BarItemVisibility.Never
            MenuCEliminarHoja.Visibility = BarItemVisibility.Never
            MenuCCambiarToolTip.Visibility = BarItemVisibility.Never
            MenuCImagenesDinamicas.Visibility = BarItemVisibility.Never
            MenuCHabilitar.Visibility = BarItemVisibility.Never
            MenuCAgrupador.Visibility = BarItemVisibility.Never
            MenuCAlinearA.Visibility = BarItemVisibility.Never
            MenuCAsociarImagenButton.Visibility = BarItemVisibility.Never
            MenuCAsignarMatriz.Visibility = BarItemVisibility.Never
            MenuCAlinearTextoButton.Visibility = BarItemVisibility.Never
            MenuCAlinearImagen.Visibility = BarItemVisibility.Never
            MenuCCambiarEstiloSolapa.Visibility = BarItemVisibility.Never
            MenuCAlinearPestañas.Visibility = BarItemVisibility.Never

            MenuCPegarControl.Visibility = BarItemVisibility.Never
            MenuCCopiarControl.Visibility = BarItemVisibility.Never
            MenuCHabilitada.Visibility = BarItemVisibility.Never
            MenuCMultiSelect.Visibility = BarItemVisibility.Never
            MenuCHPExcel.Visibility = BarItemVisibility.Never

            MenuCAsociaClave.Visibility = BarItemVisibility.Never

            'Al hacer click en el fondo se muestran las opciones propias del panel
            MenuCObtenerControlPanel.Visibility = BarItemVisibility.Always
            MenuCOrdenamiento.Visibility = BarItemVisibility.Always
            MenuCPegarControlPanel.Visibility = BarItemVisibility.Always
            MenuCAsociarExcel.Visibility = BarItemVisibility.Always
            MenuCProtegerMatriz.Visibility = BarItemVisibility.Always
            MenuCDesprotegerMatriz.Visibility = BarItemVisibility.Always
            MenuCDescripcionXLS.Visibility = BarItemVisibility.Always

            ' MenuCHPExcel appears only when Ensamblado and tieneExcelAsociado are both true,
            ' while MenuCAsociarCelda is the reverse, shown only while tieneExcelAsociado is
            ' false.
            If Ensamblado = True Then
                If tieneExcelAsociado Then
                    MenuCHPExcel.Visibility = BarItemVisibility.Always
                End If
            End If
            If tieneExcelAsociado Then
                MenuCAsociarCelda.Visibility = BarItemVisibility.Never
            Else
                MenuCAsociarCelda.Visibility = BarItemVisibility.Always
            End If
            ' For an already protected matrix, unprotect is enabled and the protect entry is
            ' relabelled for changing the password; otherwise unprotect is disabled.
            If isProtected Then
                MenuCDesprotegerMatriz.Enabled = True
                MenuCProtegerMatriz.Caption = "Cambiar contraseña"
            Else
                MenuCDesprotegerMatriz.Enabled = False
                MenuCProtegerMatriz.Caption = "Proteger Matriz"
            End If
            MenuCEsPlano.Visibility = BarItemVisibility.Never


        End If

        'Al hacer click en el fondo los items "Asignar Insumos", "Buscar Imagen", "Guardar Control", "Obtener Control" y "Cambiar Nombre" quedan deshabilitados, ya que no se seleccionó un componente
        MenuPAsignarInsumos.Enabled = False
        ' These top-menu items are disabled on any mouse button, not only right-clicks, since the
        ' selection was cleared above.
        MenuPBuscarImagen.Enabled = False
        MenuPCambiarNombre.Enabled = False
        MenuPGuardarControl.Enabled = False
        MenuPObtenerControl.Enabled = False
        'Menú Ver; si hay componentes los trata de eliminar con click derecho en el fondo
        If ColeccionControles.Count > 0 Then
            ' MenuCEliminar was hidden in the right-click block; it is shown again here whenever
            ' components exist, so the background menu can still delete them all. This order of
            ' steps is what makes the final visibility correct.
            MenuPEliminar.Enabled = True
            MenuCEliminar.Visibility = BarItemVisibility.Always
        End If
    End Sub
    ''' <summary>
    ''' A plain background click clears every selection point, raises Panel1 and then selects both
    ''' hidden dock containers, so focus ends on hideContainerRight and leaves any component.
    ''' </summary>
    Private Sub Panel1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel1.Click
        Limpiar_todos_los_puntos()
        Panel1.BringToFront()
        hideContainerLeft.Select()
        hideContainerRight.Select()
    End Sub
#End Region

#Region "Menu Principal y Barras"
    'Obtiene el control seleccionado en el Menú de items para soltarlo dentro del Panel
    Private Function GetItemLink(ByVal data As System.Windows.Forms.IDataObject) As NavBarItemLink
        ' Reads a NavBarItemLink from the drag data. When the data carries no such format GetData
        ' yields Nothing, and after a caught error the function also returns Nothing, so callers
        ' must test for it.
        Try
            Dim itemLink As NavBarItemLink = CType( _
                data.GetData(GetType(NavBarItemLink)), NavBarItemLink)
            Return itemLink
        Catch ex As Exception
            Titulo(1) = "GetItemLink"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Function
    ''' <summary>
    ''' The effect starts as None and becomes Copy only for a palette link whose item is enabled, so
    ''' disabled items and foreign drag data can't be dropped on Panel1.
    ''' </summary>
    Private Sub Panel1_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles Panel1.DragEnter
        Try
            Dim itemLink As NavBarItemLink = GetItemLink(e.Data)
            e.Effect = DragDropEffects.None
            If itemLink IsNot Nothing Then
                If itemLink.Item.Enabled Then e.Effect = DragDropEffects.Copy
            End If
        Catch ex As Exception
            Titulo(1) = "Panel1_DragEnter"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    'Click en el ícono Insumos
    Private Sub Insumos_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles Insumos.ItemClick
        VerBarraInsumos()
    End Sub
    'Click en el ícono Componentes
    Private Sub Componentes_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles Componentes.ItemClick
        VerBarraComponentes()
    End Sub
    'Click en el ícono Propiedades
    Private Sub Propiedades_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles Propiedades.ItemClick
        VerBarraPropiedades()
    End Sub

    'Debido a la disposicion de los paneles la barra de Insumos debe estar oculta a la derecha 
    Private Sub VerBarraInsumos()
        ' The inputs bar sits in the right-hand container it shares with the properties bar, so
        ' hideContainerRight and panelContainer1 are made visible before DockPanel1 is raised
        ' above its sibling.
        Try
            ''' Se hace visible el contenedor derecho de paneles
            '''Se muestra y selecciona el panel barra de insumos
            hideContainerRight.Visible = True
            panelContainer1.Visible = True
            DockPanel1.Visible = True
            DockPanel1_Container.Visible = True
            DockPanel1.BringToFront()
        Catch ex As Exception
            Titulo(1) = "VerBarraInsumos"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try

    End Sub
    ''' <summary>
    ''' The components bar uses only the left container; DockPanel6 is raised above the other
    ''' left-hand content.
    ''' </summary>
    Private Sub VerBarraComponentes()
        Try
            hideContainerLeft.Visible = True
            DockPanel6_Container.Visible = True
            DockPanel6.Visible = True
            DockPanel6.BringToFront()

        Catch ex As Exception
            Titulo(1) = "VerBarraComponentes"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try

    End Sub
    ''' <summary>
    ''' Same path as the inputs bar but for DockPanel2; whichever of DockPanel1 and DockPanel2 was
    ''' brought to front last ends on top.
    ''' </summary>
    Private Sub VerBarraPropiedades()
        Try
            hideContainerRight.Visible = True
            panelContainer1.Visible = True
            DockPanel2.Visible = True
            DockPanel2_Container.Visible = True
            DockPanel2.BringToFront()
        Catch ex As Exception
            Titulo(1) = "VerBarraPropiedades"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try

    End Sub
    'Al cambiar la visibilidad del panel lateral los datos de filtro quedan
    'arriba del contenedor lateral
    Private Sub DockPanel6_VisibilityChanged(ByVal sender As Object, ByVal e As DevExpress.XtraBars.Docking.VisibilityChangedEventArgs) Handles DockPanel6.VisibilityChanged
        ' Keeps the layering consistent when the components bar shows or hides. DockPanel6 is
        ' raised when visible and panelContainer1 after it, so with both visible the right
        ' container ends on top.
        If DockPanel6.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Visible Then
            DockPanel6.BringToFront()
        End If
        If panelContainer1.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Visible Then
            panelContainer1.BringToFront()
        End If

    End Sub

    ''' <summary>
    ''' A visible right container is raised, and one switched to auto-hide gives way to Panel1.
    ''' DockPanel6 is raised last when visible, so the components bar stays above both.
    ''' </summary>
    Private Sub panelContainer1_VisibilityChanged(sender As Object, e As DevExpress.XtraBars.Docking.VisibilityChangedEventArgs) Handles panelContainer1.VisibilityChanged
        If panelContainer1.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Visible Then
            panelContainer1.BringToFront()
        ElseIf panelContainer1.Visibility = DevExpress.XtraBars.Docking.DockVisibility.AutoHide Then
            '''' Xq si no va a parar en el panel ?
            Panel1.BringToFront()
        End If

        If DockPanel6.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Visible Then
            DockPanel6.BringToFront()
        End If

    End Sub

#Region "BARRAS DE HERRAMIENTAS"
    ''' <summary>
    ''' Errors from GuardarMatriz are reported through the shared dialog instead of propagating out
    ''' of the bar click.
    ''' </summary>
    Private Sub MenuPGuardarMatriz_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuPGuardarMatriz.ItemClick
        'Inserta la primera matriz y el primer control en la versión
        Try
            GuardarMatriz()
        Catch ex As Exception
            Titulo(1) = "MenuPGuardarMatriz_ItemClick"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try

    End Sub

    Private Sub MenuPCerrarMatriz_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuPCerrarMatriz.ItemClick
        Me.Close()
    End Sub

    Private Sub MenuPComponentes_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuPComponentes.ItemClick
        'Muestra el menu de componentes
        VerBarraComponentes()
    End Sub
    'Mostrar la barra de insumos
    Private Sub MenuPInsumos_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuPInsumos.ItemClick
        'Muestra el menu de insumos
        VerBarraInsumos()
    End Sub
    'Permitir ver las Propiedades
    Private Sub MenuPPropiedades_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuPPropiedades.ItemClick
        'Muestra separador Propiedades
        VerBarraPropiedades()
    End Sub

#End Region
#End Region

#Region "Menu Contextual de Componentes"
    'Si no hay un componente seleccionado, se elimina todos a la vez desde el menú superior "Eliminar componentes"
    Private Sub MenuPEliminar_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuPEliminar.ItemClick
        'Elimina todos los componentes borrando la colección entera
        If ColeccionControles.Count > 0 Then
            ' The count check keeps Eliminar_Controles from running on an empty collection, even
            ' when this item is still enabled.
            Eliminar_Controles()
        End If

    End Sub
    Private Sub MenuPBuscarImagen_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuPBuscarImagen.ItemClick
        'Buscar imágen
        If Not IsNothing(control) Then
            BuscarImagen()
        Else
            MsgBox("Seleccione un componente", MsgBoxStyle.Information, "Eliminar Componente")
        End If
    End Sub
    Private Sub MenuPCambiarNombre_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuPCambiarNombre.ItemClick
        If Not IsNothing(control) Then
            CambiarTexto()
        Else
            MsgBox("Seleccione un componente", MsgBoxStyle.Information, "Selección Componente")
        End If
    End Sub
    Private Sub MenuPGuardarControl_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuPGuardarControl.ItemClick
        If Not IsNothing(control) Then
            GuardarControl()
        Else
            MsgBox("Seleccione un componente", MsgBoxStyle.Information, "Selección Componente")
        End If
    End Sub
    Private Sub MenuPObtenerControl_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuPObtenerControl.ItemClick
        ObtenerControl()
    End Sub
    Private Sub MenuPAsignarInsumos_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuPAsignarInsumos.ItemClick
        If Not IsNothing(control) Then
            ' Only ComboBox and Tree components carry selectable entries, which is what
            ' AsignarConceptos reads; other tags get an information message instead.
            If control.Tag = "ComboBox" Or control.Tag = "Tree" Then
                AsignarConceptos()
            Else
                MsgBox("No se puede asignar recursos a este componente", MsgBoxStyle.Information, "Asignar Recursos")
            End If
        Else
            MsgBox("Seleccione un componente", MsgBoxStyle.Information, "Selección Componente")
        End If
    End Sub
    ''' <summary>
    ''' Colors are written to Config.Ini in the folder held by Path before the matrix is saved; if
    ''' writing the colors throws, GuardarMatriz is not reached and the error is shown.
    ''' </summary>
    Private Sub Guardar_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles Guardar.ItemClick
        Try
            GuardarColoresPersonalizador(Path & "\Config.Ini", colorDlg)
            GuardarMatriz()
        Catch ex As Exception
            Titulo(1) = "Guardar_ItemClick"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub
    ''' <summary>
    ''' Errors here are shown as raw exception text in a plain message box rather than through the
    ''' Titulo pattern.
    ''' </summary>
    Private Sub MenuCEliminar_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCEliminar.ItemClick
        'Menú Contextual, para eliminar los componentes
        Try
            Eliminar_Controles()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' The context-menu handlers call their helpers directly, without the selection check used by
    ''' the matching top-menu handlers.
    ''' </summary>
    Private Sub MenuCBuscarImagen_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCBuscarImagen.ItemClick
        BuscarImagen()
    End Sub
    Private Sub MenuCEditarItems_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCEditarItems.ItemClick
        Try
            AbrirItemsCombo()
        Catch ex As Exception
            Titulo(1) = "MenuCEditarItems_ItemClick"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub
    'Cambiar el nombre de la imagen o componente, menu contextual
    Private Sub MenuCCambiarTexto_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCCambiarTexto.ItemClick
        CambiarTexto()
    End Sub
    'Guardar imagen y que aparezca en el menú para insertarla desde allí, menu contextual
    Private Sub MenuCGuardarControl_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCGuardarControl.ItemClick
        GuardarControl()
    End Sub
    'Llamada al formulario Listado_imagenes
    Private Sub MenuCObtenerControl_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCObtenerControl.ItemClick
        ObtenerControl()
    End Sub

    '''''''' CONCEPTOS '''''''
    'Abrir formulario de Conceptos asignados
    Private Sub MenuCAsignarConceptos_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCAsignarConceptos.ItemClick
        AsignarConceptos()
    End Sub
    'Abrir formulario que permite asignar la fórmula en un control
    Private Sub MenuCAsignarFormula_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCAsignarFormula.ItemClick
        AsignarFormula()
    End Sub
    'Setear una imagen como principal desde el menú
    Private Sub MenuCSetearPrincipal_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCSetearPrincipal.ItemClick
        'Imagen resumen
        Me.GuardarImgResumen = True
        ' Marks the selected component as the summary image: the GuardarImgResumen flag is raised
        ' and the component itself is kept in ResumenImg.
        ResumenImg = control
    End Sub
    ''' <summary>
    ''' The panel-level entry reuses the component-level handler, passing the same sender and
    ''' arguments.
    ''' </summary>
    Private Sub MenuCObtenerControlPanel_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCObtenerControlPanel.ItemClick
        MenuCObtenerControl_ItemClick(sender, e)

    End Sub

    'Asignar los topes a los controles
    Private Sub MenuCTopes_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCTopes.ItemClick
        ' Edits the limits (Max, Min and a message text) of the selected component. Any runtime
        ' error in this handler jumps to fallo.
        On Error GoTo fallo
        Dim FrmTopes As New Valores_Tope
        Dim contador As Integer = 0
        Dim datosControlesItems As Variables_Globales.DatosControlesItems = New Variables_Globales.DatosControlesItems
        Dim nuevo As Boolean = True

        ' datosControlesItems is replaced by the entry stored under the control's Name; when this
        ' lookup fails, the empty instance built above remains.
        datosControlesItems = Variables_Globales.DatosControles(control.Name)
        FrmTopes.TxtMax.Text = ""
        FrmTopes.TxtMin.Text = ""
        ' With stored data, the dialog is pre-filled with Max, Min and the MultiSelect text (empty
        ' when Nothing); without it the boxes stay empty.
        If nuevo = True Then
            FrmTopes.TxtMax.Text = datosControlesItems.Max
            FrmTopes.TxtMin.Text = datosControlesItems.Min
            FrmTopes.TxtMsgErr.Text = If(datosControlesItems.MultiSelect Is Nothing, "", datosControlesItems.MultiSelect)
        End If
        FrmTopes.ShowDialog()
        ' Nothing is written unless the dialog left Orden True. The list is scanned for the item
        ' whose Text equals the control's Name, only TextBox components are updated, and the
        ' handler exits after the first match.
        If FrmTopes.Orden = True Then
            Do While contador < lista.Items.Count
                If control.Tag = "TextBox" Then
                    If lista.Items(contador).Text = control.Name Then
                        CType(lista.Items(contador).Tag, PropiedadesTextBox).Max = FrmTopes.TxtMax.Text
                        CType(lista.Items(contador).Tag, PropiedadesTextBox).Min = FrmTopes.TxtMin.Text
                        If nuevo = True Then
                            datosControlesItems.Max = FrmTopes.TxtMax.Text
                            datosControlesItems.Min = FrmTopes.TxtMin.Text
                            datosControlesItems.MultiSelect = If(IsNothing(FrmTopes.TxtMsgErr.Text), "", FrmTopes.TxtMsgErr.Text)
                            ' An entry already exists under this key, so it is removed and
                            ' re-added with the updated values, replacing it.
                            DatosControles.Remove(control.Name)
                            DatosControles.Add(datosControlesItems, control.Name)
                        Else
                            ' A new entry gets an empty Comentario and is added under the
                            ' control's Name; for example, a TextBox named "12" with no stored
                            ' limits is added under key "12" with the dialog's Max and Min.
                            datosControlesItems.Max = FrmTopes.TxtMax.Text
                            datosControlesItems.Min = FrmTopes.TxtMin.Text
                            datosControlesItems.Comentario = ""
                            datosControlesItems.MultiSelect = If(IsNothing(FrmTopes.TxtMsgErr.Text), "", FrmTopes.TxtMsgErr.Text)
                            DatosControles.Add(datosControlesItems, control.Name)
                        End If
                        Exit Sub
                    End If
                End If
                contador = contador + 1
            Loop
        End If
        Exit Sub
fallo:
        ' Error number 5 is handled as the case where the DatosControles lookup found nothing:
        ' nuevo becomes False and execution resumes at the statement after the failing one.
        If Err.Number = 5 Then
            nuevo = False
            Resume Next
        End If
        ' Any other error shows its number and description, and the handler ends without saving.
        MsgBox("MenuCTopes_ItemClick: " & Chr(13) & Err.Number & "  " & Err.Description, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    Private Sub MenuCEditarItemsTree_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCEditarItemsTree.ItemClick
        AbrirItemsTree()
    End Sub

    Private Sub MenuCCambiarNombre_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCCambiarNombre.ItemClick
        CambiarNombre()
    End Sub
    'Visibilidad del control como propiedad, que se guarda en la definición de la matriz
    Private Sub MenuCVisible_CheckedChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCVisible.CheckedChanged
        'Checkbox con la visibilidad o invisibilidad de un control
        If Not IsNothing(control) Then
            ' The checked state becomes the selected component's visibility; with no component
            ' selected, the change is ignored.
            VisibilidadControl(MenuCVisible.Checked)
        End If
    End Sub
    'Hacer que un control sea Agrupador o Detalle
    Private Sub MenuCAgrupador_CheckedChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCAgrupador.CheckedChanged
        If Not IsNothing(control) Then
            ' The grouping role is stored in the component's AccessibleName as "S" when checked
            ' and "N" otherwise, so any code that reads it must compare against those two letters.
            If MenuCAgrupador.Checked Then
                control.AccessibleName = "S"
            Else
                control.AccessibleName = "N"
            End If
        End If
    End Sub

#End Region

#End Region

End Class
