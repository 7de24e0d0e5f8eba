<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Matrices
    Inherits System.Windows.Forms.Form

    'Form invalida a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnCrearMatriz As System.Windows.Forms.Button
    Friend WithEvents btnModificar As System.Windows.Forms.Button
    Friend WithEvents btnEliminarMatriz As System.Windows.Forms.Button
    Friend WithEvents btnUsarMatriz As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Puede modificarse utilizando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnCrearMatriz = New System.Windows.Forms.Button()
        Me.btnModificar = New System.Windows.Forms.Button()
        Me.btnEliminarMatriz = New System.Windows.Forms.Button()
        Me.btnUsarMatriz = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.SuspendLayout()
        '
        'btnCrearMatriz
        '
        Me.btnCrearMatriz.Location = New System.Drawing.Point(88, 24)
        Me.btnCrearMatriz.Name = "btnCrearMatriz"
        Me.btnCrearMatriz.Size = New System.Drawing.Size(104, 23)
        Me.btnCrearMatriz.TabIndex = 0
        Me.btnCrearMatriz.Text = "Crear Matriz"
        '
        'btnModificar
        '
        Me.btnModificar.Location = New System.Drawing.Point(88, 72)
        Me.btnModificar.Name = "btnModificar"
        Me.btnModificar.Size = New System.Drawing.Size(104, 23)
        Me.btnModificar.TabIndex = 1
        Me.btnModificar.Text = "Modificar Matriz"
        '
        'btnEliminarMatriz
        '
        Me.btnEliminarMatriz.Location = New System.Drawing.Point(88, 112)
        Me.btnEliminarMatriz.Name = "btnEliminarMatriz"
        Me.btnEliminarMatriz.Size = New System.Drawing.Size(104, 23)
        Me.btnEliminarMatriz.TabIndex = 2
        Me.btnEliminarMatriz.Text = "Eliminar Matriz"
        '
        'btnUsarMatriz
        '
        Me.btnUsarMatriz.Location = New System.Drawing.Point(88, 160)
        Me.btnUsarMatriz.Name = "btnUsarMatriz"
        Me.btnUsarMatriz.Size = New System.Drawing.Size(104, 23)
        Me.btnUsarMatriz.TabIndex = 3
        Me.btnUsarMatriz.Text = "Usar Matriz"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.CheckPathExists = False
        Me.SaveFileDialog1.FileName = "matriz1"
        Me.SaveFileDialog1.OverwritePrompt = False
        '
        'Matrices
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(292, 273)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnUsarMatriz, Me.btnEliminarMatriz, Me.btnModificar, Me.btnCrearMatriz})
        Me.Name = "Matrices"
        Me.Text = "Matrices"
        Me.ResumeLayout(False)

    End Sub
End Class
