Partial Public Class ComboTree
    Inherits System.Windows.Forms.UserControl

    'UserControl1 reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cbxCombo As System.Windows.Forms.ComboBox
    Friend WithEvents Tree As System.Windows.Forms.TreeView
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu
    Friend WithEvents MIAgregarItem As System.Windows.Forms.MenuItem
    Friend WithEvents MIEliminar As System.Windows.Forms.MenuItem
    Friend WithEvents MICambiarNombre As System.Windows.Forms.MenuItem
    Friend WithEvents MIEliminarTodos As System.Windows.Forms.MenuItem
    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cbxCombo = New System.Windows.Forms.ComboBox
        Me.Tree = New System.Windows.Forms.TreeView
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu
        Me.MIAgregarItem = New System.Windows.Forms.MenuItem
        Me.MIEliminar = New System.Windows.Forms.MenuItem
        Me.MICambiarNombre = New System.Windows.Forms.MenuItem
        Me.MIEliminarTodos = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'cbxCombo
        '
        Me.cbxCombo.Name = "cbxCombo"
        Me.cbxCombo.Size = New System.Drawing.Size(121, 21)
        Me.cbxCombo.TabIndex = 0
        '
        'Tree
        '
        Me.Tree.BackColor = System.Drawing.SystemColors.Control
        Me.Tree.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Tree.ContextMenu = Me.ContextMenu1
        Me.Tree.ImageIndex = -1
        Me.Tree.LabelEdit = True
        Me.Tree.Location = New System.Drawing.Point(0, 32)
        Me.Tree.Name = "Tree"
        Me.Tree.Nodes.AddRange(New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("Raiz")})
        Me.Tree.SelectedImageIndex = -1
        Me.Tree.Size = New System.Drawing.Size(121, 80)
        Me.Tree.TabIndex = 1
        Me.Tree.Tag = "TreeV"
        Me.Tree.Visible = False
        '
        'ContextMenu1
        '
        Me.ContextMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MIAgregarItem, Me.MIEliminar, Me.MICambiarNombre, Me.MIEliminarTodos})
        '
        'MIAgregarItem
        '
        Me.MIAgregarItem.Index = 0
        Me.MIAgregarItem.Shortcut = System.Windows.Forms.Shortcut.F1
        Me.MIAgregarItem.Text = "Agregar Item"
        '
        'MIEliminar
        '
        Me.MIEliminar.Index = 1
        Me.MIEliminar.Shortcut = System.Windows.Forms.Shortcut.Del
        Me.MIEliminar.Text = "Eliminar"
        '
        'MICambiarNombre
        '
        Me.MICambiarNombre.Index = 2
        Me.MICambiarNombre.Shortcut = System.Windows.Forms.Shortcut.F2
        Me.MICambiarNombre.Text = "Cambiar Nombre"
        '
        'MIEliminarTodos
        '
        Me.MIEliminarTodos.Index = 3
        Me.MIEliminarTodos.Shortcut = System.Windows.Forms.Shortcut.ShiftDel
        Me.MIEliminarTodos.Text = "Eliminar todos"
        '
        'ComboTree
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Tree, Me.cbxCombo})
        Me.Name = "ComboTree"
        Me.Size = New System.Drawing.Size(136, 128)
        Me.ResumeLayout(False)

    End Sub

End Class
