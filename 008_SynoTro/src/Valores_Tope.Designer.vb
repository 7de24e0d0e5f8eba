Partial Class Valores_Tope
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    Friend WithEvents GroupTopes As System.Windows.Forms.GroupBox
    Friend WithEvents TxtMin As System.Windows.Forms.TextBox
    Friend WithEvents LblMin As System.Windows.Forms.Label
    Friend WithEvents TxtMax As System.Windows.Forms.TextBox
    Friend WithEvents LblMax As System.Windows.Forms.Label
    Friend WithEvents BtnAceptar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnCancelar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Libre As System.Windows.Forms.CheckBox
    Friend WithEvents TxtMsgErr As System.Windows.Forms.TextBox
    Friend WithEvents MError As System.Windows.Forms.GroupBox

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupTopes = New System.Windows.Forms.GroupBox
        Me.Libre = New System.Windows.Forms.CheckBox
        Me.TxtMin = New System.Windows.Forms.TextBox
        Me.LblMin = New System.Windows.Forms.Label
        Me.TxtMax = New System.Windows.Forms.TextBox
        Me.LblMax = New System.Windows.Forms.Label
        Me.BtnAceptar = New DevExpress.XtraEditors.SimpleButton
        Me.BtnCancelar = New DevExpress.XtraEditors.SimpleButton
        Me.TxtMsgErr = New System.Windows.Forms.TextBox
        Me.MError = New System.Windows.Forms.GroupBox
        Me.GroupTopes.SuspendLayout()
        Me.MError.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupTopes
        '
        Me.GroupTopes.Controls.AddRange(New System.Windows.Forms.Control() {Me.MError, Me.Libre, Me.TxtMin, Me.LblMin, Me.TxtMax, Me.LblMax})
        Me.GroupTopes.Location = New System.Drawing.Point(16, 10)
        Me.GroupTopes.Name = "GroupTopes"
        Me.GroupTopes.Size = New System.Drawing.Size(248, 238)
        Me.GroupTopes.TabIndex = 0
        Me.GroupTopes.TabStop = False
        '
        'Libre
        '
        Me.Libre.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Libre.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Libre.Location = New System.Drawing.Point(24, 15)
        Me.Libre.Name = "Libre"
        Me.Libre.Size = New System.Drawing.Size(96, 24)
        Me.Libre.TabIndex = 4
        Me.Libre.Text = "Valores Libres"
        '
        'TxtMin
        '
        Me.TxtMin.Location = New System.Drawing.Point(72, 48)
        Me.TxtMin.Name = "TxtMin"
        Me.TxtMin.Size = New System.Drawing.Size(48, 20)
        Me.TxtMin.TabIndex = 3
        Me.TxtMin.Text = ""
        '
        'LblMin
        '
        Me.LblMin.Location = New System.Drawing.Point(24, 48)
        Me.LblMin.Name = "LblMin"
        Me.LblMin.Size = New System.Drawing.Size(64, 23)
        Me.LblMin.TabIndex = 2
        Me.LblMin.Text = "Minimo"
        '
        'TxtMax
        '
        Me.TxtMax.Location = New System.Drawing.Point(184, 48)
        Me.TxtMax.Name = "TxtMax"
        Me.TxtMax.Size = New System.Drawing.Size(48, 20)
        Me.TxtMax.TabIndex = 1
        Me.TxtMax.Text = ""
        '
        'LblMax
        '
        Me.LblMax.Location = New System.Drawing.Point(136, 48)
        Me.LblMax.Name = "LblMax"
        Me.LblMax.Size = New System.Drawing.Size(64, 23)
        Me.LblMax.TabIndex = 0
        Me.LblMax.Text = "Maximo"
        '
        'BtnAceptar
        '
        Me.BtnAceptar.Location = New System.Drawing.Point(16, 264)
        Me.BtnAceptar.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Office2003
        Me.BtnAceptar.LookAndFeel.UseDefaultLookAndFeel = False
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.Size = New System.Drawing.Size(64, 23)
        Me.BtnAceptar.TabIndex = 1
        Me.BtnAceptar.Text = "Aceptar"
        '
        'BtnCancelar
        '
        Me.BtnCancelar.Location = New System.Drawing.Point(200, 264)
        Me.BtnCancelar.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Office2003
        Me.BtnCancelar.LookAndFeel.UseDefaultLookAndFeel = False
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.Size = New System.Drawing.Size(64, 23)
        Me.BtnCancelar.TabIndex = 2
        Me.BtnCancelar.Text = "Cancelar"
        '
        'TxtMsgErr
        '
        Me.TxtMsgErr.Location = New System.Drawing.Point(16, 24)
        Me.TxtMsgErr.Multiline = True
        Me.TxtMsgErr.Name = "TxtMsgErr"
        Me.TxtMsgErr.Size = New System.Drawing.Size(176, 80)
        Me.TxtMsgErr.TabIndex = 5
        Me.TxtMsgErr.Text = ""
        '
        'MError
        '
        Me.MError.Controls.AddRange(New System.Windows.Forms.Control() {Me.TxtMsgErr})
        Me.MError.Location = New System.Drawing.Point(24, 88)
        Me.MError.Name = "MError"
        Me.MError.Size = New System.Drawing.Size(208, 128)
        Me.MError.TabIndex = 6
        Me.MError.TabStop = False
        Me.MError.Text = " Mensaje de Error "
        '
        'Valores_Tope
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(282, 303)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.BtnCancelar, Me.BtnAceptar, Me.GroupTopes})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Valores_Tope"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Valores Tope"
        Me.GroupTopes.ResumeLayout(False)
        Me.MError.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
