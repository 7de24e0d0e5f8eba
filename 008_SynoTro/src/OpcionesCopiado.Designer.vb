<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OpcionesCopiado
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

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    Friend WithEvents AgrupadorOpciones As System.Windows.Forms.GroupBox
    Friend WithEvents CheckReemplazar As System.Windows.Forms.CheckBox
    Friend WithEvents CheckConfirmar As System.Windows.Forms.CheckBox
    Friend WithEvents BtnAceptar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnCancelar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnAyuda As DevExpress.XtraEditors.SimpleButton

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.AgrupadorOpciones = New System.Windows.Forms.GroupBox()
        Me.CheckConfirmar = New System.Windows.Forms.CheckBox()
        Me.CheckReemplazar = New System.Windows.Forms.CheckBox()
        Me.BtnAceptar = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnCancelar = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnAyuda = New DevExpress.XtraEditors.SimpleButton()
        Me.AgrupadorOpciones.SuspendLayout()
        Me.SuspendLayout()
        '
        'AgrupadorOpciones
        '
        Me.AgrupadorOpciones.Controls.AddRange(New System.Windows.Forms.Control() {Me.CheckConfirmar, Me.CheckReemplazar})
        Me.AgrupadorOpciones.Location = New System.Drawing.Point(16, 8)
        Me.AgrupadorOpciones.Name = "AgrupadorOpciones"
        Me.AgrupadorOpciones.Size = New System.Drawing.Size(272, 72)
        Me.AgrupadorOpciones.TabIndex = 0
        Me.AgrupadorOpciones.TabStop = False
        '
        'CheckConfirmar
        '
        Me.CheckConfirmar.Location = New System.Drawing.Point(8, 40)
        Me.CheckConfirmar.Name = "CheckConfirmar"
        Me.CheckConfirmar.Size = New System.Drawing.Size(248, 24)
        Me.CheckConfirmar.TabIndex = 1
        Me.CheckConfirmar.Text = "Confirmar remplazo"
        '
        'CheckReemplazar
        '
        Me.CheckReemplazar.Location = New System.Drawing.Point(8, 16)
        Me.CheckReemplazar.Name = "CheckReemplazar"
        Me.CheckReemplazar.Size = New System.Drawing.Size(248, 24)
        Me.CheckReemplazar.TabIndex = 0
        Me.CheckReemplazar.Text = "Reemplazar los recursos que ya existan"
        '
        'BtnAceptar
        '
        Me.BtnAceptar.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.Office2003
        Me.BtnAceptar.Location = New System.Drawing.Point(320, 8)
        Me.BtnAceptar.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Office2003
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.TabIndex = 1
        Me.BtnAceptar.Text = "Aceptar"
        '
        'BtnCancelar
        '
        Me.BtnCancelar.Location = New System.Drawing.Point(320, 32)
        Me.BtnCancelar.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Office2003
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.TabIndex = 2
        Me.BtnCancelar.Text = "Cancelar"
        '
        'BtnAyuda
        '
        Me.BtnAyuda.Location = New System.Drawing.Point(320, 64)
        Me.BtnAyuda.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Office2003
        Me.BtnAyuda.Name = "BtnAyuda"
        Me.BtnAyuda.TabIndex = 3
        Me.BtnAyuda.Text = "Ayuda"
        '
        'OpcionesCopiado
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(416, 93)
        Me.ControlBox = False
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.BtnAyuda, Me.BtnCancelar, Me.BtnAceptar, Me.AgrupadorOpciones})
        Me.Name = "OpcionesCopiado"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "SynoTro"
        Me.AgrupadorOpciones.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
