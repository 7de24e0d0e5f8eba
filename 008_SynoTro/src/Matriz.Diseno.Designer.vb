Imports System.Collections.Generic
Imports System.ComponentModel
Imports FoxPro
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Reflection.Emit
Imports System.Runtime
Imports System.Runtime.InteropServices
Imports System.Math
Imports SpreadsheetGear

Imports Solucionador

Partial Class Matriz
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Puede modificarse utilizando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Matriz))
		Dim SerializableAppearanceObject1 As DevExpress.Utils.SerializableAppearanceObject = New DevExpress.Utils.SerializableAppearanceObject()
		Me.RepositorCeldaCXLS = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
		Me.BarAndDockingController1 = New DevExpress.XtraBars.BarAndDockingController(Me.components)
		Me.BarDockControl1 = New DevExpress.XtraBars.BarDockControl()
		Me.BarDockControl2 = New DevExpress.XtraBars.BarDockControl()
		Me.BarDockControl3 = New DevExpress.XtraBars.BarDockControl()
		Me.BarDockControl4 = New DevExpress.XtraBars.BarDockControl()
		Me.DockManager1 = New DevExpress.XtraBars.Docking.DockManager(Me.components)
		Me.hideContainerLeft = New DevExpress.XtraBars.Docking.AutoHideContainer()
		Me.DockPanel6 = New DevExpress.XtraBars.Docking.DockPanel()
		Me.DockPanel6_Container = New DevExpress.XtraBars.Docking.ControlContainer()
		Me.navBarControl1 = New DevExpress.XtraNavBar.NavBarControl()
		Me.navBarGroup1 = New DevExpress.XtraNavBar.NavBarGroup()
		Me.NavBarTexBox = New DevExpress.XtraNavBar.NavBarItem()
		Me.NavBarLabel = New DevExpress.XtraNavBar.NavBarItem()
		Me.NavBarComboBox = New DevExpress.XtraNavBar.NavBarItem()
		Me.NavBarGroupBox = New DevExpress.XtraNavBar.NavBarItem()
		Me.NavBarPictureBox = New DevExpress.XtraNavBar.NavBarItem()
		Me.NavBartree = New DevExpress.XtraNavBar.NavBarItem()
		Me.NavBarMatriz = New DevExpress.XtraNavBar.NavBarItem()
		Me.NavBarItemTexto = New DevExpress.XtraNavBar.NavBarItem()
		Me.NavBarWizard = New DevExpress.XtraNavBar.NavBarItem()
		Me.NavBarCheck = New DevExpress.XtraNavBar.NavBarItem()
		Me.NavBarRadio = New DevExpress.XtraNavBar.NavBarItem()
		Me.NavBarAbreExcel = New DevExpress.XtraNavBar.NavBarItem()
		Me.NavBarPorentajes = New DevExpress.XtraNavBar.NavBarItem()
		Me.NavBarHP = New DevExpress.XtraNavBar.NavBarItem()
		Me.NavBarPrecios = New DevExpress.XtraNavBar.NavBarItem()
		Me.imageList1 = New System.Windows.Forms.ImageList(Me.components)
		Me.hideContainerRight = New DevExpress.XtraBars.Docking.AutoHideContainer()
		Me.panelContainer1 = New DevExpress.XtraBars.Docking.DockPanel()
		Me.DockPanel2 = New DevExpress.XtraBars.Docking.DockPanel()
		Me.DockPanel2_Container = New DevExpress.XtraBars.Docking.ControlContainer()
		Me.comboBox1 = New System.Windows.Forms.ComboBox()
		Me.propertyGrid1 = New System.Windows.Forms.PropertyGrid()
		Me.DockPanel1 = New DevExpress.XtraBars.Docking.DockPanel()
		Me.DockPanel1_Container = New DevExpress.XtraBars.Docking.ControlContainer()
		Me.Conceptos1 = New SynoTro.Conceptos()
		Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
		Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
		Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
		Me.Panel1 = New System.Windows.Forms.Panel()
		Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
		Me.PopupMenu2 = New DevExpress.XtraBars.PopupMenu(Me.components)
		Me.MenuCAsignarMatriz = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCGuardarControl = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCEliminar = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCObtenerControl = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCObtenerControlPanel = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCCambiarTexto = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCAlinearA = New DevExpress.XtraBars.BarButtonItem()
		Me.PopupMenu1 = New DevExpress.XtraBars.PopupMenu(Me.components)
		Me.Izquierda = New DevExpress.XtraBars.BarButtonItem()
		Me.Centro = New DevExpress.XtraBars.BarButtonItem()
		Me.Derecha = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCAlinearTextoButton = New DevExpress.XtraBars.BarButtonItem()
		Me.PopupMenu3 = New DevExpress.XtraBars.PopupMenu(Me.components)
		Me.MenuCArriba = New DevExpress.XtraBars.BarButtonItem()
		Me.PopupMenuArriba = New DevExpress.XtraBars.PopupMenu(Me.components)
		Me.MenuCArribaIzq = New DevExpress.XtraBars.BarButtonItem()
		Me.MEnuCArribaCen = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCArribaDer = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCMedio = New DevExpress.XtraBars.BarButtonItem()
		Me.PopupMenuMedio = New DevExpress.XtraBars.PopupMenu(Me.components)
		Me.MenuCMedioIzq = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCMedioCen = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCMedioDer = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCAbajo = New DevExpress.XtraBars.BarButtonItem()
		Me.PopupMenuAbajo = New DevExpress.XtraBars.PopupMenu(Me.components)
		Me.MenuCAbajoIzq = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCAbajoCentro = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCAbajoDer = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCBuscarImagen = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCSetearPrincipal = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCImagenesDinamicas = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCEditarItems = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCEditarItemsTree = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCAsignarConceptos = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCAsignarFormula = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCAsignarVariables = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCTopes = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCVisible = New DevExpress.XtraBars.BarCheckItem()
		Me.MenuCAgregarHoja = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCEliminarHoja = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCCambiarToolTip = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCCambiarNombre = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCHabilitar = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCAgrupador = New DevExpress.XtraBars.BarCheckItem()
		Me.MenuCOrdenamiento = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCAsociarImagenButton = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCAlinearImagen = New DevExpress.XtraBars.BarButtonItem()
		Me.PopupMenuAlinearImagen = New DevExpress.XtraBars.PopupMenu(Me.components)
		Me.ImagenArriba = New DevExpress.XtraBars.BarButtonItem()
		Me.PopupMenuImagenArriba = New DevExpress.XtraBars.PopupMenu(Me.components)
		Me.ImagenArribaIzq = New DevExpress.XtraBars.BarButtonItem()
		Me.ImagenArribaCentro = New DevExpress.XtraBars.BarButtonItem()
		Me.ImagenArribaDer = New DevExpress.XtraBars.BarButtonItem()
		Me.ImagenMedio = New DevExpress.XtraBars.BarButtonItem()
		Me.PopupMenuImagenMedio = New DevExpress.XtraBars.PopupMenu(Me.components)
		Me.ImagenMedioIzq = New DevExpress.XtraBars.BarButtonItem()
		Me.ImagenMedioCentro = New DevExpress.XtraBars.BarButtonItem()
		Me.ImagenMedioDer = New DevExpress.XtraBars.BarButtonItem()
		Me.ImagenAbajo = New DevExpress.XtraBars.BarButtonItem()
		Me.PopupMenuImagenAbajo = New DevExpress.XtraBars.PopupMenu(Me.components)
		Me.ImagenAbajoIzq = New DevExpress.XtraBars.BarButtonItem()
		Me.ImagenAbajoCentro = New DevExpress.XtraBars.BarButtonItem()
		Me.ImagenAbajoDer = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCCambiarEstiloSolapa = New DevExpress.XtraBars.BarButtonItem()
		Me.PopupMenuEstilosSolapas = New DevExpress.XtraBars.PopupMenu(Me.components)
		Me.EstiloPestaña = New DevExpress.XtraBars.BarButtonItem()
		Me.EstiloBotones = New DevExpress.XtraBars.BarButtonItem()
		Me.EstiloBotonesLizos = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCAlinearPestañas = New DevExpress.XtraBars.BarButtonItem()
		Me.PopupMenuAlinearPestañas = New DevExpress.XtraBars.PopupMenu(Me.components)
		Me.ArribaPestañas = New DevExpress.XtraBars.BarButtonItem()
		Me.AbajoPestañas = New DevExpress.XtraBars.BarButtonItem()
		Me.DerechaPestañas = New DevExpress.XtraBars.BarButtonItem()
		Me.IzquierdaPestañas = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCCopiarControl = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCPegarControl = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCPegarControlPanel = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCAsociarExcel = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCProtegerMatriz = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCDesprotegerMatriz = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCHabilitada = New DevExpress.XtraBars.BarCheckItem()
		Me.MenuCMultiSelect = New DevExpress.XtraBars.BarCheckItem()
		Me.MenuCUnidadesDinamicas = New DevExpress.XtraBars.BarCheckItem()
		Me.MenuCAsociarCelda = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCDescripcionXLS = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCHPExcel = New DevExpress.XtraBars.BarCheckItem()
		Me.MenuCAsociaClave = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuCEsPlano = New DevExpress.XtraBars.BarCheckItem()
		Me.Bar3 = New DevExpress.XtraBars.Bar()
		Me.Guardar = New DevExpress.XtraBars.BarButtonItem()
		Me.Buscar = New DevExpress.XtraBars.BarButtonItem()
		Me.Insumos = New DevExpress.XtraBars.BarButtonItem()
		Me.Propiedades = New DevExpress.XtraBars.BarButtonItem()
		Me.Componentes = New DevExpress.XtraBars.BarButtonItem()
		Me.Bar1 = New DevExpress.XtraBars.Bar()
		Me.BarSubItem1 = New DevExpress.XtraBars.BarSubItem()
		Me.MenuPGuardarMatriz = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuPCerrarMatriz = New DevExpress.XtraBars.BarButtonItem()
		Me.BarSubItem2 = New DevExpress.XtraBars.BarSubItem()
		Me.MenuPComponentes = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuPInsumos = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuPPropiedades = New DevExpress.XtraBars.BarButtonItem()
		Me.BarSubItem3 = New DevExpress.XtraBars.BarSubItem()
		Me.MenuPEliminar = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuPObtenerControl = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuPGuardarControl = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuPCambiarNombre = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuPBuscarImagen = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuPAsignarInsumos = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuPAyuda = New DevExpress.XtraBars.BarSubItem()
		Me.MenuPAyudaOpusG = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuPLineaDJalrerex = New DevExpress.XtraBars.BarButtonItem()
		Me.MenuPAcercaDe = New DevExpress.XtraBars.BarButtonItem()
		Me.Bar2 = New DevExpress.XtraBars.Bar()
		Me.Bar4 = New DevExpress.XtraBars.Bar()
		Me.BarraCambiarLetra = New DevExpress.XtraBars.BarButtonItem()
		Me.BarraColorLetra = New DevExpress.XtraBars.BarButtonItem()
		Me.BarraColor = New DevExpress.XtraBars.BarButtonItem()
		Me.BarraTexto = New DevExpress.XtraBars.BarButtonItem()
		Me.BarraAlinearControles = New DevExpress.XtraBars.BarButtonItem()
		Me.BarraAlinearDerecha = New DevExpress.XtraBars.BarButtonItem()
		Me.BarraAlinearVertical = New DevExpress.XtraBars.BarButtonItem()
		Me.BarraAlinearAbajo = New DevExpress.XtraBars.BarButtonItem()
		Me.BarraIgualarTamanio = New DevExpress.XtraBars.BarButtonItem()
		Me.BarraIgualaralto = New DevExpress.XtraBars.BarButtonItem()
		Me.Bar5 = New DevExpress.XtraBars.Bar()
		Me.MenuCEditarDescripcion = New DevExpress.XtraBars.BarButtonItem()
		Me.Bar6 = New DevExpress.XtraBars.Bar()
		Me.IngresarLink = New DevExpress.XtraBars.BarButtonItem()
		Me.Bar7 = New DevExpress.XtraBars.Bar()
		Me.TextUnidad = New DevExpress.XtraBars.BarEditItem()
		Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
		Me.Bar8 = New DevExpress.XtraBars.Bar()
		Me.VolumenPrincipal = New DevExpress.XtraBars.BarEditItem()
		Me.RepositoryItemComboBox1 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
		Me.Bar9 = New DevExpress.XtraBars.Bar()
		Me.Sonido = New DevExpress.XtraBars.BarButtonItem()
		Me.Bar10 = New DevExpress.XtraBars.Bar()
		Me.Orden = New DevExpress.XtraBars.BarButtonItem()
		Me.Bar11 = New DevExpress.XtraBars.Bar()
		Me.btnAyuda = New DevExpress.XtraBars.BarButtonItem()
		Me.Bar12 = New DevExpress.XtraBars.Bar()
		Me.BtnPtj = New DevExpress.XtraBars.BarButtonItem()
		Me.Bar13 = New DevExpress.XtraBars.Bar()
		Me.btnDepurar = New DevExpress.XtraBars.BarButtonItem()
		Me.barExcel = New DevExpress.XtraBars.Bar()
		Me.btnReasociarExcel = New DevExpress.XtraBars.BarButtonItem()
		Me.ImageList3 = New System.Windows.Forms.ImageList(Me.components)
		Me.BarraColorE = New DevExpress.XtraBars.BarEditItem()
		Me.RepositoryItemColorEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemColorEdit()
		Me.BarEditItem2 = New DevExpress.XtraBars.BarEditItem()
		Me.RepositoryItemMemoEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit()
		Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem()
		Me.BarButtonItem2 = New DevExpress.XtraBars.BarButtonItem()
		Me.BarraColorFondoControles = New DevExpress.XtraBars.BarButtonItem()
		Me.BarButtonItem3 = New DevExpress.XtraBars.BarButtonItem()
		Me.ContextMenu3 = New System.Windows.Forms.ContextMenu()
		Me.ToolTipController1 = New DevExpress.Utils.ToolTipController(Me.components)
		CType(Me.RepositorCeldaCXLS, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.DockManager1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.hideContainerLeft.SuspendLayout()
		Me.DockPanel6.SuspendLayout()
		Me.DockPanel6_Container.SuspendLayout()
		CType(Me.navBarControl1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.hideContainerRight.SuspendLayout()
		Me.panelContainer1.SuspendLayout()
		Me.DockPanel2.SuspendLayout()
		Me.DockPanel2_Container.SuspendLayout()
		Me.DockPanel1.SuspendLayout()
		Me.DockPanel1_Container.SuspendLayout()
		CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PopupMenu2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PopupMenu3, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PopupMenuArriba, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PopupMenuMedio, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PopupMenuAbajo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PopupMenuAlinearImagen, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PopupMenuImagenArriba, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PopupMenuImagenMedio, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PopupMenuImagenAbajo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PopupMenuEstilosSolapas, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PopupMenuAlinearPestañas, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.RepositoryItemColorEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.RepositoryItemMemoEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'RepositorCeldaCXLS
		'
		Me.RepositorCeldaCXLS.AutoHeight = False
		Me.RepositorCeldaCXLS.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
		Me.RepositorCeldaCXLS.Name = "RepositorCeldaCXLS"
		'
		'BarAndDockingController1
		'
		Me.BarAndDockingController1.AppearancesBar.MainMenu.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
		Me.BarAndDockingController1.AppearancesBar.MainMenu.Options.UseBackColor = True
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
		Me.BarAndDockingController1.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Office2003
		Me.BarAndDockingController1.PaintStyleName = "OfficeXP"
		'
		'BarDockControl1
		'
		Me.BarDockControl1.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
		Me.BarDockControl1.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
		Me.BarDockControl1.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal
		Me.BarDockControl1.Appearance.Options.UseBackColor = True
		Me.BarDockControl1.CausesValidation = False
		Me.BarDockControl1.Dock = System.Windows.Forms.DockStyle.Top
		Me.BarDockControl1.Location = New System.Drawing.Point(0, 0)
		Me.BarDockControl1.Size = New System.Drawing.Size(1250, 202)
		'
		'BarDockControl2
		'
		Me.BarDockControl2.CausesValidation = False
		Me.BarDockControl2.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.BarDockControl2.Location = New System.Drawing.Point(0, 517)
		Me.BarDockControl2.Size = New System.Drawing.Size(1250, 0)
		'
		'BarDockControl3
		'
		Me.BarDockControl3.CausesValidation = False
		Me.BarDockControl3.Dock = System.Windows.Forms.DockStyle.Left
		Me.BarDockControl3.Location = New System.Drawing.Point(0, 202)
		Me.BarDockControl3.Size = New System.Drawing.Size(0, 315)
		'
		'BarDockControl4
		'
		Me.BarDockControl4.CausesValidation = False
		Me.BarDockControl4.Dock = System.Windows.Forms.DockStyle.Right
		Me.BarDockControl4.Location = New System.Drawing.Point(1250, 202)
		Me.BarDockControl4.Size = New System.Drawing.Size(0, 315)
		'
		'DockManager1
		'
		Me.DockManager1.AutoHideContainers.AddRange(New DevExpress.XtraBars.Docking.AutoHideContainer() {Me.hideContainerLeft, Me.hideContainerRight})
		Me.DockManager1.Controller = Me.BarAndDockingController1
		Me.DockManager1.Form = Me
		Me.DockManager1.Images = Me.ImageList2
		Me.DockManager1.TopZIndexControls.AddRange(New String() {"DevExpress.XtraBars.BarDockControl", "System.Windows.Forms.StatusBar"})
		'
		'hideContainerLeft
		'
		Me.hideContainerLeft.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(254, Byte), Integer))
		Me.hideContainerLeft.Controls.Add(Me.DockPanel6)
		Me.hideContainerLeft.Dock = System.Windows.Forms.DockStyle.Left
		Me.hideContainerLeft.Location = New System.Drawing.Point(0, 202)
		Me.hideContainerLeft.Name = "hideContainerLeft"
		Me.hideContainerLeft.Size = New System.Drawing.Size(22, 315)
		'
		'DockPanel6
		'
		Me.DockPanel6.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
		Me.DockPanel6.Appearance.Options.UseBackColor = True
		Me.DockPanel6.Controls.Add(Me.DockPanel6_Container)
		Me.DockPanel6.Dock = DevExpress.XtraBars.Docking.DockingStyle.Left
		Me.DockPanel6.FloatSize = New System.Drawing.Size(154, 369)
		Me.DockPanel6.ID = New System.Guid("da608511-fd76-4635-af9c-d5a0c4e3ebe5")
		Me.DockPanel6.ImageIndex = 3
		Me.DockPanel6.Location = New System.Drawing.Point(0, 0)
		Me.DockPanel6.Name = "DockPanel6"
		Me.DockPanel6.OriginalSize = New System.Drawing.Size(0, 0)
		Me.DockPanel6.SavedDock = DevExpress.XtraBars.Docking.DockingStyle.Left
		Me.DockPanel6.SavedIndex = 0
		Me.DockPanel6.Size = New System.Drawing.Size(192, 363)
		Me.DockPanel6.Text = "Componentes"
		Me.DockPanel6.Visibility = DevExpress.XtraBars.Docking.DockVisibility.AutoHide
		'
		'DockPanel6_Container
		'
		Me.DockPanel6_Container.Controls.Add(Me.navBarControl1)
		Me.DockPanel6_Container.Location = New System.Drawing.Point(4, 21)
		Me.DockPanel6_Container.Name = "DockPanel6_Container"
		Me.DockPanel6_Container.Size = New System.Drawing.Size(184, 312)
		Me.DockPanel6_Container.TabIndex = 0
		'
		'navBarControl1
		'
		Me.navBarControl1.ActiveGroup = Me.navBarGroup1
		Me.navBarControl1.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
		Me.navBarControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
		Me.navBarControl1.ContentButtonHint = Nothing
		Me.navBarControl1.Dock = System.Windows.Forms.DockStyle.Left
		Me.navBarControl1.DragDropFlags = DevExpress.XtraNavBar.NavBarDragDrop.None
		Me.navBarControl1.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.navBarControl1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.navBarControl1.Groups.AddRange(New DevExpress.XtraNavBar.NavBarGroup() {Me.navBarGroup1})
		Me.navBarControl1.HideGroupCaptions = True
		Me.navBarControl1.Items.AddRange(New DevExpress.XtraNavBar.NavBarItem() {Me.NavBarTexBox, Me.NavBarLabel, Me.NavBarComboBox, Me.NavBarGroupBox, Me.NavBarPictureBox, Me.NavBartree, Me.NavBarMatriz, Me.NavBarItemTexto, Me.NavBarWizard, Me.NavBarCheck, Me.NavBarRadio, Me.NavBarAbreExcel, Me.NavBarPorentajes, Me.NavBarHP, Me.NavBarPrecios})
		Me.navBarControl1.Location = New System.Drawing.Point(0, 0)
		Me.navBarControl1.Name = "navBarControl1"
		Me.navBarControl1.OptionsNavPane.ExpandedWidth = 184
		Me.navBarControl1.Size = New System.Drawing.Size(184, 312)
		Me.navBarControl1.SmallImages = Me.imageList1
		Me.navBarControl1.TabIndex = 15
		Me.navBarControl1.Text = "navBarControl1"
		Me.navBarControl1.View = New DevExpress.XtraNavBar.ViewInfo.Office3ViewInfoRegistrator()
		'
		'navBarGroup1
		'
		Me.navBarGroup1.Caption = "Componentes"
		Me.navBarGroup1.Expanded = True
		Me.navBarGroup1.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.LargeIconsText
		Me.navBarGroup1.ItemLinks.AddRange(New DevExpress.XtraNavBar.NavBarItemLink() {New DevExpress.XtraNavBar.NavBarItemLink(Me.NavBarTexBox), New DevExpress.XtraNavBar.NavBarItemLink(Me.NavBarLabel), New DevExpress.XtraNavBar.NavBarItemLink(Me.NavBarComboBox), New DevExpress.XtraNavBar.NavBarItemLink(Me.NavBarGroupBox), New DevExpress.XtraNavBar.NavBarItemLink(Me.NavBarPictureBox), New DevExpress.XtraNavBar.NavBarItemLink(Me.NavBartree), New DevExpress.XtraNavBar.NavBarItemLink(Me.NavBarMatriz), New DevExpress.XtraNavBar.NavBarItemLink(Me.NavBarItemTexto), New DevExpress.XtraNavBar.NavBarItemLink(Me.NavBarWizard), New DevExpress.XtraNavBar.NavBarItemLink(Me.NavBarCheck), New DevExpress.XtraNavBar.NavBarItemLink(Me.NavBarRadio), New DevExpress.XtraNavBar.NavBarItemLink(Me.NavBarAbreExcel), New DevExpress.XtraNavBar.NavBarItemLink(Me.NavBarPorentajes), New DevExpress.XtraNavBar.NavBarItemLink(Me.NavBarHP), New DevExpress.XtraNavBar.NavBarItemLink(Me.NavBarPrecios)})
		Me.navBarGroup1.Name = "navBarGroup1"
		'
		'NavBarTexBox
		'
		Me.NavBarTexBox.Caption = "Cantidad"
		Me.NavBarTexBox.Name = "NavBarTexBox"
		Me.NavBarTexBox.SmallImageIndex = 0
		'
		'NavBarLabel
		'
		Me.NavBarLabel.Caption = "Título"
		Me.NavBarLabel.Name = "NavBarLabel"
		Me.NavBarLabel.SmallImageIndex = 5
		'
		'NavBarComboBox
		'
		Me.NavBarComboBox.Caption = "Lista De Selección"
		Me.NavBarComboBox.Name = "NavBarComboBox"
		Me.NavBarComboBox.SmallImageIndex = 1
		'
		'NavBarGroupBox
		'
		Me.NavBarGroupBox.Caption = "Marco"
		Me.NavBarGroupBox.Name = "NavBarGroupBox"
		Me.NavBarGroupBox.SmallImageIndex = 2
		'
		'NavBarPictureBox
		'
		Me.NavBarPictureBox.Caption = "Archivo Multimedia"
		Me.NavBarPictureBox.Name = "NavBarPictureBox"
		Me.NavBarPictureBox.SmallImageIndex = 3
		'
		'NavBartree
		'
		Me.NavBartree.Caption = "Estructura De Selección"
		Me.NavBartree.Name = "NavBartree"
		Me.NavBartree.SmallImageIndex = 4
		'
		'NavBarMatriz
		'
		Me.NavBarMatriz.Caption = "Matriz"
		Me.NavBarMatriz.Name = "NavBarMatriz"
		Me.NavBarMatriz.SmallImageIndex = 8
		'
		'NavBarItemTexto
		'
		Me.NavBarItemTexto.Caption = "Texto"
		Me.NavBarItemTexto.Name = "NavBarItemTexto"
		Me.NavBarItemTexto.SmallImageIndex = 9
		'
		'NavBarWizard
		'
		Me.NavBarWizard.Caption = "Wizard"
		Me.NavBarWizard.Name = "NavBarWizard"
		Me.NavBarWizard.SmallImageIndex = 10
		'
		'NavBarCheck
		'
		Me.NavBarCheck.Caption = "Casilla de Verificación"
		Me.NavBarCheck.Name = "NavBarCheck"
		Me.NavBarCheck.SmallImageIndex = 11
		'
		'NavBarRadio
		'
		Me.NavBarRadio.Caption = "Botón de Opción"
		Me.NavBarRadio.Name = "NavBarRadio"
		Me.NavBarRadio.SmallImageIndex = 12
		'
		'NavBarAbreExcel
		'
		Me.NavBarAbreExcel.Caption = "Abrir Excel"
		Me.NavBarAbreExcel.Name = "NavBarAbreExcel"
		Me.NavBarAbreExcel.SmallImageIndex = 13
		'
		'NavBarPorentajes
		'
		Me.NavBarPorentajes.Caption = "Porcentajes"
		Me.NavBarPorentajes.Name = "NavBarPorentajes"
		Me.NavBarPorentajes.SmallImageIndex = 14
		'
		'NavBarHP
		'
		Me.NavBarHP.Caption = "Hoja de Presupuesto"
		Me.NavBarHP.Name = "NavBarHP"
		'
		'NavBarPrecios
		'
		Me.NavBarPrecios.Caption = "Precios"
		Me.NavBarPrecios.Name = "NavBarPrecios"
		'
		'imageList1
		'
		Me.imageList1.ImageStream = CType(resources.GetObject("imageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.imageList1.TransparentColor = System.Drawing.Color.SlateGray
		Me.imageList1.Images.SetKeyName(0, "")
		Me.imageList1.Images.SetKeyName(1, "")
		Me.imageList1.Images.SetKeyName(2, "")
		Me.imageList1.Images.SetKeyName(3, "")
		Me.imageList1.Images.SetKeyName(4, "")
		Me.imageList1.Images.SetKeyName(5, "")
		Me.imageList1.Images.SetKeyName(6, "")
		Me.imageList1.Images.SetKeyName(7, "")
		Me.imageList1.Images.SetKeyName(8, "")
		Me.imageList1.Images.SetKeyName(9, "")
		Me.imageList1.Images.SetKeyName(10, "")
		Me.imageList1.Images.SetKeyName(11, "")
		Me.imageList1.Images.SetKeyName(12, "")
		Me.imageList1.Images.SetKeyName(13, "Excel.gif")
		Me.imageList1.Images.SetKeyName(14, "conf porcentajes.ico")
		'
		'hideContainerRight
		'
		Me.hideContainerRight.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(254, Byte), Integer))
		Me.hideContainerRight.Controls.Add(Me.panelContainer1)
		Me.hideContainerRight.Dock = System.Windows.Forms.DockStyle.Right
		Me.hideContainerRight.Location = New System.Drawing.Point(1228, 202)
		Me.hideContainerRight.Name = "hideContainerRight"
		Me.hideContainerRight.Size = New System.Drawing.Size(22, 315)
		'
		'panelContainer1
		'
		Me.panelContainer1.ActiveChild = Me.DockPanel2
		Me.panelContainer1.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
		Me.panelContainer1.Appearance.Options.UseBackColor = True
		Me.panelContainer1.Controls.Add(Me.DockPanel1)
		Me.panelContainer1.Controls.Add(Me.DockPanel2)
		Me.panelContainer1.Dock = DevExpress.XtraBars.Docking.DockingStyle.Right
		Me.panelContainer1.FloatSize = New System.Drawing.Size(270, 271)
		Me.panelContainer1.ID = New System.Guid("8638b3e2-19cf-431e-8bc3-64c40a49c320")
		Me.panelContainer1.ImageIndex = 9
		Me.panelContainer1.Location = New System.Drawing.Point(0, 0)
		Me.panelContainer1.Name = "panelContainer1"
		Me.panelContainer1.OriginalSize = New System.Drawing.Size(0, 0)
		Me.panelContainer1.SavedDock = DevExpress.XtraBars.Docking.DockingStyle.Right
		Me.panelContainer1.SavedIndex = 0
		Me.panelContainer1.Size = New System.Drawing.Size(336, 498)
		Me.panelContainer1.Tabbed = True
		Me.panelContainer1.Text = "panelContainer1"
		Me.panelContainer1.Visibility = DevExpress.XtraBars.Docking.DockVisibility.AutoHide
		'
		'DockPanel2
		'
		Me.DockPanel2.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
		Me.DockPanel2.Appearance.Options.UseBackColor = True
		Me.DockPanel2.Controls.Add(Me.DockPanel2_Container)
		Me.DockPanel2.Dock = DevExpress.XtraBars.Docking.DockingStyle.Fill
		Me.DockPanel2.FloatSize = New System.Drawing.Size(270, 271)
		Me.DockPanel2.ID = New System.Guid("ae0f7268-d939-4c77-a3b9-9c48b5bfb138")
		Me.DockPanel2.ImageIndex = 9
		Me.DockPanel2.Location = New System.Drawing.Point(4, 25)
		Me.DockPanel2.Name = "DockPanel2"
		Me.DockPanel2.OriginalSize = New System.Drawing.Size(0, 0)
		Me.DockPanel2.Size = New System.Drawing.Size(328, 468)
		Me.DockPanel2.Text = "Propiedades"
		'
		'DockPanel2_Container
		'
		Me.DockPanel2_Container.Controls.Add(Me.comboBox1)
		Me.DockPanel2_Container.Controls.Add(Me.propertyGrid1)
		Me.DockPanel2_Container.Location = New System.Drawing.Point(0, 0)
		Me.DockPanel2_Container.Name = "DockPanel2_Container"
		Me.DockPanel2_Container.Size = New System.Drawing.Size(328, 435)
		Me.DockPanel2_Container.TabIndex = 0
		'
		'comboBox1
		'
		Me.comboBox1.Dock = System.Windows.Forms.DockStyle.Top
		Me.comboBox1.Location = New System.Drawing.Point(0, 0)
		Me.comboBox1.Name = "comboBox1"
		Me.comboBox1.Size = New System.Drawing.Size(328, 21)
		Me.comboBox1.TabIndex = 4
		'
		'propertyGrid1
		'
		Me.propertyGrid1.CommandsBackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
		Me.propertyGrid1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.propertyGrid1.HelpVisible = False
		Me.propertyGrid1.LineColor = System.Drawing.SystemColors.ScrollBar
		Me.propertyGrid1.Location = New System.Drawing.Point(0, 0)
		Me.propertyGrid1.Name = "propertyGrid1"
		Me.propertyGrid1.PropertySort = System.Windows.Forms.PropertySort.Alphabetical
		Me.propertyGrid1.Size = New System.Drawing.Size(328, 435)
		Me.propertyGrid1.TabIndex = 2
		Me.propertyGrid1.ToolbarVisible = False
		'
		'DockPanel1
		'
		Me.DockPanel1.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
		Me.DockPanel1.Appearance.Options.UseBackColor = True
		Me.DockPanel1.Controls.Add(Me.DockPanel1_Container)
		Me.DockPanel1.Dock = DevExpress.XtraBars.Docking.DockingStyle.Fill
		Me.DockPanel1.FloatSize = New System.Drawing.Size(270, 271)
		Me.DockPanel1.ID = New System.Guid("098713bc-8e08-4c39-8275-cf28f2d942ff")
		Me.DockPanel1.ImageIndex = 7
		Me.DockPanel1.Location = New System.Drawing.Point(4, 25)
		Me.DockPanel1.Name = "DockPanel1"
		Me.DockPanel1.OriginalSize = New System.Drawing.Size(0, 0)
		Me.DockPanel1.Size = New System.Drawing.Size(328, 468)
		Me.DockPanel1.TabText = "Recursos"
		Me.DockPanel1.Text = "Recursos"
		'
		'DockPanel1_Container
		'
		Me.DockPanel1_Container.Controls.Add(Me.Conceptos1)
		Me.DockPanel1_Container.Location = New System.Drawing.Point(0, 0)
		Me.DockPanel1_Container.Name = "DockPanel1_Container"
		Me.DockPanel1_Container.Size = New System.Drawing.Size(328, 435)
		Me.DockPanel1_Container.TabIndex = 0
		'
		'Conceptos1
		'
		Me.Conceptos1.Location = New System.Drawing.Point(0, 0)
		Me.Conceptos1.LookAndFeel.SkinName = "Money Twins"
		Me.Conceptos1.LookAndFeel.UseDefaultLookAndFeel = False
		Me.Conceptos1.Name = "Conceptos1"
		Me.Conceptos1.RepositorCeldaCXLS = Me.RepositorCeldaCXLS
		Me.Conceptos1.Size = New System.Drawing.Size(400, 284)
		Me.Conceptos1.TabIndex = 0
		'
		'ImageList2
		'
		Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.ImageList2.TransparentColor = System.Drawing.Color.Magenta
		Me.ImageList2.Images.SetKeyName(0, "")
		Me.ImageList2.Images.SetKeyName(1, "")
		Me.ImageList2.Images.SetKeyName(2, "")
		Me.ImageList2.Images.SetKeyName(3, "")
		Me.ImageList2.Images.SetKeyName(4, "")
		Me.ImageList2.Images.SetKeyName(5, "")
		Me.ImageList2.Images.SetKeyName(6, "")
		Me.ImageList2.Images.SetKeyName(7, "")
		Me.ImageList2.Images.SetKeyName(8, "")
		Me.ImageList2.Images.SetKeyName(9, "")
		Me.ImageList2.Images.SetKeyName(10, "")
		Me.ImageList2.Images.SetKeyName(11, "")
		Me.ImageList2.Images.SetKeyName(12, "")
		Me.ImageList2.Images.SetKeyName(13, "")
		Me.ImageList2.Images.SetKeyName(14, "")
		Me.ImageList2.Images.SetKeyName(15, "")
		Me.ImageList2.Images.SetKeyName(16, "")
		Me.ImageList2.Images.SetKeyName(17, "")
		Me.ImageList2.Images.SetKeyName(18, "")
		Me.ImageList2.Images.SetKeyName(19, "")
		Me.ImageList2.Images.SetKeyName(20, "")
		Me.ImageList2.Images.SetKeyName(21, "")
		Me.ImageList2.Images.SetKeyName(22, "")
		Me.ImageList2.Images.SetKeyName(23, "")
		Me.ImageList2.Images.SetKeyName(24, "")
		Me.ImageList2.Images.SetKeyName(25, "")
		Me.ImageList2.Images.SetKeyName(26, "")
		Me.ImageList2.Images.SetKeyName(27, "")
		Me.ImageList2.Images.SetKeyName(28, "")
		'
		'SaveFileDialog1
		'
		Me.SaveFileDialog1.OverwritePrompt = False
		'
		'Panel1
		'
		Me.Panel1.AllowDrop = True
		Me.Panel1.AutoScroll = True
		Me.Panel1.BackgroundImage = CType(resources.GetObject("Panel1.BackgroundImage"), System.Drawing.Image)
		Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.Panel1.ImeMode = System.Windows.Forms.ImeMode.[On]
		Me.Panel1.Location = New System.Drawing.Point(22, 202)
		Me.Panel1.Name = "Panel1"
		Me.BarManager1.SetPopupContextMenu(Me.Panel1, Me.PopupMenu2)
		Me.Panel1.Size = New System.Drawing.Size(1206, 315)
		Me.Panel1.TabIndex = 16
		Me.Panel1.Tag = "Panel1"
		'
		'BarManager1
		'
		Me.BarManager1.AllowCustomization = False
		Me.BarManager1.AllowMoveBarOnToolbar = False
		Me.BarManager1.AllowQuickCustomization = False
		Me.BarManager1.AllowShowToolbarsPopup = False
		Me.BarManager1.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.Bar3, Me.Bar1, Me.Bar2, Me.Bar4, Me.Bar5, Me.Bar6, Me.Bar7, Me.Bar8, Me.Bar9, Me.Bar10, Me.Bar11, Me.Bar12, Me.Bar13, Me.barExcel})
		Me.BarManager1.Categories.AddRange(New DevExpress.XtraBars.BarManagerCategory() {New DevExpress.XtraBars.BarManagerCategory("Built-in Menus", New System.Guid("6d73aa02-063b-40ae-90bc-b4e297d3fda3")), New DevExpress.XtraBars.BarManagerCategory("File", New System.Guid("8081e35f-2462-429e-8bde-e2b057fede88")), New DevExpress.XtraBars.BarManagerCategory("Edit", New System.Guid("5dbc1db5-e2aa-4074-9e00-8cfdf96c8874")), New DevExpress.XtraBars.BarManagerCategory("Standard", New System.Guid("68785440-0f37-41ba-b3ce-d4449840633c")), New DevExpress.XtraBars.BarManagerCategory("View", New System.Guid("24709f65-b7d6-48d8-abde-28452b21ce65")), New DevExpress.XtraBars.BarManagerCategory("Window", New System.Guid("1d7df329-cc52-4613-9402-c3016f5e0f99")), New DevExpress.XtraBars.BarManagerCategory("Status", New System.Guid("bfa341c2-f527-4c8b-a51e-6eb8a20fd97c")), New DevExpress.XtraBars.BarManagerCategory("Layouts", New System.Guid("7caa7b61-ba4f-4bb0-b110-694ff505daf1")), New DevExpress.XtraBars.BarManagerCategory("PainStyles", New System.Guid("8b30649e-f2d7-40ce-97c3-252f48a948fb"))})
		Me.BarManager1.Controller = Me.BarAndDockingController1
		Me.BarManager1.DockControls.Add(Me.BarDockControl1)
		Me.BarManager1.DockControls.Add(Me.BarDockControl2)
		Me.BarManager1.DockControls.Add(Me.BarDockControl3)
		Me.BarManager1.DockControls.Add(Me.BarDockControl4)
		Me.BarManager1.DockManager = Me.DockManager1
		Me.BarManager1.Form = Me
		Me.BarManager1.Images = Me.ImageList3
		Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.Insumos, Me.Propiedades, Me.Guardar, Me.Componentes, Me.BarSubItem1, Me.BarSubItem2, Me.BarSubItem3, Me.MenuPGuardarMatriz, Me.MenuPCerrarMatriz, Me.MenuPComponentes, Me.MenuPInsumos, Me.MenuPPropiedades, Me.MenuPEliminar, Me.MenuPBuscarImagen, Me.MenuPCambiarNombre, Me.MenuPGuardarControl, Me.MenuPObtenerControl, Me.MenuPAsignarInsumos, Me.MenuCEliminar, Me.MenuCBuscarImagen, Me.MenuCEditarItems, Me.MenuCCambiarTexto, Me.MenuCGuardarControl, Me.MenuCObtenerControl, Me.MenuCAsignarConceptos, Me.MenuCAsignarFormula, Me.MenuCSetearPrincipal, Me.MenuCObtenerControlPanel, Me.BarraCambiarLetra, Me.BarraColorLetra, Me.BarraColor, Me.BarraTexto, Me.BarraColorE, Me.BarEditItem2, Me.BarButtonItem1, Me.MenuCTopes, Me.BarButtonItem2, Me.BarraAlinearControles, Me.BarraColorFondoControles, Me.BarraAlinearVertical, Me.BarraIgualarTamanio, Me.BarraAlinearDerecha, Me.BarraAlinearAbajo, Me.BarraIgualaralto, Me.Buscar, Me.MenuCEditarItemsTree, Me.MenuCCambiarNombre, Me.MenuCVisible, Me.MenuCAsignarVariables, Me.MenuCEditarDescripcion, Me.MenuCAgregarHoja, Me.BarButtonItem3, Me.MenuCEliminarHoja, Me.MenuCCambiarToolTip, Me.MenuCImagenesDinamicas, Me.MenuCHabilitar, Me.IngresarLink, Me.TextUnidad, Me.VolumenPrincipal, Me.MenuCAgrupador, Me.Sonido, Me.MenuCOrdenamiento, Me.MenuCAlinearA, Me.Izquierda, Me.Derecha, Me.Centro, Me.Orden, Me.MenuCAsignarMatriz, Me.MenuCAsociarImagenButton, Me.MenuCAlinearTextoButton, Me.MenuCArribaIzq, Me.MEnuCArribaCen, Me.MenuCArribaDer, Me.MenuCMedioIzq, Me.MenuCMedioCen, Me.MenuCMedioDer, Me.MenuCAbajoIzq, Me.MenuCAbajoCentro, Me.MenuCAbajoDer, Me.MenuCArriba, Me.MenuCMedio, Me.MenuCAbajo, Me.MenuCAlinearImagen, Me.ImagenArriba, Me.ImagenMedio, Me.ImagenAbajo, Me.ImagenArribaIzq, Me.ImagenArribaCentro, Me.ImagenArribaDer, Me.ImagenMedioIzq, Me.ImagenMedioCentro, Me.ImagenMedioDer, Me.ImagenAbajoIzq, Me.ImagenAbajoCentro, Me.ImagenAbajoDer, Me.MenuCCambiarEstiloSolapa, Me.EstiloPestaña, Me.EstiloBotones, Me.EstiloBotonesLizos, Me.MenuCAlinearPestañas, Me.ArribaPestañas, Me.AbajoPestañas, Me.DerechaPestañas, Me.IzquierdaPestañas, Me.MenuCCopiarControl, Me.MenuCPegarControl, Me.MenuCPegarControlPanel, Me.MenuCAsociarExcel, Me.MenuCProtegerMatriz, Me.MenuCDesprotegerMatriz, Me.MenuCHabilitada, Me.MenuCMultiSelect, Me.MenuPAyuda, Me.MenuPAyudaOpusG, Me.MenuPLineaDJalrerex, Me.btnAyuda, Me.MenuCAsociarCelda, Me.MenuCUnidadesDinamicas, Me.MenuCDescripcionXLS, Me.MenuPAcercaDe, Me.BtnPtj, Me.btnDepurar, Me.MenuCHPExcel, Me.MenuCAsociaClave, Me.btnReasociarExcel, Me.MenuCEsPlano})
		Me.BarManager1.MainMenu = Me.Bar1
		Me.BarManager1.MaxItemId = 221
		Me.BarManager1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemColorEdit1, Me.RepositoryItemMemoEdit1, Me.RepositoryItemTextEdit1, Me.RepositoryItemComboBox1})
		'
		'PopupMenu2
		'
		Me.PopupMenu2.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCAsignarMatriz), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCGuardarControl, True), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCEliminar, True), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCObtenerControl), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCObtenerControlPanel), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCCambiarTexto, True), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCAlinearA), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCAlinearTextoButton), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCBuscarImagen, True), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCSetearPrincipal), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCImagenesDinamicas), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCEditarItems, True), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCEditarItemsTree), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCAsignarConceptos), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCAsignarFormula), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCAsignarVariables), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCTopes), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCVisible, True), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCAgregarHoja), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCEliminarHoja), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCCambiarToolTip, True), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCCambiarNombre), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCHabilitar), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCAgrupador), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCOrdenamiento), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCAsociarImagenButton, True), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCAlinearImagen), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCCambiarEstiloSolapa), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCAlinearPestañas), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCCopiarControl), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCPegarControl), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCPegarControlPanel), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCAsociarExcel, True), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCProtegerMatriz, True), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCDesprotegerMatriz), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCHabilitada), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCMultiSelect), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCUnidadesDinamicas), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCAsociarCelda), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCDescripcionXLS), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCHPExcel), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCAsociaClave, True), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCEsPlano)})
		Me.PopupMenu2.Manager = Me.BarManager1
		Me.PopupMenu2.MenuAppearance.SideStrip.BackColor = System.Drawing.Color.Gainsboro
		Me.PopupMenu2.MenuAppearance.SideStrip.BackColor2 = System.Drawing.Color.WhiteSmoke
		Me.PopupMenu2.MenuAppearance.SideStrip.Options.UseBackColor = True
		Me.PopupMenu2.Name = "PopupMenu2"
		'
		'MenuCAsignarMatriz
		'
		Me.MenuCAsignarMatriz.Caption = "Asociar Matriz"
		Me.MenuCAsignarMatriz.Id = 161
		Me.MenuCAsignarMatriz.ImageIndex = 42
		Me.MenuCAsignarMatriz.Name = "MenuCAsignarMatriz"
		'
		'MenuCGuardarControl
		'
		Me.MenuCGuardarControl.Caption = "Guardar Control"
		Me.MenuCGuardarControl.Id = 110
		Me.MenuCGuardarControl.ImageIndex = 5
		Me.MenuCGuardarControl.Name = "MenuCGuardarControl"
		'
		'MenuCEliminar
		'
		Me.MenuCEliminar.Caption = "Eliminar"
		Me.MenuCEliminar.Id = 105
		Me.MenuCEliminar.ImageIndex = 12
		Me.MenuCEliminar.Name = "MenuCEliminar"
		'
		'MenuCObtenerControl
		'
		Me.MenuCObtenerControl.Caption = "Obtener Control"
		Me.MenuCObtenerControl.Id = 111
		Me.MenuCObtenerControl.ImageIndex = 8
		Me.MenuCObtenerControl.Name = "MenuCObtenerControl"
		'
		'MenuCObtenerControlPanel
		'
		Me.MenuCObtenerControlPanel.Caption = "Obtener Control"
		Me.MenuCObtenerControlPanel.Id = 116
		Me.MenuCObtenerControlPanel.ImageIndex = 8
		Me.MenuCObtenerControlPanel.Name = "MenuCObtenerControlPanel"
		'
		'MenuCCambiarTexto
		'
		Me.MenuCCambiarTexto.Caption = "Cambiar Texto"
		Me.MenuCCambiarTexto.Id = 109
		Me.MenuCCambiarTexto.ImageIndex = 10
		Me.MenuCCambiarTexto.Name = "MenuCCambiarTexto"
		'
		'MenuCAlinearA
		'
		Me.MenuCAlinearA.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
		Me.MenuCAlinearA.Caption = "Alinear Texto"
		Me.MenuCAlinearA.DropDownControl = Me.PopupMenu1
		Me.MenuCAlinearA.Id = 155
		Me.MenuCAlinearA.ImageIndex = 45
		Me.MenuCAlinearA.Name = "MenuCAlinearA"
		'
		'PopupMenu1
		'
		Me.PopupMenu1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.Izquierda), New DevExpress.XtraBars.LinkPersistInfo(Me.Centro), New DevExpress.XtraBars.LinkPersistInfo(Me.Derecha)})
		Me.PopupMenu1.Manager = Me.BarManager1
		Me.PopupMenu1.MenuAppearance.SideStrip.BackColor = System.Drawing.Color.Gainsboro
		Me.PopupMenu1.MenuAppearance.SideStrip.BackColor2 = System.Drawing.Color.WhiteSmoke
		Me.PopupMenu1.MenuAppearance.SideStrip.Options.UseBackColor = True
		Me.PopupMenu1.Name = "PopupMenu1"
		'
		'Izquierda
		'
		Me.Izquierda.Caption = "Izquierda"
		Me.Izquierda.Id = 156
		Me.Izquierda.ImageIndex = 21
		Me.Izquierda.Name = "Izquierda"
		'
		'Centro
		'
		Me.Centro.Caption = "Centro"
		Me.Centro.Id = 158
		Me.Centro.ImageIndex = 41
		Me.Centro.Name = "Centro"
		'
		'Derecha
		'
		Me.Derecha.Caption = "Derecha"
		Me.Derecha.Id = 157
		Me.Derecha.ImageIndex = 24
		Me.Derecha.Name = "Derecha"
		'
		'MenuCAlinearTextoButton
		'
		Me.MenuCAlinearTextoButton.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
		Me.MenuCAlinearTextoButton.Caption = "Alinear Texto"
		Me.MenuCAlinearTextoButton.DropDownControl = Me.PopupMenu3
		Me.MenuCAlinearTextoButton.Id = 163
		Me.MenuCAlinearTextoButton.ImageIndex = 45
		Me.MenuCAlinearTextoButton.Name = "MenuCAlinearTextoButton"
		'
		'PopupMenu3
		'
		Me.PopupMenu3.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCArriba), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCMedio), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCAbajo)})
		Me.PopupMenu3.Manager = Me.BarManager1
		Me.PopupMenu3.MenuAppearance.SideStrip.BackColor = System.Drawing.Color.Gainsboro
		Me.PopupMenu3.MenuAppearance.SideStrip.BackColor2 = System.Drawing.Color.WhiteSmoke
		Me.PopupMenu3.MenuAppearance.SideStrip.Options.UseBackColor = True
		Me.PopupMenu3.Name = "PopupMenu3"
		'
		'MenuCArriba
		'
		Me.MenuCArriba.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
		Me.MenuCArriba.Caption = "Superior"
		Me.MenuCArriba.DropDownControl = Me.PopupMenuArriba
		Me.MenuCArriba.Id = 173
		Me.MenuCArriba.Name = "MenuCArriba"
		'
		'PopupMenuArriba
		'
		Me.PopupMenuArriba.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCArribaIzq), New DevExpress.XtraBars.LinkPersistInfo(Me.MEnuCArribaCen), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCArribaDer)})
		Me.PopupMenuArriba.Manager = Me.BarManager1
		Me.PopupMenuArriba.MenuAppearance.SideStrip.BackColor = System.Drawing.Color.Gainsboro
		Me.PopupMenuArriba.MenuAppearance.SideStrip.BackColor2 = System.Drawing.Color.WhiteSmoke
		Me.PopupMenuArriba.MenuAppearance.SideStrip.Options.UseBackColor = True
		Me.PopupMenuArriba.Name = "PopupMenuArriba"
		'
		'MenuCArribaIzq
		'
		Me.MenuCArribaIzq.Caption = "Izquiera"
		Me.MenuCArribaIzq.Id = 164
		Me.MenuCArribaIzq.ImageIndex = 21
		Me.MenuCArribaIzq.Name = "MenuCArribaIzq"
		'
		'MEnuCArribaCen
		'
		Me.MEnuCArribaCen.Caption = "Centro"
		Me.MEnuCArribaCen.Id = 165
		Me.MEnuCArribaCen.ImageIndex = 41
		Me.MEnuCArribaCen.Name = "MEnuCArribaCen"
		'
		'MenuCArribaDer
		'
		Me.MenuCArribaDer.Caption = "Derecha"
		Me.MenuCArribaDer.Id = 166
		Me.MenuCArribaDer.ImageIndex = 24
		Me.MenuCArribaDer.Name = "MenuCArribaDer"
		'
		'MenuCMedio
		'
		Me.MenuCMedio.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
		Me.MenuCMedio.Caption = "Centro"
		Me.MenuCMedio.DropDownControl = Me.PopupMenuMedio
		Me.MenuCMedio.Id = 174
		Me.MenuCMedio.Name = "MenuCMedio"
		'
		'PopupMenuMedio
		'
		Me.PopupMenuMedio.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCMedioIzq), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCMedioCen), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCMedioDer)})
		Me.PopupMenuMedio.Manager = Me.BarManager1
		Me.PopupMenuMedio.MenuAppearance.SideStrip.BackColor = System.Drawing.Color.Gainsboro
		Me.PopupMenuMedio.MenuAppearance.SideStrip.BackColor2 = System.Drawing.Color.WhiteSmoke
		Me.PopupMenuMedio.MenuAppearance.SideStrip.Options.UseBackColor = True
		Me.PopupMenuMedio.Name = "PopupMenuMedio"
		'
		'MenuCMedioIzq
		'
		Me.MenuCMedioIzq.Caption = "Izquierda"
		Me.MenuCMedioIzq.Id = 167
		Me.MenuCMedioIzq.ImageIndex = 21
		Me.MenuCMedioIzq.Name = "MenuCMedioIzq"
		'
		'MenuCMedioCen
		'
		Me.MenuCMedioCen.Caption = "Centro"
		Me.MenuCMedioCen.Id = 168
		Me.MenuCMedioCen.ImageIndex = 41
		Me.MenuCMedioCen.Name = "MenuCMedioCen"
		'
		'MenuCMedioDer
		'
		Me.MenuCMedioDer.Caption = "Derecha"
		Me.MenuCMedioDer.Id = 169
		Me.MenuCMedioDer.ImageIndex = 24
		Me.MenuCMedioDer.Name = "MenuCMedioDer"
		'
		'MenuCAbajo
		'
		Me.MenuCAbajo.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
		Me.MenuCAbajo.Caption = "Inferior"
		Me.MenuCAbajo.DropDownControl = Me.PopupMenuAbajo
		Me.MenuCAbajo.Id = 175
		Me.MenuCAbajo.Name = "MenuCAbajo"
		'
		'PopupMenuAbajo
		'
		Me.PopupMenuAbajo.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCAbajoIzq), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCAbajoCentro), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCAbajoDer)})
		Me.PopupMenuAbajo.Manager = Me.BarManager1
		Me.PopupMenuAbajo.MenuAppearance.SideStrip.BackColor = System.Drawing.Color.Gainsboro
		Me.PopupMenuAbajo.MenuAppearance.SideStrip.BackColor2 = System.Drawing.Color.WhiteSmoke
		Me.PopupMenuAbajo.MenuAppearance.SideStrip.Options.UseBackColor = True
		Me.PopupMenuAbajo.Name = "PopupMenuAbajo"
		'
		'MenuCAbajoIzq
		'
		Me.MenuCAbajoIzq.Caption = "Izquierda"
		Me.MenuCAbajoIzq.Id = 170
		Me.MenuCAbajoIzq.ImageIndex = 21
		Me.MenuCAbajoIzq.Name = "MenuCAbajoIzq"
		'
		'MenuCAbajoCentro
		'
		Me.MenuCAbajoCentro.Caption = "Centro"
		Me.MenuCAbajoCentro.Id = 171
		Me.MenuCAbajoCentro.ImageIndex = 41
		Me.MenuCAbajoCentro.Name = "MenuCAbajoCentro"
		'
		'MenuCAbajoDer
		'
		Me.MenuCAbajoDer.Caption = "Derecha"
		Me.MenuCAbajoDer.Id = 172
		Me.MenuCAbajoDer.ImageIndex = 24
		Me.MenuCAbajoDer.Name = "MenuCAbajoDer"
		'
		'MenuCBuscarImagen
		'
		Me.MenuCBuscarImagen.Caption = "Asignar Archivo Multimedia"
		Me.MenuCBuscarImagen.Id = 106
		Me.MenuCBuscarImagen.ImageIndex = 6
		Me.MenuCBuscarImagen.Name = "MenuCBuscarImagen"
		'
		'MenuCSetearPrincipal
		'
		Me.MenuCSetearPrincipal.Caption = "Establecer Imagen Resumen"
		Me.MenuCSetearPrincipal.Id = 114
		Me.MenuCSetearPrincipal.ImageIndex = 29
		Me.MenuCSetearPrincipal.Name = "MenuCSetearPrincipal"
		'
		'MenuCImagenesDinamicas
		'
		Me.MenuCImagenesDinamicas.Caption = "Imagenes Dinámicas"
		Me.MenuCImagenesDinamicas.Id = 147
		Me.MenuCImagenesDinamicas.ImageIndex = 36
		Me.MenuCImagenesDinamicas.Name = "MenuCImagenesDinamicas"
		'
		'MenuCEditarItems
		'
		Me.MenuCEditarItems.Caption = "Editar Items"
		Me.MenuCEditarItems.Id = 107
		Me.MenuCEditarItems.ImageIndex = 14
		Me.MenuCEditarItems.Name = "MenuCEditarItems"
		'
		'MenuCEditarItemsTree
		'
		Me.MenuCEditarItemsTree.Caption = "Editar Items"
		Me.MenuCEditarItemsTree.Id = 136
		Me.MenuCEditarItemsTree.ImageIndex = 14
		Me.MenuCEditarItemsTree.Name = "MenuCEditarItemsTree"
		'
		'MenuCAsignarConceptos
		'
		Me.MenuCAsignarConceptos.Caption = "Asignar Recursos"
		Me.MenuCAsignarConceptos.Id = 112
		Me.MenuCAsignarConceptos.ImageIndex = 7
		Me.MenuCAsignarConceptos.Name = "MenuCAsignarConceptos"
		'
		'MenuCAsignarFormula
		'
		Me.MenuCAsignarFormula.Caption = "Asignar Fórmula"
		Me.MenuCAsignarFormula.Id = 113
		Me.MenuCAsignarFormula.ImageIndex = 31
		Me.MenuCAsignarFormula.Name = "MenuCAsignarFormula"
		'
		'MenuCAsignarVariables
		'
		Me.MenuCAsignarVariables.Caption = "Definir Variables de ítem"
		Me.MenuCAsignarVariables.Id = 139
		Me.MenuCAsignarVariables.ImageIndex = 30
		Me.MenuCAsignarVariables.Name = "MenuCAsignarVariables"
		'
		'MenuCTopes
		'
		Me.MenuCTopes.Caption = "Valores Tope"
		Me.MenuCTopes.Id = 125
		Me.MenuCTopes.ImageIndex = 33
		Me.MenuCTopes.Name = "MenuCTopes"
		'
		'MenuCVisible
		'
		Me.MenuCVisible.Caption = "Visible"
		Me.MenuCVisible.Checked = True
		Me.MenuCVisible.Id = 138
		Me.MenuCVisible.Name = "MenuCVisible"
		'
		'MenuCAgregarHoja
		'
		Me.MenuCAgregarHoja.Caption = "Agregar Hoja"
		Me.MenuCAgregarHoja.Id = 141
		Me.MenuCAgregarHoja.ImageIndex = 34
		Me.MenuCAgregarHoja.Name = "MenuCAgregarHoja"
		'
		'MenuCEliminarHoja
		'
		Me.MenuCEliminarHoja.Caption = "Eliminar Hoja"
		Me.MenuCEliminarHoja.Id = 143
		Me.MenuCEliminarHoja.ImageIndex = 12
		Me.MenuCEliminarHoja.Name = "MenuCEliminarHoja"
		'
		'MenuCCambiarToolTip
		'
		Me.MenuCCambiarToolTip.Caption = "Cambiar ToolTip"
		Me.MenuCCambiarToolTip.Id = 144
		Me.MenuCCambiarToolTip.ImageIndex = 35
		Me.MenuCCambiarToolTip.Name = "MenuCCambiarToolTip"
		'
		'MenuCCambiarNombre
		'
		Me.MenuCCambiarNombre.Caption = "Cambiar Nombre"
		Me.MenuCCambiarNombre.Id = 137
		Me.MenuCCambiarNombre.ImageIndex = 28
		Me.MenuCCambiarNombre.Name = "MenuCCambiarNombre"
		'
		'MenuCHabilitar
		'
		Me.MenuCHabilitar.Caption = "Condiciones de Inhabilitación"
		Me.MenuCHabilitar.Id = 148
		Me.MenuCHabilitar.ImageIndex = 43
		Me.MenuCHabilitar.Name = "MenuCHabilitar"
		'
		'MenuCAgrupador
		'
		Me.MenuCAgrupador.Caption = "Es Agrupador"
		Me.MenuCAgrupador.Checked = True
		Me.MenuCAgrupador.Id = 152
		Me.MenuCAgrupador.Name = "MenuCAgrupador"
		'
		'MenuCOrdenamiento
		'
		Me.MenuCOrdenamiento.Caption = "Orden de Generación"
		Me.MenuCOrdenamiento.Hint = "Orden de Generación"
		Me.MenuCOrdenamiento.Id = 154
		Me.MenuCOrdenamiento.ImageIndex = 39
		Me.MenuCOrdenamiento.Name = "MenuCOrdenamiento"
		'
		'MenuCAsociarImagenButton
		'
		Me.MenuCAsociarImagenButton.Caption = "Asociar Imagen"
		Me.MenuCAsociarImagenButton.Id = 162
		Me.MenuCAsociarImagenButton.ImageIndex = 6
		Me.MenuCAsociarImagenButton.Name = "MenuCAsociarImagenButton"
		'
		'MenuCAlinearImagen
		'
		Me.MenuCAlinearImagen.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
		Me.MenuCAlinearImagen.Caption = "Alinear Imagen"
		Me.MenuCAlinearImagen.DropDownControl = Me.PopupMenuAlinearImagen
		Me.MenuCAlinearImagen.Id = 176
		Me.MenuCAlinearImagen.ImageIndex = 44
		Me.MenuCAlinearImagen.Name = "MenuCAlinearImagen"
		'
		'PopupMenuAlinearImagen
		'
		Me.PopupMenuAlinearImagen.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.ImagenArriba), New DevExpress.XtraBars.LinkPersistInfo(Me.ImagenMedio), New DevExpress.XtraBars.LinkPersistInfo(Me.ImagenAbajo)})
		Me.PopupMenuAlinearImagen.Manager = Me.BarManager1
		Me.PopupMenuAlinearImagen.MenuAppearance.SideStrip.BackColor = System.Drawing.Color.Gainsboro
		Me.PopupMenuAlinearImagen.MenuAppearance.SideStrip.BackColor2 = System.Drawing.Color.WhiteSmoke
		Me.PopupMenuAlinearImagen.MenuAppearance.SideStrip.Options.UseBackColor = True
		Me.PopupMenuAlinearImagen.Name = "PopupMenuAlinearImagen"
		'
		'ImagenArriba
		'
		Me.ImagenArriba.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
		Me.ImagenArriba.Caption = "Superior"
		Me.ImagenArriba.DropDownControl = Me.PopupMenuImagenArriba
		Me.ImagenArriba.Id = 177
		Me.ImagenArriba.Name = "ImagenArriba"
		'
		'PopupMenuImagenArriba
		'
		Me.PopupMenuImagenArriba.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.ImagenArribaIzq), New DevExpress.XtraBars.LinkPersistInfo(Me.ImagenArribaCentro), New DevExpress.XtraBars.LinkPersistInfo(Me.ImagenArribaDer)})
		Me.PopupMenuImagenArriba.Manager = Me.BarManager1
		Me.PopupMenuImagenArriba.MenuAppearance.SideStrip.BackColor = System.Drawing.Color.Gainsboro
		Me.PopupMenuImagenArriba.MenuAppearance.SideStrip.BackColor2 = System.Drawing.Color.WhiteSmoke
		Me.PopupMenuImagenArriba.MenuAppearance.SideStrip.Options.UseBackColor = True
		Me.PopupMenuImagenArriba.Name = "PopupMenuImagenArriba"
		'
		'ImagenArribaIzq
		'
		Me.ImagenArribaIzq.Caption = "Izquierda"
		Me.ImagenArribaIzq.Id = 180
		Me.ImagenArribaIzq.ImageIndex = 21
		Me.ImagenArribaIzq.Name = "ImagenArribaIzq"
		'
		'ImagenArribaCentro
		'
		Me.ImagenArribaCentro.Caption = "Centro"
		Me.ImagenArribaCentro.Id = 181
		Me.ImagenArribaCentro.ImageIndex = 41
		Me.ImagenArribaCentro.Name = "ImagenArribaCentro"
		'
		'ImagenArribaDer
		'
		Me.ImagenArribaDer.Caption = "Derecha"
		Me.ImagenArribaDer.Id = 182
		Me.ImagenArribaDer.ImageIndex = 24
		Me.ImagenArribaDer.Name = "ImagenArribaDer"
		'
		'ImagenMedio
		'
		Me.ImagenMedio.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
		Me.ImagenMedio.Caption = "Centro"
		Me.ImagenMedio.DropDownControl = Me.PopupMenuImagenMedio
		Me.ImagenMedio.Id = 178
		Me.ImagenMedio.Name = "ImagenMedio"
		'
		'PopupMenuImagenMedio
		'
		Me.PopupMenuImagenMedio.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.ImagenMedioIzq), New DevExpress.XtraBars.LinkPersistInfo(Me.ImagenMedioCentro), New DevExpress.XtraBars.LinkPersistInfo(Me.ImagenMedioDer)})
		Me.PopupMenuImagenMedio.Manager = Me.BarManager1
		Me.PopupMenuImagenMedio.MenuAppearance.SideStrip.BackColor = System.Drawing.Color.Gainsboro
		Me.PopupMenuImagenMedio.MenuAppearance.SideStrip.BackColor2 = System.Drawing.Color.WhiteSmoke
		Me.PopupMenuImagenMedio.MenuAppearance.SideStrip.Options.UseBackColor = True
		Me.PopupMenuImagenMedio.Name = "PopupMenuImagenMedio"
		'
		'ImagenMedioIzq
		'
		Me.ImagenMedioIzq.Caption = "Izquierda"
		Me.ImagenMedioIzq.Id = 183
		Me.ImagenMedioIzq.ImageIndex = 21
		Me.ImagenMedioIzq.Name = "ImagenMedioIzq"
		'
		'ImagenMedioCentro
		'
		Me.ImagenMedioCentro.Caption = "Centro"
		Me.ImagenMedioCentro.Id = 184
		Me.ImagenMedioCentro.ImageIndex = 41
		Me.ImagenMedioCentro.Name = "ImagenMedioCentro"
		'
		'ImagenMedioDer
		'
		Me.ImagenMedioDer.Caption = "Derecha"
		Me.ImagenMedioDer.Id = 185
		Me.ImagenMedioDer.ImageIndex = 24
		Me.ImagenMedioDer.Name = "ImagenMedioDer"
		'
		'ImagenAbajo
		'
		Me.ImagenAbajo.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
		Me.ImagenAbajo.Caption = "Inferior"
		Me.ImagenAbajo.DropDownControl = Me.PopupMenuImagenAbajo
		Me.ImagenAbajo.Id = 179
		Me.ImagenAbajo.Name = "ImagenAbajo"
		'
		'PopupMenuImagenAbajo
		'
		Me.PopupMenuImagenAbajo.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.ImagenAbajoIzq), New DevExpress.XtraBars.LinkPersistInfo(Me.ImagenAbajoCentro), New DevExpress.XtraBars.LinkPersistInfo(Me.ImagenAbajoDer)})
		Me.PopupMenuImagenAbajo.Manager = Me.BarManager1
		Me.PopupMenuImagenAbajo.MenuAppearance.SideStrip.BackColor = System.Drawing.Color.Gainsboro
		Me.PopupMenuImagenAbajo.MenuAppearance.SideStrip.BackColor2 = System.Drawing.Color.WhiteSmoke
		Me.PopupMenuImagenAbajo.MenuAppearance.SideStrip.Options.UseBackColor = True
		Me.PopupMenuImagenAbajo.Name = "PopupMenuImagenAbajo"
		'
		'ImagenAbajoIzq
		'
		Me.ImagenAbajoIzq.Caption = "Izquierda"
		Me.ImagenAbajoIzq.Id = 186
		Me.ImagenAbajoIzq.ImageIndex = 21
		Me.ImagenAbajoIzq.Name = "ImagenAbajoIzq"
		'
		'ImagenAbajoCentro
		'
		Me.ImagenAbajoCentro.Caption = "Centro"
		Me.ImagenAbajoCentro.Id = 187
		Me.ImagenAbajoCentro.ImageIndex = 41
		Me.ImagenAbajoCentro.Name = "ImagenAbajoCentro"
		'
		'ImagenAbajoDer
		'
		Me.ImagenAbajoDer.Caption = "Derecha"
		Me.ImagenAbajoDer.Id = 188
		Me.ImagenAbajoDer.ImageIndex = 24
		Me.ImagenAbajoDer.Name = "ImagenAbajoDer"
		'
		'MenuCCambiarEstiloSolapa
		'
		Me.MenuCCambiarEstiloSolapa.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
		Me.MenuCCambiarEstiloSolapa.Caption = "Estilo"
		Me.MenuCCambiarEstiloSolapa.DropDownControl = Me.PopupMenuEstilosSolapas
		Me.MenuCCambiarEstiloSolapa.Id = 189
		Me.MenuCCambiarEstiloSolapa.ImageIndex = 49
		Me.MenuCCambiarEstiloSolapa.Name = "MenuCCambiarEstiloSolapa"
		'
		'PopupMenuEstilosSolapas
		'
		Me.PopupMenuEstilosSolapas.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.EstiloPestaña), New DevExpress.XtraBars.LinkPersistInfo(Me.EstiloBotones), New DevExpress.XtraBars.LinkPersistInfo(Me.EstiloBotonesLizos)})
		Me.PopupMenuEstilosSolapas.Manager = Me.BarManager1
		Me.PopupMenuEstilosSolapas.MenuAppearance.SideStrip.BackColor = System.Drawing.Color.Gainsboro
		Me.PopupMenuEstilosSolapas.MenuAppearance.SideStrip.BackColor2 = System.Drawing.Color.WhiteSmoke
		Me.PopupMenuEstilosSolapas.MenuAppearance.SideStrip.Options.UseBackColor = True
		Me.PopupMenuEstilosSolapas.Name = "PopupMenuEstilosSolapas"
		'
		'EstiloPestaña
		'
		Me.EstiloPestaña.Caption = "Pestañas"
		Me.EstiloPestaña.Id = 190
		Me.EstiloPestaña.ImageIndex = 46
		Me.EstiloPestaña.Name = "EstiloPestaña"
		'
		'EstiloBotones
		'
		Me.EstiloBotones.Caption = "Botones"
		Me.EstiloBotones.Id = 191
		Me.EstiloBotones.ImageIndex = 47
		Me.EstiloBotones.Name = "EstiloBotones"
		'
		'EstiloBotonesLizos
		'
		Me.EstiloBotonesLizos.Caption = "Botones Lisos"
		Me.EstiloBotonesLizos.Id = 192
		Me.EstiloBotonesLizos.ImageIndex = 48
		Me.EstiloBotonesLizos.Name = "EstiloBotonesLizos"
		'
		'MenuCAlinearPestañas
		'
		Me.MenuCAlinearPestañas.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
		Me.MenuCAlinearPestañas.Caption = "Alinear Pestañas"
		Me.MenuCAlinearPestañas.DropDownControl = Me.PopupMenuAlinearPestañas
		Me.MenuCAlinearPestañas.Id = 193
		Me.MenuCAlinearPestañas.ImageIndex = 45
		Me.MenuCAlinearPestañas.Name = "MenuCAlinearPestañas"
		'
		'PopupMenuAlinearPestañas
		'
		Me.PopupMenuAlinearPestañas.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.ArribaPestañas), New DevExpress.XtraBars.LinkPersistInfo(Me.AbajoPestañas), New DevExpress.XtraBars.LinkPersistInfo(Me.DerechaPestañas), New DevExpress.XtraBars.LinkPersistInfo(Me.IzquierdaPestañas)})
		Me.PopupMenuAlinearPestañas.Manager = Me.BarManager1
		Me.PopupMenuAlinearPestañas.MenuAppearance.SideStrip.BackColor = System.Drawing.Color.Gainsboro
		Me.PopupMenuAlinearPestañas.MenuAppearance.SideStrip.BackColor2 = System.Drawing.Color.WhiteSmoke
		Me.PopupMenuAlinearPestañas.MenuAppearance.SideStrip.Options.UseBackColor = True
		Me.PopupMenuAlinearPestañas.Name = "PopupMenuAlinearPestañas"
		'
		'ArribaPestañas
		'
		Me.ArribaPestañas.Caption = "Superior"
		Me.ArribaPestañas.Id = 194
		Me.ArribaPestañas.ImageIndex = 22
		Me.ArribaPestañas.Name = "ArribaPestañas"
		'
		'AbajoPestañas
		'
		Me.AbajoPestañas.Caption = "Inferior"
		Me.AbajoPestañas.Id = 195
		Me.AbajoPestañas.ImageIndex = 25
		Me.AbajoPestañas.Name = "AbajoPestañas"
		'
		'DerechaPestañas
		'
		Me.DerechaPestañas.Caption = "Derecha"
		Me.DerechaPestañas.Id = 196
		Me.DerechaPestañas.ImageIndex = 24
		Me.DerechaPestañas.Name = "DerechaPestañas"
		'
		'IzquierdaPestañas
		'
		Me.IzquierdaPestañas.Caption = "Izquierda"
		Me.IzquierdaPestañas.Id = 197
		Me.IzquierdaPestañas.ImageIndex = 21
		Me.IzquierdaPestañas.Name = "IzquierdaPestañas"
		'
		'MenuCCopiarControl
		'
		Me.MenuCCopiarControl.Caption = "Copiar Control"
		Me.MenuCCopiarControl.Id = 198
		Me.MenuCCopiarControl.ImageIndex = 50
		Me.MenuCCopiarControl.Name = "MenuCCopiarControl"
		'
		'MenuCPegarControl
		'
		Me.MenuCPegarControl.Caption = "Pegar Control"
		Me.MenuCPegarControl.Id = 199
		Me.MenuCPegarControl.ImageIndex = 51
		Me.MenuCPegarControl.Name = "MenuCPegarControl"
		'
		'MenuCPegarControlPanel
		'
		Me.MenuCPegarControlPanel.Caption = "Pegar Control"
		Me.MenuCPegarControlPanel.Id = 200
		Me.MenuCPegarControlPanel.ImageIndex = 51
		Me.MenuCPegarControlPanel.Name = "MenuCPegarControlPanel"
		'
		'MenuCAsociarExcel
		'
		Me.MenuCAsociarExcel.Caption = "Asociar Hoja de Cálculo"
		Me.MenuCAsociarExcel.Id = 201
		Me.MenuCAsociarExcel.ImageIndex = 52
		Me.MenuCAsociarExcel.Name = "MenuCAsociarExcel"
		'
		'MenuCProtegerMatriz
		'
		Me.MenuCProtegerMatriz.Caption = "Proteger Matriz"
		Me.MenuCProtegerMatriz.Id = 202
		Me.MenuCProtegerMatriz.ImageIndex = 56
		Me.MenuCProtegerMatriz.Name = "MenuCProtegerMatriz"
		'
		'MenuCDesprotegerMatriz
		'
		Me.MenuCDesprotegerMatriz.Caption = "Desproteger Matriz"
		Me.MenuCDesprotegerMatriz.Id = 203
		Me.MenuCDesprotegerMatriz.ImageIndex = 55
		Me.MenuCDesprotegerMatriz.Name = "MenuCDesprotegerMatriz"
		'
		'MenuCHabilitada
		'
		Me.MenuCHabilitada.Caption = "Zoom"
		Me.MenuCHabilitada.Checked = True
		Me.MenuCHabilitada.Id = 204
		Me.MenuCHabilitada.Name = "MenuCHabilitada"
		'
		'MenuCMultiSelect
		'
		Me.MenuCMultiSelect.Caption = "Múltiple Selección"
		Me.MenuCMultiSelect.Id = 206
		Me.MenuCMultiSelect.Name = "MenuCMultiSelect"
		'
		'MenuCUnidadesDinamicas
		'
		Me.MenuCUnidadesDinamicas.Caption = "Unidad Dinámica"
		Me.MenuCUnidadesDinamicas.Checked = True
		Me.MenuCUnidadesDinamicas.Id = 211
		Me.MenuCUnidadesDinamicas.Name = "MenuCUnidadesDinamicas"
		'
		'MenuCAsociarCelda
		'
		Me.MenuCAsociarCelda.Caption = "Asociar Celda"
		Me.MenuCAsociarCelda.Id = 212
		Me.MenuCAsociarCelda.ImageIndex = 52
		Me.MenuCAsociarCelda.Name = "MenuCAsociarCelda"
		'
		'MenuCDescripcionXLS
		'
		Me.MenuCDescripcionXLS.Caption = "Descripcion XLS"
		Me.MenuCDescripcionXLS.Id = 213
		Me.MenuCDescripcionXLS.ImageIndex = 52
		Me.MenuCDescripcionXLS.Name = "MenuCDescripcionXLS"
		'
		'MenuCHPExcel
		'
		Me.MenuCHPExcel.Caption = "HP en Excel"
		Me.MenuCHPExcel.Id = 217
		Me.MenuCHPExcel.Name = "MenuCHPExcel"
		'
		'MenuCAsociaClave
		'
		Me.MenuCAsociaClave.Caption = "Asociar Clave"
		Me.MenuCAsociaClave.Id = 218
		Me.MenuCAsociaClave.Name = "MenuCAsociaClave"
		'
		'MenuCEsPlano
		'
		Me.MenuCEsPlano.Caption = "Es plano"
		Me.MenuCEsPlano.Id = 220
		Me.MenuCEsPlano.Name = "MenuCEsPlano"
		'
		'Bar3
		'
		Me.Bar3.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
		Me.Bar3.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
		Me.Bar3.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
		Me.Bar3.Appearance.Options.UseBackColor = True
		Me.Bar3.BarName = "View"
		Me.Bar3.DockCol = 0
		Me.Bar3.DockRow = 1
		Me.Bar3.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
		Me.Bar3.FloatLocation = New System.Drawing.Point(120, 172)
		Me.Bar3.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.Guardar, True), New DevExpress.XtraBars.LinkPersistInfo(Me.Buscar), New DevExpress.XtraBars.LinkPersistInfo(Me.Insumos), New DevExpress.XtraBars.LinkPersistInfo(Me.Propiedades), New DevExpress.XtraBars.LinkPersistInfo(Me.Componentes)})
		Me.Bar3.OptionsBar.AllowQuickCustomization = False
		Me.Bar3.Text = "View"
		'
		'Guardar
		'
		Me.Guardar.Caption = "Guardar"
		Me.Guardar.Hint = "Guardar "
		Me.Guardar.Id = 68
		Me.Guardar.ImageIndex = 13
		Me.Guardar.Name = "Guardar"
		'
		'Buscar
		'
		Me.Buscar.Caption = "Buscar"
		Me.Buscar.Hint = "Buscar"
		Me.Buscar.Id = 135
		Me.Buscar.ImageIndex = 27
		Me.Buscar.Name = "Buscar"
		'
		'Insumos
		'
		Me.Insumos.Caption = "Recursos"
		Me.Insumos.CategoryGuid = New System.Guid("24709f65-b7d6-48d8-abde-28452b21ce65")
		Me.Insumos.Hint = "Ver Recursos"
		Me.Insumos.Id = 37
		Me.Insumos.ImageIndex = 7
		Me.Insumos.Name = "Insumos"
		'
		'Propiedades
		'
		Me.Propiedades.Caption = "Propiedades"
		Me.Propiedades.CategoryGuid = New System.Guid("24709f65-b7d6-48d8-abde-28452b21ce65")
		Me.Propiedades.Hint = "Ver Propiedades"
		Me.Propiedades.Id = 38
		Me.Propiedades.ImageIndex = 9
		Me.Propiedades.Name = "Propiedades"
		'
		'Componentes
		'
		Me.Componentes.Caption = "Componentes"
		Me.Componentes.Hint = "Ver Componentes"
		Me.Componentes.Id = 69
		Me.Componentes.ImageIndex = 3
		Me.Componentes.Name = "Componentes"
		'
		'Bar1
		'
		Me.Bar1.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
		Me.Bar1.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
		Me.Bar1.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
		Me.Bar1.Appearance.Options.UseBackColor = True
		Me.Bar1.BarName = "Custom 2"
		Me.Bar1.DockCol = 0
		Me.Bar1.DockRow = 0
		Me.Bar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
		Me.Bar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarSubItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.BarSubItem2), New DevExpress.XtraBars.LinkPersistInfo(Me.BarSubItem3), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuPAyuda)})
		Me.Bar1.OptionsBar.MultiLine = True
		Me.Bar1.OptionsBar.UseWholeRow = True
		Me.Bar1.Text = "Custom 2"
		'
		'BarSubItem1
		'
		Me.BarSubItem1.Caption = "&Archivo"
		Me.BarSubItem1.Id = 70
		Me.BarSubItem1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.MenuPGuardarMatriz), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuPCerrarMatriz)})
		Me.BarSubItem1.Name = "BarSubItem1"
		'
		'MenuPGuardarMatriz
		'
		Me.MenuPGuardarMatriz.Caption = "Guardar Matriz"
		Me.MenuPGuardarMatriz.Id = 92
		Me.MenuPGuardarMatriz.ImageIndex = 13
		Me.MenuPGuardarMatriz.Name = "MenuPGuardarMatriz"
		'
		'MenuPCerrarMatriz
		'
		Me.MenuPCerrarMatriz.Caption = "Cerrar Matriz"
		Me.MenuPCerrarMatriz.Id = 93
		Me.MenuPCerrarMatriz.ImageIndex = 12
		Me.MenuPCerrarMatriz.Name = "MenuPCerrarMatriz"
		'
		'BarSubItem2
		'
		Me.BarSubItem2.Caption = "&Ver"
		Me.BarSubItem2.Id = 73
		Me.BarSubItem2.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.MenuPComponentes), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuPInsumos), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuPPropiedades)})
		Me.BarSubItem2.Name = "BarSubItem2"
		'
		'MenuPComponentes
		'
		Me.MenuPComponentes.Caption = "Componentes"
		Me.MenuPComponentes.Id = 96
		Me.MenuPComponentes.ImageIndex = 3
		Me.MenuPComponentes.Name = "MenuPComponentes"
		'
		'MenuPInsumos
		'
		Me.MenuPInsumos.Caption = "Recursos"
		Me.MenuPInsumos.Id = 97
		Me.MenuPInsumos.ImageIndex = 7
		Me.MenuPInsumos.Name = "MenuPInsumos"
		'
		'MenuPPropiedades
		'
		Me.MenuPPropiedades.Caption = "Propiedades"
		Me.MenuPPropiedades.Id = 98
		Me.MenuPPropiedades.ImageIndex = 9
		Me.MenuPPropiedades.Name = "MenuPPropiedades"
		'
		'BarSubItem3
		'
		Me.BarSubItem3.Caption = "&Componentes"
		Me.BarSubItem3.Id = 74
		Me.BarSubItem3.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.MenuPEliminar), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuPObtenerControl), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuPGuardarControl), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuPCambiarNombre, True), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuPBuscarImagen), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuPAsignarInsumos)})
		Me.BarSubItem3.Name = "BarSubItem3"
		'
		'MenuPEliminar
		'
		Me.MenuPEliminar.Caption = "Eliminar"
		Me.MenuPEliminar.Id = 99
		Me.MenuPEliminar.ImageIndex = 12
		Me.MenuPEliminar.Name = "MenuPEliminar"
		'
		'MenuPObtenerControl
		'
		Me.MenuPObtenerControl.Caption = "Obtener Control"
		Me.MenuPObtenerControl.Id = 103
		Me.MenuPObtenerControl.ImageIndex = 8
		Me.MenuPObtenerControl.Name = "MenuPObtenerControl"
		'
		'MenuPGuardarControl
		'
		Me.MenuPGuardarControl.Caption = "Guardar Control"
		Me.MenuPGuardarControl.Id = 102
		Me.MenuPGuardarControl.ImageIndex = 5
		Me.MenuPGuardarControl.Name = "MenuPGuardarControl"
		'
		'MenuPCambiarNombre
		'
		Me.MenuPCambiarNombre.Caption = "Cambiar Texto"
		Me.MenuPCambiarNombre.Id = 101
		Me.MenuPCambiarNombre.ImageIndex = 10
		Me.MenuPCambiarNombre.Name = "MenuPCambiarNombre"
		'
		'MenuPBuscarImagen
		'
		Me.MenuPBuscarImagen.Caption = "Buscar Imagen"
		Me.MenuPBuscarImagen.Id = 100
		Me.MenuPBuscarImagen.ImageIndex = 6
		Me.MenuPBuscarImagen.Name = "MenuPBuscarImagen"
		'
		'MenuPAsignarInsumos
		'
		Me.MenuPAsignarInsumos.Caption = "Asignar Recursos"
		Me.MenuPAsignarInsumos.Id = 104
		Me.MenuPAsignarInsumos.ImageIndex = 7
		Me.MenuPAsignarInsumos.Name = "MenuPAsignarInsumos"
		'
		'MenuPAyuda
		'
		Me.MenuPAyuda.Caption = "?"
		Me.MenuPAyuda.Id = 207
		Me.MenuPAyuda.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.MenuPAyudaOpusG), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuPLineaDJalrerex), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuPAcercaDe, True)})
		Me.MenuPAyuda.Name = "MenuPAyuda"
		'
		'MenuPAyudaOpusG
		'
		Me.MenuPAyudaOpusG.Caption = "Ayuda de SynoTro"
		Me.MenuPAyudaOpusG.Id = 208
		Me.MenuPAyudaOpusG.Name = "MenuPAyudaOpusG"
		'
		'MenuPLineaDJalrerex
		'
		Me.MenuPLineaDJalrerex.Caption = "Línea directa con JALREREX"
		Me.MenuPLineaDJalrerex.Id = 209
		Me.MenuPLineaDJalrerex.Name = "MenuPLineaDJalrerex"
		'
		'MenuPAcercaDe
		'
		Me.MenuPAcercaDe.Caption = "Acerca de ..."
		Me.MenuPAcercaDe.Id = 214
		Me.MenuPAcercaDe.Name = "MenuPAcercaDe"
		'
		'Bar2
		'
		Me.Bar2.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
		Me.Bar2.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
		Me.Bar2.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
		Me.Bar2.Appearance.Options.UseBackColor = True
		Me.Bar2.BarName = "Custom 3"
		Me.Bar2.DockCol = 0
		Me.Bar2.DockRow = 2
		Me.Bar2.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
		Me.Bar2.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCEliminar, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCObtenerControl, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCObtenerControlPanel, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCGuardarControl, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCCambiarNombre, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCCambiarTexto, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCBuscarImagen, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCSetearPrincipal, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCImagenesDinamicas, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCEditarItemsTree, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCEditarItems, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCAsignarConceptos, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCAsignarFormula, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCAsignarVariables, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCVisible, True), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCAgregarHoja, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCEliminarHoja, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCCambiarToolTip, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCAlinearA, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.Izquierda, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.Derecha, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.Centro, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCAsignarMatriz, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCAsociarImagenButton, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCAlinearTextoButton, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCArribaIzq, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCArribaDer, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCMedioCen, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCMedioDer, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCAbajoIzq, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCAbajoCentro, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCAbajoDer, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCArriba), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCMedio), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCAbajo), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCAlinearImagen, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(Me.ImagenArriba), New DevExpress.XtraBars.LinkPersistInfo(Me.ImagenMedio), New DevExpress.XtraBars.LinkPersistInfo(Me.ImagenAbajo), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.ImagenArribaIzq, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.ImagenArribaCentro, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.ImagenArribaDer, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.ImagenMedioIzq, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.ImagenMedioCentro, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.ImagenMedioDer, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.ImagenAbajoIzq, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.ImagenAbajoCentro, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.ImagenAbajoDer, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCCambiarEstiloSolapa, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.EstiloPestaña, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.EstiloBotones, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.EstiloBotonesLizos, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCAlinearPestañas, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.ArribaPestañas, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.AbajoPestañas, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.DerechaPestañas, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.IzquierdaPestañas, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCCopiarControl, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCPegarControl, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCPegarControlPanel, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph)})
		Me.Bar2.OptionsBar.AllowQuickCustomization = False
		Me.Bar2.OptionsBar.MultiLine = True
		Me.Bar2.OptionsBar.UseWholeRow = True
		Me.Bar2.Text = "Custom 3"
		Me.Bar2.Visible = False
		'
		'Bar4
		'
		Me.Bar4.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
		Me.Bar4.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
		Me.Bar4.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
		Me.Bar4.Appearance.Options.UseBackColor = True
		Me.Bar4.BarName = "Custom 4"
		Me.Bar4.DockCol = 1
		Me.Bar4.DockRow = 1
		Me.Bar4.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
		Me.Bar4.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarraCambiarLetra, True), New DevExpress.XtraBars.LinkPersistInfo(Me.BarraColorLetra), New DevExpress.XtraBars.LinkPersistInfo(Me.BarraColor), New DevExpress.XtraBars.LinkPersistInfo(Me.BarraTexto), New DevExpress.XtraBars.LinkPersistInfo(Me.BarraAlinearControles), New DevExpress.XtraBars.LinkPersistInfo(Me.BarraAlinearDerecha), New DevExpress.XtraBars.LinkPersistInfo(Me.BarraAlinearVertical), New DevExpress.XtraBars.LinkPersistInfo(Me.BarraAlinearAbajo), New DevExpress.XtraBars.LinkPersistInfo(Me.BarraIgualarTamanio), New DevExpress.XtraBars.LinkPersistInfo(Me.BarraIgualaralto)})
		Me.Bar4.Text = "Custom 4"
		'
		'BarraCambiarLetra
		'
		Me.BarraCambiarLetra.Caption = "Letra"
		Me.BarraCambiarLetra.Hint = "Fuente"
		Me.BarraCambiarLetra.Id = 118
		Me.BarraCambiarLetra.ImageIndex = 17
		Me.BarraCambiarLetra.Name = "BarraCambiarLetra"
		'
		'BarraColorLetra
		'
		Me.BarraColorLetra.Caption = "Color Letra"
		Me.BarraColorLetra.Hint = "Color Fuente"
		Me.BarraColorLetra.Id = 119
		Me.BarraColorLetra.ImageIndex = 16
		Me.BarraColorLetra.Name = "BarraColorLetra"
		'
		'BarraColor
		'
		Me.BarraColor.Caption = "Color"
		Me.BarraColor.Hint = "Color Fondo"
		Me.BarraColor.Id = 120
		Me.BarraColor.ImageIndex = 15
		Me.BarraColor.Name = "BarraColor"
		'
		'BarraTexto
		'
		Me.BarraTexto.Caption = "Texto"
		Me.BarraTexto.Hint = "Texto"
		Me.BarraTexto.Id = 121
		Me.BarraTexto.ImageIndex = 10
		Me.BarraTexto.Name = "BarraTexto"
		'
		'BarraAlinearControles
		'
		Me.BarraAlinearControles.Caption = "AlinearControles"
		Me.BarraAlinearControles.Hint = "Alinear a la Izquierda"
		Me.BarraAlinearControles.Id = 128
		Me.BarraAlinearControles.ImageIndex = 21
		Me.BarraAlinearControles.Name = "BarraAlinearControles"
		'
		'BarraAlinearDerecha
		'
		Me.BarraAlinearDerecha.Caption = "Alinear Derecha"
		Me.BarraAlinearDerecha.Hint = "Alinear a la Derecha"
		Me.BarraAlinearDerecha.Id = 132
		Me.BarraAlinearDerecha.ImageIndex = 24
		Me.BarraAlinearDerecha.Name = "BarraAlinearDerecha"
		'
		'BarraAlinearVertical
		'
		Me.BarraAlinearVertical.Caption = "Alinear Vertical"
		Me.BarraAlinearVertical.Hint = "Alinear Arriba"
		Me.BarraAlinearVertical.Id = 130
		Me.BarraAlinearVertical.ImageIndex = 22
		Me.BarraAlinearVertical.Name = "BarraAlinearVertical"
		'
		'BarraAlinearAbajo
		'
		Me.BarraAlinearAbajo.Caption = "Alinear abajo"
		Me.BarraAlinearAbajo.Hint = "Alinear Abajo"
		Me.BarraAlinearAbajo.Id = 133
		Me.BarraAlinearAbajo.ImageIndex = 25
		Me.BarraAlinearAbajo.Name = "BarraAlinearAbajo"
		'
		'BarraIgualarTamanio
		'
		Me.BarraIgualarTamanio.Caption = "Igualar Tamaño"
		Me.BarraIgualarTamanio.Hint = "Igualar Ancho"
		Me.BarraIgualarTamanio.Id = 131
		Me.BarraIgualarTamanio.ImageIndex = 23
		Me.BarraIgualarTamanio.Name = "BarraIgualarTamanio"
		'
		'BarraIgualaralto
		'
		Me.BarraIgualaralto.Caption = "Igualar Alto"
		Me.BarraIgualaralto.Hint = "Igualar Alto"
		Me.BarraIgualaralto.Id = 134
		Me.BarraIgualaralto.ImageIndex = 26
		Me.BarraIgualaralto.Name = "BarraIgualaralto"
		'
		'Bar5
		'
		Me.Bar5.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
		Me.Bar5.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
		Me.Bar5.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
		Me.Bar5.Appearance.Options.UseBackColor = True
		Me.Bar5.BarName = "Custom 5"
		Me.Bar5.DockCol = 3
		Me.Bar5.DockRow = 1
		Me.Bar5.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
		Me.Bar5.FloatLocation = New System.Drawing.Point(570, 204)
		Me.Bar5.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCEditarDescripcion)})
		Me.Bar5.Text = "Custom 5"
		'
		'MenuCEditarDescripcion
		'
		Me.MenuCEditarDescripcion.Caption = "Editar Descripción"
		Me.MenuCEditarDescripcion.Hint = "Editar Descripción"
		Me.MenuCEditarDescripcion.Id = 140
		Me.MenuCEditarDescripcion.ImageIndex = 40
		Me.MenuCEditarDescripcion.Name = "MenuCEditarDescripcion"
		'
		'Bar6
		'
		Me.Bar6.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
		Me.Bar6.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
		Me.Bar6.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
		Me.Bar6.Appearance.Options.UseBackColor = True
		Me.Bar6.BarName = "Custom 6"
		Me.Bar6.DockCol = 5
		Me.Bar6.DockRow = 1
		Me.Bar6.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
		Me.Bar6.FloatLocation = New System.Drawing.Point(464, 198)
		Me.Bar6.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.IngresarLink)})
		Me.Bar6.OptionsBar.AllowQuickCustomization = False
		Me.Bar6.OptionsBar.RotateWhenVertical = False
		Me.Bar6.Text = "Custom 6"
		'
		'IngresarLink
		'
		Me.IngresarLink.Caption = "Hipervinculo"
		Me.IngresarLink.Hint = "Definir Vínculo Web"
		Me.IngresarLink.Id = 149
		Me.IngresarLink.ImageIndex = 37
		Me.IngresarLink.Name = "IngresarLink"
		'
		'Bar7
		'
		Me.Bar7.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
		Me.Bar7.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
		Me.Bar7.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
		Me.Bar7.Appearance.Options.UseBackColor = True
		Me.Bar7.BarName = "Custom 7"
		Me.Bar7.DockCol = 7
		Me.Bar7.DockRow = 1
		Me.Bar7.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
		Me.Bar7.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(CType((DevExpress.XtraBars.BarLinkUserDefines.PaintStyle Or DevExpress.XtraBars.BarLinkUserDefines.Width), DevExpress.XtraBars.BarLinkUserDefines), Me.TextUnidad, "", False, True, True, 50, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph)})
		Me.Bar7.Text = "Custom 7"
		'
		'TextUnidad
		'
		Me.TextUnidad.Border = DevExpress.XtraEditors.Controls.BorderStyles.Default
		Me.TextUnidad.Caption = "Unidad"
		Me.TextUnidad.Edit = Me.RepositoryItemTextEdit1
		Me.TextUnidad.Hint = "Unidad"
		Me.TextUnidad.Id = 150
		Me.TextUnidad.Name = "TextUnidad"
		Me.TextUnidad.Width = 20
		'
		'RepositoryItemTextEdit1
		'
		Me.RepositoryItemTextEdit1.AutoHeight = False
		Me.RepositoryItemTextEdit1.Name = "RepositoryItemTextEdit1"
		'
		'Bar8
		'
		Me.Bar8.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
		Me.Bar8.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
		Me.Bar8.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
		Me.Bar8.Appearance.Options.UseBackColor = True
		Me.Bar8.BarName = "Custom 8"
		Me.Bar8.DockCol = 8
		Me.Bar8.DockRow = 1
		Me.Bar8.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
		Me.Bar8.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(CType((DevExpress.XtraBars.BarLinkUserDefines.PaintStyle Or DevExpress.XtraBars.BarLinkUserDefines.Width), DevExpress.XtraBars.BarLinkUserDefines), Me.VolumenPrincipal, "", True, True, True, 57, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph)})
		Me.Bar8.Text = "Custom 8"
		'
		'VolumenPrincipal
		'
		Me.VolumenPrincipal.Border = DevExpress.XtraEditors.Controls.BorderStyles.Default
		Me.VolumenPrincipal.Caption = "Volumen Principal"
		Me.VolumenPrincipal.Edit = Me.RepositoryItemComboBox1
		Me.VolumenPrincipal.Id = 151
		Me.VolumenPrincipal.Name = "VolumenPrincipal"
		'
		'RepositoryItemComboBox1
		'
		Me.RepositoryItemComboBox1.AutoHeight = False
		Me.RepositoryItemComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
		Me.RepositoryItemComboBox1.Name = "RepositoryItemComboBox1"
		'
		'Bar9
		'
		Me.Bar9.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
		Me.Bar9.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
		Me.Bar9.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
		Me.Bar9.Appearance.Options.UseBackColor = True
		Me.Bar9.BarName = "Custom 9"
		Me.Bar9.DockCol = 6
		Me.Bar9.DockRow = 1
		Me.Bar9.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
		Me.Bar9.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.Sonido)})
		Me.Bar9.Text = "Custom 9"
		'
		'Sonido
		'
		Me.Sonido.Caption = "Sonido"
		Me.Sonido.Hint = "Definir Relato"
		Me.Sonido.Id = 153
		Me.Sonido.ImageIndex = 38
		Me.Sonido.Name = "Sonido"
		'
		'Bar10
		'
		Me.Bar10.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
		Me.Bar10.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
		Me.Bar10.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
		Me.Bar10.Appearance.Options.UseBackColor = True
		Me.Bar10.BarName = "Custom 10"
		Me.Bar10.DockCol = 4
		Me.Bar10.DockRow = 1
		Me.Bar10.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
		Me.Bar10.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.Orden)})
		Me.Bar10.Text = "Custom 10"
		'
		'Orden
		'
		Me.Orden.Caption = "Orden"
		Me.Orden.Hint = "Orden de Generación"
		Me.Orden.Id = 160
		Me.Orden.ImageIndex = 39
		Me.Orden.Name = "Orden"
		'
		'Bar11
		'
		Me.Bar11.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
		Me.Bar11.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
		Me.Bar11.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
		Me.Bar11.Appearance.Options.UseBackColor = True
		Me.Bar11.BarName = "Custom 11"
		Me.Bar11.DockCol = 10
		Me.Bar11.DockRow = 1
		Me.Bar11.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
		Me.Bar11.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnAyuda)})
		Me.Bar11.Text = "Custom 11"
		'
		'btnAyuda
		'
		Me.btnAyuda.Caption = "Ayuda"
		Me.btnAyuda.Hint = "Obtener Ayuda"
		Me.btnAyuda.Id = 210
		Me.btnAyuda.ImageIndex = 57
		Me.btnAyuda.Name = "btnAyuda"
		'
		'Bar12
		'
		Me.Bar12.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
		Me.Bar12.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
		Me.Bar12.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
		Me.Bar12.Appearance.Options.UseBackColor = True
		Me.Bar12.BarName = "Custom 12"
		Me.Bar12.DockCol = 9
		Me.Bar12.DockRow = 1
		Me.Bar12.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
		Me.Bar12.FloatLocation = New System.Drawing.Point(758, 198)
		Me.Bar12.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BtnPtj)})
		Me.Bar12.Text = "Custom 12"
		'
		'BtnPtj
		'
		Me.BtnPtj.Caption = "%"
		Me.BtnPtj.Id = 215
		Me.BtnPtj.Name = "BtnPtj"
		'
		'Bar13
		'
		Me.Bar13.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
		Me.Bar13.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
		Me.Bar13.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
		Me.Bar13.Appearance.Options.UseBackColor = True
		Me.Bar13.BarName = "Custom 13"
		Me.Bar13.DockCol = 11
		Me.Bar13.DockRow = 1
		Me.Bar13.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
		Me.Bar13.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnDepurar)})
		Me.Bar13.Text = "Custom 13"
		Me.Bar13.Visible = False
		'
		'btnDepurar
		'
		Me.btnDepurar.Caption = "Depurar"
		Me.btnDepurar.Id = 216
		Me.btnDepurar.Name = "btnDepurar"
		'
		'barExcel
		'
		Me.barExcel.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
		Me.barExcel.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
		Me.barExcel.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
		Me.barExcel.Appearance.Options.UseBackColor = True
		Me.barExcel.BarName = "Custom 14"
		Me.barExcel.DockCol = 2
		Me.barExcel.DockRow = 1
		Me.barExcel.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
		Me.barExcel.FloatLocation = New System.Drawing.Point(812, 209)
		Me.barExcel.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnReasociarExcel)})
		Me.barExcel.Text = "Custom 14"
		'
		'btnReasociarExcel
		'
		Me.btnReasociarExcel.Caption = "Reasociar Excel"
		Me.btnReasociarExcel.Id = 219
		Me.btnReasociarExcel.ImageIndex = 58
		Me.btnReasociarExcel.Name = "btnReasociarExcel"
		'
		'ImageList3
		'
		Me.ImageList3.ImageStream = CType(resources.GetObject("ImageList3.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.ImageList3.TransparentColor = System.Drawing.Color.Magenta
		Me.ImageList3.Images.SetKeyName(0, "")
		Me.ImageList3.Images.SetKeyName(1, "")
		Me.ImageList3.Images.SetKeyName(2, "")
		Me.ImageList3.Images.SetKeyName(3, "")
		Me.ImageList3.Images.SetKeyName(4, "")
		Me.ImageList3.Images.SetKeyName(5, "")
		Me.ImageList3.Images.SetKeyName(6, "")
		Me.ImageList3.Images.SetKeyName(7, "")
		Me.ImageList3.Images.SetKeyName(8, "")
		Me.ImageList3.Images.SetKeyName(9, "")
		Me.ImageList3.Images.SetKeyName(10, "")
		Me.ImageList3.Images.SetKeyName(11, "")
		Me.ImageList3.Images.SetKeyName(12, "")
		Me.ImageList3.Images.SetKeyName(13, "")
		Me.ImageList3.Images.SetKeyName(14, "")
		Me.ImageList3.Images.SetKeyName(15, "")
		Me.ImageList3.Images.SetKeyName(16, "")
		Me.ImageList3.Images.SetKeyName(17, "")
		Me.ImageList3.Images.SetKeyName(18, "")
		Me.ImageList3.Images.SetKeyName(19, "")
		Me.ImageList3.Images.SetKeyName(20, "")
		Me.ImageList3.Images.SetKeyName(21, "")
		Me.ImageList3.Images.SetKeyName(22, "")
		Me.ImageList3.Images.SetKeyName(23, "")
		Me.ImageList3.Images.SetKeyName(24, "")
		Me.ImageList3.Images.SetKeyName(25, "")
		Me.ImageList3.Images.SetKeyName(26, "")
		Me.ImageList3.Images.SetKeyName(27, "")
		Me.ImageList3.Images.SetKeyName(28, "")
		Me.ImageList3.Images.SetKeyName(29, "")
		Me.ImageList3.Images.SetKeyName(30, "")
		Me.ImageList3.Images.SetKeyName(31, "")
		Me.ImageList3.Images.SetKeyName(32, "")
		Me.ImageList3.Images.SetKeyName(33, "")
		Me.ImageList3.Images.SetKeyName(34, "")
		Me.ImageList3.Images.SetKeyName(35, "")
		Me.ImageList3.Images.SetKeyName(36, "")
		Me.ImageList3.Images.SetKeyName(37, "")
		Me.ImageList3.Images.SetKeyName(38, "")
		Me.ImageList3.Images.SetKeyName(39, "")
		Me.ImageList3.Images.SetKeyName(40, "")
		Me.ImageList3.Images.SetKeyName(41, "")
		Me.ImageList3.Images.SetKeyName(42, "")
		Me.ImageList3.Images.SetKeyName(43, "")
		Me.ImageList3.Images.SetKeyName(44, "")
		Me.ImageList3.Images.SetKeyName(45, "")
		Me.ImageList3.Images.SetKeyName(46, "")
		Me.ImageList3.Images.SetKeyName(47, "")
		Me.ImageList3.Images.SetKeyName(48, "")
		Me.ImageList3.Images.SetKeyName(49, "")
		Me.ImageList3.Images.SetKeyName(50, "")
		Me.ImageList3.Images.SetKeyName(51, "")
		Me.ImageList3.Images.SetKeyName(52, "")
		Me.ImageList3.Images.SetKeyName(53, "")
		Me.ImageList3.Images.SetKeyName(54, "")
		Me.ImageList3.Images.SetKeyName(55, "")
		Me.ImageList3.Images.SetKeyName(56, "")
		Me.ImageList3.Images.SetKeyName(57, "")
		Me.ImageList3.Images.SetKeyName(58, "excel.ico")
		'
		'BarraColorE
		'
		Me.BarraColorE.Caption = "ColorE"
		Me.BarraColorE.Edit = Me.RepositoryItemColorEdit1
		Me.BarraColorE.Id = 122
		Me.BarraColorE.Name = "BarraColorE"
		'
		'RepositoryItemColorEdit1
		'
		Me.RepositoryItemColorEdit1.AutoHeight = False
		SerializableAppearanceObject1.BackColor = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
		SerializableAppearanceObject1.Options.UseBackColor = True
		Me.RepositoryItemColorEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.XtraEditors.ImageLocation.MiddleCenter, Nothing, New DevExpress.Utils.KeyShortcut(System.Windows.Forms.Keys.None), SerializableAppearanceObject1, "", Nothing, Nothing, False)})
		Me.RepositoryItemColorEdit1.ButtonsStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
		Me.RepositoryItemColorEdit1.Name = "RepositoryItemColorEdit1"
		'
		'BarEditItem2
		'
		Me.BarEditItem2.Caption = "textE"
		Me.BarEditItem2.Edit = Me.RepositoryItemMemoEdit1
		Me.BarEditItem2.Id = 123
		Me.BarEditItem2.Name = "BarEditItem2"
		'
		'RepositoryItemMemoEdit1
		'
		Me.RepositoryItemMemoEdit1.Name = "RepositoryItemMemoEdit1"
		'
		'BarButtonItem1
		'
		Me.BarButtonItem1.Caption = "BarButtonItem1"
		Me.BarButtonItem1.Id = 124
		Me.BarButtonItem1.Name = "BarButtonItem1"
		'
		'BarButtonItem2
		'
		Me.BarButtonItem2.Caption = "BarButtonItem2"
		Me.BarButtonItem2.Id = 127
		Me.BarButtonItem2.Name = "BarButtonItem2"
		'
		'BarraColorFondoControles
		'
		Me.BarraColorFondoControles.Caption = "Color Fondo"
		Me.BarraColorFondoControles.Id = 129
		Me.BarraColorFondoControles.Name = "BarraColorFondoControles"
		'
		'BarButtonItem3
		'
		Me.BarButtonItem3.Caption = "BarButtonItem3"
		Me.BarButtonItem3.Id = 142
		Me.BarButtonItem3.Name = "BarButtonItem3"
		'
		'Matriz
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
		' The template's controls keep the places saved for them: no scaling to a font measured otherwise than here (Mono's).
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.ClientSize = New System.Drawing.Size(1250, 517)
		Me.Controls.Add(Me.Panel1)
		Me.Controls.Add(Me.hideContainerLeft)
		Me.Controls.Add(Me.hideContainerRight)
		Me.Controls.Add(Me.BarDockControl3)
		Me.Controls.Add(Me.BarDockControl4)
		Me.Controls.Add(Me.BarDockControl2)
		Me.Controls.Add(Me.BarDockControl1)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.KeyPreview = True
		Me.LookAndFeel.SkinName = "Money Twins"
		Me.LookAndFeel.UseDefaultLookAndFeel = False
		Me.Name = "Matriz"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Tag = "Matriz"
		Me.Text = "Diseño de Matriz Inteligente"
		CType(Me.RepositorCeldaCXLS, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.DockManager1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.hideContainerLeft.ResumeLayout(False)
		Me.DockPanel6.ResumeLayout(False)
		Me.DockPanel6_Container.ResumeLayout(False)
		CType(Me.navBarControl1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.hideContainerRight.ResumeLayout(False)
		Me.panelContainer1.ResumeLayout(False)
		Me.DockPanel2.ResumeLayout(False)
		Me.DockPanel2_Container.ResumeLayout(False)
		Me.DockPanel1.ResumeLayout(False)
		Me.DockPanel1_Container.ResumeLayout(False)
		CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PopupMenu2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PopupMenu3, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PopupMenuArriba, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PopupMenuMedio, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PopupMenuAbajo, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PopupMenuAlinearImagen, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PopupMenuImagenArriba, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PopupMenuImagenMedio, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PopupMenuImagenAbajo, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PopupMenuEstilosSolapas, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PopupMenuAlinearPestañas, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.RepositoryItemColorEdit1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.RepositoryItemMemoEdit1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

End Class
