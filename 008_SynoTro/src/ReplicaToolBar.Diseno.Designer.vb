Partial Class ReplicaToolBar
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReplicaToolBar))
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.MenuPrincipal = New DevExpress.XtraBars.Bar()
        Me.BarSubItem2 = New DevExpress.XtraBars.BarSubItem()
        Me.BarStaticItem3 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarSubItem3 = New DevExpress.XtraBars.BarSubItem()
        Me.BarStaticItem4 = New DevExpress.XtraBars.BarStaticItem()
        Me.barPrincipal = New DevExpress.XtraBars.Bar()
        Me.btnGenerar = New DevExpress.XtraBars.BarButtonItem()
        Me.btnGuardarHP = New DevExpress.XtraBars.BarButtonItem()
        Me.BtnNumGen = New DevExpress.XtraBars.BarButtonItem()
        Me.BtnExcelAsociado = New DevExpress.XtraBars.BarButtonItem()
        Me.BtnCad = New DevExpress.XtraBars.BarButtonItem()
        Me.btnActualizarPrecios = New DevExpress.XtraBars.BarButtonItem()
        Me.BarDesplazamiento = New DevExpress.XtraBars.Bar()
        Me.BtnAnterior = New DevExpress.XtraBars.BarButtonItem()
        Me.BtnSiguiente = New DevExpress.XtraBars.BarButtonItem()
        Me.barMultimedia = New DevExpress.XtraBars.Bar()
        Me.btnSonido = New DevExpress.XtraBars.BarButtonItem()
        Me.btnVerPagina = New DevExpress.XtraBars.BarButtonItem()
        Me.barValoresDefault = New DevExpress.XtraBars.Bar()
        Me.ValoresDefault = New DevExpress.XtraBars.BarButtonItem()
        Me.menuValoresDefault = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.LeerValores = New DevExpress.XtraBars.BarButtonItem()
        Me.GuardarValores = New DevExpress.XtraBars.BarButtonItem()
        Me.BarraAyuda = New DevExpress.XtraBars.Bar()
        Me.btnAyuda = New DevExpress.XtraBars.BarButtonItem()
        Me.barSobrecosto = New DevExpress.XtraBars.Bar()
        Me.BtnPtj = New DevExpress.XtraBars.BarButtonItem()
        Me.barConceptos = New DevExpress.XtraBars.Bar()
        Me.btnImportarConceptos = New DevExpress.XtraBars.BarButtonItem()
        Me.btnRecalcular = New DevExpress.XtraBars.BarButtonItem()
        Me.btnDesglose = New DevExpress.XtraBars.BarButtonItem()
        Me.barObra = New DevExpress.XtraBars.Bar()
        Me.btnObra = New DevExpress.XtraBars.BarButtonItem()
        Me.contenedorObra = New DevExpress.XtraBars.PopupControlContainer(Me.components)
        Me.lblDirObra = New System.Windows.Forms.Label()
        Me.txtObra = New DevExpress.XtraEditors.TextEdit()
        Me.txtDirObra = New DevExpress.XtraEditors.TextEdit()
        Me.lblObra = New System.Windows.Forms.Label()
        Me.btnPrecios = New DevExpress.XtraBars.BarButtonItem()
        Me.contenedorPrecios = New DevExpress.XtraBars.PopupControlContainer(Me.components)
        Me.lblPrecioDeVenta1 = New System.Windows.Forms.Label()
        Me.lblImportePorUnidad1 = New System.Windows.Forms.Label()
        Me.lblCostoDirecto1 = New System.Windows.Forms.Label()
        Me.etiPrecioDeVenta1 = New System.Windows.Forms.Label()
        Me.etiImportePorUnidad1 = New System.Windows.Forms.Label()
        Me.etiCostoDirecto1 = New System.Windows.Forms.Label()
        Me.btnGenreadores = New DevExpress.XtraBars.BarCheckItem()
        Me.BarExportar = New DevExpress.XtraBars.Bar()
        Me.btnVistaPrevia = New DevExpress.XtraBars.BarButtonItem()
        Me.btnImprimir = New DevExpress.XtraBars.BarButtonItem()
        Me.btnExportar = New DevExpress.XtraBars.BarButtonItem()
        Me.menuExportar = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.btnExcel = New DevExpress.XtraBars.BarButtonItem()
        Me.btnWord = New DevExpress.XtraBars.BarButtonItem()
        Me.btnHTML = New DevExpress.XtraBars.BarButtonItem()
        Me.btnPDF = New DevExpress.XtraBars.BarButtonItem()
        Me.btnTXT = New DevExpress.XtraBars.BarButtonItem()
        Me.btnIncluirAnalisis = New DevExpress.XtraBars.BarCheckItem()
        Me.barInsertarHP = New DevExpress.XtraBars.Bar()
        Me.btnInsertarMismoNivel = New DevExpress.XtraBars.BarButtonItem()
        Me.btnInsertarSiguienteNivel = New DevExpress.XtraBars.BarButtonItem()
        Me.BarAndDockingController1 = New DevExpress.XtraBars.BarAndDockingController(Me.components)
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.DockManager1 = New DevExpress.XtraBars.Docking.DockManager(Me.components)
        Me.AutoHideContainer1 = New DevExpress.XtraBars.Docking.AutoHideContainer()
        Me.DockPanelDescripcion = New DevExpress.XtraBars.Docking.DockPanel()
        Me.DockPanel3_Container = New DevExpress.XtraBars.Docking.ControlContainer()
        Me.txtDescripcion = New System.Windows.Forms.TextBox()
        Me.ExploradorMatrices1 = New SynoTro.ExploradorMatrices()
        Me.DockPanel2 = New DevExpress.XtraBars.Docking.DockPanel()
        Me.DockPanel2_Container = New DevExpress.XtraBars.Docking.ControlContainer()
        Me.DockPanel1 = New DevExpress.XtraBars.Docking.DockPanel()
        Me.DockPanel1_Container = New DevExpress.XtraBars.Docking.ControlContainer()
        Me.ImageListDock = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageLarge = New System.Windows.Forms.ImageList(Me.components)
        Me.BarStaticItem1 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarSubItem1 = New DevExpress.XtraBars.BarSubItem()
        Me.BarSubItem4 = New DevExpress.XtraBars.BarSubItem()
        Me.BarStaticItem2 = New DevExpress.XtraBars.BarStaticItem()
        Me.SeleccionarTodo = New DevExpress.XtraBars.BarButtonItem()
        Me.EliminarSeleccion = New DevExpress.XtraBars.BarButtonItem()
        Me.Btnckeck = New DevExpress.XtraBars.BarEditItem()
        Me.BtnAplicarPtj = New DevExpress.XtraBars.BarCheckItem()
        Me.btnInsertarMismoNivelHP = New DevExpress.XtraBars.BarButtonItem()
        Me.btnInsertarSiguienteNivelHP = New DevExpress.XtraBars.BarButtonItem()
        Me.btnEliminarRenglonHP = New DevExpress.XtraBars.BarButtonItem()
        Me.btnDesasociarMatriz = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem4 = New DevExpress.XtraBars.BarButtonItem()
        Me.SeleccionarTodoTree = New DevExpress.XtraBars.BarButtonItem()
        Me.EliminarSeleccionTree = New DevExpress.XtraBars.BarButtonItem()
        Me.btnAbrirCadPredeterminado = New DevExpress.XtraBars.BarButtonItem()
        Me.btnAbrirOpusCad = New DevExpress.XtraBars.BarButtonItem()
        Me.RepositoryItemMemoEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit()
        Me.RepositorAplica = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.ToolTipController1 = New DevExpress.Utils.ToolTipController(Me.components)
        Me.hideContainerRight = New DevExpress.XtraBars.Docking.AutoHideContainer()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.menuGenerar = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.PopupCombo = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.menuHP = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.imageListExportar = New System.Windows.Forms.ImageList(Me.components)
        Me.PopupTree = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.menuImagenes = New DevExpress.XtraBars.PopupMenu(Me.components)
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.menuValoresDefault, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.contenedorObra, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.contenedorObra.SuspendLayout()
        CType(Me.txtObra.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDirObra.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.contenedorPrecios, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.contenedorPrecios.SuspendLayout()
        CType(Me.menuExportar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DockManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AutoHideContainer1.SuspendLayout()
        Me.DockPanelDescripcion.SuspendLayout()
        Me.DockPanel3_Container.SuspendLayout()
        Me.DockPanel2.SuspendLayout()
        Me.DockPanel1.SuspendLayout()
        CType(Me.RepositoryItemMemoEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositorAplica, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.menuGenerar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupCombo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.menuHP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupTree, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.menuImagenes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BarManager1
        '
        Me.BarManager1.AllowCustomization = False
        Me.BarManager1.AllowMoveBarOnToolbar = False
        Me.BarManager1.AllowQuickCustomization = False
        Me.BarManager1.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.MenuPrincipal, Me.barPrincipal, Me.BarDesplazamiento, Me.barMultimedia, Me.barValoresDefault, Me.BarraAyuda, Me.barSobrecosto, Me.barConceptos, Me.barObra, Me.BarExportar, Me.barInsertarHP})
        Me.BarManager1.Controller = Me.BarAndDockingController1
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.DockManager = Me.DockManager1
        Me.BarManager1.Form = Me
        Me.BarManager1.Images = Me.ImageLarge
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BarStaticItem1, Me.BarSubItem1, Me.BarSubItem2, Me.BarSubItem3, Me.btnGenerar, Me.BarSubItem4, Me.BarStaticItem2, Me.BarStaticItem3, Me.BarStaticItem4, Me.BtnAnterior, Me.BtnSiguiente, Me.btnVerPagina, Me.btnSonido, Me.ValoresDefault, Me.LeerValores, Me.GuardarValores, Me.btnAyuda, Me.SeleccionarTodo, Me.EliminarSeleccion, Me.BtnNumGen, Me.BtnCad, Me.BtnExcelAsociado, Me.BtnPtj, Me.Btnckeck, Me.BtnAplicarPtj, Me.btnGuardarHP, Me.btnImportarConceptos, Me.btnInsertarMismoNivelHP, Me.btnInsertarSiguienteNivelHP, Me.btnEliminarRenglonHP, Me.btnRecalcular, Me.btnDesasociarMatriz, Me.btnObra, Me.btnPrecios, Me.btnActualizarPrecios, Me.btnVistaPrevia, Me.btnImprimir, Me.btnExportar, Me.btnExcel, Me.btnWord, Me.btnHTML, Me.btnPDF, Me.btnTXT, Me.btnInsertarMismoNivel, Me.btnInsertarSiguienteNivel, Me.btnDesglose, Me.BarButtonItem4, Me.SeleccionarTodoTree, Me.EliminarSeleccionTree, Me.btnGenreadores, Me.btnAbrirCadPredeterminado, Me.btnAbrirOpusCad, Me.btnIncluirAnalisis})
        Me.BarManager1.LargeImages = Me.ImageLarge
        Me.BarManager1.MainMenu = Me.MenuPrincipal
        Me.BarManager1.MaxItemId = 46
        Me.BarManager1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemMemoEdit1, Me.RepositorAplica})
        Me.BarManager1.ShowFullMenus = True
        Me.BarManager1.ToolTipController = Me.ToolTipController1
        '
        'MenuPrincipal
        '
        Me.MenuPrincipal.BarAppearance.Normal.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.MenuPrincipal.BarAppearance.Normal.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.MenuPrincipal.BarAppearance.Normal.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.MenuPrincipal.BarAppearance.Normal.Options.UseBackColor = True
        Me.MenuPrincipal.BarName = "MenuPrincipal"
        Me.MenuPrincipal.DockCol = 0
        Me.MenuPrincipal.DockRow = 0
        Me.MenuPrincipal.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.MenuPrincipal.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarSubItem2), New DevExpress.XtraBars.LinkPersistInfo(Me.BarSubItem3)})
        Me.MenuPrincipal.OptionsBar.AllowQuickCustomization = False
        Me.MenuPrincipal.OptionsBar.MultiLine = True
        Me.MenuPrincipal.OptionsBar.UseWholeRow = True
        Me.MenuPrincipal.Text = "Custom 1"
        Me.MenuPrincipal.Visible = False
        '
        'BarSubItem2
        '
        Me.BarSubItem2.Caption = "Archivo"
        Me.BarSubItem2.Id = 2
        Me.BarSubItem2.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem3)})
        Me.BarSubItem2.Name = "BarSubItem2"
        '
        'BarStaticItem3
        '
        Me.BarStaticItem3.Caption = "Generar"
        Me.BarStaticItem3.Id = 7
        Me.BarStaticItem3.Name = "BarStaticItem3"
        Me.BarStaticItem3.TextAlignment = System.Drawing.StringAlignment.Near
        '
        'BarSubItem3
        '
        Me.BarSubItem3.Caption = "Ver"
        Me.BarSubItem3.Id = 3
        Me.BarSubItem3.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem4)})
        Me.BarSubItem3.MenuAppearance.AppearanceMenu.Normal.BackColor = System.Drawing.Color.Yellow
        Me.BarSubItem3.MenuAppearance.AppearanceMenu.Normal.BackColor2 = System.Drawing.Color.Red
        Me.BarSubItem3.MenuAppearance.AppearanceMenu.Normal.BorderColor = System.Drawing.Color.Gray
        Me.BarSubItem3.MenuAppearance.AppearanceMenu.Normal.ForeColor = System.Drawing.Color.Green
        Me.BarSubItem3.MenuAppearance.AppearanceMenu.Normal.Options.UseBackColor = True
        Me.BarSubItem3.MenuAppearance.AppearanceMenu.Normal.Options.UseBorderColor = True
        Me.BarSubItem3.MenuAppearance.AppearanceMenu.Normal.Options.UseForeColor = True
        Me.BarSubItem3.MenuAppearance.MenuBar.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BarSubItem3.MenuAppearance.MenuBar.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BarSubItem3.MenuAppearance.MenuBar.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.BarSubItem3.MenuAppearance.MenuBar.Options.UseBackColor = True
        Me.BarSubItem3.MenuAppearance.MenuBar.Options.UseForeColor = True
        Me.BarSubItem3.MenuAppearance.SideStrip.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.BarSubItem3.MenuAppearance.SideStrip.BackColor2 = System.Drawing.Color.Magenta
        Me.BarSubItem3.MenuAppearance.SideStrip.Options.UseBackColor = True
        Me.BarSubItem3.MenuAppearance.SideStripNonRecent.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BarSubItem3.MenuAppearance.SideStripNonRecent.Options.UseBackColor = True
        Me.BarSubItem3.Name = "BarSubItem3"
        '
        'BarStaticItem4
        '
        Me.BarStaticItem4.Caption = "Barra Generar"
        Me.BarStaticItem4.Id = 8
        Me.BarStaticItem4.Name = "BarStaticItem4"
        Me.BarStaticItem4.TextAlignment = System.Drawing.StringAlignment.Near
        '
        'barPrincipal
        '
        Me.barPrincipal.BarAppearance.Normal.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.barPrincipal.BarAppearance.Normal.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.barPrincipal.BarAppearance.Normal.BorderColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.barPrincipal.BarAppearance.Normal.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.barPrincipal.BarAppearance.Normal.Options.UseBackColor = True
        Me.barPrincipal.BarAppearance.Normal.Options.UseBorderColor = True
        Me.barPrincipal.BarName = "barPrincipal"
        Me.barPrincipal.DockCol = 0
        Me.barPrincipal.DockRow = 1
        Me.barPrincipal.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.barPrincipal.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnGenerar, DevExpress.XtraBars.BarItemPaintStyle.Standard), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnGuardarHP, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard), New DevExpress.XtraBars.LinkPersistInfo(Me.BtnNumGen, True), New DevExpress.XtraBars.LinkPersistInfo(Me.BtnExcelAsociado), New DevExpress.XtraBars.LinkPersistInfo(Me.BtnCad), New DevExpress.XtraBars.LinkPersistInfo(Me.btnActualizarPrecios)})
        Me.barPrincipal.OptionsBar.AllowQuickCustomization = False
        Me.barPrincipal.Text = "Custom 2"
        '
        'btnGenerar
        '
        Me.btnGenerar.Caption = "Generar"
        Me.btnGenerar.Description = "Generar"
        Me.btnGenerar.Hint = "Generar matriz y mostrar resúmen"
        Me.btnGenerar.Id = 4
        Me.btnGenerar.ImageIndex = 11
        Me.btnGenerar.Name = "btnGenerar"
        '
        'btnGuardarHP
        '
        Me.btnGuardarHP.Caption = "Guardar HP"
        Me.btnGuardarHP.Hint = "Guardar ensamblado"
        Me.btnGuardarHP.Id = 29
        Me.btnGuardarHP.ImageIndex = 2
        Me.btnGuardarHP.Name = "btnGuardarHP"
        '
        'BtnNumGen
        '
        Me.BtnNumGen.Caption = "Números Generadores"
        Me.BtnNumGen.Hint = "Actualiza hoja de cálculo asociada"
        Me.BtnNumGen.Id = 20
        Me.BtnNumGen.ImageIndex = 22
        Me.BtnNumGen.Name = "BtnNumGen"
        '
        'BtnExcelAsociado
        '
        Me.BtnExcelAsociado.Caption = "Abrir hoja de cálculo"
        Me.BtnExcelAsociado.Hint = "Abre la hoja de cálculo asociada"
        Me.BtnExcelAsociado.Id = 22
        Me.BtnExcelAsociado.ImageIndex = 26
        Me.BtnExcelAsociado.Name = "BtnExcelAsociado"
        '
        'BtnCad
        '
        Me.BtnCad.Caption = "CAD"
        Me.BtnCad.Hint = "Mediciones CAD"
        Me.BtnCad.Id = 21
        Me.BtnCad.ImageIndex = 8
        Me.BtnCad.Name = "BtnCad"
        '
        'btnActualizarPrecios
        '
        Me.btnActualizarPrecios.Caption = "Actualizar Precios"
        Me.btnActualizarPrecios.Hint = "Actualizar precios"
        Me.btnActualizarPrecios.Id = 34
        Me.btnActualizarPrecios.ImageIndex = 3
        Me.btnActualizarPrecios.Name = "btnActualizarPrecios"
        Me.btnActualizarPrecios.Visibility = DevExpress.XtraBars.BarItemVisibility.OnlyInRuntime
        '
        'BarDesplazamiento
        '
        Me.BarDesplazamiento.BarAppearance.Normal.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.BarDesplazamiento.BarAppearance.Normal.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.BarDesplazamiento.BarAppearance.Normal.BorderColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.BarDesplazamiento.BarAppearance.Normal.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.BarDesplazamiento.BarAppearance.Normal.Options.UseBackColor = True
        Me.BarDesplazamiento.BarAppearance.Normal.Options.UseBorderColor = True
        Me.BarDesplazamiento.BarName = "Custom 4"
        Me.BarDesplazamiento.DockCol = 2
        Me.BarDesplazamiento.DockRow = 1
        Me.BarDesplazamiento.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.BarDesplazamiento.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BtnAnterior, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BtnSiguiente, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph)})
        Me.BarDesplazamiento.Text = "Custom 4"
        Me.BarDesplazamiento.Visible = False
        '
        'BtnAnterior
        '
        Me.BtnAnterior.Caption = "Anterior"
        Me.BtnAnterior.Id = 10
        Me.BtnAnterior.ImageIndex = 13
        Me.BtnAnterior.Name = "BtnAnterior"
        Me.BtnAnterior.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'BtnSiguiente
        '
        Me.BtnSiguiente.Caption = "Siguiente"
        Me.BtnSiguiente.Id = 11
        Me.BtnSiguiente.ImageIndex = 14
        Me.BtnSiguiente.Name = "BtnSiguiente"
        Me.BtnSiguiente.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'barMultimedia
        '
        Me.barMultimedia.BarAppearance.Normal.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.barMultimedia.BarAppearance.Normal.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.barMultimedia.BarAppearance.Normal.BorderColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.barMultimedia.BarAppearance.Normal.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.barMultimedia.BarAppearance.Normal.Options.UseBackColor = True
        Me.barMultimedia.BarAppearance.Normal.Options.UseBorderColor = True
        Me.barMultimedia.BarName = "Custom 6"
        Me.barMultimedia.DockCol = 6
        Me.barMultimedia.DockRow = 1
        Me.barMultimedia.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.barMultimedia.FloatLocation = New System.Drawing.Point(936, 175)
        Me.barMultimedia.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnSonido, DevExpress.XtraBars.BarItemPaintStyle.Standard), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnVerPagina, DevExpress.XtraBars.BarItemPaintStyle.Standard)})
        Me.barMultimedia.Text = "Custom 6"
        '
        'btnSonido
        '
        Me.btnSonido.Caption = "Relato"
        Me.btnSonido.Hint = "Reproducir multimedia"
        Me.btnSonido.Id = 13
        Me.btnSonido.ImageIndex = 24
        Me.btnSonido.Name = "btnSonido"
        '
        'btnVerPagina
        '
        Me.btnVerPagina.Caption = "Info"
        Me.btnVerPagina.Hint = "Obtener Información Adicional"
        Me.btnVerPagina.Id = 12
        Me.btnVerPagina.ImageIndex = 23
        Me.btnVerPagina.Name = "btnVerPagina"
        '
        'barValoresDefault
        '
        Me.barValoresDefault.BarAppearance.Normal.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.barValoresDefault.BarAppearance.Normal.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.barValoresDefault.BarAppearance.Normal.BorderColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.barValoresDefault.BarAppearance.Normal.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.barValoresDefault.BarAppearance.Normal.Options.UseBackColor = True
        Me.barValoresDefault.BarAppearance.Normal.Options.UseBorderColor = True
        Me.barValoresDefault.BarName = "Custom 7"
        Me.barValoresDefault.DockCol = 9
        Me.barValoresDefault.DockRow = 1
        Me.barValoresDefault.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.barValoresDefault.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.ValoresDefault), New DevExpress.XtraBars.LinkPersistInfo(Me.LeerValores), New DevExpress.XtraBars.LinkPersistInfo(Me.GuardarValores)})
        Me.barValoresDefault.Text = "Custom 7"
        '
        'ValoresDefault
        '
        Me.ValoresDefault.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.ValoresDefault.Caption = "Valores Default"
        Me.ValoresDefault.DropDownControl = Me.menuValoresDefault
        Me.ValoresDefault.Id = 14
        Me.ValoresDefault.Name = "ValoresDefault"
        Me.ValoresDefault.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'menuValoresDefault
        '
        Me.menuValoresDefault.Manager = Me.BarManager1
        Me.menuValoresDefault.MenuAppearance.AppearanceMenu.Normal.BackColor = System.Drawing.Color.White
        Me.menuValoresDefault.MenuAppearance.AppearanceMenu.Normal.Options.UseBackColor = True
        Me.menuValoresDefault.MenuAppearance.SideStrip.BackColor = System.Drawing.Color.Gainsboro
        Me.menuValoresDefault.MenuAppearance.SideStrip.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.menuValoresDefault.MenuAppearance.SideStrip.Options.UseBackColor = True
        Me.menuValoresDefault.Name = "menuValoresDefault"
        '
        'LeerValores
        '
        Me.LeerValores.Caption = "Leer Valores"
        Me.LeerValores.Hint = "Obtiene los valores por defecto"
        Me.LeerValores.Id = 15
        Me.LeerValores.ImageIndex = 18
        Me.LeerValores.Name = "LeerValores"
        '
        'GuardarValores
        '
        Me.GuardarValores.Caption = "Guardar Valores"
        Me.GuardarValores.Hint = "Guarda los valores actuales como valores por defecto"
        Me.GuardarValores.Id = 16
        Me.GuardarValores.ImageIndex = 17
        Me.GuardarValores.Name = "GuardarValores"
        '
        'BarraAyuda
        '
        Me.BarraAyuda.BarAppearance.Normal.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.BarraAyuda.BarAppearance.Normal.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.BarraAyuda.BarAppearance.Normal.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.BarraAyuda.BarAppearance.Normal.Options.UseBackColor = True
        Me.BarraAyuda.BarName = "Custom 8"
        Me.BarraAyuda.DockCol = 8
        Me.BarraAyuda.DockRow = 1
        Me.BarraAyuda.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.BarraAyuda.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnAyuda)})
        Me.BarraAyuda.OptionsBar.AllowQuickCustomization = False
        Me.BarraAyuda.Text = "Custom 8"
        Me.BarraAyuda.Visible = False
        '
        'btnAyuda
        '
        Me.btnAyuda.Caption = "Ayuda"
        Me.btnAyuda.Hint = "Obtener Ayuda"
        Me.btnAyuda.Id = 17
        Me.btnAyuda.ImageIndex = 12
        Me.btnAyuda.Name = "btnAyuda"
        Me.btnAyuda.Visibility = DevExpress.XtraBars.BarItemVisibility.OnlyInRuntime
        '
        'barSobrecosto
        '
        Me.barSobrecosto.BarAppearance.Normal.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.barSobrecosto.BarAppearance.Normal.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.barSobrecosto.BarAppearance.Normal.BorderColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.barSobrecosto.BarAppearance.Normal.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.barSobrecosto.BarAppearance.Normal.Options.UseBackColor = True
        Me.barSobrecosto.BarAppearance.Normal.Options.UseBorderColor = True
        Me.barSobrecosto.BarName = "Custom 9"
        Me.barSobrecosto.DockCol = 1
        Me.barSobrecosto.DockRow = 1
        Me.barSobrecosto.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.barSobrecosto.FloatLocation = New System.Drawing.Point(388, 179)
        Me.barSobrecosto.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BtnPtj)})
        Me.barSobrecosto.Text = "Custom 9"
        '
        'BtnPtj
        '
        Me.BtnPtj.Caption = "%"
        Me.BtnPtj.Hint = "Sobrecosto"
        Me.BtnPtj.Id = 24
        Me.BtnPtj.ImageIndex = 9
        Me.BtnPtj.Name = "BtnPtj"
        '
        'barConceptos
        '
        Me.barConceptos.BarAppearance.Normal.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.barConceptos.BarAppearance.Normal.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.barConceptos.BarAppearance.Normal.BorderColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.barConceptos.BarAppearance.Normal.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.barConceptos.BarAppearance.Normal.Options.UseBackColor = True
        Me.barConceptos.BarAppearance.Normal.Options.UseBorderColor = True
        Me.barConceptos.BarName = "Custom 10"
        Me.barConceptos.DockCol = 4
        Me.barConceptos.DockRow = 1
        Me.barConceptos.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.barConceptos.FloatLocation = New System.Drawing.Point(824, 172)
        Me.barConceptos.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnImportarConceptos), New DevExpress.XtraBars.LinkPersistInfo(Me.btnRecalcular), New DevExpress.XtraBars.LinkPersistInfo(Me.btnDesglose)})
        Me.barConceptos.Text = "Custom 10"
        '
        'btnImportarConceptos
        '
        Me.btnImportarConceptos.Caption = "Conceptos"
        Me.btnImportarConceptos.Hint = "Importar conceptos de OPUS"
        Me.btnImportarConceptos.Id = 30
        Me.btnImportarConceptos.ImageIndex = 21
        Me.btnImportarConceptos.Name = "btnImportarConceptos"
        '
        'btnRecalcular
        '
        Me.btnRecalcular.Caption = "REC"
        Me.btnRecalcular.Hint = "Recalcula el ensamblado"
        Me.btnRecalcular.Id = 31
        Me.btnRecalcular.ImageIndex = 5
        Me.btnRecalcular.Name = "btnRecalcular"
        '
        'btnDesglose
        '
        Me.btnDesglose.Caption = "Desglose"
        Me.btnDesglose.Id = 40
        Me.btnDesglose.ImageIndex = 29
        Me.btnDesglose.Name = "btnDesglose"
        '
        'barObra
        '
        Me.barObra.BarAppearance.Normal.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.barObra.BarAppearance.Normal.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.barObra.BarAppearance.Normal.BorderColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.barObra.BarAppearance.Normal.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.barObra.BarAppearance.Normal.Options.UseBackColor = True
        Me.barObra.BarAppearance.Normal.Options.UseBorderColor = True
        Me.barObra.BarName = "Custom 11"
        Me.barObra.DockCol = 5
        Me.barObra.DockRow = 1
        Me.barObra.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.barObra.FloatLocation = New System.Drawing.Point(895, 170)
        Me.barObra.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnObra), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPrecios), New DevExpress.XtraBars.LinkPersistInfo(Me.btnGenreadores)})
        Me.barObra.Text = "Custom 11"
        '
        'btnObra
        '
        Me.btnObra.ActAsDropDown = True
        Me.btnObra.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.btnObra.Caption = "Obra"
        Me.btnObra.DropDownControl = Me.contenedorObra
        Me.btnObra.Id = 32
        Me.btnObra.Name = "btnObra"
        Me.btnObra.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'contenedorObra
        '
        Me.contenedorObra.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.contenedorObra.Appearance.Options.UseBackColor = True
        Me.contenedorObra.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.contenedorObra.Controls.Add(Me.lblDirObra)
        Me.contenedorObra.Controls.Add(Me.txtObra)
        Me.contenedorObra.Controls.Add(Me.txtDirObra)
        Me.contenedorObra.Controls.Add(Me.lblObra)
        Me.contenedorObra.Location = New System.Drawing.Point(172, 96)
        Me.contenedorObra.Manager = Me.BarManager1
        Me.contenedorObra.Name = "contenedorObra"
        Me.contenedorObra.Size = New System.Drawing.Size(479, 108)
        Me.contenedorObra.TabIndex = 5
        Me.contenedorObra.Visible = False
        '
        'lblDirObra
        '
        Me.lblDirObra.AutoSize = True
        Me.lblDirObra.Location = New System.Drawing.Point(7, 67)
        Me.lblDirObra.Name = "lblDirObra"
        Me.lblDirObra.Size = New System.Drawing.Size(53, 13)
        Me.lblDirObra.TabIndex = 3
        Me.lblDirObra.Text = "Directorio"
        '
        'txtObra
        '
        Me.txtObra.EditValue = ""
        Me.txtObra.Location = New System.Drawing.Point(68, 27)
        Me.txtObra.Name = "txtObra"
        Me.txtObra.Size = New System.Drawing.Size(398, 20)
        Me.txtObra.TabIndex = 0
        '
        'txtDirObra
        '
        Me.txtDirObra.EditValue = ""
        Me.txtDirObra.Location = New System.Drawing.Point(68, 60)
        Me.txtDirObra.Name = "txtDirObra"
        Me.txtDirObra.Size = New System.Drawing.Size(398, 20)
        Me.txtDirObra.TabIndex = 2
        '
        'lblObra
        '
        Me.lblObra.AutoSize = True
        Me.lblObra.Location = New System.Drawing.Point(7, 33)
        Me.lblObra.Name = "lblObra"
        Me.lblObra.Size = New System.Drawing.Size(35, 13)
        Me.lblObra.TabIndex = 1
        Me.lblObra.Text = "Obra:"
        '
        'btnPrecios
        '
        Me.btnPrecios.ActAsDropDown = True
        Me.btnPrecios.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.btnPrecios.Caption = "Precios"
        Me.btnPrecios.DropDownControl = Me.contenedorPrecios
        Me.btnPrecios.Hint = "Resúmen de costos"
        Me.btnPrecios.Id = 33
        Me.btnPrecios.ImageIndex = 6
        Me.btnPrecios.Name = "btnPrecios"
        Me.btnPrecios.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'contenedorPrecios
        '
        Me.contenedorPrecios.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.contenedorPrecios.Appearance.Options.UseBackColor = True
        Me.contenedorPrecios.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.contenedorPrecios.Controls.Add(Me.lblPrecioDeVenta1)
        Me.contenedorPrecios.Controls.Add(Me.lblImportePorUnidad1)
        Me.contenedorPrecios.Controls.Add(Me.lblCostoDirecto1)
        Me.contenedorPrecios.Controls.Add(Me.etiPrecioDeVenta1)
        Me.contenedorPrecios.Controls.Add(Me.etiImportePorUnidad1)
        Me.contenedorPrecios.Controls.Add(Me.etiCostoDirecto1)
        Me.contenedorPrecios.Location = New System.Drawing.Point(41, 210)
        Me.contenedorPrecios.Manager = Me.BarManager1
        Me.contenedorPrecios.Name = "contenedorPrecios"
        Me.contenedorPrecios.Size = New System.Drawing.Size(228, 127)
        Me.contenedorPrecios.TabIndex = 4
        Me.contenedorPrecios.Visible = False
        '
        'lblPrecioDeVenta1
        '
        Me.lblPrecioDeVenta1.AutoSize = True
        Me.lblPrecioDeVenta1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrecioDeVenta1.Location = New System.Drawing.Point(142, 93)
        Me.lblPrecioDeVenta1.Name = "lblPrecioDeVenta1"
        Me.lblPrecioDeVenta1.Size = New System.Drawing.Size(14, 13)
        Me.lblPrecioDeVenta1.TabIndex = 5
        Me.lblPrecioDeVenta1.Text = "$"
        '
        'lblImportePorUnidad1
        '
        Me.lblImportePorUnidad1.AutoSize = True
        Me.lblImportePorUnidad1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImportePorUnidad1.Location = New System.Drawing.Point(142, 57)
        Me.lblImportePorUnidad1.Name = "lblImportePorUnidad1"
        Me.lblImportePorUnidad1.Size = New System.Drawing.Size(14, 13)
        Me.lblImportePorUnidad1.TabIndex = 4
        Me.lblImportePorUnidad1.Text = "$"
        '
        'lblCostoDirecto1
        '
        Me.lblCostoDirecto1.AutoSize = True
        Me.lblCostoDirecto1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCostoDirecto1.Location = New System.Drawing.Point(142, 22)
        Me.lblCostoDirecto1.Name = "lblCostoDirecto1"
        Me.lblCostoDirecto1.Size = New System.Drawing.Size(14, 13)
        Me.lblCostoDirecto1.TabIndex = 3
        Me.lblCostoDirecto1.Text = "$"
        '
        'etiPrecioDeVenta1
        '
        Me.etiPrecioDeVenta1.AutoSize = True
        Me.etiPrecioDeVenta1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.etiPrecioDeVenta1.Location = New System.Drawing.Point(10, 93)
        Me.etiPrecioDeVenta1.Name = "etiPrecioDeVenta1"
        Me.etiPrecioDeVenta1.Size = New System.Drawing.Size(101, 13)
        Me.etiPrecioDeVenta1.TabIndex = 2
        Me.etiPrecioDeVenta1.Text = "Precio de venta:"
        '
        'etiImportePorUnidad1
        '
        Me.etiImportePorUnidad1.AutoSize = True
        Me.etiImportePorUnidad1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.etiImportePorUnidad1.Location = New System.Drawing.Point(10, 57)
        Me.etiImportePorUnidad1.Name = "etiImportePorUnidad1"
        Me.etiImportePorUnidad1.Size = New System.Drawing.Size(117, 13)
        Me.etiImportePorUnidad1.TabIndex = 1
        Me.etiImportePorUnidad1.Text = "Importe por unidad."
        '
        'etiCostoDirecto1
        '
        Me.etiCostoDirecto1.AutoSize = True
        Me.etiCostoDirecto1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.etiCostoDirecto1.Location = New System.Drawing.Point(10, 22)
        Me.etiCostoDirecto1.Name = "etiCostoDirecto1"
        Me.etiCostoDirecto1.Size = New System.Drawing.Size(86, 13)
        Me.etiCostoDirecto1.TabIndex = 0
        Me.etiCostoDirecto1.Text = "Costo directo:"
        '
        'btnGenreadores
        '
        Me.btnGenreadores.Caption = "Números Generadores"
        Me.btnGenreadores.Id = 42
        Me.btnGenreadores.ImageIndex = 30
        Me.btnGenreadores.Name = "btnGenreadores"
        '
        'BarExportar
        '
        Me.BarExportar.BarAppearance.Normal.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.BarExportar.BarAppearance.Normal.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.BarExportar.BarAppearance.Normal.BorderColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.BarExportar.BarAppearance.Normal.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.BarExportar.BarAppearance.Normal.Options.UseBackColor = True
        Me.BarExportar.BarAppearance.Normal.Options.UseBorderColor = True
        Me.BarExportar.BarName = "Custom 12"
        Me.BarExportar.DockCol = 7
        Me.BarExportar.DockRow = 1
        Me.BarExportar.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.BarExportar.FloatLocation = New System.Drawing.Point(1101, 190)
        Me.BarExportar.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnVistaPrevia), New DevExpress.XtraBars.LinkPersistInfo(Me.btnImprimir), New DevExpress.XtraBars.LinkPersistInfo(Me.btnExportar), New DevExpress.XtraBars.LinkPersistInfo(Me.btnIncluirAnalisis)})
        Me.BarExportar.Text = "Custom 12"
        '
        'btnVistaPrevia
        '
        Me.btnVistaPrevia.Caption = "Vista Previa"
        Me.btnVistaPrevia.Hint = "Vista previa"
        Me.btnVistaPrevia.Id = 35
        Me.btnVistaPrevia.ImageIndex = 16
        Me.btnVistaPrevia.Name = "btnVistaPrevia"
        '
        'btnImprimir
        '
        Me.btnImprimir.Caption = "Imprimir"
        Me.btnImprimir.Hint = "Imprimir"
        Me.btnImprimir.Id = 36
        Me.btnImprimir.ImageIndex = 15
        Me.btnImprimir.Name = "btnImprimir"
        '
        'btnExportar
        '
        Me.btnExportar.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.btnExportar.Caption = "Exportar"
        Me.btnExportar.DropDownControl = Me.menuExportar
        Me.btnExportar.Id = 37
        Me.btnExportar.Name = "btnExportar"
        '
        'menuExportar
        '
        Me.menuExportar.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnExcel), New DevExpress.XtraBars.LinkPersistInfo(Me.btnWord), New DevExpress.XtraBars.LinkPersistInfo(Me.btnHTML), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPDF), New DevExpress.XtraBars.LinkPersistInfo(Me.btnTXT)})
        Me.menuExportar.Manager = Me.BarManager1
        Me.menuExportar.Name = "menuExportar"
        '
        'btnExcel
        '
        Me.btnExcel.Caption = "Microsoft Excel"
        Me.btnExcel.Id = 89
        Me.btnExcel.ImageIndex = 26
        Me.btnExcel.Name = "btnExcel"
        '
        'btnWord
        '
        Me.btnWord.Caption = "Microsoft Word"
        Me.btnWord.Id = 90
        Me.btnWord.ImageIndex = 28
        Me.btnWord.Name = "btnWord"
        '
        'btnHTML
        '
        Me.btnHTML.AllowAllUp = True
        Me.btnHTML.Caption = "Archivo HTML"
        Me.btnHTML.Id = 91
        Me.btnHTML.ImageIndex = 27
        Me.btnHTML.Name = "btnHTML"
        '
        'btnPDF
        '
        Me.btnPDF.Caption = "Documento PDF"
        Me.btnPDF.Id = 92
        Me.btnPDF.ImageIndex = 25
        Me.btnPDF.Name = "btnPDF"
        '
        'btnTXT
        '
        Me.btnTXT.Caption = "Archivo de Texto"
        Me.btnTXT.Id = 93
        Me.btnTXT.ImageIndex = 20
        Me.btnTXT.Name = "btnTXT"
        Me.btnTXT.Visibility = DevExpress.XtraBars.BarItemVisibility.OnlyInRuntime
        '
        'btnIncluirAnalisis
        '
        Me.btnIncluirAnalisis.Caption = "Imp. c/desglose"
        Me.btnIncluirAnalisis.Id = 45
        Me.btnIncluirAnalisis.Name = "btnIncluirAnalisis"
        '
        'barInsertarHP
        '
        Me.barInsertarHP.BarAppearance.Normal.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.barInsertarHP.BarAppearance.Normal.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.barInsertarHP.BarAppearance.Normal.BorderColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.barInsertarHP.BarAppearance.Normal.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.barInsertarHP.BarAppearance.Normal.Options.UseBackColor = True
        Me.barInsertarHP.BarAppearance.Normal.Options.UseBorderColor = True
        Me.barInsertarHP.BarName = "Custom 13"
        Me.barInsertarHP.DockCol = 3
        Me.barInsertarHP.DockRow = 1
        Me.barInsertarHP.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.barInsertarHP.FloatLocation = New System.Drawing.Point(568, 187)
        Me.barInsertarHP.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnInsertarMismoNivel), New DevExpress.XtraBars.LinkPersistInfo(Me.btnInsertarSiguienteNivel)})
        Me.barInsertarHP.Text = "Custom 13"
        '
        'btnInsertarMismoNivel
        '
        Me.btnInsertarMismoNivel.Caption = "Insertar en mismo nivel"
        Me.btnInsertarMismoNivel.Hint = "Insertar en el mismo nivel"
        Me.btnInsertarMismoNivel.Id = 38
        Me.btnInsertarMismoNivel.ImageIndex = 19
        Me.btnInsertarMismoNivel.Name = "btnInsertarMismoNivel"
        '
        'btnInsertarSiguienteNivel
        '
        Me.btnInsertarSiguienteNivel.Caption = "Insertar en siguiente nivel"
        Me.btnInsertarSiguienteNivel.Hint = "Insertar en el siguiente nivel"
        Me.btnInsertarSiguienteNivel.Id = 39
        Me.btnInsertarSiguienteNivel.ImageIndex = 20
        Me.btnInsertarSiguienteNivel.Name = "btnInsertarSiguienteNivel"
        '
        'BarAndDockingController1
        '
        Me.BarAndDockingController1.AppearancesBar.MainMenuAppearance.Normal.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.BarAndDockingController1.AppearancesBar.MainMenuAppearance.Normal.Options.UseBackColor = True
        Me.BarAndDockingController1.AppearancesDocking.HideContainer.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.BarAndDockingController1.AppearancesDocking.HideContainer.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.BackwardDiagonal
        Me.BarAndDockingController1.AppearancesDocking.HideContainer.Options.UseBackColor = True
        Me.BarAndDockingController1.AppearancesDocking.HidePanelButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.BarAndDockingController1.AppearancesDocking.HidePanelButton.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.BarAndDockingController1.AppearancesDocking.HidePanelButton.Options.UseBackColor = True
        Me.BarAndDockingController1.AppearancesDocking.HidePanelButtonActive.BackColor = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.BarAndDockingController1.AppearancesDocking.HidePanelButtonActive.Options.UseBackColor = True
        Me.BarAndDockingController1.AppearancesDocking.PanelCaption.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.BarAndDockingController1.AppearancesDocking.PanelCaption.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.BarAndDockingController1.AppearancesDocking.PanelCaption.Options.UseBackColor = True
        Me.BarAndDockingController1.LookAndFeel.SkinName = "Office 2013"
        Me.BarAndDockingController1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.BarAndDockingController1.PaintStyleName = "Skin"
        Me.BarAndDockingController1.PropertiesBar.AllowLinkLighting = False
        Me.BarAndDockingController1.PropertiesBar.DefaultGlyphSize = New System.Drawing.Size(16, 16)
        Me.BarAndDockingController1.PropertiesBar.DefaultLargeGlyphSize = New System.Drawing.Size(32, 32)
        '
        'barDockControlTop
        '
        Me.barDockControlTop.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Size = New System.Drawing.Size(1289, 69)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 462)
        Me.barDockControlBottom.Size = New System.Drawing.Size(1289, 0)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 69)
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 393)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(1289, 69)
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 393)
        '
        'DockManager1
        '
        Me.DockManager1.AutoHideContainers.AddRange(New DevExpress.XtraBars.Docking.AutoHideContainer() {Me.AutoHideContainer1})
        Me.DockManager1.Controller = Me.BarAndDockingController1
        Me.DockManager1.DockingOptions.ShowCloseButton = False
        Me.DockManager1.DockMode = DevExpress.XtraBars.Docking.Helpers.DockMode.Standard
        Me.DockManager1.Form = Me
        Me.DockManager1.HiddenPanels.AddRange(New DevExpress.XtraBars.Docking.DockPanel() {Me.DockPanel2, Me.DockPanel1})
        Me.DockManager1.Images = Me.ImageListDock
        Me.DockManager1.MenuManager = Me.BarManager1
        Me.DockManager1.TopZIndexControls.AddRange(New String() {"DevExpress.XtraBars.BarDockControl", "System.Windows.Forms.StatusBar"})
        '
        'AutoHideContainer1
        '
        Me.AutoHideContainer1.BackColor = System.Drawing.Color.White
        Me.AutoHideContainer1.Controls.Add(Me.DockPanelDescripcion)
        Me.AutoHideContainer1.Dock = System.Windows.Forms.DockStyle.Right
        Me.AutoHideContainer1.Location = New System.Drawing.Point(1254, 69)
        Me.AutoHideContainer1.Name = "AutoHideContainer1"
        Me.AutoHideContainer1.Size = New System.Drawing.Size(35, 393)
        '
        'DockPanelDescripcion
        '
        Me.DockPanelDescripcion.Controls.Add(Me.DockPanel3_Container)
        Me.DockPanelDescripcion.Dock = DevExpress.XtraBars.Docking.DockingStyle.Right
        Me.DockPanelDescripcion.ID = New System.Guid("cd90c770-fca9-4cad-8eaf-d8f95fc2c14c")
        Me.DockPanelDescripcion.Location = New System.Drawing.Point(0, 0)
        Me.DockPanelDescripcion.Name = "DockPanelDescripcion"
        Me.DockPanelDescripcion.Options.ShowCloseButton = False
        Me.DockPanelDescripcion.Options.ShowMaximizeButton = False
        Me.DockPanelDescripcion.OriginalSize = New System.Drawing.Size(200, 428)
        Me.DockPanelDescripcion.SavedDock = DevExpress.XtraBars.Docking.DockingStyle.Right
        Me.DockPanelDescripcion.SavedIndex = 0
        Me.DockPanelDescripcion.Size = New System.Drawing.Size(200, 393)
        Me.DockPanelDescripcion.Text = "Descripción"
        Me.DockPanelDescripcion.Visibility = DevExpress.XtraBars.Docking.DockVisibility.AutoHide
        '
        'DockPanel3_Container
        '
        Me.DockPanel3_Container.Controls.Add(Me.txtDescripcion)
        Me.DockPanel3_Container.Controls.Add(Me.ExploradorMatrices1)
        Me.DockPanel3_Container.Location = New System.Drawing.Point(4, 38)
        Me.DockPanel3_Container.Name = "DockPanel3_Container"
        Me.DockPanel3_Container.Size = New System.Drawing.Size(192, 351)
        Me.DockPanel3_Container.TabIndex = 0
        '
        'txtDescripcion
        '
        Me.txtDescripcion.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtDescripcion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDescripcion.Location = New System.Drawing.Point(23, 4)
        Me.txtDescripcion.Multiline = True
        Me.txtDescripcion.Name = "txtDescripcion"
        Me.txtDescripcion.Size = New System.Drawing.Size(135, 167)
        Me.txtDescripcion.TabIndex = 7
        '
        'ExploradorMatrices1
        '
        Me.ExploradorMatrices1.Location = New System.Drawing.Point(23, 196)
        Me.ExploradorMatrices1.Name = "ExploradorMatrices1"
        Me.ExploradorMatrices1.Size = New System.Drawing.Size(134, 146)
        Me.ExploradorMatrices1.TabIndex = 1
        '
        'DockPanel2
        '
        Me.DockPanel2.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DockPanel2.Appearance.Options.UseBackColor = True
        Me.DockPanel2.Controls.Add(Me.DockPanel2_Container)
        Me.DockPanel2.Dock = DevExpress.XtraBars.Docking.DockingStyle.Right
        Me.DockPanel2.FloatSize = New System.Drawing.Size(270, 271)
        Me.DockPanel2.ID = New System.Guid("ae0f7268-d939-4c77-a3b9-9c48b5bfb138")
        Me.DockPanel2.ImageIndex = 0
        Me.DockPanel2.Location = New System.Drawing.Point(0, 0)
        Me.DockPanel2.Name = "DockPanel2"
        Me.DockPanel2.OriginalSize = New System.Drawing.Size(0, 0)
        Me.DockPanel2.SavedDock = DevExpress.XtraBars.Docking.DockingStyle.Right
        Me.DockPanel2.SavedIndex = 0
        Me.DockPanel2.Size = New System.Drawing.Size(196, 397)
        Me.DockPanel2.Text = "Explorador"
        Me.DockPanel2.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Hidden
        '
        'DockPanel2_Container
        '
        Me.DockPanel2_Container.Location = New System.Drawing.Point(3, 20)
        Me.DockPanel2_Container.Name = "DockPanel2_Container"
        Me.DockPanel2_Container.Size = New System.Drawing.Size(190, 374)
        Me.DockPanel2_Container.TabIndex = 0
        '
        'DockPanel1
        '
        Me.DockPanel1.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.DockPanel1.Appearance.Options.UseBackColor = True
        Me.DockPanel1.Controls.Add(Me.DockPanel1_Container)
        Me.DockPanel1.Dock = DevExpress.XtraBars.Docking.DockingStyle.Right
        Me.DockPanel1.FloatSize = New System.Drawing.Size(270, 271)
        Me.DockPanel1.ID = New System.Guid("098713bc-8e08-4c39-8275-cf28f2d942ff")
        Me.DockPanel1.ImageIndex = 1
        Me.DockPanel1.Location = New System.Drawing.Point(0, 0)
        Me.DockPanel1.Name = "DockPanel1"
        Me.DockPanel1.OriginalSize = New System.Drawing.Size(0, 0)
        Me.DockPanel1.SavedDock = DevExpress.XtraBars.Docking.DockingStyle.Fill
        Me.DockPanel1.SavedIndex = 1
        Me.DockPanel1.SavedParent = Me.DockPanel2
        Me.DockPanel1.SavedTabbed = True
        Me.DockPanel1.Size = New System.Drawing.Size(202, 397)
        Me.DockPanel1.TabText = "Descripción"
        Me.DockPanel1.Text = "Descripción"
        Me.DockPanel1.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Hidden
        '
        'DockPanel1_Container
        '
        Me.DockPanel1_Container.Location = New System.Drawing.Point(3, 20)
        Me.DockPanel1_Container.Name = "DockPanel1_Container"
        Me.DockPanel1_Container.Size = New System.Drawing.Size(196, 374)
        Me.DockPanel1_Container.TabIndex = 0
        '
        'ImageListDock
        '
        Me.ImageListDock.ImageStream = CType(resources.GetObject("ImageListDock.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListDock.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListDock.Images.SetKeyName(0, "abrir vista16.ico")
        Me.ImageListDock.Images.SetKeyName(1, "configuracion de la vista16.ico")
        '
        'ImageLarge
        '
        Me.ImageLarge.ImageStream = CType(resources.GetObject("ImageLarge.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageLarge.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageLarge.Images.SetKeyName(0, "el otro.ico")
        Me.ImageLarge.Images.SetKeyName(1, "excel32.ico")
        Me.ImageLarge.Images.SetKeyName(2, "guardar32.ico")
        Me.ImageLarge.Images.SetKeyName(3, "mantenimiento de precios32.ico")
        Me.ImageLarge.Images.SetKeyName(4, "matrices32.ico")
        Me.ImageLarge.Images.SetKeyName(5, "recalcular este32.ico")
        Me.ImageLarge.Images.SetKeyName(6, "resumen pu32.ico")
        Me.ImageLarge.Images.SetKeyName(7, "guardar32.ico")
        Me.ImageLarge.Images.SetKeyName(8, "sistemas CAD32.ico")
        Me.ImageLarge.Images.SetKeyName(9, "sobrecostos32.ico")
        Me.ImageLarge.Images.SetKeyName(10, "32x32_6.ico")
        Me.ImageLarge.Images.SetKeyName(11, "ensamblados32.ico")
        Me.ImageLarge.Images.SetKeyName(12, "ayuda32.ico")
        Me.ImageLarge.Images.SetKeyName(13, "flechadereha32.ico")
        Me.ImageLarge.Images.SetKeyName(14, "flechaizquierda32.ico")
        Me.ImageLarge.Images.SetKeyName(15, "imprimir32.ico")
        Me.ImageLarge.Images.SetKeyName(16, "vista previa32.ico")
        Me.ImageLarge.Images.SetKeyName(17, "guardar formato32.ico")
        Me.ImageLarge.Images.SetKeyName(18, "leer formato32.ico")
        Me.ImageLarge.Images.SetKeyName(19, "insertar elemento al mismo nivel32.ico")
        Me.ImageLarge.Images.SetKeyName(20, "insertar elemento al siguiente nivel32.ico")
        Me.ImageLarge.Images.SetKeyName(21, "desglosar recurso32.ico")
        Me.ImageLarge.Images.SetKeyName(22, "exportar a excel32.ico")
        Me.ImageLarge.Images.SetKeyName(23, "mundo.ico")
        Me.ImageLarge.Images.SetKeyName(24, "bocina.ico")
        Me.ImageLarge.Images.SetKeyName(25, "ACROBAT32.ico")
        Me.ImageLarge.Images.SetKeyName(26, "excel32.ico")
        Me.ImageLarge.Images.SetKeyName(27, "html32.ico")
        Me.ImageLarge.Images.SetKeyName(28, "word32.ico")
        Me.ImageLarge.Images.SetKeyName(29, "desplegar matrices32.ico")
        Me.ImageLarge.Images.SetKeyName(30, "generadores activo32.ico")
        Me.ImageLarge.Images.SetKeyName(31, "ecostos32.ico")
        '
        'BarStaticItem1
        '
        Me.BarStaticItem1.Caption = "Archivo"
        Me.BarStaticItem1.Id = 0
        Me.BarStaticItem1.Name = "BarStaticItem1"
        Me.BarStaticItem1.TextAlignment = System.Drawing.StringAlignment.Near
        '
        'BarSubItem1
        '
        Me.BarSubItem1.Caption = "Ver"
        Me.BarSubItem1.Id = 1
        Me.BarSubItem1.Name = "BarSubItem1"
        '
        'BarSubItem4
        '
        Me.BarSubItem4.Caption = "Archivo"
        Me.BarSubItem4.Id = 5
        Me.BarSubItem4.Name = "BarSubItem4"
        '
        'BarStaticItem2
        '
        Me.BarStaticItem2.Caption = "Generar"
        Me.BarStaticItem2.Id = 6
        Me.BarStaticItem2.Name = "BarStaticItem2"
        Me.BarStaticItem2.TextAlignment = System.Drawing.StringAlignment.Near
        '
        'SeleccionarTodo
        '
        Me.SeleccionarTodo.Caption = "Seleccionar Todo"
        Me.SeleccionarTodo.Id = 18
        Me.SeleccionarTodo.Name = "SeleccionarTodo"
        '
        'EliminarSeleccion
        '
        Me.EliminarSeleccion.Caption = "Eliminar Selección"
        Me.EliminarSeleccion.Id = 19
        Me.EliminarSeleccion.Name = "EliminarSeleccion"
        '
        'Btnckeck
        '
        Me.Btnckeck.Caption = "Aplica Porcentajes:"
        Me.Btnckeck.Edit = Nothing
        Me.Btnckeck.EditValue = True
        Me.Btnckeck.Id = 27
        Me.Btnckeck.Name = "Btnckeck"
        Me.Btnckeck.Width = 10
        '
        'BtnAplicarPtj
        '
        Me.BtnAplicarPtj.AllowAllUp = True
        Me.BtnAplicarPtj.Caption = "Aplicar Porcentajes"
        Me.BtnAplicarPtj.Id = 28
        Me.BtnAplicarPtj.Name = "BtnAplicarPtj"
        Me.BtnAplicarPtj.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'btnInsertarMismoNivelHP
        '
        Me.btnInsertarMismoNivelHP.Caption = "Insertar en mismo nivel"
        Me.btnInsertarMismoNivelHP.Id = 31
        Me.btnInsertarMismoNivelHP.Name = "btnInsertarMismoNivelHP"
        '
        'btnInsertarSiguienteNivelHP
        '
        Me.btnInsertarSiguienteNivelHP.Caption = "Insertar en el siguiente nivel"
        Me.btnInsertarSiguienteNivelHP.Id = 32
        Me.btnInsertarSiguienteNivelHP.Name = "btnInsertarSiguienteNivelHP"
        '
        'btnEliminarRenglonHP
        '
        Me.btnEliminarRenglonHP.Caption = "Eliminar"
        Me.btnEliminarRenglonHP.Id = 33
        Me.btnEliminarRenglonHP.Name = "btnEliminarRenglonHP"
        '
        'btnDesasociarMatriz
        '
        Me.btnDesasociarMatriz.Caption = "Desasociar"
        Me.btnDesasociarMatriz.Id = 33
        Me.btnDesasociarMatriz.Name = "btnDesasociarMatriz"
        '
        'BarButtonItem4
        '
        Me.BarButtonItem4.Caption = "BarButtonItem4"
        Me.BarButtonItem4.Id = 41
        Me.BarButtonItem4.Name = "BarButtonItem4"
        '
        'SeleccionarTodoTree
        '
        Me.SeleccionarTodoTree.Caption = "Seleccionar Todo"
        Me.SeleccionarTodoTree.Id = 50
        Me.SeleccionarTodoTree.Name = "SeleccionarTodoTree"
        '
        'EliminarSeleccionTree
        '
        Me.EliminarSeleccionTree.Caption = "Eliminar Selección"
        Me.EliminarSeleccionTree.Id = 51
        Me.EliminarSeleccionTree.Name = "EliminarSeleccionTree"
        '
        'btnAbrirCadPredeterminado
        '
        Me.btnAbrirCadPredeterminado.Caption = "Abrir programa CAD instalado"
        Me.btnAbrirCadPredeterminado.Id = 43
        Me.btnAbrirCadPredeterminado.Name = "btnAbrirCadPredeterminado"
        '
        'btnAbrirOpusCad
        '
        Me.btnAbrirOpusCad.Caption = "Abrir OPUS CAD"
        Me.btnAbrirOpusCad.Id = 44
        Me.btnAbrirOpusCad.Name = "btnAbrirOpusCad"
        '
        'RepositoryItemMemoEdit1
        '
        Me.RepositoryItemMemoEdit1.Name = "RepositoryItemMemoEdit1"
        '
        'RepositorAplica
        '
        Me.RepositorAplica.Caption = "Check"
        Me.RepositorAplica.Name = "RepositorAplica"
        '
        'ToolTipController1
        '
        Me.ToolTipController1.InitialDelay = 1
        '
        'hideContainerRight
        '
        Me.hideContainerRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.hideContainerRight.Location = New System.Drawing.Point(1267, 65)
        Me.hideContainerRight.Name = "hideContainerRight"
        Me.hideContainerRight.Size = New System.Drawing.Size(22, 397)
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "abrir excel16.ico")
        Me.ImageList1.Images.SetKeyName(1, "el otro.ico")
        Me.ImageList1.Images.SetKeyName(2, "guardar32.ico")
        Me.ImageList1.Images.SetKeyName(3, "mantenimiento de precios32.ico")
        Me.ImageList1.Images.SetKeyName(4, "matrices32.ico")
        Me.ImageList1.Images.SetKeyName(5, "recalcular este32.ico")
        Me.ImageList1.Images.SetKeyName(6, "resumen pu16.ico")
        Me.ImageList1.Images.SetKeyName(7, "guardar32.ico")
        Me.ImageList1.Images.SetKeyName(8, "sistemas CAD16.ico")
        Me.ImageList1.Images.SetKeyName(9, "sobrecostos16.ico")
        Me.ImageList1.Images.SetKeyName(10, "32x32_6.ico")
        Me.ImageList1.Images.SetKeyName(11, "Matriz.gif")
        Me.ImageList1.Images.SetKeyName(12, "ayuda16.ico")
        Me.ImageList1.Images.SetKeyName(13, "flechadereha32.ico")
        Me.ImageList1.Images.SetKeyName(14, "flechaizquierda32.ico")
        Me.ImageList1.Images.SetKeyName(15, "abrir vista16.ico")
        Me.ImageList1.Images.SetKeyName(16, "configuracion de la vista16.ico")
        '
        'menuGenerar
        '
        Me.menuGenerar.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarSubItem4), New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem2)})
        Me.menuGenerar.Manager = Me.BarManager1
        Me.menuGenerar.Name = "menuGenerar"
        '
        'PopupCombo
        '
        Me.PopupCombo.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.SeleccionarTodo), New DevExpress.XtraBars.LinkPersistInfo(Me.EliminarSeleccion)})
        Me.PopupCombo.Manager = Me.BarManager1
        Me.PopupCombo.MenuAppearance.AppearanceMenu.Normal.BackColor = System.Drawing.Color.White
        Me.PopupCombo.MenuAppearance.AppearanceMenu.Normal.Options.UseBackColor = True
        Me.PopupCombo.MenuAppearance.SideStrip.BackColor = System.Drawing.Color.Gainsboro
        Me.PopupCombo.MenuAppearance.SideStrip.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.PopupCombo.MenuAppearance.SideStrip.Options.UseBackColor = True
        Me.PopupCombo.Name = "PopupCombo"
        '
        'Timer1
        '
        Me.Timer1.Interval = 3000
        '
        'menuHP
        '
        Me.menuHP.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnInsertarMismoNivelHP), New DevExpress.XtraBars.LinkPersistInfo(Me.btnInsertarSiguienteNivelHP), New DevExpress.XtraBars.LinkPersistInfo(Me.btnEliminarRenglonHP), New DevExpress.XtraBars.LinkPersistInfo(Me.btnDesasociarMatriz)})
        Me.menuHP.Manager = Me.BarManager1
        Me.menuHP.MenuAppearance.AppearanceMenu.Normal.BackColor = System.Drawing.Color.White
        Me.menuHP.MenuAppearance.AppearanceMenu.Normal.Options.UseBackColor = True
        Me.menuHP.MenuAppearance.SideStrip.BackColor = System.Drawing.Color.Gainsboro
        Me.menuHP.MenuAppearance.SideStrip.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.menuHP.MenuAppearance.SideStrip.Options.UseBackColor = True
        Me.menuHP.Name = "menuHP"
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
        'PopupTree
        '
        Me.PopupTree.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.SeleccionarTodoTree), New DevExpress.XtraBars.LinkPersistInfo(Me.EliminarSeleccionTree)})
        Me.PopupTree.Manager = Me.BarManager1
        Me.PopupTree.MenuAppearance.AppearanceMenu.Normal.BackColor = System.Drawing.Color.White
        Me.PopupTree.MenuAppearance.AppearanceMenu.Normal.Options.UseBackColor = True
        Me.PopupTree.MenuAppearance.SideStrip.BackColor = System.Drawing.Color.Gainsboro
        Me.PopupTree.MenuAppearance.SideStrip.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.PopupTree.MenuAppearance.SideStrip.Options.UseBackColor = True
        Me.PopupTree.Name = "PopupTree"
        '
        'menuImagenes
        '
        Me.menuImagenes.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnAbrirOpusCad), New DevExpress.XtraBars.LinkPersistInfo(Me.btnAbrirCadPredeterminado)})
        Me.menuImagenes.Manager = Me.BarManager1
        Me.menuImagenes.MenuAppearance.AppearanceMenu.Normal.BackColor = System.Drawing.Color.White
        Me.menuImagenes.MenuAppearance.AppearanceMenu.Normal.Options.UseBackColor = True
        Me.menuImagenes.MenuAppearance.SideStrip.BackColor = System.Drawing.Color.Gainsboro
        Me.menuImagenes.MenuAppearance.SideStrip.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.menuImagenes.MenuAppearance.SideStrip.Options.UseBackColor = True
        Me.menuImagenes.Name = "menuImagenes"
        '
        'ReplicaToolBar
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(1289, 462)
        Me.Controls.Add(Me.contenedorPrecios)
        Me.Controls.Add(Me.contenedorObra)
        Me.Controls.Add(Me.AutoHideContainer1)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.LookAndFeel.SkinName = "Office 2013"
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.MaximizeBox = False
        Me.Name = "ReplicaToolBar"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "Replica"
        Me.Text = "SynoTro"
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.menuValoresDefault, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.contenedorObra, System.ComponentModel.ISupportInitialize).EndInit()
        Me.contenedorObra.ResumeLayout(False)
        Me.contenedorObra.PerformLayout()
        CType(Me.txtObra.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDirObra.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.contenedorPrecios, System.ComponentModel.ISupportInitialize).EndInit()
        Me.contenedorPrecios.ResumeLayout(False)
        Me.contenedorPrecios.PerformLayout()
        CType(Me.menuExportar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DockManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AutoHideContainer1.ResumeLayout(False)
        Me.DockPanelDescripcion.ResumeLayout(False)
        Me.DockPanel3_Container.ResumeLayout(False)
        Me.DockPanel3_Container.PerformLayout()
        Me.DockPanel2.ResumeLayout(False)
        Me.DockPanel1.ResumeLayout(False)
        CType(Me.RepositoryItemMemoEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositorAplica, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.menuGenerar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupCombo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.menuHP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupTree, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.menuImagenes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
