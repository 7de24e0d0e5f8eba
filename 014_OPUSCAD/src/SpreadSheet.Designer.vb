<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SpreadSheet
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuperToolTip1 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem1 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem1 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SpreadSheet))
        Me.RibbonControl1 = New DevExpress.XtraBars.Ribbon.RibbonControl()
        Me.BarAndDockingController1 = New DevExpress.XtraBars.BarAndDockingController(Me.components)
        Me.btnExcelAbrir = New DevExpress.XtraBars.BarButtonItem()
        Me.btnExcelGuardar = New DevExpress.XtraBars.BarButtonItem()
        Me.btnExcelGuardarComo = New DevExpress.XtraBars.BarButtonItem()
        Me.btnExcelPegar = New DevExpress.XtraBars.BarButtonItem()
        Me.btnExcelCortar = New DevExpress.XtraBars.BarButtonItem()
        Me.btnExcelCopiar = New DevExpress.XtraBars.BarButtonItem()
        Me.btExcelVistaPrevia = New DevExpress.XtraBars.BarButtonItem()
        Me.btnExcelImprimir = New DevExpress.XtraBars.BarButtonItem()
        Me.btnExcelImpresionRapida = New DevExpress.XtraBars.BarButtonItem()
        Me.btnExcelDeshacer = New DevExpress.XtraBars.BarButtonItem()
        Me.btnExcelRehacer = New DevExpress.XtraBars.BarButtonItem()
        Me.btnExcelFuente = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemFontEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemFontEdit()
        Me.btnExcelTamanoFuente = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemComboBox1 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.btnExcelNegrita = New DevExpress.XtraBars.BarButtonItem()
        Me.btnExcelItalica = New DevExpress.XtraBars.BarButtonItem()
        Me.btnExcelSubrayado = New DevExpress.XtraBars.BarButtonItem()
        Me.btnPropiedadesLetras = New DevExpress.XtraBars.BarButtonGroup()
        Me.BarButtonGroup1 = New DevExpress.XtraBars.BarButtonGroup()
        Me.BarButtonGroup2 = New DevExpress.XtraBars.BarButtonGroup()
        Me.BarSubItem1 = New DevExpress.XtraBars.BarSubItem()
        Me.BarButtonItemDatosOpus = New DevExpress.XtraBars.BarButtonItem()
        Me.RibbonPageInicio = New DevExpress.XtraBars.Ribbon.RibbonPage()
        Me.RibbonPageGroup1 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroupPortapapeles = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroupImpresion = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroupFuente = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.RibbonPageGroup2 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.WorkbookView1 = New SpreadsheetGear.Windows.Forms.WorkbookView()
        Me.FormulaBar1 = New SpreadsheetGear.Windows.Forms.FormulaBar()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        CType(Me.RibbonControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemFontEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'RibbonControl1
        '
        Me.RibbonControl1.ApplicationButtonText = Nothing
        Me.RibbonControl1.Controller = Me.BarAndDockingController1
        Me.RibbonControl1.ExpandCollapseItem.Id = 0
        Me.RibbonControl1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.RibbonControl1.ExpandCollapseItem, Me.btnExcelAbrir, Me.btnExcelGuardar, Me.btnExcelGuardarComo, Me.btnExcelPegar, Me.btnExcelCortar, Me.btnExcelCopiar, Me.btExcelVistaPrevia, Me.btnExcelImprimir, Me.btnExcelImpresionRapida, Me.btnExcelDeshacer, Me.btnExcelRehacer, Me.btnExcelFuente, Me.btnExcelTamanoFuente, Me.btnExcelNegrita, Me.btnExcelItalica, Me.btnExcelSubrayado, Me.btnPropiedadesLetras, Me.BarButtonGroup1, Me.BarButtonGroup2, Me.BarSubItem1, Me.BarButtonItemDatosOpus})
        Me.RibbonControl1.Location = New System.Drawing.Point(0, 0)
        Me.RibbonControl1.MaxItemId = 24
        Me.RibbonControl1.Name = "RibbonControl1"
        Me.RibbonControl1.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.RibbonPageInicio})
        Me.RibbonControl1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemFontEdit1, Me.RepositoryItemComboBox1})
        Me.RibbonControl1.Size = New System.Drawing.Size(800, 142)
        Me.RibbonControl1.Toolbar.ItemLinks.Add(Me.btnExcelAbrir)
        Me.RibbonControl1.Toolbar.ItemLinks.Add(Me.btnExcelDeshacer)
        Me.RibbonControl1.Toolbar.ItemLinks.Add(Me.btnExcelRehacer)
        Me.RibbonControl1.Visible = False
        '
        'BarAndDockingController1
        '
        Me.BarAndDockingController1.LookAndFeel.SkinName = "Money Twins"
        Me.BarAndDockingController1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.BarAndDockingController1.PropertiesBar.AllowLinkLighting = False
        Me.BarAndDockingController1.PropertiesBar.DefaultGlyphSize = New System.Drawing.Size(16, 16)
        Me.BarAndDockingController1.PropertiesBar.DefaultLargeGlyphSize = New System.Drawing.Size(32, 32)
        '
        'btnExcelAbrir
        '
        Me.btnExcelAbrir.Caption = "Abrir"
        Me.btnExcelAbrir.Glyph = My.Resources.Resource.abrir161
        Me.btnExcelAbrir.Id = 0
        Me.btnExcelAbrir.LargeGlyph = My.Resources.Resource.abrir321
        Me.btnExcelAbrir.Name = "btnExcelAbrir"
        '
        'btnExcelGuardar
        '
        Me.btnExcelGuardar.Caption = "Guardar"
        Me.btnExcelGuardar.Id = 1
        Me.btnExcelGuardar.LargeGlyph = My.Resources.Resource.guardar321
        Me.btnExcelGuardar.Name = "btnExcelGuardar"
        '
        'btnExcelGuardarComo
        '
        Me.btnExcelGuardarComo.Caption = "Guardar como"
        Me.btnExcelGuardarComo.Id = 2
        Me.btnExcelGuardarComo.LargeGlyph = My.Resources.Resource.guardarComo32
        Me.btnExcelGuardarComo.Name = "btnExcelGuardarComo"
        '
        'btnExcelPegar
        '
        Me.btnExcelPegar.Caption = "Pegar"
        Me.btnExcelPegar.Id = 3
        Me.btnExcelPegar.LargeGlyph = My.Resources.Resource.pegar321
        Me.btnExcelPegar.Name = "btnExcelPegar"
        '
        'btnExcelCortar
        '
        Me.btnExcelCortar.Caption = "Cortar"
        Me.btnExcelCortar.Glyph = My.Resources.Resource.cortar161
        Me.btnExcelCortar.Id = 4
        Me.btnExcelCortar.Name = "btnExcelCortar"
        '
        'btnExcelCopiar
        '
        Me.btnExcelCopiar.Caption = "Copiar"
        Me.btnExcelCopiar.Glyph = My.Resources.Resource.copiar161
        Me.btnExcelCopiar.Id = 5
        Me.btnExcelCopiar.Name = "btnExcelCopiar"
        '
        'btExcelVistaPrevia
        '
        Me.btExcelVistaPrevia.Caption = "Vista previa"
        Me.btExcelVistaPrevia.Id = 6
        Me.btExcelVistaPrevia.LargeGlyph = My.Resources.Resource.vistaPrevia32
        Me.btExcelVistaPrevia.Name = "btExcelVistaPrevia"
        '
        'btnExcelImprimir
        '
        Me.btnExcelImprimir.Caption = "Imprimir"
        Me.btnExcelImprimir.Id = 7
        Me.btnExcelImprimir.LargeGlyph = My.Resources.Resource.imprimir321
        Me.btnExcelImprimir.Name = "btnExcelImprimir"
        '
        'btnExcelImpresionRapida
        '
        Me.btnExcelImpresionRapida.Caption = "Impresion rápida"
        Me.btnExcelImpresionRapida.Id = 8
        Me.btnExcelImpresionRapida.LargeGlyph = My.Resources.Resource.impresionRapida32
        Me.btnExcelImpresionRapida.Name = "btnExcelImpresionRapida"
        '
        'btnExcelDeshacer
        '
        Me.btnExcelDeshacer.Caption = "Deshacer"
        Me.btnExcelDeshacer.Glyph = My.Resources.Resource.deshacer161
        Me.btnExcelDeshacer.Id = 9
        Me.btnExcelDeshacer.Name = "btnExcelDeshacer"
        '
        'btnExcelRehacer
        '
        Me.btnExcelRehacer.Caption = "Rehacer"
        Me.btnExcelRehacer.Glyph = My.Resources.Resource.rehacer161
        Me.btnExcelRehacer.Id = 11
        Me.btnExcelRehacer.Name = "btnExcelRehacer"
        '
        'btnExcelFuente
        '
        Me.btnExcelFuente.Edit = Me.RepositoryItemFontEdit1
        Me.btnExcelFuente.Id = 13
        Me.btnExcelFuente.Name = "btnExcelFuente"
        Me.btnExcelFuente.Width = 100
        '
        'RepositoryItemFontEdit1
        '
        Me.RepositoryItemFontEdit1.AutoHeight = False
        Me.RepositoryItemFontEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemFontEdit1.Name = "RepositoryItemFontEdit1"
        '
        'btnExcelTamanoFuente
        '
        Me.btnExcelTamanoFuente.Edit = Me.RepositoryItemComboBox1
        Me.btnExcelTamanoFuente.Id = 15
        Me.btnExcelTamanoFuente.Name = "btnExcelTamanoFuente"
        '
        'RepositoryItemComboBox1
        '
        Me.RepositoryItemComboBox1.AutoHeight = False
        Me.RepositoryItemComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox1.Items.AddRange(New Object() {"8", "9", "10", "11", "12", "14", "16", "18", "20", "22", "24", "26", "28", "36", "48", "72"})
        Me.RepositoryItemComboBox1.Name = "RepositoryItemComboBox1"
        '
        'btnExcelNegrita
        '
        Me.btnExcelNegrita.AllowAllUp = True
        Me.btnExcelNegrita.Caption = "N"
        Me.btnExcelNegrita.DropDownEnabled = False
        Me.btnExcelNegrita.Glyph = My.Resources.Resource.negrita161
        Me.btnExcelNegrita.Id = 16
        Me.btnExcelNegrita.Name = "btnExcelNegrita"
        '
        'btnExcelItalica
        '
        Me.btnExcelItalica.Caption = "K"
        Me.btnExcelItalica.Glyph = My.Resources.Resource.cursiva161
        Me.btnExcelItalica.Id = 17
        Me.btnExcelItalica.Name = "btnExcelItalica"
        '
        'btnExcelSubrayado
        '
        Me.btnExcelSubrayado.Caption = "S"
        Me.btnExcelSubrayado.Glyph = My.Resources.Resource.subrayado161
        Me.btnExcelSubrayado.Id = 18
        Me.btnExcelSubrayado.ItemAppearance.Normal.Font = New System.Drawing.Font("Segoe UI", 20.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.World)
        Me.btnExcelSubrayado.ItemAppearance.Normal.Options.UseFont = True
        Me.btnExcelSubrayado.Name = "btnExcelSubrayado"
        '
        'btnPropiedadesLetras
        '
        Me.btnPropiedadesLetras.Caption = "BarButtonGroup1"
        Me.btnPropiedadesLetras.Id = 19
        Me.btnPropiedadesLetras.ItemLinks.Add(Me.btnExcelNegrita)
        Me.btnPropiedadesLetras.ItemLinks.Add(Me.btnExcelItalica)
        Me.btnPropiedadesLetras.ItemLinks.Add(Me.btnExcelSubrayado)
        Me.btnPropiedadesLetras.Name = "btnPropiedadesLetras"
        '
        'BarButtonGroup1
        '
        Me.BarButtonGroup1.Caption = "BarButtonGroup1"
        Me.BarButtonGroup1.Id = 20
        Me.BarButtonGroup1.Name = "BarButtonGroup1"
        '
        'BarButtonGroup2
        '
        Me.BarButtonGroup2.Caption = "BarButtonGroup2"
        Me.BarButtonGroup2.Id = 21
        Me.BarButtonGroup2.Name = "BarButtonGroup2"
        '
        'BarSubItem1
        '
        Me.BarSubItem1.Caption = "Datos"
        Me.BarSubItem1.Id = 22
        Me.BarSubItem1.LargeImageIndex = 22
        Me.BarSubItem1.Name = "BarSubItem1"
        Me.BarSubItem1.RibbonStyle = DevExpress.XtraBars.Ribbon.RibbonItemStyles.Large
        '
        'BarButtonItemDatosOpus
        '
        Me.BarButtonItemDatosOpus.Caption = "Datos"
        Me.BarButtonItemDatosOpus.Id = 23
        Me.BarButtonItemDatosOpus.LargeGlyph = My.Resources.Resource.configurarCeldas32
        Me.BarButtonItemDatosOpus.Name = "BarButtonItemDatosOpus"
        ToolTipTitleItem1.Text = "OPUS"
        ToolTipItem1.LeftIndent = 6
        ToolTipItem1.Text = "Muestra los datos de configuración de la obra de OPUS."
        SuperToolTip1.Items.Add(ToolTipTitleItem1)
        SuperToolTip1.Items.Add(ToolTipItem1)
        Me.BarButtonItemDatosOpus.SuperTip = SuperToolTip1
        '
        'RibbonPageInicio
        '
        Me.RibbonPageInicio.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.RibbonPageGroup1, Me.RibbonPageGroupPortapapeles, Me.RibbonPageGroupImpresion, Me.RibbonPageGroupFuente, Me.RibbonPageGroup2})
        Me.RibbonPageInicio.Name = "RibbonPageInicio"
        Me.RibbonPageInicio.Text = "Inicio"
        '
        'RibbonPageGroup1
        '
        Me.RibbonPageGroup1.ItemLinks.Add(Me.btnExcelAbrir)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.btnExcelGuardar)
        Me.RibbonPageGroup1.ItemLinks.Add(Me.btnExcelGuardarComo)
        Me.RibbonPageGroup1.Name = "RibbonPageGroup1"
        Me.RibbonPageGroup1.ShowCaptionButton = False
        Me.RibbonPageGroup1.Text = "Archivo"
        '
        'RibbonPageGroupPortapapeles
        '
        Me.RibbonPageGroupPortapapeles.ItemLinks.Add(Me.btnExcelPegar)
        Me.RibbonPageGroupPortapapeles.ItemLinks.Add(Me.btnExcelCortar)
        Me.RibbonPageGroupPortapapeles.ItemLinks.Add(Me.btnExcelCopiar)
        Me.RibbonPageGroupPortapapeles.Name = "RibbonPageGroupPortapapeles"
        Me.RibbonPageGroupPortapapeles.ShowCaptionButton = False
        Me.RibbonPageGroupPortapapeles.Text = "Portapapeles"
        '
        'RibbonPageGroupImpresion
        '
        Me.RibbonPageGroupImpresion.ItemLinks.Add(Me.btExcelVistaPrevia)
        Me.RibbonPageGroupImpresion.ItemLinks.Add(Me.btnExcelImprimir)
        Me.RibbonPageGroupImpresion.ItemLinks.Add(Me.btnExcelImpresionRapida)
        Me.RibbonPageGroupImpresion.Name = "RibbonPageGroupImpresion"
        Me.RibbonPageGroupImpresion.ShowCaptionButton = False
        Me.RibbonPageGroupImpresion.Text = "Imprimir"
        '
        'RibbonPageGroupFuente
        '
        Me.RibbonPageGroupFuente.ItemLinks.Add(Me.btnExcelFuente)
        Me.RibbonPageGroupFuente.ItemLinks.Add(Me.btnExcelTamanoFuente)
        Me.RibbonPageGroupFuente.ItemLinks.Add(Me.btnPropiedadesLetras)
        Me.RibbonPageGroupFuente.Name = "RibbonPageGroupFuente"
        Me.RibbonPageGroupFuente.ShowCaptionButton = False
        Me.RibbonPageGroupFuente.Text = "Fuente"
        '
        'RibbonPageGroup2
        '
        Me.RibbonPageGroup2.ItemLinks.Add(Me.BarButtonItemDatosOpus)
        Me.RibbonPageGroup2.Name = "RibbonPageGroup2"
        Me.RibbonPageGroup2.ShowCaptionButton = False
        Me.RibbonPageGroup2.Text = "OPUS"
        '
        'WorkbookView1
        '
        Me.WorkbookView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WorkbookView1.ExtraColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.WorkbookView1.FormulaBar = Me.FormulaBar1
        Me.WorkbookView1.HollowSelection = True
        Me.WorkbookView1.Location = New System.Drawing.Point(2, 2)
        Me.WorkbookView1.Name = "WorkbookView1"
        Me.WorkbookView1.Size = New System.Drawing.Size(796, 275)
        Me.WorkbookView1.TabIndex = 1
        Me.WorkbookView1.WorkbookSetState = resources.GetString("WorkbookView1.WorkbookSetState")
        '
        'FormulaBar1
        '
        Me.FormulaBar1.Dock = System.Windows.Forms.DockStyle.Top
        Me.FormulaBar1.Location = New System.Drawing.Point(0, 142)
        Me.FormulaBar1.Name = "FormulaBar1"
        Me.FormulaBar1.Size = New System.Drawing.Size(800, 27)
        Me.FormulaBar1.TabIndex = 3
        Me.FormulaBar1.TabStop = False
        '
        'PanelControl1
        '
        Me.PanelControl1.Controls.Add(Me.WorkbookView1)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControl1.Location = New System.Drawing.Point(0, 169)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(800, 279)
        Me.PanelControl1.TabIndex = 5
        '
        'SpreadSheet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PanelControl1)
        Me.Controls.Add(Me.FormulaBar1)
        Me.Controls.Add(Me.RibbonControl1)
        Me.LookAndFeel.SkinName = "Office 2013"
        Me.Name = "SpreadSheet"
        Me.Size = New System.Drawing.Size(800, 448)
        CType(Me.RibbonControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemFontEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents RibbonControl1 As DevExpress.XtraBars.Ribbon.RibbonControl
    Friend WithEvents RibbonPageInicio As DevExpress.XtraBars.Ribbon.RibbonPage
    Friend WithEvents RibbonPageGroup1 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents BarAndDockingController1 As DevExpress.XtraBars.BarAndDockingController
    Friend WithEvents btnExcelAbrir As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnExcelGuardar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnExcelGuardarComo As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnExcelPegar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnExcelCortar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnExcelCopiar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RibbonPageGroupPortapapeles As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents FormulaBar1 As SpreadsheetGear.Windows.Forms.FormulaBar
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents RibbonPageGroupImpresion As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents btExcelVistaPrevia As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnExcelImprimir As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnExcelImpresionRapida As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnExcelDeshacer As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnExcelRehacer As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnExcelFuente As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemFontEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemFontEdit
    Friend WithEvents RibbonPageGroupFuente As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents btnExcelTamanoFuente As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemComboBox1 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents btnExcelNegrita As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnExcelItalica As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnExcelSubrayado As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnPropiedadesLetras As DevExpress.XtraBars.BarButtonGroup
    Public WithEvents WorkbookView1 As SpreadsheetGear.Windows.Forms.WorkbookView
    Friend WithEvents BarButtonGroup1 As DevExpress.XtraBars.BarButtonGroup
    Friend WithEvents BarButtonGroup2 As DevExpress.XtraBars.BarButtonGroup
    Friend WithEvents BarSubItem1 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents RibbonPageGroup2 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents BarButtonItemDatosOpus As DevExpress.XtraBars.BarButtonItem
End Class
