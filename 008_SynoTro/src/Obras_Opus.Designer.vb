<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Obras_Opus
    Inherits System.Windows.Forms.UserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Combo_Obra As System.Windows.Forms.ComboBox
    Friend WithEvents Text_Directorio As System.Windows.Forms.TextBox
    Friend WithEvents Lista_Obras As System.Windows.Forms.ListBox

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Lista_Obras = New System.Windows.Forms.ListBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Combo_Obra = New System.Windows.Forms.ComboBox()
        Me.Text_Directorio = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Lista_Obras, Me.Label2, Me.Label1, Me.Combo_Obra, Me.Text_Directorio})
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(232, 208)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Obras OPUS"
        '
        'Lista_Obras
        '
        Me.Lista_Obras.Location = New System.Drawing.Point(16, 88)
        Me.Lista_Obras.Name = "Lista_Obras"
        Me.Lista_Obras.Size = New System.Drawing.Size(208, 108)
        Me.Lista_Obras.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 56)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Directorio"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 23)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Obra"
        '
        'Combo_Obra
        '
        Me.Combo_Obra.Location = New System.Drawing.Point(80, 16)
        Me.Combo_Obra.Name = "Combo_Obra"
        Me.Combo_Obra.Size = New System.Drawing.Size(144, 21)
        Me.Combo_Obra.TabIndex = 1
        '
        'Text_Directorio
        '
        Me.Text_Directorio.Location = New System.Drawing.Point(80, 56)
        Me.Text_Directorio.Name = "Text_Directorio"
        Me.Text_Directorio.Size = New System.Drawing.Size(144, 20)
        Me.Text_Directorio.TabIndex = 0
        Me.Text_Directorio.Text = ""
        '
        'Obras_Opus
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox1})
        Me.Name = "Obras_Opus"
        Me.Size = New System.Drawing.Size(248, 224)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
