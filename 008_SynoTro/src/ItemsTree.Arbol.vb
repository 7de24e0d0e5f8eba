' Maintains a tree of numbered items for the control currently selected on the owning Matriz form.
' Each node's integer Tag is the key into shared collections: DatosFormulas holds the texts and
' formula, and DatosImagenes holds the picture. The Tag also filters the Conceptos1 grid. Load
' finds the highest Tag so new items get the next number. Selecting a node, clicking it or moving
' to it with an arrow key refreshes the text boxes, concept rows, picture and cursor. Drag and
' drop moves nodes, and the menu and keys add, delete, rename and assign formulas. Several
' handlers rely on the VB Collection error numbers 5 (missing key) and 457 (duplicate key) as
' normal flow.
Imports DevExpress.XtraBars
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.Nodes
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Windows.Forms.TreeNode
Imports SpreadsheetGear
Imports DevExpress.Data.Filtering.Helpers
Imports DevExpress.XtraEditors
Imports System.Data.SqlServerCe
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraTreeList.Data

Partial Public Class ItemsTree
    Inherits DevExpress.XtraEditors.XtraForm

    Private CursorImagen As Cursor

    ''' <summary>
    ''' Defines the schema of InsumosAux with one column per item field. It must run only once per
    ''' table, because adding a column name that already exists throws.
    ''' </summary>
    Private Sub Init_Insumos_Aux()
        InsumosAux.Columns.Add("Obra", GetType(String))
        InsumosAux.Columns.Add("Concepto", GetType(String))
        InsumosAux.Columns.Add("Descripcio", GetType(String))
        InsumosAux.Columns.Add("Control", GetType(Integer))
        InsumosAux.Columns.Add("Item", GetType(Integer))
        InsumosAux.Columns.Add("Prefijo", GetType(Integer))
        InsumosAux.Columns.Add("Directorio", GetType(String))
        InsumosAux.Columns.Add("Formula", GetType(String))
        InsumosAux.Columns.Add("Formula1", GetType(String))
        InsumosAux.Columns.Add("Unidad", GetType(String))
        InsumosAux.Columns.Add("Comentario", GetType(String))
        InsumosAux.Columns.Add("Constantes", GetType(String))
        InsumosAux.Columns.Add("DescCorta", GetType(String))
        InsumosAux.Columns.Add("UnidadFor", GetType(String))
        InsumosAux.Columns.Add("FormatoCo", GetType(String))
        InsumosAux.Columns.Add("UnidItems", GetType(String))
        InsumosAux.Columns.Add("CeldaXLS", GetType(String))
        InsumosAux.Columns.Add("TextoXLS", GetType(String))
    End Sub
    Private Sub ItemsTree_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' UltTag is the highest Tag in use. AgregarItem and the Insert key number new nodes as
        ' UltTag + 1, so it must be recomputed whenever the tree is reloaded.
        UltTag = 0
        If TreeView1.GetNodeCount(False) > 0 Then
            ' The root node's own Tag is not examined, only its descendants'. The root created by
            ' AgregarItem has no Tag.
            UltimoTag(Me.TreeView1.Nodes(0), UltTag)
        End If
        Limpiar_Coleccion(InsumosDel)
        Limpiar_Coleccion(Coleccion_Eliminados)
        Limpiar_Coleccion(Coleccion_Cambios)
        Eliminados = False
        InitDataConst()
        SetearBarra()
        FormatoFormularios.Obtener_Formato(Me)
        If VerUnidItem Then
            GroupBox2.Enabled = True
        Else
            GroupBox2.Enabled = False
        End If

        ' Places the up and down buttons of both grids just left of their splitters: 40 and 64
        ' pixels in from the splitter's left edge.
        Conceptos1.btnBajar.Left = Splitter3.Left - 40
        Conceptos1.btnSubir.Left = Splitter3.Left - 64
        btnBajar.Left = Splitter2.Left - 40
        btnSubir.Left = Splitter2.Left - 64
        TreeView1.Height = Panel2.Height - TextEdit1.Height
        ' Nodes(0) throws on an empty tree; the empty Catch leaves nothing selected in that case.
        Try
            Me.TreeView1.SelectedNode = TreeView1.Nodes(0)
        Catch ex As Exception
        End Try
        TreeView1.Dock = DockStyle.None
    End Sub
    ''' <summary>
    ''' Walks every descendant depth first and raises Tag to the largest node Tag found. For
    ''' example, children tagged 1 and 4, with 4 having a child tagged 2, leave Tag = 4. The caller
    ''' must seed Tag (ItemsTree_Load uses 0). The comparison relies on late binding, because Tag is
    ''' an Object.
    ''' </summary>
    Private Sub UltimoTag(nodo As TreeNode, ByRef Tag As Integer)
        Dim nodohijo As TreeNode
        For Each nodohijo In nodo.Nodes
            If nodohijo.Tag > Tag Then
                Tag = nodohijo.Tag
            End If
            If nodohijo.GetNodeCount(False) > 0 Then
                UltimoTag(nodohijo, Tag)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Enables the node-dependent menu entries only when the tree has nodes. It then switches off
    ''' the image entries when the owner's control has no image setting. An Owner that is not a
    ''' Matriz throws here, and the exception text is shown in a message box.
    ''' </summary>
    Public Sub SetearBarra()
        Try
            If TreeView1.GetNodeCount(False) > 0 Then
                MenuCAisgnarConstantes.Enabled = True
                MenuCAsignarImagen.Enabled = True
                Me.MenuCEliminarImagen.Enabled = True
                Me.MenuCEliminar.Enabled = True
            Else
                MenuCAisgnarConstantes.Enabled = False
                MenuCAsignarImagen.Enabled = False
                Me.MenuCEliminarImagen.Enabled = False
                Me.MenuCEliminar.Enabled = False
            End If

            Dim Control As String = CType(Me.Owner, Matriz).control.Name
            ItControles = DatosControles(Control)

            ' A Nothing value and an empty string are treated alike. Appending "" turns Nothing
            ' into "" for the second test.
            If IsNothing(ItControles.ImgCtrl) Then
                MenuCAsignarImagen.Enabled = False
                Me.MenuCEliminarImagen.Enabled = False
            Else
                If ItControles.ImgCtrl & "" = "" Then
                    MenuCAsignarImagen.Enabled = False
                    Me.MenuCEliminarImagen.Enabled = False
                End If

            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    Public Sub TreeView1_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles TreeView1.ItemDrag
        DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub

    Public Sub TreeView1_DragEnter(sender As Object, e As DragEventArgs) Handles TreeView1.DragEnter
        If e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub
    ''' <summary>
    ''' Moves the selection under the cursor as the drag proceeds. TreeView1_DragDrop later reads
    ''' that selection as the drop target.
    ''' </summary>
    Public Sub TreeView1_DragOver(sender As Object, e As DragEventArgs) Handles TreeView1.DragOver
        If e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) Then

            Dim newSelected As TreeView = sender
            Dim targetPoint As Point = CType(sender, TreeView).PointToClient(New Point(e.X, e.Y))
            Dim targetNode As TreeNode = newSelected.GetNodeAt(targetPoint)
            If newSelected.SelectedNode IsNot targetNode Then
                newSelected.SelectedNode = targetNode
            End If
            Dim draggedNode As TreeNode = CType(e.Data.GetData("System.Windows.Forms.TreeNode"), TreeNode)
            ' Climbs from the target to the root. If the dragged node is the target or any of its
            ' ancestors, the drop is refused, so a node can never become a child of itself or of
            ' its own subtree.
            While targetNode IsNot Nothing
                If targetNode Is draggedNode Then
                    e.Effect = DragDropEffects.None
                    Exit Sub
                End If

                targetNode = targetNode.Parent

            End While
            e.Effect = DragDropEffects.Move
        End If
    End Sub
    Public Sub TreeView1_DragDrop(sender As Object, e As DragEventArgs) Handles TreeView1.DragDrop
        If e.Data.GetDataPresent("System.Windows.Forms.TreeNode", True) Then

            '   Return the TreeView that is the drag target:
            Dim NuevoosSelected As TreeView = sender

            '   The node to be moved:
            Dim draggedNode As TreeNode = CType(e.Data.GetData("System.Windows.Forms.TreeNode"), TreeNode)

            '   The node that will be the parent of the draggedNode:
            Dim targetNode As TreeNode = NuevoosSelected.SelectedNode

            '   Test whether the selected node is null or is the draggedNode:
            If targetNode Is Nothing Then
                draggedNode.Remove()
                NuevoosSelected.Nodes.Add(draggedNode)
            Else
                If targetNode IsNot draggedNode Then
                    draggedNode.Remove()
                    targetNode.Nodes.Add(draggedNode)
                End If
            End If

            NuevoosSelected.SelectedNode = draggedNode

        End If
    End Sub

    Public Sub TreeView1_MouseDown(sender As Object, e As MouseEventArgs) Handles TreeView1.MouseDown
        Dim Control As String
        On Error GoTo SalirMouse
        ' nodSelected is set on every button press, before the Click event. TreeView1_Click reads
        ' it, so left clicks also update it.
        nodSelected = TreeView1.GetNodeAt(e.X, e.Y)
        If e.Button = MouseButtons.Right Then
            TreeView1.SelectedNode = TreeView1.GetNodeAt(e.X, e.Y)
            Control = CType(Me.Owner, Matriz).control.Name
            ItControles = DatosControles(Control)
            Dim imagen As String = ItControles.ImgCtrl
            ' This only ever enables the image entry. Disabling it is left to SetearBarra. An
            ' ImgCtrl of "0" counts as no image, just like an empty value.
            If (imagen & "" <> "0") And (imagen & "" <> "") Then
                Me.MenuCAsignarImagen.Enabled = True
            End If
            Me.PopupMenu2.ShowPopup(MousePosition)
        End If
        Exit Sub
SalirMouse:
        ' Error 5 resumes at the next statement, so the popup is still shown. Any other error is
        ' reported and the handler ends.
        If Err.Number = 5 Then
            Resume Next
        End If
        MsgBox("TreeView1_MouseDown: " & vbCr & Err.Number & "  " & Err.Description, vbCritical + vbOKOnly, "ERROR INESPERADO")
    End Sub

    Private Sub TreeView1_KeyDown(sender As Object, e As KeyEventArgs) Handles TreeView1.KeyDown
        If e.KeyData = Keys.F2 AndAlso TreeView1.SelectedNode IsNot Nothing Then
            TreeView1.SelectedNode.BeginEdit()
        End If
        If e.KeyData = Keys.Delete Then
            If Not IsNothing(TreeView1.SelectedNode) Then
                ' Delete removes the selected item, identified by the owner's control name and the
                ' node Tag.
                Dim tag As String = TreeView1.SelectedNode.Tag
                Eliminar_Item(CType(Me.Owner, Matriz).control.Name, tag)

            End If
        End If

        If e.KeyData = Keys.Insert Then
            ' Because & binds more loosely than +, the number is added first. With UltTag = 4 the
            ' new node is named "SubItem5".
            AgregarItem("SubItem" & UltTag + 1)
            SetearBarra()
        End If

        ' F12 removes any column filters the user set on the concepts grid.
        If e.KeyData = Keys.F12 Then
            Conceptos1.gridView1.ClearColumnsFilter()
        End If
    End Sub

    Private Sub TreeView1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterSelect
        Dim tag As String
        On Error GoTo SalirAfterSelect
        txtDescCorta.Visible = True
        TxtUnidItems.Visible = True
        TxtSalidaXLS.Visible = True
        If TreeView1.GetNodeCount(False) > 0 Then
            If IsDBNull(TreeView1.SelectedNode) Then
                nodSelected = TreeView1.Nodes(0)
                TreeView1.SelectedNode = TreeView1.Nodes(0)

                txtDescCorta.Text = ""
                TxtUnidItems.Text = ""
                TxtSalidaXLS.Text = ""

            End If

            ' If nothing is selected, falls back to the first top-level node and blanks the three
            ' text boxes.
            If IsNothing(TreeView1.SelectedNode) Then
                nodSelected = TreeView1.Nodes(0)
                TreeView1.SelectedNode = TreeView1.Nodes(0)

                txtDescCorta.Text = ""
                TxtUnidItems.Text = ""
                TxtSalidaXLS.Text = ""
            End If

            If Not IsNothing(TreeView1.SelectedNode.Tag) Then
                ' Only leaves have their own short description, unit and Excel text, read from
                ' DatosFormulas by Tag. A missing key raises error 5, which resumes and leaves the
                ' boxes as they were. Parent nodes hide the three boxes instead.
                If TreeView1.SelectedNode.GetNodeCount(False) = 0 Then
                    tag = TreeView1.SelectedNode.Tag
                    txtDescCorta.Text = CType(DatosFormulas(tag), Datos).DescCorta
                    TxtUnidItems.Text = CType(DatosFormulas(tag), Datos).UnidItems
                    TxtSalidaXLS.Text = CType(DatosFormulas(tag), Datos).TextoXLS
                Else
                    txtDescCorta.Visible = False
                    TxtUnidItems.Visible = False
                    TxtSalidaXLS.Visible = False
                End If
            Else
                txtDescCorta.Text = ""
                TxtUnidItems.Text = ""
                TxtSalidaXLS.Text = ""
            End If


            ' Pending constant edits are turned back into CadVars and CadConst before the concepts
            ' are switched to the new node. The flag is then cleared.
            If ActualizandoConstantes Then
                Variables_globales.GenerarCadenasVarsyConst(GridView3, CadVars, CadConst)

            End If


            ' For a parent node, tag stays Nothing here.
            AsignarConceptos(tag)
            ActualizandoConstantes = False
            ' Both the concepts grid and GridControl2 are editable only for leaves. The concepts
            ' grid follows the visibility of the description box, which is also hidden only for
            ' parent nodes.
            Conceptos1.gridControl1.Enabled = txtDescCorta.Visible
            If TreeView1.SelectedNode.GetNodeCount(False) = 0 Then
                GridControl2.Enabled = True
            Else
                GridControl2.Enabled = False
            End If

        End If
        Exit Sub
SalirAfterSelect:
        If Err.Number = 457 Then
            Resume Next
        End If
        If Err.Number = 5 Then
            Resume Next
        End If
    End Sub

    ''' <summary>
    ''' Keyboard navigation does not raise Click. Arrow keys therefore copy the selection into
    ''' nodSelected and rerun the click logic.
    ''' </summary>
    Private Sub TreeView1_KeyUp(sender As Object, e As KeyEventArgs) Handles TreeView1.KeyUp
        If e.KeyData = Keys.Down Or e.KeyData = Keys.Left Or e.KeyData = Keys.Right Or e.KeyData = Keys.Up Then
            nodSelected = TreeView1.SelectedNode
            TreeView1_Click(sender, e)
        End If
    End Sub
    Public Sub TreeView1_Click(sender As Object, e As EventArgs) Handles TreeView1.Click
        Dim control As String
        On Error GoTo SalirClick
        Dim ImagenNull As String
        Dim pic As String
        Dim NoImage As Boolean = False
        ' Runs the Leave handlers of the three text boxes first, so edits typed for the previous
        ' item are handled before the view changes.
        txtDescCorta_Leave(sender, e)
        TxtUnidItems_Leave(sender, e)
        TxtSalidaXLS_Leave(sender, e)
        control = CType(Me.Owner, Matriz).control.Name
        ItControles = DatosControles(control)
        Dim imagen As String = ItControles.ImgCtrl
        If Not IsNothing(imagen) Then
            If (imagen & "" <> "0") And (imagen & "" <> "") Then
                Me.MenuCAsignarImagen.Enabled = True
            End If
        End If

        If Not IsDBNull(nodSelected) Then
            If Not IsNothing(nodSelected) Then
                If Not IsNothing(nodSelected.Tag) Then
                    Conceptos1.Control = CType(Me.Owner, Matriz).control.Name
                    ' Filters the concepts grid to this control and item. If the first row has no
                    ' Concepto, its Descripcio is kept equal to the node text, so a renamed node
                    ' updates it.
                    Conceptos1.Item = nodSelected.Tag
                    Conceptos1.Filtrar()
                    If Conceptos1.gridView1.RowCount <> 0 Then
                        If Not IsNothing(Conceptos1.gridView1.GetDataRow(0)) Then
                            If Not IsDBNull(Conceptos1.gridView1.GetDataRow(0).Item("Descripcio") & "") Then 'Actualizando aqui
                                If Conceptos1.gridView1.GetDataRow(0).Item("Concepto") & "" = "" Then
                                    If Conceptos1.gridView1.GetDataRow(0).Item("Descripcio") & "" <> nodSelected.Text Then
                                        Conceptos1.gridView1.SetRowCellValue(0, "Descripcio", nodSelected.Text)
                                    End If
                                End If
                            End If
                        End If
                    End If


                    ' The image key is "<control>-<tag>" with both parts trimmed. For example,
                    ' control "Panel1" and Tag 7 give "Panel1-7". A missing key raises error 5 in
                    ' DatosImagenes.
                    Dim Key As String = CType(Me.Owner, Matriz).control.Name.Trim & "-" + CType(nodSelected.Tag, String).Trim
                    Dim Datos As DatosImagenesItems = DatosImagenes(Key)
                    ' NoImage is set only in the error handler; when it is set, the fallback
                    ' path set there is kept.
                    If NoImage = False Then
                        ImagenNull = DirectorioMatrices & "\" & Datos.imagen
                    End If

                Else
                    ImagenNull = Application.StartupPath & "\" & "ImgNull.gif"
                End If
            Else
                ImagenNull = Application.StartupPath & "\" & "ImgNull.gif"

            End If

        Else
            ImagenNull = Application.StartupPath & "\" & "ImgNull.gif"
        End If

        ' The picture and PathImagenActual change only when the file exists. Otherwise the
        ' previous image and path stay in place.
        If File.Exists(ImagenNull) Then
            Asignar_Imagen(PictureBox1, ImagenNull)
            PathImagenActual = ImagenNull
        End If
        pic = ""

        If PathImagenActual & "" <> "" Then
            ' The last four characters of the path (".gif" for "x.gif") are passed to
            ' Tipo_Archivo. Only its results "Video" and "Audio" choose a special cursor; anything
            ' else gets the image cursor.
            pic = Tipo_Archivo((PathImagenActual.Substring(PathImagenActual.Length - 4, 4) & ""))
        End If


        Dim CursorAnterior As Cursor = CursorImagen
        Select Case pic
            Case "Video"
                CursorImagen = New Cursor(Path & "\video.ico")
            Case "Audio"
                CursorImagen = New Cursor(Path & "\Sonido.ico")
            Case Else
                CursorImagen = New Cursor(Path & "\imagen.ico")
        End Select
        PictureBox1.Cursor = CursorImagen
        ' The old cursor is disposed only after PictureBox1 holds the new one, so the control
        ' never refers to a disposed cursor and no handle is left undisposed.
        If CursorAnterior IsNot Nothing Then CursorAnterior.Dispose()

        Exit Sub
SalirClick:
        ' Error 5 switches to the ImgNull.gif fallback and resumes. Error 457 and every other
        ' error fall through to the message box and end the handler.
        Select Case Err.Number
            Case 457
            Case 5
                ImagenNull = Application.StartupPath & "\" & "ImgNull.gif"
                NoImage = True
                Resume Next
            Case Else

        End Select
        MsgBox("TreeView1_Click: " & vbCr & Err.Number & "  " & Err.Description, vbCritical + vbOKOnly, "ERROR INESPERADO")
    End Sub

    Private Sub MenuCAgregarItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles MenuCAgregarItem.ItemClick
        Me.AgregarItem("SubItem" & UltTag + 1)
        SetearBarra()
    End Sub
    ''' <summary>
    ''' On an empty tree this only adds an untagged "Raiz" root and ignores Nombre. Otherwise it
    ''' adds a child under nodSelected with Tag UltTag + 1. It registers the short description and
    ''' inserts a matching concept row filled from Nombre. For example, with UltTag = 4 the child
    ''' gets Tag 5 and UltTag becomes 5.
    ''' </summary>
    Public Sub AgregarItem(Nombre As String)
        Dim SubItemAgregado As TreeNode
        If TreeView1.GetNodeCount(False) = 0 Then
            TreeView1.Nodes.Add("Raiz")
        Else
            If Not IsNothing(nodSelected) Then
                SubItemAgregado = nodSelected.Nodes.Add(Nombre)
                ' The Tag is set before UltTag is incremented. Both therefore end on the same
                ' number, which is also used as the concept row's Item.
                nodSelected.LastNode.Tag = UltTag + 1
                UltTag += 1
                AgregarDescCorta(CType(UltTag, String), Nombre)
                Me.txtDescCorta.Text = Nombre
                TxtUnidItems.Text = ""
                TxtSalidaXLS.Text = ""
                Conceptos1.Control = CType(Me.Owner, Matriz).control.Name
                Conceptos1.Item = UltTag
                Conceptos1.Filtrar()
                ' The newly inserted concept row is addressed as row 0 of the filtered view.
                Conceptos1.InsertarNuevo()
                Conceptos1.gridView1.SetRowCellValue(0, "DescCorta", Nombre)
                Conceptos1.gridView1.SetRowCellValue(0, "Descripcio", Nombre)
                Conceptos1.gridView1.SetRowCellValue(0, "Control", Conceptos1.Control)
                Conceptos1.gridView1.SetRowCellValue(0, "Item", Conceptos1.Item)
                Conceptos1.gridView1.SetRowCellValue(0, "UnidItems", "")
                Conceptos1.gridView1.SetRowCellValue(0, "CeldaXLS", "")
                Conceptos1.gridView1.SetRowCellValue(0, "TextoXLS", "")
                TreeView1.SelectedNode = SubItemAgregado
                nodSelected.Expand()
            Else
                MsgBox("Seleccione un item ", MsgBoxStyle.Information + vbOKOnly, "Selección")
            End If
        End If
    End Sub
    Private Sub MenuCAsignarFormula_ItemClick(sender As Object, e As ItemClickEventArgs) Handles MenuCAsignarFormula.ItemClick
        Dim Formula As String
        Dim Exp As Expresion
        Dim Tag As String
        Dim Tag1 As String
        Dim comentario As String
        Dim unidadFor As String
        Dim UnidItems As String
        Dim TextoXLS As String
        Dim FormatoCo As String
        On Error GoTo SalirAsignarFormula
        If Not IsNothing(TreeView1.SelectedNode) Then
            Exp = New Expresion
            Exp.RepositoryItemComboBox1.Items.Clear()
            ' Fills the dialog's combo and formula list with the quantitative variables found on
            ' the owner's Panel1.
            Call RecorrerVariablesCuantitativasRep(CType(Me.Owner, Matriz).Panel1, Exp.RepositoryItemComboBox1, Exp.RepositorFormulas)
            Tag = TreeView1.SelectedNode.Tag

            ' Receives the selected Tag together with the dialog's expression, comment, unit and
            ' format fields; Tag1 is passed in two of the positions.
            BuscarItemTree(Tag, Exp.txtExpresion.Text, Exp.txtComentario.Text, Exp.txtUnidad.Text, Tag1, Tag1, Exp.txtFormatoCo.Text)
            Exp.gridControl1.DataSource = MedTip
            Exp.Establecer_Formato_Comentario(Exp.txtFormatoCo.Text)
            Exp.ShowDialog()

            If Exp.Operacion = "Aceptar" Then
                ' The comment is stored twice: its RTF goes into the format field, and its plain
                ' text is passed as the comment. An empty unit-of-items value is passed, which
                ' AgregarFormula does not use when the Tag already has an entry.
                FormatoCo = Exp.txtComentario.Rtf
                Exp.txtFormatoCo.Text = FormatoCo
                Me.AgregarFormula(CType(TreeView1.SelectedNode.Tag, String), Exp.txtExpresion.Text, Exp.txtComentario.Text, Exp.txtUnidad.Text, Exp.txtFormatoCo.Text, "")
            End If
        End If
        Exit Sub
SalirAsignarFormula:
        ' Error 457 resumes at the next statement. Any other error ends the handler silently,
        ' without saving.
        Select Case Err.Number
            Case 457
                Resume Next
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Creates or updates the DatosFormulas entry keyed by tag. The Add call doubles as the
    ''' existence test: if the key is already used, error 457 sets Existe and resumes.
    ''' </summary>
    Public Sub AgregarFormula(tag As String, formula As String, comentario As String, unidadFor As String, FormatoCo As String, UnidItems As String)
        On Error GoTo SalirAgregarforMula
        Dim Existe As Boolean = False
        ItFormulas.Comentario = comentario
        ItFormulas.Formula = formula
        ItFormulas.UnidadFor = unidadFor
        ItFormulas.tag = tag
        ItFormulas.FormatoCo = FormatoCo
        ItFormulas.UnidItems = UnidItems
        DatosFormulas.Add(ItFormulas, tag)
        ' Collection entries cannot be replaced in place. The existing entry's short description,
        ' constants, unit of items, Excel cell and Excel text are saved, the entry is removed, and
        ' it is added again with the new formula fields. The UnidItems argument is ignored on this
        ' path, and the entry moves to the end of the collection's order.
        If Existe Then
            Dim DescCorta As String = CType(DatosFormulas(tag), Datos).DescCorta
            Dim Constantes As String = CType(DatosFormulas(tag), Datos).Constantes
            Dim UnidItemsExis As String = CType(DatosFormulas(tag), Datos).UnidItems
            Dim CelOrg As String = CType(DatosFormulas(tag), Datos).CeldaXLS
            Dim Texto As String = CType(DatosFormulas(tag), Datos).TextoXLS
            DatosFormulas.Remove(tag)
            ItFormulas.Comentario = comentario
            ItFormulas.Formula = formula
            ItFormulas.UnidadFor = unidadFor
            ItFormulas.tag = tag
            ItFormulas.FormatoCo = FormatoCo
            ItFormulas.Constantes = Constantes
            ItFormulas.DescCorta = DescCorta
            ItFormulas.UnidItems = UnidItemsExis
            ItFormulas.CeldaXLS = CelOrg
            ItFormulas.TextoXLS = Texto
            DatosFormulas.Add(ItFormulas, tag)

            ' Row 0 of the concepts grid is assumed to belong to the same item, so its formula
            ' fields are overwritten to match.
            If Conceptos1.gridView1.RowCount > 0 Then
                Conceptos1.gridView1.SetRowCellValue(0, "formula", formula)
                Conceptos1.gridView1.SetRowCellValue(0, "comentario", comentario)
                Conceptos1.gridView1.SetRowCellValue(0, "UnidadFor", unidadFor)
                Conceptos1.gridView1.SetRowCellValue(0, "FormatoCo", FormatoCo)
                Conceptos1.gridView1.SetRowCellValue(0, "UnidItems", UnidItemsExis)
            End If
        End If
        Exit Sub
SalirAgregarforMula:
        Select Case Err.Number
            Case 457
                Existe = True
                Resume Next
            ' Error 5 resumes, for example when the concepts grid has no column with one of these
            ' names. Any other error ends the method without a message.
            Case 5
                Resume Next
        End Select
    End Sub

End Class
