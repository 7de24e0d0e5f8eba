''' <summary>
''' A user control that pairs a popup edit box with a TreeView. The tree works as a picker:
''' double-clicking a leaf copies its text into the edit and closes the popup. Double-clicking the
''' edit itself opens a modal ItemsTree editor on the parent Matriz form. The editor is filled by
''' walking the tree selected in Matriz.comboBox1, with per-node data read from the Conceptos1 grid
''' and keyed by node Tag. If the editor returns "Aceptar", the tree is rebuilt from it and the
''' results are saved back into the shared DatosControles collection. Node images follow one
''' convention: 0 is a collapsed branch, 1 an expanded branch, 2 a leaf.
''' </summary>
Public Class Tree
    ''' <summary>
    ''' Replaced on every mouse down by the node under the pointer. It is Nothing when the click
    ''' lands on empty space, so readers must check for Nothing.
    ''' </summary>
    Public nodSelected As TreeNode = New TreeNode()
    ''' <summary>
    ''' Largest Tag found under the first root node when the control loads.
    ''' </summary>
    Private UltTag As Integer

    Private Sub Tree_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UltTag = 0
        ' Scans only the descendants of Nodes(0); the root's own Tag and any other root nodes are
        ' not considered.
        UltimoTag(TreeView1.Nodes(0), UltTag)
    End Sub
    ''' <summary>
    ''' Depth-first walk that raises Tag to the largest child Tag seen. Example: children tagged 3
    ''' and 5, where 5 has a child tagged 8, leave Tag at 8. Tags are compared through late binding.
    ''' </summary>
    Private Sub UltimoTag(ByVal nodo As TreeNode, ByRef Tag As Integer)
        Dim n As TreeNode
        For Each n In nodo.Nodes
            If n.Tag > Tag Then Tag = n.Tag
            ' Recurses only into nodes that have children, so leaves end the descent.
            If n.GetNodeCount(False) > 0 Then UltimoTag(n, Tag)
        Next n
    End Sub
    ''' <summary>
    ''' Closes the dropdown through the edit that currently owns the popup container; does nothing
    ''' when no edit owns it.
    ''' </summary>
    Private Sub ClosePopup()
        If Me.popupContainerControl1.OwnerEdit IsNot Nothing Then
            Me.popupContainerControl1.OwnerEdit.ClosePopup()
        End If
    End Sub
    Private Sub TreeView1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TreeView1.DoubleClick
        ' A leaf's text becomes the edit's value and tooltip. Choosing a branch clears the text
        ' but leaves the previous tooltip in place.
        If Me.TreeView1.SelectedNode.GetNodeCount(False) = 0 Then
            Dim Descripcion As String = TreeView1.SelectedNode.Text
            Me.popupContainerEdit1.Text = Descripcion
            Me.popupContainerEdit1.ToolTip = Descripcion
        Else
            Me.popupContainerEdit1.Text = ""
        End If
        Call ClosePopup()
    End Sub
    ''' <summary>
    ''' Assumes the parent form is a Matriz; DirectCast throws if it is not.
    ''' </summary>
    Public Sub TreeView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseDown
        nodSelected = Me.TreeView1.GetNodeAt(e.X, e.Y)
        ' Every mouse press is forwarded to the parent form before the right-button handling runs.
        DirectCast(Me.ParentForm, Matriz).Control_MouseDown(Me, e)
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' Right-clicking moves the selection to the node under the pointer, so the context
            ' menu acts on that node; PopupMenu2 opens at the screen position of the pointer.
            TreeView1.SelectedNode = TreeView1.GetNodeAt(e.X, e.Y)
            PopupMenu2.ShowPopup(Control.MousePosition)
        End If
    End Sub
    Private Sub TreeView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TreeView1.KeyDown
        ' F2 starts in-place label editing of the selected node.
        If e.KeyData = Keys.F2 Then
            TreeView1.SelectedNode.BeginEdit()
        End If
    End Sub
    ''' <summary>
    ''' The expand and collapse handlers all apply the same image rule to both ImageIndex and
    ''' SelectedImageIndex, so a node keeps its icon when selected.
    ''' </summary>
    Private Sub TreeView1_BeforeExpand(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand
        If e.Node.GetNodeCount(False) = 0 Then
            e.Node.ImageIndex = 2
            e.Node.SelectedImageIndex = 2
        Else
            e.Node.ImageIndex = 1
            e.Node.SelectedImageIndex = 1
        End If

        ' Expanding any node records this control's name in the shared CtrlReplica and treeReplica
        ' values, as clicking and entering the edit also do.
        CtrlReplica = Me.Name
        treeReplica = Me.Name
    End Sub
    Private Sub TreeView1_BeforeCollapse(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles TreeView1.BeforeCollapse
        If e.Node.GetNodeCount(False) = 0 Then
            e.Node.ImageIndex = 2
            e.Node.SelectedImageIndex = 2
        Else
            e.Node.ImageIndex = 0
            e.Node.SelectedImageIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Repeats the BeforeExpand image rule after expansion, in case the node's child count changed
    ''' in between.
    ''' </summary>
    Private Sub TreeView1_AfterExpand(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterExpand
        If e.Node.GetNodeCount(False) = 0 Then
            e.Node.ImageIndex = 2
            e.Node.SelectedImageIndex = 2
        Else
            e.Node.ImageIndex = 1
            e.Node.SelectedImageIndex = 1
        End If
    End Sub
    Private Sub TreeView1_AfterCollapse(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterCollapse
        If e.Node.GetNodeCount(False) = 0 Then
            e.Node.ImageIndex = 2
            e.Node.SelectedImageIndex = 2
        Else
            e.Node.ImageIndex = 0
            e.Node.SelectedImageIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Raised only when the tree's DrawMode is an owner-draw mode. It only forces leaves to image 2
    ''' and leaves branch images untouched.
    ''' </summary>
    Private Sub TreeView1_DrawNode(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawTreeNodeEventArgs) Handles TreeView1.DrawNode
        If e.Node.GetNodeCount(False) = 0 Then
            e.Node.ImageIndex = 2
            e.Node.SelectedImageIndex = 2

        End If
    End Sub
    ''' <summary>
    ''' Forwards edit mouse presses to the parent form, in the same way as the tree's MouseDown.
    ''' </summary>
    Public Sub popupContainerEdit1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles popupContainerEdit1.MouseDown
        DirectCast(Me.ParentForm, Matriz).Control_MouseDown(Me, e)
    End Sub
    Private Sub popupContainerEdit1_ButtonPressed(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles popupContainerEdit1.ButtonPressed
        Me.popupContainerControl1.Show()
    End Sub
    ''' <summary>
    ''' Opens the ItemsTree editor on a new instance each time. Each top-level node is copied with
    ''' its Tag, and data for it is loaded from the Conceptos1 grid. InsertarNodosTree then copies
    ''' and loads the subtree. After the modal dialog closes, the results are written back only on
    ''' "Aceptar". The dialog is disposed in either case.
    ''' </summary>
    Public Sub popupContainerEdit1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupContainerEdit1.DoubleClick
        ' Errors jump to Sigue. Error numbers 457 and 5 resume at the statement after the one that
        ' failed, so a single failed step does not abort the whole load.
        On Error GoTo Sigue
        DirectCast(Me.ParentForm, Matriz).itemsTree = New ItemsTree
        Call Limpiar_Coleccion(DirectCast(Me.ParentForm, Matriz).itemsTree.DatosFormulas)

        DirectCast(Me.ParentForm, Matriz).itemsTree.Owner = DirectCast(Me.ParentForm, Matriz)

        Dim error_descCorta As Boolean
        Dim AuxConstante As String
        Dim AuxFormula As String
        Dim AuxValor As String
        Dim AuxDescCorta As String
        Dim AuxUnidadFor As String
        Dim AuxFormatoCo As String
        Dim AuxUnidItems As String
        Dim AuxCElda As String
        Dim AuxTextoXLS As String

        ' The source tree is whichever Tree control is selected in the parent's comboBox1, which
        ' is not necessarily this instance.
        Dim wT As TreeView = DirectCast(DirectCast(Me.ParentForm, Matriz).comboBox1.SelectedItem, Tree).TreeView1
        ' Clears the new editor's tree before nodes from the source tree are added to it.
        DirectCast(Me.ParentForm, Matriz).itemsTree.TreeView1.Nodes.Clear()
        Dim N As TreeNode
        For Each N In wT.Nodes
            Dim m = DirectCast(Me.ParentForm, Matriz).itemsTree.TreeView1.Nodes.Add(N.Text)
            m.Tag = N.Tag
            DirectCast(Me.ParentForm, Matriz).Conceptos1.Control = DirectCast(Me.ParentForm, Matriz).control.Name
            ' Top-level nodes filter Conceptos1 with Item 0, while nested nodes filter with their
            ' own Tag in InsertarNodosTree.
            DirectCast(Me.ParentForm, Matriz).Conceptos1.Item = 0
            DirectCast(Me.ParentForm, Matriz).Conceptos1.Filtrar()
            ' The node's Tag is the key for every Agregar call below. This ties the editor's data
            ' to the tree node it belongs to.
            Dim clave As String = N.Tag

            ' Values come from the first filtered row, by column position or name. Appending ""
            ' turns a Nothing field into an empty string, so the blank tests below work.
            If DirectCast(Me.ParentForm, Matriz).Conceptos1.gridView1.RowCount > 0 Then
                AuxConstante = DirectCast(Me.ParentForm, Matriz).Conceptos1.gridView1.GetDataRow(0).Item(11) & ""
                AuxDescCorta = DirectCast(Me.ParentForm, Matriz).Conceptos1.gridView1.GetDataRow(0).Item(12) & ""
                AuxValor = DirectCast(Me.ParentForm, Matriz).Conceptos1.gridView1.GetDataRow(0).Item(10) & ""
                AuxFormula = DirectCast(Me.ParentForm, Matriz).Conceptos1.gridView1.GetDataRow(0).Item(7) & ""
                AuxUnidadFor = DirectCast(Me.ParentForm, Matriz).Conceptos1.gridView1.GetDataRow(0).Item("UnidadFor") & ""
                AuxFormatoCo = DirectCast(Me.ParentForm, Matriz).Conceptos1.gridView1.GetDataRow(0).Item("FormatoCo") & ""
                AuxUnidItems = DirectCast(Me.ParentForm, Matriz).Conceptos1.gridView1.GetDataRow(0).Item("UnidItems") & ""
                AuxCElda = DirectCast(Me.ParentForm, Matriz).Conceptos1.gridView1.GetDataRow(0).Item("CeldaXLS") & ""
                AuxTextoXLS = DirectCast(Me.ParentForm, Matriz).Conceptos1.gridView1.GetDataRow(0).Item("TextoXLS") & ""
                DirectCast(Me.ParentForm, Matriz).itemsTree.AgregarFormula(clave, AuxFormula, AuxValor, AuxUnidadFor, AuxFormatoCo, AuxUnidItems)
                DirectCast(Me.ParentForm, Matriz).itemsTree.AgregarDescCorta(clave, AuxDescCorta)
                DirectCast(Me.ParentForm, Matriz).itemsTree.AgregarConstantes(clave, AuxConstante)
                ' The current control's entry in DatosControles holds stored UnidItems and
                ' SalidaXLS strings. A value derived from one of them overrides the grid's value
                ' for this key only when it is nonblank.
                ItControles = DirectCast(DatosControles.Item(DirectCast(Me.ParentForm, Matriz).control.Name), DatosControlesItems)
                If Not ItControles.UnidItems & "" = "" Then
                    AuxUnidItems = Determina_UnidItems_Tree(ItControles.UnidItems, clave)
                    If Not AuxUnidItems & "" = "" Then
                        DirectCast(Me.ParentForm, Matriz).itemsTree.AgregarUnidItems(clave, AuxUnidItems)
                    End If
                End If
                If Not ItControles.SalidaXLS & "" = "" Then
                    ' AuxCElda and AuxTextoXLS are passed in and tested afterwards, so only a
                    ' nonblank cell or text is added.
                    Call Determina_SalidaXLS_Tree(ItControles.SalidaXLS, clave, AuxCElda, AuxTextoXLS)
                    If Not AuxCElda & "" = "" Then
                        Call DirectCast(Me.ParentForm, Matriz).itemsTree.AgregarCelda(clave, AuxCElda)
                    End If
                    If Not AuxTextoXLS & "" = "" Then
                        Call DirectCast(Me.ParentForm, Matriz).itemsTree.AgregarTextoXLS(clave, AuxTextoXLS)
                    End If
                End If
            Else
                ' Without a grid row, the node's own text becomes the short description. The cell
                ' and text added next are whatever AuxCElda and AuxTextoXLS held from earlier in
                ' the loop.
                DirectCast(Me.ParentForm, Matriz).itemsTree.AgregarDescCorta(clave, N.Text)
                ItControles = DirectCast(DatosControles.Item(DirectCast(Me.ParentForm, Matriz).control.Name), DatosControlesItems)
                Call DirectCast(Me.ParentForm, Matriz).itemsTree.AgregarCelda(clave, AuxCElda)
                Call DirectCast(Me.ParentForm, Matriz).itemsTree.AgregarTextoXLS(clave, AuxTextoXLS)
                If Not ItControles.UnidItems & "" = "" Then
                    AuxUnidItems = Determina_UnidItems_Tree(ItControles.UnidItems, clave)
                    If Not AuxUnidItems & "" = "" Then
                        DirectCast(Me.ParentForm, Matriz).itemsTree.AgregarUnidItems(clave, AuxUnidItems)
                    End If
                End If
                If Not ItControles.SalidaXLS & "" = "" Then
                    Call Determina_SalidaXLS_Tree(ItControles.SalidaXLS, clave, AuxCElda, AuxTextoXLS)
                    If Not AuxCElda & "" = "" Then
                        Call DirectCast(Me.ParentForm, Matriz).itemsTree.AgregarCelda(clave, AuxCElda)
                    End If
                    If Not AuxTextoXLS & "" = "" Then
                        Call DirectCast(Me.ParentForm, Matriz).itemsTree.AgregarTextoXLS(clave, AuxTextoXLS)
                    End If

                End If
            End If
            ' Copies and loads the whole subtree under the new top-level node (aceptar False loads
            ' data as well).
            Call InsertarNodosTree(N, m, False)
        Next N

        ' The parent's Conceptos1 grid is copied into the editor's own grid before the editor
        ' creates and filters its concept.
        Call DirectCast(Me.ParentForm, Matriz).Copiar_Grilla_Insumos(DirectCast(Me.ParentForm, Matriz).Conceptos1.gridView1, DirectCast(Me.ParentForm, Matriz).itemsTree.Conceptos1.gridView1)
        DirectCast(Me.ParentForm, Matriz).itemsTree.Conceptos1.CrearConcepto()
        DirectCast(Me.ParentForm, Matriz).itemsTree.Conceptos1.Control = DirectCast(Me.ParentForm, Matriz).control.Name
        DirectCast(Me.ParentForm, Matriz).itemsTree.Conceptos1.Filtrar()
        ' Unit items are shown only when multi-select is off and this control is the one named in
        ' CtrlUnDin. Otherwise they are hidden.
        If DirectCast(Me.ParentForm, Matriz).MenuCMultiSelect.Checked = False And CtrlUnDin = DirectCast(Me.ParentForm, Matriz).control.Name Then
            DirectCast(Me.ParentForm, Matriz).itemsTree.VerUnidItem = DirectCast(Me.ParentForm, Matriz).MenuCUnidadesDinamicas.Checked
        Else
            DirectCast(Me.ParentForm, Matriz).itemsTree.VerUnidItem = False
        End If

        ' Blocks until the editor closes; its Operacion value decides whether anything is written
        ' back.
        DirectCast(Me.ParentForm, Matriz).itemsTree.ShowDialog()

        Dim datos As ItemsTree.Datos
        datos = New ItemsTree.Datos

        If DirectCast(Me.ParentForm, Matriz).itemsTree.Operacion = "Aceptar" Then
            ' The source tree is rebuilt from the editor's tree. With aceptar True,
            ' InsertarNodosTree only copies nodes and loads no data.
            wT.Nodes.Clear()
            For Each N In DirectCast(Me.ParentForm, Matriz).itemsTree.TreeView1.Nodes
                Dim m = wT.Nodes.Add(N.Text)
                m.Tag = N.Tag
                Call InsertarNodosTree(N, m, True)
            Next N
            ' Both strings are rebuilt from scratch from DatosFormulas, replacing whatever the
            ' control stored before.
            CadenaUnidades = ""
            CadenaSalidaXLS = ""
            Dim AuxCeldaSal As String = ""
            Dim AuxTextoSal As String = ""
            For Each datos In DirectCast(Me.ParentForm, Matriz).itemsTree.DatosFormulas
                If Not datos.UnidItems & "" = "" Then
                    ' One record per entry with nonblank UnidItems: tag, separator Chr(&HCF),
                    ' units, terminator Chr(&HCE). Example: tag "7" with units "kg" appends "7",
                    ' Chr(&HCF), "kg", Chr(&HCE).
                    CadenaUnidades = CadenaUnidades & datos.tag & Chr(&HCF) & datos.UnidItems & Chr(&HCE)
                End If
                AuxTextoSal = datos.TextoXLS & ""
                ' A cell is kept only when its text is nonblank, so an entry with no text writes
                ' an empty cell.
                If Not AuxTextoSal = "" Then
                    AuxCeldaSal = datos.CeldaXLS & ""
                Else
                    AuxCeldaSal = ""
                End If
                ' One record for every entry, even an empty one: tag, Chr(&HCD), cell, Chr(&HCE),
                ' text, Chr(&HCF). The separators differ from those used in CadenaUnidades.
                CadenaSalidaXLS = CadenaSalidaXLS & datos.tag & Chr(&HCD) & AuxCeldaSal & Chr(&HCE) & AuxTextoSal & Chr(&HCF)
            Next
            ' Grid edits made in the editor flow back to the parent's Conceptos1, which is then
            ' refiltered with Item 0.
            Call DirectCast(Me.ParentForm, Matriz).Copiar_Grilla_Insumos(DirectCast(Me.ParentForm, Matriz).itemsTree.Conceptos1.gridView1, DirectCast(Me.ParentForm, Matriz).Conceptos1.gridView1)
            DirectCast(Me.ParentForm, Matriz).Conceptos1.Item = 0
            DirectCast(Me.ParentForm, Matriz).Conceptos1.Filtrar()
            ItControles = DirectCast(DatosControles.Item(DirectCast(Me.ParentForm, Matriz).control.Name), DatosControlesItems)
            ItControles.UnidItems = CadenaUnidades
            ItControles.SalidaXLS = CadenaSalidaXLS
            ' The item is replaced by removing it and adding it again under the same key,
            ' control.Name.
            DatosControles.Remove(DirectCast(Me.ParentForm, Matriz).control.Name)
            DatosControles.Add(ItControles, DirectCast(Me.ParentForm, Matriz).control.Name)
            CadenaUnidades = ""
        End If

        ' Reached on both accept and cancel. A Case Else error skips it, because that branch exits
        ' the Sub without resuming.
        DirectCast(Me.ParentForm, Matriz).itemsTree.Dispose()
        GC.Collect()
        UtilidadesVarias.ClearMemory()
        Exit Sub
' Error 91 clears AuxValor and AuxFormula before resuming. Any other error number shows a message
' and ends the handler.
Sigue:

        Select Case Err.Number
            Case 457
                error_descCorta = True
                Resume Next
            Case 5
                Resume Next
            Case 91
                AuxValor = ""
                AuxFormula = ""
                Resume Next
            Case Else
                MsgBox("popupContainerEdit1_DoubleClick " & Err.Number & "   " & Err.Description, MsgBoxStyle.Critical, " ERROR INSEPERADO")
        End Select
    End Sub

    ''' <summary>
    ''' Keeps the tree covering the popup container as the popup is resized, with 15 extra pixels of
    ''' height.
    ''' </summary>
    Private Sub popupContainerControl1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupContainerControl1.SizeChanged
        Me.TreeView1.Left = Me.popupContainerControl1.Left
        Me.TreeView1.Top = Me.popupContainerControl1.Top
        Me.TreeView1.Width = Me.popupContainerControl1.Width
        Me.TreeView1.Height = Me.popupContainerControl1.Height + 15
    End Sub
    ''' <summary>
    ''' Copies the children of nodoAux under nodo, recursing to any depth. When aceptar is False, it
    ''' also loads each child's grid data into the parent's itemsTree, keyed by Tag. The nodo
    ''' argument is never reassigned, so passing it ByRef has no effect on the caller.
    ''' </summary>
    Private Sub InsertarNodosTree(ByVal nodoAux As TreeNode, ByRef nodo As TreeNode, ByVal aceptar As Boolean)
        On Error GoTo Sigue
        Dim n As TreeNode
        Dim AuxConstante As String
        Dim AuxFormula As String
        Dim AuxValor As String
        Dim AuxDescCorta As String
        Dim AuxUnidadFor As String
        Dim AuxFormatoCo As String
        Dim AuxUnidItems As String
        Dim AuxCElda As String
        Dim AuxTextoXLS As String

        ' Each copied child starts as a leaf (image 2) and its new parent becomes image 0. Only
        ' ImageIndex is set here, not SelectedImageIndex.
        For Each n In nodoAux.Nodes
            Dim m = nodo.Nodes.Add(n.Text)
            m.Tag = n.Tag
            m.ImageIndex = 2
            nodo.ImageIndex = 0
            If Not aceptar Then
                DirectCast(Me.ParentForm, Matriz).Conceptos1.Control = DirectCast(Me.ParentForm, Matriz).control.Name
                ' Unlike the top-level loop, nested nodes filter the grid with their own Tag as
                ' Item.
                DirectCast(Me.ParentForm, Matriz).Conceptos1.Item = n.Tag
                DirectCast(Me.ParentForm, Matriz).Conceptos1.Filtrar()
                ' Reset for each child so that, when no grid row is found, a units value from a
                ' previous sibling is not reused.
                AuxUnidItems = ""
                Dim clave As String = n.Tag
                If DirectCast(Me.ParentForm, Matriz).Conceptos1.gridView1.RowCount > 0 Then
                    AuxConstante = DirectCast(Me.ParentForm, Matriz).Conceptos1.gridView1.GetDataRow(0).Item(11) & ""
                    AuxDescCorta = DirectCast(Me.ParentForm, Matriz).Conceptos1.gridView1.GetDataRow(0).Item(12) & ""
                    AuxValor = DirectCast(Me.ParentForm, Matriz).Conceptos1.gridView1.GetDataRow(0).Item(10) & ""
                    AuxFormula = DirectCast(Me.ParentForm, Matriz).Conceptos1.gridView1.GetDataRow(0).Item(7) & ""
                    AuxUnidadFor = DirectCast(Me.ParentForm, Matriz).Conceptos1.gridView1.GetDataRow(0).Item("UnidadFor") & ""
                    AuxFormatoCo = DirectCast(Me.ParentForm, Matriz).Conceptos1.gridView1.GetDataRow(0).Item("FormatoCo") & ""
                    AuxUnidItems = DirectCast(Me.ParentForm, Matriz).Conceptos1.gridView1.GetDataRow(0).Item("UnidItems") & ""
                    AuxCElda = DirectCast(Me.ParentForm, Matriz).Conceptos1.gridView1.GetDataRow(0).Item("CeldaXLS") & ""
                    AuxTextoXLS = DirectCast(Me.ParentForm, Matriz).Conceptos1.gridView1.GetDataRow(0).Item("TextoXLS") & ""
                    DirectCast(Me.ParentForm, Matriz).itemsTree.AgregarDescCorta(clave, AuxDescCorta)
                    DirectCast(Me.ParentForm, Matriz).itemsTree.AgregarFormula(clave, AuxFormula, AuxValor, AuxUnidadFor, AuxFormatoCo, AuxUnidItems)
                    DirectCast(Me.ParentForm, Matriz).itemsTree.AgregarConstantes(clave, AuxConstante)
                    ItControles = DirectCast(DatosControles.Item(DirectCast(Me.ParentForm, Matriz).control.Name), DatosControlesItems)
                    If Not ItControles.UnidItems & "" = "" Then
                        AuxUnidItems = Determina_UnidItems_Tree(ItControles.UnidItems, clave)
                        If Not AuxUnidItems & "" = "" Then
                            DirectCast(Me.ParentForm, Matriz).itemsTree.AgregarUnidItems(clave, AuxUnidItems)
                        End If
                    End If
                    If Not ItControles.SalidaXLS & "" = "" Then
                        Call Determina_SalidaXLS_Tree(ItControles.SalidaXLS, clave, AuxCElda, AuxTextoXLS)
                        If Not AuxCElda & "" = "" Then
                            Call DirectCast(Me.ParentForm, Matriz).itemsTree.AgregarCelda(clave, AuxCElda)
                        End If
                        If Not AuxTextoXLS & "" = "" Then
                            Call DirectCast(Me.ParentForm, Matriz).itemsTree.AgregarTextoXLS(clave, AuxTextoXLS)
                        End If
                    End If
                Else
                    ' Without a grid row, the node's text becomes the short description. Cell and
                    ' text are added only when the stored SalidaXLS yields nonblank values.
                    DirectCast(Me.ParentForm, Matriz).itemsTree.AgregarDescCorta(clave, n.Text)
                    ItControles = DirectCast(DatosControles.Item(DirectCast(Me.ParentForm, Matriz).control.Name), DatosControlesItems)
                    If Not ItControles.UnidItems & "" = "" Then
                        AuxUnidItems = Determina_UnidItems_Tree(ItControles.UnidItems, clave)
                        If Not AuxUnidItems & "" = "" Then
                            DirectCast(Me.ParentForm, Matriz).itemsTree.AgregarUnidItems(clave, AuxUnidItems)
                        End If
                    End If

                    If Not ItControles.SalidaXLS & "" = "" Then
                        Call Determina_SalidaXLS_Tree(ItControles.SalidaXLS, clave, AuxCElda, AuxTextoXLS)
                        If Not AuxCElda & "" = "" Then

                            Call DirectCast(Me.ParentForm, Matriz).itemsTree.AgregarCelda(clave, AuxCElda)
                        End If
                        If Not AuxTextoXLS & "" = "" Then
                            Call DirectCast(Me.ParentForm, Matriz).itemsTree.AgregarTextoXLS(clave, AuxTextoXLS)
                        End If

                    End If
                End If
            End If
            ' Recurses with the same aceptar flag, so a whole subtree is either loaded with data
            ' or only copied.
            Call InsertarNodosTree(n, m, aceptar)
        Next n
        Exit Sub
' Same policy as the double-click handler: 457 and 5 resume. Error 91 blanks all five cached
' values and resumes. Anything else shows a message and exits this level of the recursion.
Sigue:
        Select Case Err.Number
            Case 457
                Resume Next
            Case 5
                Resume Next
            Case 91
                AuxUnidItems = ""
                AuxValor = ""
                AuxFormula = ""
                AuxConstante = ""
                AuxDescCorta = ""
                Resume Next
            Case Else
                MsgBox("InsertarNodosTree " & Err.Number & "   " & Err.Description, MsgBoxStyle.Critical, " ERROR INSEPERADO")
        End Select
    End Sub
    ''' <summary>
    ''' Returns the first node, in depth-first order, whose Tag equals the given string, or Nothing
    ''' if no node matches. Only the subtree under Nodes(0) is searched.
    ''' </summary>
    Public Function Recuperar_Nodo(ByVal Tag As String) As TreeNode
        Dim Encontre As Boolean = False
        Dim Naux As TreeNode
        ' Encontre and Naux are filled in by reference during the recursion.
        Call Recuperar_Nodo1(Me.TreeView1.Nodes(0), Tag, Encontre, Naux)
        Return Naux
    End Function
    Private Sub Recuperar_Nodo1(ByVal Padre As TreeNode, ByRef Tag As String, ByRef Encontre As Boolean, ByRef Naux As TreeNode)
        Dim Auxnodo As TreeNode
        Try
            If Not Encontre Then
                ' Tag is an Object compared with a string through late binding. A node tagged 12
                ' therefore matches "12".
                If Padre.Tag = Tag Then
                    Encontre = True

                    Naux = Padre
                Else
                    For Each Auxnodo In Padre.Nodes
                        Call Recuperar_Nodo1(Auxnodo, Tag, Encontre, Naux)
                        ' Stops scanning siblings once a match is found, so the first depth-first
                        ' match wins.
                        If Encontre Then Exit For
                    Next Auxnodo
                End If
            End If
        Catch ex As Exception
            MsgBox("Recuperar Nodo1" & vbCr & ex.ToString, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub
    ''' <summary>
    ''' Clicking the edit records this control's name in the shared values. The click is forwarded
    ''' only when the parent form's name is "Matriz".
    ''' </summary>
    Sub popupContainerEdit1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupContainerEdit1.Click
        CtrlReplica = Me.Name
        treeReplica = Me.Name
        If Me.ParentForm.Name = "Matriz" Then DirectCast(Me.ParentForm, Matriz).Control_Click(Me, e)
    End Sub
    Private Sub popupContainerEdit1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles popupContainerEdit1.Enter
        CtrlReplica = Me.Name
        treeReplica = Me.Name
    End Sub
    ''' <summary>
    ''' Checks every descendant. Each assignment raises AfterCheck again for that child.
    ''' </summary>
    Private Sub Tildar_Hijos(ByVal nodo As TreeNode)
        Dim NAux As TreeNode
        For Each NAux In nodo.Nodes
            NAux.Checked = True
            Call Tildar_Hijos(NAux)
        Next
    End Sub
    ''' <summary>
    ''' Unchecks every ancestor up to the root. Each change raises AfterCheck with the node
    ''' unchecked, which walks upward again.
    ''' </summary>
    Private Sub Destildar_Padres(ByVal nodo As TreeNode)
        If Not IsNothing(nodo.Parent) Then
            nodo.Parent.Checked = False
            Call Destildar_Padres(nodo.Parent)
        End If
    End Sub
    Private Sub TreeView1_AfterCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterCheck
        ' Checking a node cascades to its descendants only when it has more than one direct child.
        ' A node with exactly one child is checked alone. Unchecking any node unchecks all of its
        ' ancestors.
        If e.Node.Checked And e.Node.GetNodeCount(False) > 1 Then
            Call Tildar_Hijos(e.Node)
        ElseIf Not e.Node.Checked Then
            Call Destildar_Padres(e.Node)
        End If
    End Sub
End Class
