' A combo-like control: clicking the combo shows a tree, and double-clicking a node writes its
' full path into the combo text and hides the tree. Menu handlers add, rename and remove nodes,
' all acting on nodSelected, which the tree's mouse-down handler sets to the node under the
' cursor. The first add creates the root and later adds append numbered subitems.
Partial Public Class ComboTree

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    ''' <summary>
    ''' Never reset, even by deleting all nodes, so after SubItem0 and SubItem1, clearing and adding
    ''' again gives SubItem2.
    ''' </summary>
    Dim IndiceSubItem As Integer = 0
    ''' <summary>
    ''' Nothing after a click on empty tree space.
    ''' </summary>
    Public nodSelected As TreeNode

    Private Sub cbxCombo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxCombo.Click
        Tree.Visible = True
    End Sub

    Private Sub Tree_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tree.DoubleClick
        If Tree.SelectedNode IsNot Nothing Then
            Me.cbxCombo.Text = Tree.SelectedNode.FullPath
        End If
        Me.Tree.Visible = False
    End Sub

    Private Sub MIAgregarItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIAgregarItem.Click
        ' An empty tree gets its root whether or not anything is selected.
        If Me.Tree.GetNodeCount(False) = 0 Then ' Si no hay items agregar la Raiz
            Me.Tree.Nodes.Add("Raiz")
        Else
            If Not IsNothing(nodSelected) Then
                nodSelected.Nodes.Add("SubItem" & IndiceSubItem)
                ' The tag keeps the number even if the node is later renamed.
                nodSelected.LastNode.Tag = IndiceSubItem
                IndiceSubItem = IndiceSubItem + 1
            Else
                MsgBox("Seleccione un item para agregar un subitem")
            End If
        End If
    End Sub

    Private Sub MIEliminar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIEliminar.Click
        If Not IsNothing(nodSelected) Then ' Si hay nodo seleccionado
            nodSelected.Remove() 'Borrar el item seleccionado
            ' Cleared so later menu actions never act on a detached node.
            nodSelected = Nothing
        End If
    End Sub

    Private Sub MICambiarNombre_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MICambiarNombre.Click
        If Not IsNothing(nodSelected) Then
            Using cbo As New DialogGroupBox 'Cuadro de diálogo que nos va a servir para el ingreso de diálogos
                cbo.ShowDialog()
                ' Any dialog result other than "Aceptar" leaves the name unchanged.
                If cbo.operacion = "Aceptar" Then _
                    nodSelected.Text = cbo.txtNombre.Text
            End Using
        Else
            MsgBox("Seleccione el item al que le quiere modificar el nombre")
        End If
    End Sub

    Public Sub Tree_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Tree.MouseDown
        nodSelected = Me.Tree.GetNodeAt(e.X, e.Y)
        ' Requires the control to sit on a Matriz form, or the cast fails.
        CType(Me.ParentForm, Matriz).Control_MouseDown(Me, e)
    End Sub

    Private Sub MIEliminarTodos_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MIEliminarTodos.Click
        Tree.Nodes.Clear()
        nodSelected = Nothing
    End Sub

End Class
