<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ParametrosCAD
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LblPrefijo = New System.Windows.Forms.Label()
        Me.TxtPrefijo = New System.Windows.Forms.TextBox()
        Me.TxtCapa = New System.Windows.Forms.TextBox()
        Me.LblCapa = New System.Windows.Forms.Label()
        Me.LblDecimales = New System.Windows.Forms.Label()
        Me.NumericUpDownDecimales = New System.Windows.Forms.NumericUpDown()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.LblColor = New System.Windows.Forms.Label()
        Me.LblLetra = New System.Windows.Forms.Label()
        Me.BtnColores = New DevExpress.XtraEditors.ButtonEdit()
        Me.BtnLetra = New DevExpress.XtraEditors.ButtonEdit()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.GroupParametros = New System.Windows.Forms.GroupBox()
        Me.btnEtiquetas = New DevExpress.XtraEditors.SimpleButton()
        Me.comboPrefijos = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.Label3 = New System.Windows.Forms.Label()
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
        CType(Me.NumericUpDownDecimales, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BtnColores.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BtnLetra.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupParametros.SuspendLayout()
        CType(Me.comboPrefijos.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumEscala, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupPropiedades.SuspendLayout()
        Me.GroupEjes.SuspendLayout()
        Me.SuspendLayout()
        '
        'LblPrefijo
        '
        Me.LblPrefijo.Location = New System.Drawing.Point(4, 28)
        Me.LblPrefijo.Name = "LblPrefijo"
        Me.LblPrefijo.Size = New System.Drawing.Size(100, 23)
        Me.LblPrefijo.TabIndex = 0
        Me.LblPrefijo.Text = "Tipo Letra"
        '
        'TxtPrefijo
        '
        Me.TxtPrefijo.Location = New System.Drawing.Point(126, 154)
        Me.TxtPrefijo.Name = "TxtPrefijo"
        Me.TxtPrefijo.Size = New System.Drawing.Size(124, 20)
        Me.TxtPrefijo.TabIndex = 1
        Me.TxtPrefijo.Visible = False
        Me.TxtPrefijo.WordWrap = False
        '
        'TxtCapa
        '
        Me.TxtCapa.Location = New System.Drawing.Point(128, 45)
        Me.TxtCapa.Name = "TxtCapa"
        Me.TxtCapa.Size = New System.Drawing.Size(124, 20)
        Me.TxtCapa.TabIndex = 3
        '
        'LblCapa
        '
        Me.LblCapa.Location = New System.Drawing.Point(8, 49)
        Me.LblCapa.Name = "LblCapa"
        Me.LblCapa.Size = New System.Drawing.Size(100, 23)
        Me.LblCapa.TabIndex = 2
        Me.LblCapa.Text = "Nombre Capa"
        '
        'LblDecimales
        '
        Me.LblDecimales.Location = New System.Drawing.Point(6, 101)
        Me.LblDecimales.Name = "LblDecimales"
        Me.LblDecimales.Size = New System.Drawing.Size(80, 23)
        Me.LblDecimales.TabIndex = 4
        Me.LblDecimales.Text = "Decimales"
        '
        'NumericUpDownDecimales
        '
        Me.NumericUpDownDecimales.Location = New System.Drawing.Point(128, 99)
        Me.NumericUpDownDecimales.Maximum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.NumericUpDownDecimales.Name = "NumericUpDownDecimales"
        Me.NumericUpDownDecimales.Size = New System.Drawing.Size(124, 20)
        Me.NumericUpDownDecimales.TabIndex = 5
        Me.NumericUpDownDecimales.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'LblColor
        '
        Me.LblColor.Location = New System.Drawing.Point(8, 75)
        Me.LblColor.Name = "LblColor"
        Me.LblColor.Size = New System.Drawing.Size(100, 23)
        Me.LblColor.TabIndex = 6
        Me.LblColor.Text = "Color"
        '
        'LblLetra
        '
        Me.LblLetra.Location = New System.Drawing.Point(6, 154)
        Me.LblLetra.Name = "LblLetra"
        Me.LblLetra.Size = New System.Drawing.Size(100, 23)
        Me.LblLetra.TabIndex = 7
        Me.LblLetra.Text = "Letra"
        Me.LblLetra.Visible = False
        '
        'BtnColores
        '
        Me.BtnColores.EditValue = ""
        Me.BtnColores.Location = New System.Drawing.Point(128, 71)
        Me.BtnColores.Name = "BtnColores"
        Me.BtnColores.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Style3D
        Me.BtnColores.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.BtnColores.Size = New System.Drawing.Size(124, 22)
        Me.BtnColores.TabIndex = 8
        '
        'BtnLetra
        '
        Me.BtnLetra.EditValue = "Arial"
        Me.BtnLetra.Location = New System.Drawing.Point(126, 24)
        Me.BtnLetra.Name = "BtnLetra"
        Me.BtnLetra.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Style3D
        Me.BtnLetra.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.BtnLetra.Size = New System.Drawing.Size(124, 22)
        Me.BtnLetra.TabIndex = 9
        '
        'GroupParametros
        '
        Me.GroupParametros.Controls.Add(Me.btnEtiquetas)
        Me.GroupParametros.Controls.Add(Me.comboPrefijos)
        Me.GroupParametros.Controls.Add(Me.Label3)
        Me.GroupParametros.Controls.Add(Me.NumEscala)
        Me.GroupParametros.Controls.Add(Me.Label2)
        Me.GroupParametros.Controls.Add(Me.LblEscala)
        Me.GroupParametros.Controls.Add(Me.LblCapa)
        Me.GroupParametros.Controls.Add(Me.BtnColores)
        Me.GroupParametros.Controls.Add(Me.LblLetra)
        Me.GroupParametros.Controls.Add(Me.TxtCapa)
        Me.GroupParametros.Controls.Add(Me.LblColor)
        Me.GroupParametros.Controls.Add(Me.TxtPrefijo)
        Me.GroupParametros.Controls.Add(Me.NumericUpDownDecimales)
        Me.GroupParametros.Controls.Add(Me.LblDecimales)
        Me.GroupParametros.Location = New System.Drawing.Point(16, 8)
        Me.GroupParametros.Name = "GroupParametros"
        Me.GroupParametros.Size = New System.Drawing.Size(264, 152)
        Me.GroupParametros.TabIndex = 11
        Me.GroupParametros.TabStop = False
        Me.GroupParametros.Text = "Parámetros"
        '
        'btnEtiquetas
        '
        Me.btnEtiquetas.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.btnEtiquetas.Appearance.Options.UseFont = True
        Me.btnEtiquetas.Appearance.Options.UseTextOptions = True
        Me.btnEtiquetas.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.btnEtiquetas.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.btnEtiquetas.Location = New System.Drawing.Point(234, 19)
        Me.btnEtiquetas.Name = "btnEtiquetas"
        Me.btnEtiquetas.Size = New System.Drawing.Size(20, 20)
        Me.btnEtiquetas.TabIndex = 15
        Me.btnEtiquetas.Text = "..."
        '
        'comboPrefijos
        '
        Me.comboPrefijos.Location = New System.Drawing.Point(128, 19)
        Me.comboPrefijos.Name = "comboPrefijos"
        Me.comboPrefijos.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.comboPrefijos.Size = New System.Drawing.Size(100, 20)
        Me.comboPrefijos.TabIndex = 14
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 23)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Prefijo"
        '
        'NumEscala
        '
        Me.NumEscala.DecimalPlaces = 1
        Me.NumEscala.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.NumEscala.Location = New System.Drawing.Point(128, 125)
        Me.NumEscala.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.NumEscala.Name = "NumEscala"
        Me.NumEscala.Size = New System.Drawing.Size(124, 20)
        Me.NumEscala.TabIndex = 12
        Me.NumEscala.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(98, 127)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(24, 23)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "1:"
        '
        'LblEscala
        '
        Me.LblEscala.Location = New System.Drawing.Point(6, 127)
        Me.LblEscala.Name = "LblEscala"
        Me.LblEscala.Size = New System.Drawing.Size(72, 23)
        Me.LblEscala.TabIndex = 10
        Me.LblEscala.Text = "Escala Letra"
        '
        'GroupPropiedades
        '
        Me.GroupPropiedades.Controls.Add(Me.BtnLetra)
        Me.GroupPropiedades.Controls.Add(Me.LblPrefijo)
        Me.GroupPropiedades.Location = New System.Drawing.Point(16, 265)
        Me.GroupPropiedades.Name = "GroupPropiedades"
        Me.GroupPropiedades.Size = New System.Drawing.Size(264, 54)
        Me.GroupPropiedades.TabIndex = 12
        Me.GroupPropiedades.TabStop = False
        Me.GroupPropiedades.Text = "Propiedades generales"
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
        Me.GroupEjes.Location = New System.Drawing.Point(16, 177)
        Me.GroupEjes.Name = "GroupEjes"
        Me.GroupEjes.Size = New System.Drawing.Size(264, 69)
        Me.GroupEjes.TabIndex = 13
        Me.GroupEjes.TabStop = False
        Me.GroupEjes.Text = "Exportar a hoja de cálculo"
        '
        'TxtColMed
        '
        Me.TxtColMed.Location = New System.Drawing.Point(172, 44)
        Me.TxtColMed.Name = "TxtColMed"
        Me.TxtColMed.Size = New System.Drawing.Size(80, 20)
        Me.TxtColMed.TabIndex = 5
        '
        'TxtColEti
        '
        Me.TxtColEti.Location = New System.Drawing.Point(172, 21)
        Me.TxtColEti.Name = "TxtColEti"
        Me.TxtColEti.Size = New System.Drawing.Size(80, 20)
        Me.TxtColEti.TabIndex = 4
        '
        'ComboEjes
        '
        Me.ComboEjes.Location = New System.Drawing.Point(170, 72)
        Me.ComboEjes.Name = "ComboEjes"
        Me.ComboEjes.Size = New System.Drawing.Size(80, 21)
        Me.ComboEjes.TabIndex = 3
        Me.ComboEjes.Visible = False
        '
        'LblColEjes
        '
        Me.LblColEjes.Location = New System.Drawing.Point(8, 20)
        Me.LblColEjes.Name = "LblColEjes"
        Me.LblColEjes.Size = New System.Drawing.Size(168, 23)
        Me.LblColEjes.TabIndex = 2
        Me.LblColEjes.Text = "Columna a Exportar Etiquetas"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 43)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(176, 23)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Columna a Exportar Mediciones"
        '
        'LblCapaEjes
        '
        Me.LblCapaEjes.Location = New System.Drawing.Point(6, 72)
        Me.LblCapaEjes.Name = "LblCapaEjes"
        Me.LblCapaEjes.Size = New System.Drawing.Size(100, 23)
        Me.LblCapaEjes.TabIndex = 0
        Me.LblCapaEjes.Text = "Capa Ejes"
        Me.LblCapaEjes.Visible = False
        '
        'ParametrosCAD
        '
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Controls.Add(Me.GroupEjes)
        Me.Controls.Add(Me.GroupPropiedades)
        Me.Controls.Add(Me.GroupParametros)
        Me.Name = "ParametrosCAD"
        Me.Size = New System.Drawing.Size(296, 616)
        CType(Me.NumericUpDownDecimales, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BtnColores.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BtnLetra.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupParametros.ResumeLayout(False)
        Me.GroupParametros.PerformLayout()
        CType(Me.comboPrefijos.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumEscala, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupPropiedades.ResumeLayout(False)
        Me.GroupEjes.ResumeLayout(False)
        Me.GroupEjes.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LblPrefijo As System.Windows.Forms.Label
    Friend WithEvents TxtPrefijo As System.Windows.Forms.TextBox
    Friend WithEvents TxtCapa As System.Windows.Forms.TextBox
    Friend WithEvents LblCapa As System.Windows.Forms.Label
    Friend WithEvents LblDecimales As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownDecimales As System.Windows.Forms.NumericUpDown
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents LblColor As System.Windows.Forms.Label
    Friend WithEvents LblLetra As System.Windows.Forms.Label
    Friend WithEvents BtnColores As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents BtnLetra As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog
    Friend WithEvents GroupParametros As System.Windows.Forms.GroupBox
    Friend WithEvents GroupPropiedades As System.Windows.Forms.GroupBox
    Friend WithEvents GroupEjes As System.Windows.Forms.GroupBox
    Friend WithEvents LblCapaEjes As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LblColEjes As System.Windows.Forms.Label
    Friend WithEvents ComboEjes As System.Windows.Forms.ComboBox
    Friend WithEvents TxtColEti As System.Windows.Forms.TextBox
    Friend WithEvents TxtColMed As System.Windows.Forms.TextBox
    Friend WithEvents LblEscala As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnEtiquetas As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents comboPrefijos As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents NumEscala As System.Windows.Forms.NumericUpDown
End Class
