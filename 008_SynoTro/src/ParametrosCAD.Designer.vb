<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ParametrosCAD
    Inherits System.Windows.Forms.UserControl

    'Control reemplaza a Dispose para limpiar la lista de componentes.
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

    Friend WithEvents LblPrefijo As System.Windows.Forms.Label
    Friend WithEvents TxtPrefijo As System.Windows.Forms.TextBox
    Friend WithEvents TxtCapa As System.Windows.Forms.TextBox
    Friend WithEvents LblCapa As System.Windows.Forms.Label
    Friend WithEvents LblDecimales As System.Windows.Forms.Label
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents LblColor As System.Windows.Forms.Label
    Friend WithEvents LblLetra As System.Windows.Forms.Label
    Friend WithEvents BtnColores As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents BtnLetra As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents AxVectorDrawProperties1 As VectorDrawControls.VectorDrawProperties
    Friend WithEvents GroupParametros As System.Windows.Forms.GroupBox
    Friend WithEvents GroupPropiedades As GroupBox
    Friend WithEvents GroupEjes As GroupBox
    Friend WithEvents LblCapaEjes As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents LblColEjes As Label
    Friend WithEvents ComboEjes As ComboBox
    Friend WithEvents TxtColEti As TextBox
    Friend WithEvents TxtColMed As TextBox
    Friend WithEvents LblEscala As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents NumEscala As NumericUpDown

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.LblPrefijo = New System.Windows.Forms.Label()
        Me.TxtPrefijo = New System.Windows.Forms.TextBox()
        Me.TxtCapa = New System.Windows.Forms.TextBox()
        Me.LblCapa = New System.Windows.Forms.Label()
        Me.LblDecimales = New System.Windows.Forms.Label()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.LblColor = New System.Windows.Forms.Label()
        Me.LblLetra = New System.Windows.Forms.Label()
        Me.BtnColores = New DevExpress.XtraEditors.ButtonEdit()
        Me.BtnLetra = New DevExpress.XtraEditors.ButtonEdit()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.GroupParametros = New System.Windows.Forms.GroupBox()
        Me.NumEscala = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LblEscala = New System.Windows.Forms.Label()
        Me.GroupPropiedades = New System.Windows.Forms.GroupBox()
        Me.GroupEjes = New System.Windows.Forms.GroupBox()
        Me.TxtColMed = New System.Windows.Forms.TextBox()
        Me.TxtColEti = New System.Windows.Forms.TextBox()
        Me.ComboEjes = New System.Windows.Forms.ComboBox()
        Me.LblColEjes = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LblCapaEjes = New System.Windows.Forms.Label()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BtnColores.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BtnLetra.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupParametros.SuspendLayout()
        CType(Me.NumEscala, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupEjes.SuspendLayout()
        Me.SuspendLayout()
        '
        'LblPrefijo
        '
        Me.LblPrefijo.Location = New System.Drawing.Point(8, 32)
        Me.LblPrefijo.Name = "LblPrefijo"
        Me.LblPrefijo.Size = New System.Drawing.Size(100, 23)
        Me.LblPrefijo.TabIndex = 0
        Me.LblPrefijo.Text = "Prefijo"
        '
        'TxtPrefijo
        '
        Me.TxtPrefijo.Location = New System.Drawing.Point(128, 21)
        Me.TxtPrefijo.Name = "TxtPrefijo"
        Me.TxtPrefijo.Size = New System.Drawing.Size(124, 20)
        Me.TxtPrefijo.TabIndex = 1
        '
        'TxtCapa
        '
        Me.TxtCapa.Location = New System.Drawing.Point(128, 48)
        Me.TxtCapa.Name = "TxtCapa"
        Me.TxtCapa.Size = New System.Drawing.Size(124, 20)
        Me.TxtCapa.TabIndex = 3
        '
        'LblCapa
        '
        Me.LblCapa.Location = New System.Drawing.Point(8, 56)
        Me.LblCapa.Name = "LblCapa"
        Me.LblCapa.Size = New System.Drawing.Size(100, 23)
        Me.LblCapa.TabIndex = 2
        Me.LblCapa.Text = "Nombre Capa"
        '
        'LblDecimales
        '
        Me.LblDecimales.Location = New System.Drawing.Point(8, 112)
        Me.LblDecimales.Name = "LblDecimales"
        Me.LblDecimales.Size = New System.Drawing.Size(80, 23)
        Me.LblDecimales.TabIndex = 4
        Me.LblDecimales.Text = "Decimales"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(128, 104)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(124, 20)
        Me.NumericUpDown1.TabIndex = 5
        Me.NumericUpDown1.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'LblColor
        '
        Me.LblColor.Location = New System.Drawing.Point(8, 80)
        Me.LblColor.Name = "LblColor"
        Me.LblColor.Size = New System.Drawing.Size(100, 23)
        Me.LblColor.TabIndex = 6
        Me.LblColor.Text = "Color"
        '
        'LblLetra
        '
        Me.LblLetra.Location = New System.Drawing.Point(8, 136)
        Me.LblLetra.Name = "LblLetra"
        Me.LblLetra.Size = New System.Drawing.Size(100, 23)
        Me.LblLetra.TabIndex = 7
        Me.LblLetra.Text = "Letra"
        '
        'BtnColores
        '
        Me.BtnColores.EditValue = ""
        Me.BtnColores.Location = New System.Drawing.Point(128, 75)
        Me.BtnColores.Name = "BtnColores"
        Me.BtnColores.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Style3D
        Me.BtnColores.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.BtnColores.Size = New System.Drawing.Size(124, 22)
        Me.BtnColores.TabIndex = 8
        '
        'BtnLetra
        '
        Me.BtnLetra.EditValue = ""
        Me.BtnLetra.Location = New System.Drawing.Point(128, 131)
        Me.BtnLetra.Name = "BtnLetra"
        Me.BtnLetra.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Style3D
        Me.BtnLetra.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.BtnLetra.Size = New System.Drawing.Size(124, 22)
        Me.BtnLetra.TabIndex = 9
        '
        'GroupParametros
        '
        Me.GroupParametros.Controls.Add(Me.NumEscala)
        Me.GroupParametros.Controls.Add(Me.Label2)
        Me.GroupParametros.Controls.Add(Me.LblEscala)
        Me.GroupParametros.Controls.Add(Me.LblCapa)
        Me.GroupParametros.Controls.Add(Me.BtnColores)
        Me.GroupParametros.Controls.Add(Me.LblPrefijo)
        Me.GroupParametros.Controls.Add(Me.LblLetra)
        Me.GroupParametros.Controls.Add(Me.BtnLetra)
        Me.GroupParametros.Controls.Add(Me.TxtCapa)
        Me.GroupParametros.Controls.Add(Me.LblColor)
        Me.GroupParametros.Controls.Add(Me.TxtPrefijo)
        Me.GroupParametros.Controls.Add(Me.NumericUpDown1)
        Me.GroupParametros.Controls.Add(Me.LblDecimales)
        Me.GroupParametros.Location = New System.Drawing.Point(16, 8)
        Me.GroupParametros.Name = "GroupParametros"
        Me.GroupParametros.Size = New System.Drawing.Size(264, 208)
        Me.GroupParametros.TabIndex = 11
        Me.GroupParametros.TabStop = False
        Me.GroupParametros.Text = "Parámetros"
        '
        'NumEscala
        '
        Me.NumEscala.Location = New System.Drawing.Point(128, 160)
        Me.NumEscala.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.NumEscala.Name = "NumEscala"
        Me.NumEscala.Size = New System.Drawing.Size(124, 20)
        Me.NumEscala.TabIndex = 12
        Me.NumEscala.Value = New Decimal(New Integer() {100, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(112, 162)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(24, 23)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "1:"
        '
        'LblEscala
        '
        Me.LblEscala.Location = New System.Drawing.Point(8, 160)
        Me.LblEscala.Name = "LblEscala"
        Me.LblEscala.Size = New System.Drawing.Size(72, 23)
        Me.LblEscala.TabIndex = 10
        Me.LblEscala.Text = "Escala Letra"
        '
        'GroupPropiedades
        '
        Me.GroupPropiedades.Location = New System.Drawing.Point(16, 296)
        Me.GroupPropiedades.Name = "GroupPropiedades"
        Me.GroupPropiedades.Size = New System.Drawing.Size(264, 312)
        Me.GroupPropiedades.TabIndex = 12
        Me.GroupPropiedades.TabStop = False
        Me.GroupPropiedades.Text = "Propiedades"
        '
        'GroupEjes
        '
        Me.GroupEjes.CausesValidation = False
        Me.GroupEjes.Controls.Add(Me.TxtColMed)
        Me.GroupEjes.Controls.Add(Me.TxtColEti)
        Me.GroupEjes.Controls.Add(Me.ComboEjes)
        Me.GroupEjes.Controls.Add(Me.LblColEjes)
        Me.GroupEjes.Controls.Add(Me.Label1)
        Me.GroupEjes.Controls.Add(Me.LblCapaEjes)
        Me.GroupEjes.Location = New System.Drawing.Point(16, 200)
        Me.GroupEjes.Name = "GroupEjes"
        Me.GroupEjes.Size = New System.Drawing.Size(264, 80)
        Me.GroupEjes.TabIndex = 13
        Me.GroupEjes.TabStop = False
        '
        'TxtColMed
        '
        Me.TxtColMed.Location = New System.Drawing.Point(172, 55)
        Me.TxtColMed.Name = "TxtColMed"
        Me.TxtColMed.Size = New System.Drawing.Size(80, 20)
        Me.TxtColMed.TabIndex = 5
        '
        'TxtColEti
        '
        Me.TxtColEti.Location = New System.Drawing.Point(172, 32)
        Me.TxtColEti.Name = "TxtColEti"
        Me.TxtColEti.Size = New System.Drawing.Size(80, 20)
        Me.TxtColEti.TabIndex = 4
        '
        'ComboEjes
        '
        Me.ComboEjes.Location = New System.Drawing.Point(172, 8)
        Me.ComboEjes.Name = "ComboEjes"
        Me.ComboEjes.Size = New System.Drawing.Size(80, 21)
        Me.ComboEjes.TabIndex = 3
        '
        'LblColEjes
        '
        Me.LblColEjes.Location = New System.Drawing.Point(8, 31)
        Me.LblColEjes.Name = "LblColEjes"
        Me.LblColEjes.Size = New System.Drawing.Size(168, 23)
        Me.LblColEjes.TabIndex = 2
        Me.LblColEjes.Text = "Columna a Exportar Etiquetas"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 54)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(176, 23)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Columna a Exportar Mediciones"
        '
        'LblCapaEjes
        '
        Me.LblCapaEjes.Location = New System.Drawing.Point(8, 8)
        Me.LblCapaEjes.Name = "LblCapaEjes"
        Me.LblCapaEjes.Size = New System.Drawing.Size(100, 23)
        Me.LblCapaEjes.TabIndex = 0
        Me.LblCapaEjes.Text = "Capa Ejes"
        '
        'ParametrosCAD
        '
        Me.Controls.Add(Me.GroupEjes)
        Me.Controls.Add(Me.GroupPropiedades)
        Me.Controls.Add(Me.GroupParametros)
        Me.Name = "ParametrosCAD"
        Me.Size = New System.Drawing.Size(296, 616)
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BtnColores.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BtnLetra.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupParametros.ResumeLayout(False)
        Me.GroupParametros.PerformLayout()
        CType(Me.NumEscala, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupEjes.ResumeLayout(False)
        Me.GroupEjes.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
