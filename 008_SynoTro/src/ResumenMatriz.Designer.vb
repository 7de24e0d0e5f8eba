Partial Class ResumenMatriz
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ResumenMatriz))
        Me.gridResumen = New DevExpress.XtraGrid.GridControl()
        Me.gridViewResumen = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnCerrar1 = New DevExpress.XtraEditors.SimpleButton()
        Me.txtDescripcion = New System.Windows.Forms.TextBox()
        Me.gridMatriz = New DevExpress.XtraGrid.GridControl()
        Me.gridViewMatriz = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnEnviarOPUS = New DevExpress.XtraEditors.SimpleButton()
        Me.treeResumen = New DevExpress.XtraTreeList.TreeList()
        Me.groupMatriz = New System.Windows.Forms.GroupBox()
        Me.txtUnidad = New System.Windows.Forms.TextBox()
        Me.lblUnidad = New System.Windows.Forms.Label()
        Me.picPrincipal = New System.Windows.Forms.PictureBox()
        Me.lblDescripcion = New System.Windows.Forms.Label()
        Me.txtClave = New System.Windows.Forms.TextBox()
        Me.lblClave = New System.Windows.Forms.Label()
        Me.PrintingSystem1 = New DevExpress.XtraPrinting.PrintingSystem(Me.components)
        Me.BarAndDockingController1 = New DevExpress.XtraBars.BarAndDockingController(Me.components)
        Me.barManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.Bar2 = New DevExpress.XtraBars.Bar()
        Me.btnOPUS = New DevExpress.XtraBars.BarButtonItem()
        Me.btnEnviarEBook = New DevExpress.XtraBars.BarButtonItem()
        Me.btnEnviarPlanet = New DevExpress.XtraBars.BarButtonItem()
        Me.btnSobrecosto = New DevExpress.XtraBars.BarButtonItem()
        Me.btnVistaPrevia = New DevExpress.XtraBars.BarButtonItem()
        Me.btnImprimir = New DevExpress.XtraBars.BarButtonItem()
        Me.btnExportar = New DevExpress.XtraBars.BarButtonItem()
        Me.menuExportar = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.btnExcel = New DevExpress.XtraBars.BarButtonItem()
        Me.btnWord = New DevExpress.XtraBars.BarButtonItem()
        Me.btnHTML = New DevExpress.XtraBars.BarButtonItem()
        Me.btnPDF = New DevExpress.XtraBars.BarButtonItem()
        Me.btnTXT = New DevExpress.XtraBars.BarButtonItem()
        Me.btnIncluirSobrecosto = New DevExpress.XtraBars.BarButtonItem()
        Me.btnCerrar = New DevExpress.XtraBars.BarButtonItem()
        Me.BarDockControl1 = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.largeImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.Nuevo = New DevExpress.XtraBars.BarButtonItem()
        Me.Modificar = New DevExpress.XtraBars.BarButtonItem()
        Me.Eliminar = New DevExpress.XtraBars.BarButtonItem()
        Me.Usar = New DevExpress.XtraBars.BarButtonItem()
        Me.MatrizNueva = New DevExpress.XtraBars.BarButtonItem()
        Me.CarpetaNueva = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem()
        Me.Buscar = New DevExpress.XtraBars.BarButtonItem()
        Me.Copiar = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem2 = New DevExpress.XtraBars.BarButtonItem()
        Me.BtnWizard = New DevExpress.XtraBars.BarButtonItem()
        Me.AsignarImagen = New DevExpress.XtraBars.BarButtonItem()
        Me.Respaldar = New DevExpress.XtraBars.BarButtonItem()
        Me.Restaurar = New DevExpress.XtraBars.BarButtonItem()
        Me.Compartir = New DevExpress.XtraBars.BarButtonItem()
        Me.RespaldarYEnviar = New DevExpress.XtraBars.BarButtonItem()
        Me.EliminarImagen = New DevExpress.XtraBars.BarButtonItem()
        Me.Imagen = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem3 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem4 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem9 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem10 = New DevExpress.XtraBars.BarButtonItem()
        Me.MenuCExportarA = New DevExpress.XtraBars.BarButtonItem()
        Me.ToolTipController1 = New DevExpress.Utils.ToolTipController(Me.components)
        Me.imageListExportar = New System.Windows.Forms.ImageList(Me.components)
        Me.imageListExportar1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Bar1 = New DevExpress.XtraBars.Bar()
        CType(Me.gridResumen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridViewResumen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridMatriz, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridViewMatriz, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.treeResumen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupMatriz.SuspendLayout()
        CType(Me.picPrincipal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PrintingSystem1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.barManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.menuExportar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gridResumen
        '
        Me.gridResumen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.gridResumen.Location = New System.Drawing.Point(23, 217)
        Me.gridResumen.LookAndFeel.SkinName = "Blue"
        Me.gridResumen.LookAndFeel.UseDefaultLookAndFeel = False
        Me.gridResumen.MainView = Me.gridViewResumen
        Me.gridResumen.Name = "gridResumen"
        Me.gridResumen.Size = New System.Drawing.Size(901, 403)
        Me.gridResumen.TabIndex = 0
        Me.gridResumen.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gridViewResumen})
        '
        'gridViewResumen
        '
        Me.gridViewResumen.ColumnPanelRowHeight = 40
        Me.gridViewResumen.GridControl = Me.gridResumen
        Me.gridViewResumen.GroupPanelText = "Arrastre una columna aquí para agruparla"
        Me.gridViewResumen.Name = "gridViewResumen"
        Me.gridViewResumen.OptionsBehavior.AllowIncrementalSearch = True
        Me.gridViewResumen.OptionsBehavior.Editable = False
        Me.gridViewResumen.OptionsCustomization.AllowFilter = False
        Me.gridViewResumen.OptionsDetail.EnableMasterViewMode = False
        Me.gridViewResumen.OptionsSelection.EnableAppearanceFocusedRow = False
        Me.gridViewResumen.OptionsView.ColumnAutoWidth = False
        Me.gridViewResumen.OptionsView.ShowAutoFilterRow = True
        Me.gridViewResumen.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gridViewResumen.OptionsView.ShowGroupPanel = False
        '
        'btnCerrar1
        '
        Me.btnCerrar1.Location = New System.Drawing.Point(837, 638)
        Me.btnCerrar1.Name = "btnCerrar1"
        Me.btnCerrar1.Size = New System.Drawing.Size(87, 23)
        Me.btnCerrar1.TabIndex = 1
        Me.btnCerrar1.Text = "Cerrar"
        Me.btnCerrar1.Visible = False
        '
        'txtDescripcion
        '
        Me.txtDescripcion.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescripcion.Location = New System.Drawing.Point(86, 57)
        Me.txtDescripcion.Multiline = True
        Me.txtDescripcion.Name = "txtDescripcion"
        Me.txtDescripcion.Size = New System.Drawing.Size(654, 83)
        Me.txtDescripcion.TabIndex = 2
        '
        'gridMatriz
        '
        Me.gridMatriz.Location = New System.Drawing.Point(109, 612)
        Me.gridMatriz.LookAndFeel.SkinName = "Blue"
        Me.gridMatriz.LookAndFeel.UseDefaultLookAndFeel = False
        Me.gridMatriz.MainView = Me.gridViewMatriz
        Me.gridMatriz.Name = "gridMatriz"
        Me.gridMatriz.Size = New System.Drawing.Size(134, 102)
        Me.gridMatriz.TabIndex = 3
        Me.gridMatriz.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gridViewMatriz})
        Me.gridMatriz.Visible = False
        '
        'gridViewMatriz
        '
        Me.gridViewMatriz.GridControl = Me.gridMatriz
        Me.gridViewMatriz.Name = "gridViewMatriz"
        '
        'btnEnviarOPUS
        '
        Me.btnEnviarOPUS.Location = New System.Drawing.Point(744, 638)
        Me.btnEnviarOPUS.Name = "btnEnviarOPUS"
        Me.btnEnviarOPUS.Size = New System.Drawing.Size(87, 23)
        Me.btnEnviarOPUS.TabIndex = 4
        Me.btnEnviarOPUS.Text = "Enviar a OPUS"
        Me.btnEnviarOPUS.Visible = False
        '
        'treeResumen
        '
        Me.treeResumen.BackgroundImage = CType(resources.GetObject("treeResumen.BackgroundImage"), System.Drawing.Image)
        Me.treeResumen.Location = New System.Drawing.Point(609, 626)
        Me.treeResumen.Name = "treeResumen"
        Me.treeResumen.OptionsBehavior.AutoChangeParent = False
        Me.treeResumen.OptionsBehavior.AutoNodeHeight = False
        Me.treeResumen.OptionsBehavior.AutoSelectAllInEditor = False
        Me.treeResumen.OptionsBehavior.CloseEditorOnLostFocus = False
        Me.treeResumen.OptionsBehavior.Editable = False
        Me.treeResumen.OptionsBehavior.ExpandNodeOnDrag = False
        Me.treeResumen.OptionsBehavior.KeepSelectedOnClick = False
        Me.treeResumen.OptionsBehavior.ResizeNodes = False
        Me.treeResumen.OptionsBehavior.SmartMouseHover = False
        Me.treeResumen.OptionsMenu.EnableFooterMenu = False
        Me.treeResumen.OptionsView.AutoCalcPreviewLineCount = True
        Me.treeResumen.OptionsView.ShowHorzLines = False
        Me.treeResumen.OptionsView.ShowIndicator = False
        Me.treeResumen.OptionsView.ShowVertLines = False
        Me.treeResumen.Size = New System.Drawing.Size(41, 68)
        Me.treeResumen.TabIndex = 5
        '
        'groupMatriz
        '
        Me.groupMatriz.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.groupMatriz.Controls.Add(Me.txtUnidad)
        Me.groupMatriz.Controls.Add(Me.lblUnidad)
        Me.groupMatriz.Controls.Add(Me.picPrincipal)
        Me.groupMatriz.Controls.Add(Me.lblDescripcion)
        Me.groupMatriz.Controls.Add(Me.txtClave)
        Me.groupMatriz.Controls.Add(Me.lblClave)
        Me.groupMatriz.Controls.Add(Me.txtDescripcion)
        Me.groupMatriz.Location = New System.Drawing.Point(23, 45)
        Me.groupMatriz.Name = "groupMatriz"
        Me.groupMatriz.Size = New System.Drawing.Size(901, 152)
        Me.groupMatriz.TabIndex = 6
        Me.groupMatriz.TabStop = False
        Me.groupMatriz.Text = "Resúmen"
        '
        'txtUnidad
        '
        Me.txtUnidad.Location = New System.Drawing.Point(597, 23)
        Me.txtUnidad.Name = "txtUnidad"
        Me.txtUnidad.ReadOnly = True
        Me.txtUnidad.Size = New System.Drawing.Size(143, 21)
        Me.txtUnidad.TabIndex = 10
        '
        'lblUnidad
        '
        Me.lblUnidad.AutoSize = True
        Me.lblUnidad.Location = New System.Drawing.Point(547, 26)
        Me.lblUnidad.Name = "lblUnidad"
        Me.lblUnidad.Size = New System.Drawing.Size(44, 13)
        Me.lblUnidad.TabIndex = 9
        Me.lblUnidad.Text = "Unidad:"
        '
        'picPrincipal
        '
        Me.picPrincipal.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picPrincipal.Location = New System.Drawing.Point(746, 19)
        Me.picPrincipal.Name = "picPrincipal"
        Me.picPrincipal.Size = New System.Drawing.Size(149, 121)
        Me.picPrincipal.TabIndex = 8
        Me.picPrincipal.TabStop = False
        '
        'lblDescripcion
        '
        Me.lblDescripcion.AutoSize = True
        Me.lblDescripcion.Location = New System.Drawing.Point(17, 60)
        Me.lblDescripcion.Name = "lblDescripcion"
        Me.lblDescripcion.Size = New System.Drawing.Size(65, 13)
        Me.lblDescripcion.TabIndex = 7
        Me.lblDescripcion.Text = "Descripción:"
        '
        'txtClave
        '
        Me.txtClave.Location = New System.Drawing.Point(86, 23)
        Me.txtClave.Name = "txtClave"
        Me.txtClave.Size = New System.Drawing.Size(440, 21)
        Me.txtClave.TabIndex = 4
        '
        'lblClave
        '
        Me.lblClave.AutoSize = True
        Me.lblClave.Location = New System.Drawing.Point(17, 26)
        Me.lblClave.Name = "lblClave"
        Me.lblClave.Size = New System.Drawing.Size(38, 13)
        Me.lblClave.TabIndex = 3
        Me.lblClave.Text = "Clave:"
        '
        'BarAndDockingController1
        '
        Me.BarAndDockingController1.LookAndFeel.SkinName = "Office 2013"
        Me.BarAndDockingController1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.BarAndDockingController1.PaintStyleName = "Skin"
        Me.BarAndDockingController1.PropertiesBar.AllowLinkLighting = False
        Me.BarAndDockingController1.PropertiesBar.DefaultGlyphSize = New System.Drawing.Size(16, 16)
        Me.BarAndDockingController1.PropertiesBar.DefaultLargeGlyphSize = New System.Drawing.Size(32, 32)
        '
        'barManager1
        '
        Me.barManager1.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.Bar2})
        Me.barManager1.Categories.AddRange(New DevExpress.XtraBars.BarManagerCategory() {New DevExpress.XtraBars.BarManagerCategory("Built-in Menus", New System.Guid("6d73aa02-063b-40ae-90bc-b4e297d3fda3")), New DevExpress.XtraBars.BarManagerCategory("File", New System.Guid("8081e35f-2462-429e-8bde-e2b057fede88")), New DevExpress.XtraBars.BarManagerCategory("Edit", New System.Guid("5dbc1db5-e2aa-4074-9e00-8cfdf96c8874")), New DevExpress.XtraBars.BarManagerCategory("Standard", New System.Guid("68785440-0f37-41ba-b3ce-d4449840633c")), New DevExpress.XtraBars.BarManagerCategory("View", New System.Guid("24709f65-b7d6-48d8-abde-28452b21ce65")), New DevExpress.XtraBars.BarManagerCategory("Window", New System.Guid("1d7df329-cc52-4613-9402-c3016f5e0f99")), New DevExpress.XtraBars.BarManagerCategory("Status", New System.Guid("bfa341c2-f527-4c8b-a51e-6eb8a20fd97c")), New DevExpress.XtraBars.BarManagerCategory("Layouts", New System.Guid("7caa7b61-ba4f-4bb0-b110-694ff505daf1")), New DevExpress.XtraBars.BarManagerCategory("PainStyles", New System.Guid("8b30649e-f2d7-40ce-97c3-252f48a948fb"))})
        Me.barManager1.Controller = Me.BarAndDockingController1
        Me.barManager1.DockControls.Add(Me.BarDockControl1)
        Me.barManager1.DockControls.Add(Me.barDockControlBottom)
        Me.barManager1.DockControls.Add(Me.barDockControlLeft)
        Me.barManager1.DockControls.Add(Me.barDockControlRight)
        Me.barManager1.Form = Me
        Me.barManager1.Images = Me.largeImageList
        Me.barManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.Nuevo, Me.Modificar, Me.Eliminar, Me.Usar, Me.MatrizNueva, Me.CarpetaNueva, Me.BarButtonItem1, Me.Buscar, Me.Copiar, Me.BarButtonItem2, Me.BtnWizard, Me.AsignarImagen, Me.Respaldar, Me.Restaurar, Me.Compartir, Me.RespaldarYEnviar, Me.EliminarImagen, Me.Imagen, Me.BarButtonItem3, Me.BarButtonItem4, Me.btnExcel, Me.btnWord, Me.btnHTML, Me.btnPDF, Me.btnTXT, Me.BarButtonItem9, Me.BarButtonItem10, Me.MenuCExportarA, Me.btnVistaPrevia, Me.btnImprimir, Me.btnExportar, Me.btnOPUS, Me.btnCerrar, Me.btnEnviarEBook, Me.btnIncluirSobrecosto, Me.btnSobrecosto, Me.btnEnviarPlanet})
        Me.barManager1.LargeImages = Me.largeImageList
        Me.barManager1.MaxItemId = 105
        Me.barManager1.ToolTipController = Me.ToolTipController1
        '
        'Bar2
        '
        Me.Bar2.BarAppearance.Normal.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Bar2.BarAppearance.Normal.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Bar2.BarAppearance.Normal.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Bar2.BarAppearance.Normal.Options.UseBackColor = True
        Me.Bar2.BarName = "Custom 1"
        Me.Bar2.DockCol = 0
        Me.Bar2.DockRow = 0
        Me.Bar2.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.Bar2.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnOPUS, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(Me.btnEnviarEBook), New DevExpress.XtraBars.LinkPersistInfo(Me.btnEnviarPlanet), New DevExpress.XtraBars.LinkPersistInfo(Me.btnSobrecosto, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnVistaPrevia, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImprimir), New DevExpress.XtraBars.LinkPersistInfo(Me.btnExportar), New DevExpress.XtraBars.LinkPersistInfo(Me.btnIncluirSobrecosto), New DevExpress.XtraBars.LinkPersistInfo(Me.btnCerrar, True)})
        Me.Bar2.OptionsBar.AllowQuickCustomization = False
        Me.Bar2.Text = "Custom 1"
        '
        'btnOPUS
        '
        Me.btnOPUS.Caption = "Enviar a OPUS"
        Me.btnOPUS.Hint = "Envia la matriz generada a OPUS"
        Me.btnOPUS.Id = 99
        Me.btnOPUS.ImageIndex = 2
        Me.btnOPUS.Name = "btnOPUS"
        Me.btnOPUS.Visibility = DevExpress.XtraBars.BarItemVisibility.OnlyInCustomizing
        '
        'btnEnviarEBook
        '
        Me.btnEnviarEBook.Caption = "Enviar a EBook"
        Me.btnEnviarEBook.Hint = "Envia la matriz generada al cataálogo de Conceptos Genio de EBook"
        Me.btnEnviarEBook.Id = 101
        Me.btnEnviarEBook.ImageIndex = 8
        Me.btnEnviarEBook.Name = "btnEnviarEBook"
        Me.btnEnviarEBook.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnEnviarPlanet
        '
        Me.btnEnviarPlanet.Caption = "Enviar a OPUS"
        Me.btnEnviarPlanet.Id = 104
        Me.btnEnviarPlanet.ImageIndex = 10
        Me.btnEnviarPlanet.Name = "btnEnviarPlanet"
        Me.btnEnviarPlanet.PaintStyle = DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph
        '
        'btnSobrecosto
        '
        Me.btnSobrecosto.Caption = "Sobrecosto"
        Me.btnSobrecosto.Hint = "Configura el sobrecosto"
        Me.btnSobrecosto.Id = 103
        Me.btnSobrecosto.ImageIndex = 9
        Me.btnSobrecosto.Name = "btnSobrecosto"
        Me.btnSobrecosto.Visibility = DevExpress.XtraBars.BarItemVisibility.OnlyInCustomizing
        '
        'btnVistaPrevia
        '
        Me.btnVistaPrevia.Caption = "Vista previa"
        Me.btnVistaPrevia.Hint = "Vista previa"
        Me.btnVistaPrevia.Id = 96
        Me.btnVistaPrevia.ImageIndex = 0
        Me.btnVistaPrevia.LargeImageIndex = 0
        Me.btnVistaPrevia.Name = "btnVistaPrevia"
        '
        'btnImprimir
        '
        Me.btnImprimir.Caption = "Imprimir"
        Me.btnImprimir.Hint = "Imprimir..."
        Me.btnImprimir.Id = 97
        Me.btnImprimir.ImageIndex = 1
        Me.btnImprimir.LargeImageIndex = 2
        Me.btnImprimir.Name = "btnImprimir"
        '
        'btnExportar
        '
        Me.btnExportar.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.btnExportar.Caption = "Exportar"
        Me.btnExportar.DropDownControl = Me.menuExportar
        Me.btnExportar.Hint = "Opciones de exportación"
        Me.btnExportar.Id = 98
        Me.btnExportar.Name = "btnExportar"
        '
        'menuExportar
        '
        Me.menuExportar.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnExcel), New DevExpress.XtraBars.LinkPersistInfo(Me.btnWord), New DevExpress.XtraBars.LinkPersistInfo(Me.btnHTML), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPDF), New DevExpress.XtraBars.LinkPersistInfo(Me.btnTXT)})
        Me.menuExportar.Manager = Me.barManager1
        Me.menuExportar.Name = "menuExportar"
        '
        'btnExcel
        '
        Me.btnExcel.Caption = "Microsoft Excel"
        Me.btnExcel.Hint = "Exporta a Microsoft Excel"
        Me.btnExcel.Id = 89
        Me.btnExcel.ImageIndex = 5
        Me.btnExcel.Name = "btnExcel"
        '
        'btnWord
        '
        Me.btnWord.Caption = "Microsoft Word"
        Me.btnWord.Hint = "Exporta a Microsoft Word"
        Me.btnWord.Id = 90
        Me.btnWord.ImageIndex = 7
        Me.btnWord.Name = "btnWord"
        '
        'btnHTML
        '
        Me.btnHTML.AllowAllUp = True
        Me.btnHTML.Caption = "Archivo HTML"
        Me.btnHTML.Hint = "Exporta a HTML"
        Me.btnHTML.Id = 91
        Me.btnHTML.ImageIndex = 6
        Me.btnHTML.Name = "btnHTML"
        '
        'btnPDF
        '
        Me.btnPDF.Caption = "Documento PDF"
        Me.btnPDF.Hint = "Exporta a documento PDF"
        Me.btnPDF.Id = 92
        Me.btnPDF.ImageIndex = 3
        Me.btnPDF.Name = "btnPDF"
        '
        'btnTXT
        '
        Me.btnTXT.Caption = "Archivo de Texto"
        Me.btnTXT.Id = 93
        Me.btnTXT.ImageIndex = 20
        Me.btnTXT.Name = "btnTXT"
        Me.btnTXT.Visibility = DevExpress.XtraBars.BarItemVisibility.OnlyInCustomizing
        '
        'btnIncluirSobrecosto
        '
        Me.btnIncluirSobrecosto.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.Check
        Me.btnIncluirSobrecosto.Caption = "Inlcuir sobrecosto"
        Me.btnIncluirSobrecosto.Hint = "Incluye el sobrecosto en la impresión"
        Me.btnIncluirSobrecosto.Id = 102
        Me.btnIncluirSobrecosto.Name = "btnIncluirSobrecosto"
        '
        'btnCerrar
        '
        Me.btnCerrar.Caption = "Cerrar"
        Me.btnCerrar.Hint = "Cierra la ventana"
        Me.btnCerrar.Id = 100
        Me.btnCerrar.Name = "btnCerrar"
        Me.btnCerrar.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'BarDockControl1
        '
        Me.BarDockControl1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.BarDockControl1.Appearance.BackColor2 = System.Drawing.Color.Transparent
        Me.BarDockControl1.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.BarDockControl1.Appearance.Options.UseBackColor = True
        Me.BarDockControl1.CausesValidation = False
        Me.BarDockControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.BarDockControl1.Location = New System.Drawing.Point(0, 0)
        Me.BarDockControl1.Size = New System.Drawing.Size(947, 47)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 651)
        Me.barDockControlBottom.Size = New System.Drawing.Size(947, 0)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 47)
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 604)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(947, 47)
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 604)
        '
        'largeImageList
        '
        Me.largeImageList.ImageStream = CType(resources.GetObject("largeImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.largeImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.largeImageList.Images.SetKeyName(0, "vista previa32.ico")
        Me.largeImageList.Images.SetKeyName(1, "imprimir32.ico")
        Me.largeImageList.Images.SetKeyName(2, "32x32_6.ico")
        Me.largeImageList.Images.SetKeyName(3, "ACROBAT32.ico")
        Me.largeImageList.Images.SetKeyName(4, "bloc de notas32.ico")
        Me.largeImageList.Images.SetKeyName(5, "excel32.ico")
        Me.largeImageList.Images.SetKeyName(6, "html32.ico")
        Me.largeImageList.Images.SetKeyName(7, "word32.ico")
        Me.largeImageList.Images.SetKeyName(8, "ecostos32.ico")
        Me.largeImageList.Images.SetKeyName(9, "sobrecostos32.ico")
        Me.largeImageList.Images.SetKeyName(10, "icono opus32.ico")
        '
        'Nuevo
        '
        Me.Nuevo.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.Nuevo.Caption = "Nuevo"
        Me.Nuevo.Hint = "Nuevo"
        Me.Nuevo.Id = 68
        Me.Nuevo.ImageIndex = 5
        Me.Nuevo.Name = "Nuevo"
        '
        'Modificar
        '
        Me.Modificar.Caption = "Diseñar"
        Me.Modificar.CategoryGuid = New System.Guid("24709f65-b7d6-48d8-abde-28452b21ce65")
        Me.Modificar.Hint = "Diseñar Matriz"
        Me.Modificar.Id = 37
        Me.Modificar.ImageIndex = 0
        Me.Modificar.Name = "Modificar"
        '
        'Eliminar
        '
        Me.Eliminar.Caption = "Eliminar"
        Me.Eliminar.Hint = "Eliminar Matriz"
        Me.Eliminar.Id = 70
        Me.Eliminar.ImageIndex = 3
        Me.Eliminar.Name = "Eliminar"
        '
        'Usar
        '
        Me.Usar.Caption = "Utilizar"
        Me.Usar.Hint = "Utilizar Matriz"
        Me.Usar.Id = 71
        Me.Usar.ImageIndex = 6
        Me.Usar.Name = "Usar"
        '
        'MatrizNueva
        '
        Me.MatrizNueva.Caption = "Matriz..."
        Me.MatrizNueva.CategoryGuid = New System.Guid("8081e35f-2462-429e-8bde-e2b057fede88")
        Me.MatrizNueva.Hint = "Nueva Matriz"
        Me.MatrizNueva.Id = 5
        Me.MatrizNueva.ImageIndex = 4
        Me.MatrizNueva.Name = "MatrizNueva"
        '
        'CarpetaNueva
        '
        Me.CarpetaNueva.Caption = "Carpeta..."
        Me.CarpetaNueva.CategoryGuid = New System.Guid("8081e35f-2462-429e-8bde-e2b057fede88")
        Me.CarpetaNueva.Hint = "Nueva Carpeta"
        Me.CarpetaNueva.Id = 6
        Me.CarpetaNueva.ImageIndex = 2
        Me.CarpetaNueva.Name = "CarpetaNueva"
        '
        'BarButtonItem1
        '
        Me.BarButtonItem1.Caption = "Nuevo"
        Me.BarButtonItem1.Id = 73
        Me.BarButtonItem1.Name = "BarButtonItem1"
        '
        'Buscar
        '
        Me.Buscar.Caption = "Buscar"
        Me.Buscar.Hint = "Buscar Matriz"
        Me.Buscar.Id = 74
        Me.Buscar.ImageIndex = 7
        Me.Buscar.Name = "Buscar"
        '
        'Copiar
        '
        Me.Copiar.Caption = "Copiar"
        Me.Copiar.Hint = "Copiar Matriz"
        Me.Copiar.Id = 75
        Me.Copiar.ImageIndex = 8
        Me.Copiar.Name = "Copiar"
        '
        'BarButtonItem2
        '
        Me.BarButtonItem2.Caption = "Wizard"
        Me.BarButtonItem2.Id = 76
        Me.BarButtonItem2.Name = "BarButtonItem2"
        '
        'BtnWizard
        '
        Me.BtnWizard.Caption = "Wizard"
        Me.BtnWizard.Hint = "Wizard"
        Me.BtnWizard.Id = 77
        Me.BtnWizard.ImageIndex = 9
        Me.BtnWizard.Name = "BtnWizard"
        '
        'AsignarImagen
        '
        Me.AsignarImagen.Caption = "Asignar Imagen"
        Me.AsignarImagen.Hint = "Asignar Imagen"
        Me.AsignarImagen.Id = 78
        Me.AsignarImagen.ImageIndex = 10
        Me.AsignarImagen.Name = "AsignarImagen"
        '
        'Respaldar
        '
        Me.Respaldar.Caption = "Respaldar"
        Me.Respaldar.Hint = "Respaldar"
        Me.Respaldar.Id = 79
        Me.Respaldar.ImageIndex = 12
        Me.Respaldar.Name = "Respaldar"
        '
        'Restaurar
        '
        Me.Restaurar.Caption = "Restaurar"
        Me.Restaurar.Hint = "Restaurar"
        Me.Restaurar.Id = 80
        Me.Restaurar.ImageIndex = 13
        Me.Restaurar.Name = "Restaurar"
        '
        'Compartir
        '
        Me.Compartir.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.Compartir.Caption = "Compartir"
        Me.Compartir.Hint = "Compartir Matrices"
        Me.Compartir.Id = 83
        Me.Compartir.ImageIndex = 11
        Me.Compartir.Name = "Compartir"
        '
        'RespaldarYEnviar
        '
        Me.RespaldarYEnviar.Caption = "Respaldar y Enviar por Email"
        Me.RespaldarYEnviar.Id = 84
        Me.RespaldarYEnviar.ImageIndex = 14
        Me.RespaldarYEnviar.Name = "RespaldarYEnviar"
        '
        'EliminarImagen
        '
        Me.EliminarImagen.Caption = "Eliminar Imagen"
        Me.EliminarImagen.Id = 85
        Me.EliminarImagen.ImageIndex = 3
        Me.EliminarImagen.Name = "EliminarImagen"
        '
        'Imagen
        '
        Me.Imagen.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.Imagen.Caption = "Imagen"
        Me.Imagen.Id = 86
        Me.Imagen.ImageIndex = 10
        Me.Imagen.Name = "Imagen"
        '
        'BarButtonItem3
        '
        Me.BarButtonItem3.Caption = "Vista Previa"
        Me.BarButtonItem3.Hint = "Vista Previa"
        Me.BarButtonItem3.Id = 87
        Me.BarButtonItem3.ImageIndex = 26
        Me.BarButtonItem3.Name = "BarButtonItem3"
        '
        'BarButtonItem4
        '
        Me.BarButtonItem4.Caption = "Imprimir"
        Me.BarButtonItem4.Hint = "Imprimir"
        Me.BarButtonItem4.Id = 88
        Me.BarButtonItem4.ImageIndex = 15
        Me.BarButtonItem4.Name = "BarButtonItem4"
        '
        'BarButtonItem9
        '
        Me.BarButtonItem9.Caption = "Configurar Página"
        Me.BarButtonItem9.Id = 93
        Me.BarButtonItem9.Name = "BarButtonItem9"
        '
        'BarButtonItem10
        '
        Me.BarButtonItem10.Caption = "WORD"
        Me.BarButtonItem10.Id = 94
        Me.BarButtonItem10.Name = "BarButtonItem10"
        '
        'MenuCExportarA
        '
        Me.MenuCExportarA.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.MenuCExportarA.Caption = "Exportar a"
        Me.MenuCExportarA.Hint = "Exportar a "
        Me.MenuCExportarA.Id = 95
        Me.MenuCExportarA.Name = "MenuCExportarA"
        '
        'ToolTipController1
        '
        Me.ToolTipController1.InitialDelay = 1
        '
        'imageListExportar
        '
        Me.imageListExportar.ImageStream = CType(resources.GetObject("imageListExportar.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imageListExportar.TransparentColor = System.Drawing.Color.Magenta
        Me.imageListExportar.Images.SetKeyName(0, "ACROBAT32.ico")
        Me.imageListExportar.Images.SetKeyName(1, "excel32.ico")
        Me.imageListExportar.Images.SetKeyName(2, "html32.ico")
        Me.imageListExportar.Images.SetKeyName(3, "word32.ico")
        '
        'imageListExportar1
        '
        Me.imageListExportar1.ImageStream = CType(resources.GetObject("imageListExportar1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imageListExportar1.TransparentColor = System.Drawing.Color.Magenta
        Me.imageListExportar1.Images.SetKeyName(0, "")
        Me.imageListExportar1.Images.SetKeyName(1, "")
        Me.imageListExportar1.Images.SetKeyName(2, "")
        Me.imageListExportar1.Images.SetKeyName(3, "")
        Me.imageListExportar1.Images.SetKeyName(4, "")
        Me.imageListExportar1.Images.SetKeyName(5, "")
        Me.imageListExportar1.Images.SetKeyName(6, "")
        Me.imageListExportar1.Images.SetKeyName(7, "")
        Me.imageListExportar1.Images.SetKeyName(8, "")
        Me.imageListExportar1.Images.SetKeyName(9, "")
        Me.imageListExportar1.Images.SetKeyName(10, "")
        Me.imageListExportar1.Images.SetKeyName(11, "")
        Me.imageListExportar1.Images.SetKeyName(12, "")
        Me.imageListExportar1.Images.SetKeyName(13, "")
        Me.imageListExportar1.Images.SetKeyName(14, "")
        Me.imageListExportar1.Images.SetKeyName(15, "")
        Me.imageListExportar1.Images.SetKeyName(16, "")
        Me.imageListExportar1.Images.SetKeyName(17, "")
        Me.imageListExportar1.Images.SetKeyName(18, "")
        Me.imageListExportar1.Images.SetKeyName(19, "")
        Me.imageListExportar1.Images.SetKeyName(20, "")
        Me.imageListExportar1.Images.SetKeyName(21, "")
        Me.imageListExportar1.Images.SetKeyName(22, "")
        Me.imageListExportar1.Images.SetKeyName(23, "")
        Me.imageListExportar1.Images.SetKeyName(24, "")
        Me.imageListExportar1.Images.SetKeyName(25, "")
        Me.imageListExportar1.Images.SetKeyName(26, "")
        Me.imageListExportar1.Images.SetKeyName(27, "")
        Me.imageListExportar1.Images.SetKeyName(28, "")
        '
        'Bar1
        '
        Me.Bar1.BarAppearance.Normal.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Bar1.BarAppearance.Normal.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Bar1.BarAppearance.Normal.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.Bar1.BarAppearance.Normal.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Bar1.BarAppearance.Normal.Options.UseBackColor = True
        Me.Bar1.BarAppearance.Normal.Options.UseFont = True
        Me.Bar1.BarName = "View"
        Me.Bar1.DockCol = 0
        Me.Bar1.DockRow = 0
        Me.Bar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.Bar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BarButtonItem3, DevExpress.XtraBars.BarItemPaintStyle.Standard), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BarButtonItem4, DevExpress.XtraBars.BarItemPaintStyle.Standard), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCExportarA)})
        Me.Bar1.OptionsBar.AllowQuickCustomization = False
        Me.Bar1.OptionsBar.MultiLine = True
        Me.Bar1.Text = "View"
        '
        'ResumenMatriz
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(947, 651)
        Me.Controls.Add(Me.groupMatriz)
        Me.Controls.Add(Me.treeResumen)
        Me.Controls.Add(Me.btnEnviarOPUS)
        Me.Controls.Add(Me.gridMatriz)
        Me.Controls.Add(Me.btnCerrar1)
        Me.Controls.Add(Me.gridResumen)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.BarDockControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.LookAndFeel.SkinName = "Office 2013"
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.MinimumSize = New System.Drawing.Size(963, 687)
        Me.Name = "ResumenMatriz"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Resúmen de la matriz generada"
        CType(Me.gridResumen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridViewResumen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridMatriz, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridViewMatriz, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.treeResumen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupMatriz.ResumeLayout(False)
        Me.groupMatriz.PerformLayout()
        CType(Me.picPrincipal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PrintingSystem1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.barManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.menuExportar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
