<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRestaurar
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

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Sobreescribir As System.Windows.Forms.CheckBox
    Friend WithEvents DirectoriosOriginales As System.Windows.Forms.CheckBox
    Friend WithEvents ColocarEn As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents CmdAceptar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdCancelar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Archivo As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmRestaurar))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ColocarEn = New DevExpress.XtraEditors.ButtonEdit()
        Me.DirectoriosOriginales = New System.Windows.Forms.CheckBox()
        Me.Sobreescribir = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CmdAceptar = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdCancelar = New DevExpress.XtraEditors.SimpleButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Archivo = New DevExpress.XtraEditors.ButtonEdit()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox1.SuspendLayout()
        CType(Me.ColocarEn.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.Archivo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.ColocarEn, Me.DirectoriosOriginales, Me.Sobreescribir, Me.Label1})
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.764706!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(8, 72)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(424, 88)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " Opciones "
        '
        'ColocarEn
        '
        Me.ColocarEn.EditValue = ""
        Me.ColocarEn.Location = New System.Drawing.Point(88, 20)
        Me.ColocarEn.Name = "ColocarEn"
        Me.ColocarEn.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Flat
        Me.ColocarEn.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.ColocarEn.Size = New System.Drawing.Size(328, 22)
        Me.ColocarEn.TabIndex = 4
        '
        'DirectoriosOriginales
        '
        Me.DirectoriosOriginales.BackColor = System.Drawing.Color.Transparent
        Me.DirectoriosOriginales.Location = New System.Drawing.Point(296, 56)
        Me.DirectoriosOriginales.Name = "DirectoriosOriginales"
        Me.DirectoriosOriginales.Size = New System.Drawing.Size(136, 24)
        Me.DirectoriosOriginales.TabIndex = 3
        Me.DirectoriosOriginales.Text = "Directorios Originales"
        '
        'Sobreescribir
        '
        Me.Sobreescribir.BackColor = System.Drawing.Color.Transparent
        Me.Sobreescribir.Location = New System.Drawing.Point(88, 56)
        Me.Sobreescribir.Name = "Sobreescribir"
        Me.Sobreescribir.Size = New System.Drawing.Size(144, 24)
        Me.Sobreescribir.TabIndex = 2
        Me.Sobreescribir.Text = "Sobreescribir Archivos"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Colocar en:"
        '
        'CmdAceptar
        '
        Me.CmdAceptar.Location = New System.Drawing.Point(8, 176)
        Me.CmdAceptar.Name = "CmdAceptar"
        Me.CmdAceptar.Size = New System.Drawing.Size(75, 24)
        Me.CmdAceptar.TabIndex = 4
        Me.CmdAceptar.Text = "Aceptar"
        '
        'cmdCancelar
        '
        Me.cmdCancelar.Location = New System.Drawing.Point(357, 176)
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.cmdCancelar.Size = New System.Drawing.Size(75, 24)
        Me.cmdCancelar.TabIndex = 5
        Me.cmdCancelar.Text = "Cancelar"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.AddRange(New System.Windows.Forms.Control() {Me.Archivo})
        Me.GroupBox2.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(424, 56)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = " Archivo de Respaldo "
        '
        'Archivo
        '
        Me.Archivo.EditValue = ""
        Me.Archivo.Location = New System.Drawing.Point(16, 18)
        Me.Archivo.Name = "Archivo"
        Me.Archivo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Flat
        Me.Archivo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.Archivo.Size = New System.Drawing.Size(400, 22)
        Me.Archivo.TabIndex = 5
        '
        'OpenFileDialog1
        '
        '
        'FrmRestaurar
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(442, 214)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox1, Me.GroupBox2, Me.cmdCancelar, Me.CmdAceptar})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmRestaurar"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Restaurar"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.ColocarEn.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.Archivo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
