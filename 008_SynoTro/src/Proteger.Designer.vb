<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Proteger
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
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

    Friend WithEvents lblFila1 As System.Windows.Forms.Label
    Friend WithEvents lblFila2 As System.Windows.Forms.Label
    Friend WithEvents texto1 As System.Windows.Forms.TextBox
    Friend WithEvents texto2 As System.Windows.Forms.TextBox
    Friend WithEvents BtnAceptar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents texto3 As System.Windows.Forms.TextBox
    Friend WithEvents lblFila3 As System.Windows.Forms.Label
    Friend WithEvents BtnCancelar As DevExpress.XtraEditors.SimpleButton
    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblFila1 = New System.Windows.Forms.Label()
        Me.lblFila2 = New System.Windows.Forms.Label()
        Me.texto1 = New System.Windows.Forms.TextBox()
        Me.texto2 = New System.Windows.Forms.TextBox()
        Me.BtnAceptar = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnCancelar = New DevExpress.XtraEditors.SimpleButton()
        Me.texto3 = New System.Windows.Forms.TextBox()
        Me.lblFila3 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblFila1
        '
        Me.lblFila1.Location = New System.Drawing.Point(8, 16)
        Me.lblFila1.Name = "lblFila1"
        Me.lblFila1.Size = New System.Drawing.Size(100, 23)
        Me.lblFila1.TabIndex = 0
        Me.lblFila1.Text = "Contraseña:"
        '
        'lblFila2
        '
        Me.lblFila2.Location = New System.Drawing.Point(8, 48)
        Me.lblFila2.Name = "lblFila2"
        Me.lblFila2.Size = New System.Drawing.Size(120, 23)
        Me.lblFila2.TabIndex = 1
        Me.lblFila2.Text = "Confirmar contraseña:"
        '
        'texto1
        '
        Me.texto1.Location = New System.Drawing.Point(128, 16)
        Me.texto1.Name = "texto1"
        Me.texto1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.texto1.Size = New System.Drawing.Size(184, 20)
        Me.texto1.TabIndex = 1
        '
        'texto2
        '
        Me.texto2.Location = New System.Drawing.Point(128, 45)
        Me.texto2.Name = "texto2"
        Me.texto2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.texto2.Size = New System.Drawing.Size(184, 20)
        Me.texto2.TabIndex = 2
        '
        'BtnAceptar
        '
        Me.BtnAceptar.Location = New System.Drawing.Point(176, 80)
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.Size = New System.Drawing.Size(64, 24)
        Me.BtnAceptar.TabIndex = 4
        Me.BtnAceptar.Text = "Aceptar"
        '
        'BtnCancelar
        '
        Me.BtnCancelar.Location = New System.Drawing.Point(248, 80)
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.Size = New System.Drawing.Size(64, 24)
        Me.BtnCancelar.TabIndex = 5
        Me.BtnCancelar.Text = "Cancelar"
        '
        'texto3
        '
        Me.texto3.Location = New System.Drawing.Point(128, 74)
        Me.texto3.Name = "texto3"
        Me.texto3.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.texto3.Size = New System.Drawing.Size(184, 20)
        Me.texto3.TabIndex = 3
        Me.texto3.Visible = False
        '
        'lblFila3
        '
        Me.lblFila3.Location = New System.Drawing.Point(8, 74)
        Me.lblFila3.Name = "lblFila3"
        Me.lblFila3.Size = New System.Drawing.Size(120, 23)
        Me.lblFila3.TabIndex = 6
        Me.lblFila3.Text = "Confirmar contraseña:"
        Me.lblFila3.Visible = False
        '
        'Proteger
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(320, 109)
        Me.ControlBox = False
        Me.Controls.Add(Me.BtnCancelar)
        Me.Controls.Add(Me.BtnAceptar)
        Me.Controls.Add(Me.texto3)
        Me.Controls.Add(Me.lblFila3)
        Me.Controls.Add(Me.texto2)
        Me.Controls.Add(Me.texto1)
        Me.Controls.Add(Me.lblFila2)
        Me.Controls.Add(Me.lblFila1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "Proteger"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Ingreso de contraseña"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
