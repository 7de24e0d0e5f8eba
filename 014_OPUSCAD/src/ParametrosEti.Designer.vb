Partial Class ParametrosEti
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents BtnAceptar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnCancelar As DevExpress.XtraEditors.SimpleButton
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BtnAceptar = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnCancelar = New DevExpress.XtraEditors.SimpleButton()
        Me.ParametrosCAD1 = New Global.OPUSCAD.ParametrosCAD()
        Me.SuspendLayout()
        '
        'BtnAceptar
        '
        Me.BtnAceptar.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(16, Byte), Integer), CType(CType(37, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.BtnAceptar.Appearance.Options.UseForeColor = True
        Me.BtnAceptar.Location = New System.Drawing.Point(112, 365)
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.Size = New System.Drawing.Size(75, 23)
        Me.BtnAceptar.TabIndex = 1
        Me.BtnAceptar.Text = "Aceptar"
        '
        'BtnCancelar
        '
        Me.BtnCancelar.Appearance.BackColor = System.Drawing.Color.White
        Me.BtnCancelar.Appearance.ForeColor = System.Drawing.Color.Navy
        Me.BtnCancelar.Appearance.Options.UseBackColor = True
        Me.BtnCancelar.Appearance.Options.UseForeColor = True
        Me.BtnCancelar.Location = New System.Drawing.Point(193, 365)
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.Size = New System.Drawing.Size(75, 23)
        Me.BtnCancelar.TabIndex = 2
        Me.BtnCancelar.Text = "Cancelar"
        '
        'ParametrosCAD1
        '
        Me.ParametrosCAD1.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.ParametrosCAD1.Location = New System.Drawing.Point(8, 8)
        Me.ParametrosCAD1.Name = "ParametrosCAD1"
        Me.ParametrosCAD1.Size = New System.Drawing.Size(288, 308)
        Me.ParametrosCAD1.TabIndex = 0
        Me.ParametrosCAD1.Visible = False
        '
        'ParametrosEti
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(304, 400)
        Me.ControlBox = False
        Me.Controls.Add(Me.BtnCancelar)
        Me.Controls.Add(Me.BtnAceptar)
        Me.Controls.Add(Me.ParametrosCAD1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Name = "ParametrosEti"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Parámetros"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ParametrosCAD1 As ParametrosCAD
End Class
