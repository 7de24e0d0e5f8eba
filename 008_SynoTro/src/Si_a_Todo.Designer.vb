<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Si_a_Todo
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    Friend WithEvents LblConcepto As System.Windows.Forms.Label
    Friend WithEvents BtnSi As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnNo As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnSiTodo As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnNoTodo As DevExpress.XtraEditors.SimpleButton
    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LblConcepto = New System.Windows.Forms.Label()
        Me.BtnSi = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnNo = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnSiTodo = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnNoTodo = New DevExpress.XtraEditors.SimpleButton()
        Me.SuspendLayout()
        '
        'LblConcepto
        '
        Me.LblConcepto.Location = New System.Drawing.Point(8, 16)
        Me.LblConcepto.Name = "LblConcepto"
        Me.LblConcepto.Size = New System.Drawing.Size(344, 23)
        Me.LblConcepto.TabIndex = 0
        '
        'BtnSi
        '
        Me.BtnSi.Location = New System.Drawing.Point(8, 64)
        Me.BtnSi.Name = "BtnSi"
        Me.BtnSi.TabIndex = 1
        Me.BtnSi.Text = "Si"
        '
        'BtnNo
        '
        Me.BtnNo.Location = New System.Drawing.Point(98, 64)
        Me.BtnNo.Name = "BtnNo"
        Me.BtnNo.TabIndex = 2
        Me.BtnNo.Text = "No"
        '
        'BtnSiTodo
        '
        Me.BtnSiTodo.Location = New System.Drawing.Point(188, 64)
        Me.BtnSiTodo.Name = "BtnSiTodo"
        Me.BtnSiTodo.TabIndex = 3
        Me.BtnSiTodo.Text = "Si a Todo"
        '
        'BtnNoTodo
        '
        Me.BtnNoTodo.Location = New System.Drawing.Point(278, 64)
        Me.BtnNoTodo.Name = "BtnNoTodo"
        Me.BtnNoTodo.TabIndex = 4
        Me.BtnNoTodo.Text = "No a Todo"
        '
        'Si_a_Todo
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(368, 101)
        Me.ControlBox = False
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.BtnNoTodo, Me.BtnSiTodo, Me.BtnNo, Me.BtnSi, Me.LblConcepto})
        Me.Name = "Si_a_Todo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Reemplzar Conceptos"
        Me.ResumeLayout(False)

    End Sub

End Class
