Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Docking
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraTreeList.Columns

Partial Class OPUSCad
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuperToolTip1 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem1 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem1 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip2 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem2 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem2 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip3 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem3 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem3 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip4 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem4 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem4 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip5 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem5 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem5 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip6 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem6 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem6 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip7 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem7 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem7 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip8 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem8 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip9 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem9 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip10 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem10 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim SuperToolTip11 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem11 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem11 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip12 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem12 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem12 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip13 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem13 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem13 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip14 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem14 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem14 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip15 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem15 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem15 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip16 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem16 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem16 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip17 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem17 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem17 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip18 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem18 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem18 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip19 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem19 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem19 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip20 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem20 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem20 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip21 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem21 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem21 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip22 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem22 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem22 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip23 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem23 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem23 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip24 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem24 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem24 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip25 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem25 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem25 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip26 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem26 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem26 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip27 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem27 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem27 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip28 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem28 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem28 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip29 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem29 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem29 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip30 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem30 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem30 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip31 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem31 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem31 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip32 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem32 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem32 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip33 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem33 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem33 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip34 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem34 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem34 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip35 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem35 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem35 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip36 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem36 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem36 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip37 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem37 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem37 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip38 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem38 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem38 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip39 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem39 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem39 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip40 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem40 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem40 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Me.colPre_Nivel = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colPre_Tip = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.SplitContainerControl1 = New DevExpress.XtraEditors.SplitContainerControl()
        Me.contenedorPlanos = New DevExpress.XtraBars.PopupControlContainer(Me.components)
        Me.GridControlPlanos = New DevExpress.XtraGrid.GridControl()
        Me.GridViewPlanos = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.Bar2 = New DevExpress.XtraBars.Bar()
        Me.btnAbrirCad = New DevExpress.XtraBars.BarButtonItem()
        Me.btnGuardarCad = New DevExpress.XtraBars.BarButtonItem()
        Me.btnAbrirExcel = New DevExpress.XtraBars.BarButtonItem()
        Me.btnEnviarExcel = New DevExpress.XtraBars.BarButtonItem()
        Me.btnToolbarExcel = New DevExpress.XtraBars.BarButtonItem()
        Me.btnMedirDistancia = New DevExpress.XtraBars.BarButtonItem()
        Me.btnMedirArea = New DevExpress.XtraBars.BarButtonItem()
        Me.btnMedirPiezas = New DevExpress.XtraBars.BarButtonItem()
        Me.btnLinea = New DevExpress.XtraBars.BarButtonItem()
        Me.btnPolilinea = New DevExpress.XtraBars.BarButtonItem()
        Me.btnAreaEntidades = New DevExpress.XtraBars.BarButtonItem()
        Me.btnCantidadPiezas = New DevExpress.XtraBars.BarButtonItem()
        Me.btnFactorEscala = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemSpinEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit()
        Me.btnOsnap = New DevExpress.XtraBars.BarButtonItem()
        Me.menuOsnap1 = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.btnOsnapPuntoFinal = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnOsnapPuntoMedio = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnOsnapCentro = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnOsnapPerpendicular = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnOsnapCuadrante = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnOsnapTangente = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnOsnapInterseccion = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnOsnapPersonalizar = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnCapas = New DevExpress.XtraBars.BarButtonItem()
        Me.btnZoom = New DevExpress.XtraBars.BarButtonItem()
        Me.menuZoom = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.btnZoomVentana = New DevExpress.XtraBars.BarButtonItem()
        Me.btnZoomMas = New DevExpress.XtraBars.BarButtonItem()
        Me.btnZoomMenos = New DevExpress.XtraBars.BarButtonItem()
        Me.btnZoomAnterior = New DevExpress.XtraBars.BarButtonItem()
        Me.btnZoomExtender = New DevExpress.XtraBars.BarButtonItem()
        Me.btnZoomTodo = New DevExpress.XtraBars.BarButtonItem()
        Me.btnMover = New DevExpress.XtraBars.BarButtonItem()
        Me.btnUndo = New DevExpress.XtraBars.BarButtonItem()
        Me.btnRedo = New DevExpress.XtraBars.BarButtonItem()
        Me.btnEtiquetar = New DevExpress.XtraBars.BarButtonItem()
        Me.menuEtiquetas = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.btnEtiquetarSeleccionar = New DevExpress.XtraBars.BarButtonItem()
        Me.btnEtiquetarDibujar = New DevExpress.XtraBars.BarButtonItem()
        Me.btnEliminarEtiquetas = New DevExpress.XtraBars.BarButtonItem()
        Me.btnGuardarReferencias = New DevExpress.XtraBars.BarButtonItem()
        Me.cmdAcercaDe = New DevExpress.XtraBars.BarButtonItem()
        Me.BarStatus = New DevExpress.XtraBars.Bar()
        Me.lblRutaPlano = New DevExpress.XtraBars.BarStaticItem()
        Me.barCad = New DevExpress.XtraBars.Bar()
        Me.btnBarAbrirProyecto = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnBarCrearProyecto = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnBarDatosObra = New DevExpress.XtraBars.BarButtonItem()
        Me.btnBarAbrirPlano = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnBarGuardarPlano = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnBarEnviarExcel = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnBarEtiquetar = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.cmdImgExcel = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.PopupImgExcel = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.cmdPlanoCompleto = New DevExpress.XtraBars.BarButtonItem()
        Me.cmdPlanoSeccion = New DevExpress.XtraBars.BarButtonItem()
        Me.btnBarAbrirExcel = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.BarButtonItemRestablecer = New DevExpress.XtraBars.BarButtonItem()
        Me.btnBarMedirDistancia = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnBarMedirArea = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnBarMedirPiezas = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnBarPolilinea = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnBarLinea = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnBarEntidades = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnBarPiezas = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnBarFactorEscala = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemSpinEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit()
        Me.btnBarOsnap = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnBarCapas = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnBarReferencias = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnBarZoom = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnBarMover = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnBarDeshacer = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnBarRehacer = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnBarSplitter = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnBarPantallaCompleta = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnVerParametros = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.BarButtonItem2 = New DevExpress.XtraBars.BarButtonItem()
        Me.btnBarEspañol = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnBarIngles = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.BarButtonItemAyuda = New DevExpress.XtraBars.BarButtonItem()
        Me.StandaloneBarDockControl1 = New DevExpress.XtraBars.StandaloneBarDockControl()
        Me.Bar1 = New DevExpress.XtraBars.Bar()
        Me.btnNuevaHoja = New DevExpress.XtraBars.BarButtonItem()
        Me.btnConfigCeldas = New DevExpress.XtraBars.BarButtonItem()
        Me.popupConfigCeldas = New DevExpress.XtraBars.PopupControlContainer(Me.components)
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        Me.lblUnidad = New DevExpress.XtraEditors.LabelControl()
        Me.txtUnidad = New DevExpress.XtraEditors.TextEdit()
        Me.btnClave = New DevExpress.XtraEditors.SimpleButton()
        Me.txtClave = New DevExpress.XtraEditors.TextEdit()
        Me.lblClave = New DevExpress.XtraEditors.LabelControl()
        Me.btnDescObra = New DevExpress.XtraEditors.SimpleButton()
        Me.lblDescObra = New DevExpress.XtraEditors.LabelControl()
        Me.txtDescObra = New DevExpress.XtraEditors.TextEdit()
        Me.btnCeldaDsc = New DevExpress.XtraEditors.SimpleButton()
        Me.lblCeldaDsc = New DevExpress.XtraEditors.LabelControl()
        Me.txtCeldaDsc = New DevExpress.XtraEditors.TextEdit()
        Me.btnCeldaCantidades = New DevExpress.XtraEditors.SimpleButton()
        Me.lblCeldaCantidad = New DevExpress.XtraEditors.LabelControl()
        Me.txtCeldaCantidades = New DevExpress.XtraEditors.TextEdit()
        Me.btnEnviaraCelda = New DevExpress.XtraBars.BarButtonItem()
        Me.btnLeeCantidades = New DevExpress.XtraBars.BarButtonItem()
        Me.btnOpus = New DevExpress.XtraBars.BarButtonItem()
        Me.barOPUS = New DevExpress.XtraBars.StandaloneBarDockControl()
        Me.BarAndDockingController1 = New DevExpress.XtraBars.BarAndDockingController(Me.components)
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.DockManager1 = New DevExpress.XtraBars.Docking.DockManager(Me.components)
        Me.panelOPUS = New DevExpress.XtraBars.Docking.DockPanel()
        Me.DockPanel1_Container = New DevExpress.XtraBars.Docking.ControlContainer()
        Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl()
        Me.treeHP = New DevExpress.XtraTreeList.TreeList()
        Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarLargeButtonItem19 = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.BarLargeButtonItem20 = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnBarEnviarOPUS = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnBarAyuda = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnCopiarGeneradoraBase = New DevExpress.XtraBars.BarButtonItem()
        Me.btnAbrirGeneradora = New DevExpress.XtraBars.BarButtonItem()
        Me.btnEstablecerGeneradoraBase = New DevExpress.XtraBars.BarButtonItem()
        Me.BarStaticItem1 = New DevExpress.XtraBars.BarStaticItem()
        Me.txtNombrePlano = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.SpreadSheet = New Global.OPUSCAD.SpreadSheet()
        Me.ControlCad1 = New Global.OPUSCAD.ControlCad()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.PopupOpcionesExcel = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.colPre_Iduni = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colPre_Idpad = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colPre_Com = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colDescripcion = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colPre_Vol = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colUnidad = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.menuOsnap = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblPlano = New DevExpress.XtraEditors.LabelControl()
        CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerControl1.SuspendLayout()
        CType(Me.contenedorPlanos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.contenedorPlanos.SuspendLayout()
        CType(Me.GridControlPlanos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewPlanos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemSpinEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.menuOsnap1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.menuZoom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.menuEtiquetas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupImgExcel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemSpinEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.popupConfigCeldas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.popupConfigCeldas.SuspendLayout()
        CType(Me.txtUnidad.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtClave.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtDescObra.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCeldaDsc.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtCeldaCantidades.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DockManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panelOPUS.SuspendLayout()
        Me.DockPanel1_Container.SuspendLayout()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl2.SuspendLayout()
        CType(Me.treeHP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtNombrePlano, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.PopupOpcionesExcel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.menuOsnap, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'colPre_Nivel
        '
        Me.colPre_Nivel.Caption = "pre_nivel"
        Me.colPre_Nivel.FieldName = "nivel_aux"
        Me.colPre_Nivel.Name = "colPre_Nivel"
        Me.colPre_Nivel.OptionsColumn.AllowSort = False
        '
        'colPre_Tip
        '
        Me.colPre_Tip.Caption = "pre_tip"
        Me.colPre_Tip.FieldName = "pre_tip"
        Me.colPre_Tip.Name = "colPre_Tip"
        Me.colPre_Tip.OptionsColumn.AllowSort = False
        '
        'SplitContainerControl1
        '
        Me.SplitContainerControl1.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.SplitContainerControl1.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.SplitContainerControl1.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.SplitContainerControl1.Appearance.Options.UseBackColor = True
        Me.SplitContainerControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerControl1.Horizontal = False
        Me.SplitContainerControl1.Location = New System.Drawing.Point(0, 22)
        Me.SplitContainerControl1.LookAndFeel.SkinName = "Money Twins"
        Me.SplitContainerControl1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.SplitContainerControl1.Name = "SplitContainerControl1"
        '
        'SplitContainerControl1.Panel1
        '
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.contenedorPlanos)
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.SpreadSheet)
        Me.SplitContainerControl1.Panel1.Text = "Panel1"
        '
        'SplitContainerControl1.Panel2
        '
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.ControlCad1)
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.PanelControl1)
        Me.SplitContainerControl1.Panel2.Text = "Panel2"
        Me.SplitContainerControl1.Size = New System.Drawing.Size(1347, 710)
        Me.SplitContainerControl1.SplitterPosition = 372
        Me.SplitContainerControl1.TabIndex = 0
        Me.SplitContainerControl1.Text = "SplitContainerControl1"
        '
        'contenedorPlanos
        '
        Me.contenedorPlanos.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.contenedorPlanos.Controls.Add(Me.GridControlPlanos)
        Me.contenedorPlanos.Location = New System.Drawing.Point(176, 213)
        Me.contenedorPlanos.Manager = Me.BarManager1
        Me.contenedorPlanos.Name = "contenedorPlanos"
        Me.contenedorPlanos.Size = New System.Drawing.Size(278, 126)
        Me.contenedorPlanos.TabIndex = 3
        Me.contenedorPlanos.Visible = False
        '
        'GridControlPlanos
        '
        Me.GridControlPlanos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridControlPlanos.Location = New System.Drawing.Point(0, 0)
        Me.GridControlPlanos.LookAndFeel.SkinName = "Office 2013"
        Me.GridControlPlanos.MainView = Me.GridViewPlanos
        Me.GridControlPlanos.Name = "GridControlPlanos"
        Me.GridControlPlanos.Size = New System.Drawing.Size(278, 126)
        Me.GridControlPlanos.TabIndex = 0
        Me.GridControlPlanos.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewPlanos})
        '
        'GridViewPlanos
        '
        Me.GridViewPlanos.ColumnPanelRowHeight = 30
        Me.GridViewPlanos.GridControl = Me.GridControlPlanos
        Me.GridViewPlanos.Name = "GridViewPlanos"
        Me.GridViewPlanos.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridViewPlanos.OptionsView.ShowDetailButtons = False
        Me.GridViewPlanos.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GridViewPlanos.OptionsView.ShowGroupPanel = False
        Me.GridViewPlanos.OptionsView.ShowIndicator = False
        Me.GridViewPlanos.PaintStyleName = "Skin"
        '
        'BarManager1
        '
        Me.BarManager1.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.Bar2, Me.BarStatus, Me.barCad, Me.Bar1})
        Me.BarManager1.Controller = Me.BarAndDockingController1
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.DockControls.Add(Me.StandaloneBarDockControl1)
        Me.BarManager1.DockControls.Add(Me.barOPUS)
        Me.BarManager1.DockManager = Me.DockManager1
        Me.BarManager1.Form = Me
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.btnAbrirCad, Me.btnGuardarCad, Me.btnAbrirExcel, Me.btnEtiquetarSeleccionar, Me.btnEtiquetarDibujar, Me.btnEtiquetar, Me.btnEnviarExcel, Me.btnMedirDistancia, Me.btnMedirArea, Me.btnMedirPiezas, Me.btnLinea, Me.btnPolilinea, Me.btnAreaEntidades, Me.btnCantidadPiezas, Me.btnFactorEscala, Me.btnOsnapPuntoFinal, Me.btnOsnapPuntoMedio, Me.btnOsnapCentro, Me.btnOsnapPerpendicular, Me.btnOsnapCuadrante, Me.btnOsnapTangente, Me.btnOsnapInterseccion, Me.btnOsnapPersonalizar, Me.btnOsnap, Me.btnCapas, Me.btnZoom, Me.btnZoomVentana, Me.btnZoomMas, Me.btnZoomMenos, Me.btnZoomAnterior, Me.btnZoomExtender, Me.btnZoomTodo, Me.btnMover, Me.btnUndo, Me.btnRedo, Me.btnToolbarExcel, Me.btnGuardarReferencias, Me.btnBarAbrirPlano, Me.btnBarGuardarPlano, Me.btnBarAbrirExcel, Me.cmdImgExcel, Me.btnBarEnviarExcel, Me.btnBarMedirDistancia, Me.btnBarMedirArea, Me.btnBarMedirPiezas, Me.btnBarLinea, Me.btnBarPolilinea, Me.btnBarEntidades, Me.btnBarPiezas, Me.btnBarFactorEscala, Me.btnBarOsnap, Me.btnBarCapas, Me.btnBarZoom, Me.btnBarMover, Me.btnBarDeshacer, Me.btnBarRehacer, Me.btnBarEtiquetar, Me.BarButtonItem1, Me.BarLargeButtonItem19, Me.BarLargeButtonItem20, Me.btnBarReferencias, Me.btnBarAbrirProyecto, Me.btnBarCrearProyecto, Me.btnBarSplitter, Me.btnBarEnviarOPUS, Me.btnBarAyuda, Me.btnBarPantallaCompleta, Me.btnBarEspañol, Me.btnBarIngles, Me.btnCopiarGeneradoraBase, Me.btnAbrirGeneradora, Me.btnEstablecerGeneradoraBase, Me.BarStaticItem1, Me.btnEliminarEtiquetas, Me.btnEnviaraCelda, Me.btnNuevaHoja, Me.btnConfigCeldas, Me.btnLeeCantidades, Me.btnOpus, Me.btnVerParametros, Me.cmdPlanoCompleto, Me.cmdPlanoSeccion, Me.lblRutaPlano, Me.cmdAcercaDe, Me.BarButtonItem2, Me.btnBarDatosObra, Me.BarButtonItemAyuda, Me.BarButtonItemRestablecer})
        Me.BarManager1.MaxItemId = 94
        Me.BarManager1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemSpinEdit1, Me.RepositoryItemSpinEdit2, Me.txtNombrePlano})
        Me.BarManager1.StatusBar = Me.BarStatus
        '
        'Bar2
        '
        Me.Bar2.BarAppearance.Normal.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Bar2.BarAppearance.Normal.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Bar2.BarAppearance.Normal.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Bar2.BarAppearance.Normal.Options.UseBackColor = True
        Me.Bar2.BarName = "Main menú"
        Me.Bar2.DockCol = 0
        Me.Bar2.DockRow = 0
        Me.Bar2.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.Bar2.FloatLocation = New System.Drawing.Point(-1624, 16)
        Me.Bar2.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnAbrirCad, DevExpress.XtraBars.BarItemPaintStyle.Standard), New DevExpress.XtraBars.LinkPersistInfo(Me.btnGuardarCad), New DevExpress.XtraBars.LinkPersistInfo(Me.btnAbrirExcel, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnEnviarExcel), New DevExpress.XtraBars.LinkPersistInfo(Me.btnToolbarExcel), New DevExpress.XtraBars.LinkPersistInfo(Me.btnMedirDistancia, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnMedirArea), New DevExpress.XtraBars.LinkPersistInfo(Me.btnMedirPiezas), New DevExpress.XtraBars.LinkPersistInfo(Me.btnLinea, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPolilinea), New DevExpress.XtraBars.LinkPersistInfo(Me.btnAreaEntidades), New DevExpress.XtraBars.LinkPersistInfo(Me.btnCantidadPiezas), New DevExpress.XtraBars.LinkPersistInfo(Me.btnFactorEscala, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnOsnap, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnCapas, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnZoom, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnMover), New DevExpress.XtraBars.LinkPersistInfo(Me.btnUndo, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnRedo), New DevExpress.XtraBars.LinkPersistInfo(Me.btnEtiquetar, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnGuardarReferencias), New DevExpress.XtraBars.LinkPersistInfo(Me.cmdAcercaDe)})
        Me.Bar2.OptionsBar.UseWholeRow = True
        Me.Bar2.Text = "Main menu"
        Me.Bar2.Visible = False
        '
        'btnAbrirCad
        '
        Me.btnAbrirCad.Caption = "Abrir plano"
        Me.btnAbrirCad.Hint = "Abre un archivo de dibujo"
        Me.btnAbrirCad.Id = 0
        Me.btnAbrirCad.Name = "btnAbrirCad"
        '
        'btnGuardarCad
        '
        Me.btnGuardarCad.Caption = "Guardar plano"
        Me.btnGuardarCad.Hint = "Guarda el plano acualmente abierto"
        Me.btnGuardarCad.Id = 1
        Me.btnGuardarCad.Name = "btnGuardarCad"
        '
        'btnAbrirExcel
        '
        Me.btnAbrirExcel.Caption = "Abir Excel"
        Me.btnAbrirExcel.Hint = "Abre un libro de Excel"
        Me.btnAbrirExcel.Id = 2
        Me.btnAbrirExcel.Name = "btnAbrirExcel"
        '
        'btnEnviarExcel
        '
        Me.btnEnviarExcel.Caption = "Enviar a Excel"
        Me.btnEnviarExcel.Hint = "Envía las etiquetas a la hoja de cálculo"
        Me.btnEnviarExcel.Id = 6
        Me.btnEnviarExcel.Name = "btnEnviarExcel"
        '
        'btnToolbarExcel
        '
        Me.btnToolbarExcel.Caption = "Barra de herramientas de Excel"
        Me.btnToolbarExcel.Hint = "Muestra u oculta la barra de tareas de excel"
        Me.btnToolbarExcel.Id = 35
        Me.btnToolbarExcel.Name = "btnToolbarExcel"
        '
        'btnMedirDistancia
        '
        Me.btnMedirDistancia.Caption = "Medir lineal"
        Me.btnMedirDistancia.Description = "Habilita los controles para realizar mediciones de distancia"
        Me.btnMedirDistancia.Id = 7
        Me.btnMedirDistancia.Name = "btnMedirDistancia"
        '
        'btnMedirArea
        '
        Me.btnMedirArea.Caption = "Medir Área"
        Me.btnMedirArea.Hint = "Habilita los controles para realizar mediciones de área"
        Me.btnMedirArea.Id = 8
        Me.btnMedirArea.Name = "btnMedirArea"
        '
        'btnMedirPiezas
        '
        Me.btnMedirPiezas.Caption = "Medir piezas"
        Me.btnMedirPiezas.Hint = "Habilita los controles que permiten medir piezas"
        Me.btnMedirPiezas.Id = 9
        Me.btnMedirPiezas.Name = "btnMedirPiezas"
        '
        'btnLinea
        '
        Me.btnLinea.Caption = "Linea"
        Me.btnLinea.Hint = "Mide la distancia entre dos puntos"
        Me.btnLinea.Id = 10
        Me.btnLinea.Name = "btnLinea"
        '
        'btnPolilinea
        '
        Me.btnPolilinea.Caption = "Polilinea"
        Me.btnPolilinea.Hint = "Mide la distancia entre una secuencia de puntos, o el área que estos encierran"
        Me.btnPolilinea.Id = 11
        Me.btnPolilinea.Name = "btnPolilinea"
        '
        'btnAreaEntidades
        '
        Me.btnAreaEntidades.Caption = "Entidades"
        Me.btnAreaEntidades.Hint = "Mide el área de una entidad"
        Me.btnAreaEntidades.Id = 12
        Me.btnAreaEntidades.Name = "btnAreaEntidades"
        '
        'btnCantidadPiezas
        '
        Me.btnCantidadPiezas.Caption = "Cantidad piezas"
        Me.btnCantidadPiezas.Hint = "Cuenta las piezas de un tipo en un área determinada"
        Me.btnCantidadPiezas.Id = 13
        Me.btnCantidadPiezas.Name = "btnCantidadPiezas"
        '
        'btnFactorEscala
        '
        Me.btnFactorEscala.Caption = "Factor de escala"
        Me.btnFactorEscala.Edit = Me.RepositoryItemSpinEdit1
        Me.btnFactorEscala.Hint = "Establece el factor de escala"
        Me.btnFactorEscala.Id = 14
        Me.btnFactorEscala.Name = "btnFactorEscala"
        '
        'RepositoryItemSpinEdit1
        '
        Me.RepositoryItemSpinEdit1.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.RepositoryItemSpinEdit1.Appearance.Options.UseFont = True
        Me.RepositoryItemSpinEdit1.AutoHeight = False
        Me.RepositoryItemSpinEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.RepositoryItemSpinEdit1.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.RepositoryItemSpinEdit1.MaxValue = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.RepositoryItemSpinEdit1.Name = "RepositoryItemSpinEdit1"
        '
        'btnOsnap
        '
        Me.btnOsnap.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.btnOsnap.Caption = "Osnap"
        Me.btnOsnap.DropDownControl = Me.menuOsnap1
        Me.btnOsnap.Hint = "Muestra las opciones de osnap"
        Me.btnOsnap.Id = 23
        Me.btnOsnap.Name = "btnOsnap"
        '
        'menuOsnap1
        '
        Me.menuOsnap1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnOsnapPuntoFinal), New DevExpress.XtraBars.LinkPersistInfo(Me.btnOsnapPuntoMedio), New DevExpress.XtraBars.LinkPersistInfo(Me.btnOsnapCentro), New DevExpress.XtraBars.LinkPersistInfo(Me.btnOsnapPerpendicular), New DevExpress.XtraBars.LinkPersistInfo(Me.btnOsnapCuadrante), New DevExpress.XtraBars.LinkPersistInfo(Me.btnOsnapTangente), New DevExpress.XtraBars.LinkPersistInfo(Me.btnOsnapInterseccion), New DevExpress.XtraBars.LinkPersistInfo(Me.btnOsnapPersonalizar)})
        Me.menuOsnap1.Manager = Me.BarManager1
        Me.menuOsnap1.MenuAppearance.SideStrip.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.menuOsnap1.MenuAppearance.SideStrip.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.menuOsnap1.MenuAppearance.SideStrip.Options.UseBackColor = True
        Me.menuOsnap1.Name = "menuOsnap1"
        '
        'btnOsnapPuntoFinal
        '
        Me.btnOsnapPuntoFinal.Caption = "Punto final"
        Me.btnOsnapPuntoFinal.Glyph = My.Resources.Resource._12_16x16_
        Me.btnOsnapPuntoFinal.Id = 15
        Me.btnOsnapPuntoFinal.Name = "btnOsnapPuntoFinal"
        '
        'btnOsnapPuntoMedio
        '
        Me.btnOsnapPuntoMedio.Caption = "Punto medio"
        Me.btnOsnapPuntoMedio.Glyph = My.Resources.Resource._13_16x16
        Me.btnOsnapPuntoMedio.Id = 16
        Me.btnOsnapPuntoMedio.Name = "btnOsnapPuntoMedio"
        '
        'btnOsnapCentro
        '
        Me.btnOsnapCentro.Caption = "Centro"
        Me.btnOsnapCentro.Glyph = My.Resources.Resource._27_16x16
        Me.btnOsnapCentro.Id = 17
        Me.btnOsnapCentro.Name = "btnOsnapCentro"
        '
        'btnOsnapPerpendicular
        '
        Me.btnOsnapPerpendicular.Caption = "Perpendicular"
        Me.btnOsnapPerpendicular.Glyph = My.Resources.Resource._18_16x16
        Me.btnOsnapPerpendicular.Id = 18
        Me.btnOsnapPerpendicular.Name = "btnOsnapPerpendicular"
        '
        'btnOsnapCuadrante
        '
        Me.btnOsnapCuadrante.Caption = "Cuadrante"
        Me.btnOsnapCuadrante.Glyph = My.Resources.Resource._16_16x16
        Me.btnOsnapCuadrante.Id = 19
        Me.btnOsnapCuadrante.Name = "btnOsnapCuadrante"
        '
        'btnOsnapTangente
        '
        Me.btnOsnapTangente.Caption = "Tangente"
        Me.btnOsnapTangente.Glyph = My.Resources.Resource._17_16x16_
        Me.btnOsnapTangente.Id = 20
        Me.btnOsnapTangente.Name = "btnOsnapTangente"
        '
        'btnOsnapInterseccion
        '
        Me.btnOsnapInterseccion.Caption = "Intersección"
        Me.btnOsnapInterseccion.Glyph = My.Resources.Resource._14_16x16
        Me.btnOsnapInterseccion.Id = 21
        Me.btnOsnapInterseccion.Name = "btnOsnapInterseccion"
        '
        'btnOsnapPersonalizar
        '
        Me.btnOsnapPersonalizar.Caption = "Personalizar"
        Me.btnOsnapPersonalizar.Id = 22
        Me.btnOsnapPersonalizar.Name = "btnOsnapPersonalizar"
        '
        'btnCapas
        '
        Me.btnCapas.Caption = "Capas"
        Me.btnCapas.Hint = "Abre la vista de capas"
        Me.btnCapas.Id = 24
        Me.btnCapas.Name = "btnCapas"
        '
        'btnZoom
        '
        Me.btnZoom.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.btnZoom.Caption = "Zoom"
        Me.btnZoom.DropDownControl = Me.menuZoom
        Me.btnZoom.Hint = "Muestra las opciones de zoom"
        Me.btnZoom.Id = 25
        Me.btnZoom.Name = "btnZoom"
        '
        'menuZoom
        '
        Me.menuZoom.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnZoomVentana), New DevExpress.XtraBars.LinkPersistInfo(Me.btnZoomMas), New DevExpress.XtraBars.LinkPersistInfo(Me.btnZoomMenos), New DevExpress.XtraBars.LinkPersistInfo(Me.btnZoomAnterior), New DevExpress.XtraBars.LinkPersistInfo(Me.btnZoomExtender), New DevExpress.XtraBars.LinkPersistInfo(Me.btnZoomTodo)})
        Me.menuZoom.Manager = Me.BarManager1
        Me.menuZoom.MenuAppearance.SideStrip.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.menuZoom.MenuAppearance.SideStrip.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.menuZoom.MenuAppearance.SideStrip.Options.UseBackColor = True
        Me.menuZoom.Name = "menuZoom"
        '
        'btnZoomVentana
        '
        Me.btnZoomVentana.Caption = "Zoom ventana"
        Me.btnZoomVentana.Glyph = My.Resources.Resource._01_16x16_
        Me.btnZoomVentana.Id = 26
        Me.btnZoomVentana.Name = "btnZoomVentana"
        '
        'btnZoomMas
        '
        Me.btnZoomMas.Caption = "Zoom mas"
        Me.btnZoomMas.Glyph = My.Resources.Resource._05_16x16_____
        Me.btnZoomMas.Id = 27
        Me.btnZoomMas.Name = "btnZoomMas"
        '
        'btnZoomMenos
        '
        Me.btnZoomMenos.Caption = "Zoom menos"
        Me.btnZoomMenos.Glyph = My.Resources.Resource._04_16x16____
        Me.btnZoomMenos.Id = 28
        Me.btnZoomMenos.Name = "btnZoomMenos"
        '
        'btnZoomAnterior
        '
        Me.btnZoomAnterior.Caption = "Zoom anterior"
        Me.btnZoomAnterior.Glyph = My.Resources.Resource._03_16x16___
        Me.btnZoomAnterior.Id = 29
        Me.btnZoomAnterior.Name = "btnZoomAnterior"
        '
        'btnZoomExtender
        '
        Me.btnZoomExtender.Caption = "Zoom extender"
        Me.btnZoomExtender.Glyph = My.Resources.Resource._06_16x16
        Me.btnZoomExtender.Id = 30
        Me.btnZoomExtender.Name = "btnZoomExtender"
        '
        'btnZoomTodo
        '
        Me.btnZoomTodo.Caption = "Zoom todo"
        Me.btnZoomTodo.Glyph = My.Resources.Resource._08_16x16
        Me.btnZoomTodo.Id = 31
        Me.btnZoomTodo.Name = "btnZoomTodo"
        '
        'btnMover
        '
        Me.btnMover.Caption = "Mover"
        Me.btnMover.Hint = "Mueve el plano"
        Me.btnMover.Id = 32
        Me.btnMover.Name = "btnMover"
        '
        'btnUndo
        '
        Me.btnUndo.Caption = "Deshacer"
        Me.btnUndo.Hint = "Deshace la última operación"
        Me.btnUndo.Id = 33
        Me.btnUndo.Name = "btnUndo"
        '
        'btnRedo
        '
        Me.btnRedo.Caption = "Rehacer"
        Me.btnRedo.Hint = "Reshace la última operación"
        Me.btnRedo.Id = 34
        Me.btnRedo.Name = "btnRedo"
        '
        'btnEtiquetar
        '
        Me.btnEtiquetar.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.btnEtiquetar.Caption = "Etiquetar"
        Me.btnEtiquetar.CloseSubMenuOnClick = False
        Me.btnEtiquetar.DropDownControl = Me.menuEtiquetas
        Me.btnEtiquetar.Hint = "Etiquetar plano, seleccionando las entidades, o dibujando"
        Me.btnEtiquetar.Id = 5
        Me.btnEtiquetar.Name = "btnEtiquetar"
        '
        'menuEtiquetas
        '
        Me.menuEtiquetas.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnEtiquetarSeleccionar), New DevExpress.XtraBars.LinkPersistInfo(Me.btnEtiquetarDibujar), New DevExpress.XtraBars.LinkPersistInfo(Me.btnEliminarEtiquetas)})
        Me.menuEtiquetas.Manager = Me.BarManager1
        Me.menuEtiquetas.MenuAppearance.SideStrip.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.menuEtiquetas.MenuAppearance.SideStrip.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.menuEtiquetas.MenuAppearance.SideStrip.Options.UseBackColor = True
        Me.menuEtiquetas.Name = "menuEtiquetas"
        '
        'btnEtiquetarSeleccionar
        '
        Me.btnEtiquetarSeleccionar.Caption = "Seleccionar"
        Me.btnEtiquetarSeleccionar.Id = 3
        Me.btnEtiquetarSeleccionar.Name = "btnEtiquetarSeleccionar"
        '
        'btnEtiquetarDibujar
        '
        Me.btnEtiquetarDibujar.Caption = "Dibujar"
        Me.btnEtiquetarDibujar.Id = 4
        Me.btnEtiquetarDibujar.Name = "btnEtiquetarDibujar"
        '
        'btnEliminarEtiquetas
        '
        Me.btnEliminarEtiquetas.Caption = "Borrar etiquetas"
        Me.btnEliminarEtiquetas.Id = 75
        Me.btnEliminarEtiquetas.Name = "btnEliminarEtiquetas"
        '
        'btnGuardarReferencias
        '
        Me.btnGuardarReferencias.Caption = "Guardar referencias"
        Me.btnGuardarReferencias.Id = 36
        Me.btnGuardarReferencias.Name = "btnGuardarReferencias"
        Me.btnGuardarReferencias.Visibility = DevExpress.XtraBars.BarItemVisibility.OnlyInCustomizing
        '
        'cmdAcercaDe
        '
        Me.cmdAcercaDe.Caption = "Acerca de..."
        Me.cmdAcercaDe.Id = 86
        Me.cmdAcercaDe.Name = "cmdAcercaDe"
        '
        'BarStatus
        '
        Me.BarStatus.BarAppearance.Normal.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.BarStatus.BarAppearance.Normal.Options.UseBackColor = True
        Me.BarStatus.BarName = "Status bar"
        Me.BarStatus.CanDockStyle = DevExpress.XtraBars.BarCanDockStyle.Bottom
        Me.BarStatus.DockCol = 0
        Me.BarStatus.DockRow = 0
        Me.BarStatus.DockStyle = DevExpress.XtraBars.BarDockStyle.Bottom
        Me.BarStatus.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.lblRutaPlano)})
        Me.BarStatus.OptionsBar.AllowQuickCustomization = False
        Me.BarStatus.OptionsBar.DrawDragBorder = False
        Me.BarStatus.OptionsBar.UseWholeRow = True
        Me.BarStatus.Text = "Plano: "
        '
        'lblRutaPlano
        '
        Me.lblRutaPlano.Id = 85
        Me.lblRutaPlano.Name = "lblRutaPlano"
        Me.lblRutaPlano.TextAlignment = System.Drawing.StringAlignment.Near
        '
        'barCad
        '
        Me.barCad.BarName = "BarCad"
        Me.barCad.DockCol = 0
        Me.barCad.DockRow = 0
        Me.barCad.DockStyle = DevExpress.XtraBars.BarDockStyle.Standalone
        Me.barCad.FloatLocation = New System.Drawing.Point(101, 634)
        Me.barCad.FloatSize = New System.Drawing.Size(1297, 57)
        Me.barCad.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarAbrirProyecto, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarCrearProyecto), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarDatosObra), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarAbrirPlano, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarGuardarPlano), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarEnviarExcel, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarEtiquetar), New DevExpress.XtraBars.LinkPersistInfo(Me.cmdImgExcel), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarAbrirExcel, True), New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonItemRestablecer), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarMedirDistancia, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarMedirArea), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarMedirPiezas), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarPolilinea, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarLinea), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarEntidades), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarPiezas), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarFactorEscala, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarOsnap, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarCapas, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarReferencias), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarZoom, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarMover), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarDeshacer, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarRehacer), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarSplitter, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarPantallaCompleta), New DevExpress.XtraBars.LinkPersistInfo(Me.btnVerParametros), New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonItem2), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarEspañol, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarIngles), New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonItemAyuda, True)})
        Me.barCad.OptionsBar.AllowQuickCustomization = False
        Me.barCad.OptionsBar.AllowRename = True
        Me.barCad.OptionsBar.DrawDragBorder = False
        Me.barCad.StandaloneBarDockControl = Me.StandaloneBarDockControl1
        Me.barCad.Text = "BarCad"
        '
        'btnBarAbrirProyecto
        '
        Me.btnBarAbrirProyecto.Caption = "Abrir Proyecto"
        Me.btnBarAbrirProyecto.Glyph = My.Resources.Resource.opuscad_abrir2_16
        Me.btnBarAbrirProyecto.Id = 61
        Me.btnBarAbrirProyecto.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A)
        Me.btnBarAbrirProyecto.Name = "btnBarAbrirProyecto"
        Me.btnBarAbrirProyecto.ShowCaptionOnBar = False
        ToolTipTitleItem1.Text = "Abrir proyecto (Ctrl + A)"
        ToolTipItem1.LeftIndent = 6
        ToolTipItem1.Text = "Abre un proyecto de OPUS CAD." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        SuperToolTip1.Items.Add(ToolTipTitleItem1)
        SuperToolTip1.Items.Add(ToolTipItem1)
        Me.btnBarAbrirProyecto.SuperTip = SuperToolTip1
        '
        'btnBarCrearProyecto
        '
        Me.btnBarCrearProyecto.Caption = "Crear Proyecto"
        Me.btnBarCrearProyecto.Glyph = My.Resources.Resource.opuscad_16
        Me.btnBarCrearProyecto.Id = 62
        Me.btnBarCrearProyecto.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N)
        Me.btnBarCrearProyecto.Name = "btnBarCrearProyecto"
        Me.btnBarCrearProyecto.ShowCaptionOnBar = False
        ToolTipTitleItem2.Text = "Crear proyecto (Ctrl + N)"
        ToolTipItem2.LeftIndent = 6
        ToolTipItem2.Text = "Crea un nuevo proyecto de OPUS CAD."
        SuperToolTip2.Items.Add(ToolTipTitleItem2)
        SuperToolTip2.Items.Add(ToolTipItem2)
        Me.btnBarCrearProyecto.SuperTip = SuperToolTip2
        '
        'btnBarDatosObra
        '
        Me.btnBarDatosObra.Caption = "Datos de obra"
        Me.btnBarDatosObra.Glyph = My.Resources.Resource.opuscad_configuracion_16
        Me.btnBarDatosObra.Id = 91
        Me.btnBarDatosObra.Name = "btnBarDatosObra"
        ToolTipTitleItem3.Text = "Datos OPUS"
        ToolTipItem3.LeftIndent = 6
        ToolTipItem3.Text = "Muestra los datos de la obra abierta en OPUS."
        SuperToolTip3.Items.Add(ToolTipTitleItem3)
        SuperToolTip3.Items.Add(ToolTipItem3)
        Me.btnBarDatosObra.SuperTip = SuperToolTip3
        '
        'btnBarAbrirPlano
        '
        Me.btnBarAbrirPlano.DropDownControl = Me.contenedorPlanos
        Me.btnBarAbrirPlano.Glyph = My.Resources.Resource.opuscad_abrir1_16
        Me.btnBarAbrirPlano.Id = 37
        Me.btnBarAbrirPlano.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P)
        Me.btnBarAbrirPlano.Name = "btnBarAbrirPlano"
        Me.btnBarAbrirPlano.ShowCaptionOnBar = False
        ToolTipTitleItem4.Text = "Abrir plano (Ctr + P)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        ToolTipItem4.LeftIndent = 6
        ToolTipItem4.Text = "Abre o asocia un plano." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        SuperToolTip4.Items.Add(ToolTipTitleItem4)
        SuperToolTip4.Items.Add(ToolTipItem4)
        Me.btnBarAbrirPlano.SuperTip = SuperToolTip4
        '
        'btnBarGuardarPlano
        '
        Me.btnBarGuardarPlano.Glyph = My.Resources.Resource.opuscad_guardar_16
        Me.btnBarGuardarPlano.Id = 38
        Me.btnBarGuardarPlano.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.G)
        Me.btnBarGuardarPlano.Name = "btnBarGuardarPlano"
        Me.btnBarGuardarPlano.ShowCaptionOnBar = False
        ToolTipTitleItem5.Text = "Guardar como... (Ctrl + G)"
        ToolTipItem5.LeftIndent = 6
        ToolTipItem5.Text = "Permite guardar el plano con otro nombre."
        SuperToolTip5.Items.Add(ToolTipTitleItem5)
        SuperToolTip5.Items.Add(ToolTipItem5)
        Me.btnBarGuardarPlano.SuperTip = SuperToolTip5
        '
        'btnBarEnviarExcel
        '
        Me.btnBarEnviarExcel.Caption = "Enviar a hoja de cálculo"
        Me.btnBarEnviarExcel.Glyph = My.Resources.Resource.opuscad_excel2_16
        Me.btnBarEnviarExcel.Id = 40
        Me.btnBarEnviarExcel.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E)
        Me.btnBarEnviarExcel.Name = "btnBarEnviarExcel"
        Me.btnBarEnviarExcel.ShowCaptionOnBar = False
        ToolTipTitleItem6.Text = "Enviar a hoja de cálculo (Ctrl + E)"
        ToolTipItem6.LeftIndent = 6
        ToolTipItem6.Text = "Envía las mediciones de las etiquetas a la hoja de cálculo."
        SuperToolTip6.Items.Add(ToolTipTitleItem6)
        SuperToolTip6.Items.Add(ToolTipItem6)
        Me.btnBarEnviarExcel.SuperTip = SuperToolTip6
        '
        'btnBarEtiquetar
        '
        Me.btnBarEtiquetar.ActAsDropDown = True
        Me.btnBarEtiquetar.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.btnBarEtiquetar.Caption = "Etiquetar"
        Me.btnBarEtiquetar.DropDownControl = Me.menuEtiquetas
        Me.btnBarEtiquetar.Glyph = My.Resources.Resource.opuscad_modificar_16
        Me.btnBarEtiquetar.Id = 55
        Me.btnBarEtiquetar.Name = "btnBarEtiquetar"
        ToolTipTitleItem7.Text = "Etiquetar"
        ToolTipItem7.LeftIndent = 6
        ToolTipItem7.Text = "Etiqueta las entidades seleccionadas del plano."
        SuperToolTip7.Items.Add(ToolTipTitleItem7)
        SuperToolTip7.Items.Add(ToolTipItem7)
        Me.btnBarEtiquetar.SuperTip = SuperToolTip7
        '
        'cmdImgExcel
        '
        Me.cmdImgExcel.ActAsDropDown = True
        Me.cmdImgExcel.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.cmdImgExcel.Caption = "Imgexcel"
        Me.cmdImgExcel.DropDownControl = Me.PopupImgExcel
        Me.cmdImgExcel.Glyph = My.Resources.Resource.opuscad_excel3_16
        Me.cmdImgExcel.Id = 89
        Me.cmdImgExcel.Name = "cmdImgExcel"
        Me.cmdImgExcel.ShowCaptionOnBar = False
        ToolTipTitleItem8.Text = "Envía la imagen del plano a Excel"
        SuperToolTip8.Items.Add(ToolTipTitleItem8)
        Me.cmdImgExcel.SuperTip = SuperToolTip8
        '
        'PopupImgExcel
        '
        Me.PopupImgExcel.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.cmdPlanoCompleto), New DevExpress.XtraBars.LinkPersistInfo(Me.cmdPlanoSeccion)})
        Me.PopupImgExcel.Manager = Me.BarManager1
        Me.PopupImgExcel.Name = "PopupImgExcel"
        '
        'cmdPlanoCompleto
        '
        Me.cmdPlanoCompleto.Caption = "Plano"
        Me.cmdPlanoCompleto.Glyph = My.Resources.Resource.planoCompleto
        Me.cmdPlanoCompleto.Id = 83
        Me.cmdPlanoCompleto.Name = "cmdPlanoCompleto"
        ToolTipTitleItem9.Text = "Envía el plano completo a excel"
        SuperToolTip9.Items.Add(ToolTipTitleItem9)
        Me.cmdPlanoCompleto.SuperTip = SuperToolTip9
        '
        'cmdPlanoSeccion
        '
        Me.cmdPlanoSeccion.Caption = "Selección"
        Me.cmdPlanoSeccion.Glyph = My.Resources.Resource.planoParcial
        Me.cmdPlanoSeccion.Id = 84
        Me.cmdPlanoSeccion.Name = "cmdPlanoSeccion"
        ToolTipTitleItem10.Text = "Envia a Excel la parte seleccionada del plano"
        SuperToolTip10.Items.Add(ToolTipTitleItem10)
        Me.cmdPlanoSeccion.SuperTip = SuperToolTip10
        '
        'btnBarAbrirExcel
        '
        Me.btnBarAbrirExcel.ActAsDropDown = True
        Me.btnBarAbrirExcel.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.btnBarAbrirExcel.Caption = "Opciones de hoja de cálculo"
        Me.btnBarAbrirExcel.DropDownControl = Me.PopupOpcionesExcel
        Me.btnBarAbrirExcel.Glyph = My.Resources.Resource.excel_16
        Me.btnBarAbrirExcel.Id = 39
        Me.btnBarAbrirExcel.Name = "btnBarAbrirExcel"
        Me.btnBarAbrirExcel.ShowCaptionOnBar = False
        ToolTipTitleItem11.Text = "Opciones de hoja de cálculo"
        ToolTipItem11.LeftIndent = 6
        ToolTipItem11.Text = "Permite realizar una copia de una generadora base, o abrir una nueva generadora," &
    " o establecer una nueva generadora base."
        SuperToolTip11.Items.Add(ToolTipTitleItem11)
        SuperToolTip11.Items.Add(ToolTipItem11)
        Me.btnBarAbrirExcel.SuperTip = SuperToolTip11
        '
        'BarButtonItemRestablecer
        '
        Me.BarButtonItemRestablecer.Caption = "Restablecer"
        Me.BarButtonItemRestablecer.Id = 93
        Me.BarButtonItemRestablecer.Name = "BarButtonItemRestablecer"
        ToolTipTitleItem12.Text = "Restablecer"
        ToolTipItem12.LeftIndent = 6
        ToolTipItem12.Text = "Restaura el template que viene por default en la aplicación."
        SuperToolTip12.Items.Add(ToolTipTitleItem12)
        SuperToolTip12.Items.Add(ToolTipItem12)
        Me.BarButtonItemRestablecer.SuperTip = SuperToolTip12
        '
        'btnBarMedirDistancia
        '
        Me.btnBarMedirDistancia.Caption = "Medir distancia"
        Me.btnBarMedirDistancia.Glyph = My.Resources.Resource._37_16x16
        Me.btnBarMedirDistancia.Id = 41
        Me.btnBarMedirDistancia.Name = "btnBarMedirDistancia"
        Me.btnBarMedirDistancia.ShowCaptionOnBar = False
        ToolTipTitleItem13.Text = "Medir lineal"
        ToolTipItem13.LeftIndent = 6
        ToolTipItem13.Text = "Habilita los controles para medir distancias."
        SuperToolTip13.Items.Add(ToolTipTitleItem13)
        SuperToolTip13.Items.Add(ToolTipItem13)
        Me.btnBarMedirDistancia.SuperTip = SuperToolTip13
        '
        'btnBarMedirArea
        '
        Me.btnBarMedirArea.Caption = "Medir área"
        Me.btnBarMedirArea.Glyph = My.Resources.Resource._36_16x16
        Me.btnBarMedirArea.Id = 42
        Me.btnBarMedirArea.Name = "btnBarMedirArea"
        Me.btnBarMedirArea.ShowCaptionOnBar = False
        ToolTipTitleItem14.Text = "Medir área"
        ToolTipItem14.LeftIndent = 6
        ToolTipItem14.Text = "Habilita los controles para medir áreas."
        SuperToolTip14.Items.Add(ToolTipTitleItem14)
        SuperToolTip14.Items.Add(ToolTipItem14)
        Me.btnBarMedirArea.SuperTip = SuperToolTip14
        '
        'btnBarMedirPiezas
        '
        Me.btnBarMedirPiezas.Caption = "Medir piezas"
        Me.btnBarMedirPiezas.Glyph = My.Resources.Resource._35_16x16
        Me.btnBarMedirPiezas.Id = 43
        Me.btnBarMedirPiezas.Name = "btnBarMedirPiezas"
        Me.btnBarMedirPiezas.ShowCaptionOnBar = False
        ToolTipTitleItem15.Text = "Medir piezas"
        ToolTipItem15.LeftIndent = 6
        ToolTipItem15.Text = "Habilita los controles para contar piezas." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        SuperToolTip15.Items.Add(ToolTipTitleItem15)
        SuperToolTip15.Items.Add(ToolTipItem15)
        Me.btnBarMedirPiezas.SuperTip = SuperToolTip15
        '
        'btnBarPolilinea
        '
        Me.btnBarPolilinea.Caption = "Polilínea"
        Me.btnBarPolilinea.Glyph = My.Resources.Resource._22_16x16_
        Me.btnBarPolilinea.Id = 45
        Me.btnBarPolilinea.Name = "btnBarPolilinea"
        Me.btnBarPolilinea.ShowCaptionOnBar = False
        ToolTipTitleItem16.Text = "Distancia entre una secuencia de puntos"
        ToolTipItem16.LeftIndent = 6
        ToolTipItem16.Text = "Mide la longitud de una polilínea."
        SuperToolTip16.Items.Add(ToolTipTitleItem16)
        SuperToolTip16.Items.Add(ToolTipItem16)
        Me.btnBarPolilinea.SuperTip = SuperToolTip16
        '
        'btnBarLinea
        '
        Me.btnBarLinea.Caption = "Linea"
        Me.btnBarLinea.Glyph = My.Resources.Resource._10_16x16_
        Me.btnBarLinea.Id = 44
        Me.btnBarLinea.Name = "btnBarLinea"
        Me.btnBarLinea.ShowCaptionOnBar = False
        ToolTipTitleItem17.Text = "Distancia entre dos puntos"
        ToolTipItem17.LeftIndent = 6
        ToolTipItem17.Text = "Mide la longitud de una línea."
        SuperToolTip17.Items.Add(ToolTipTitleItem17)
        SuperToolTip17.Items.Add(ToolTipItem17)
        Me.btnBarLinea.SuperTip = SuperToolTip17
        Me.btnBarLinea.Visibility = DevExpress.XtraBars.BarItemVisibility.OnlyInCustomizing
        '
        'btnBarEntidades
        '
        Me.btnBarEntidades.Caption = "Área entidades"
        Me.btnBarEntidades.Glyph = My.Resources.Resource._25_16x16_
        Me.btnBarEntidades.Id = 46
        Me.btnBarEntidades.Name = "btnBarEntidades"
        Me.btnBarEntidades.ShowCaptionOnBar = False
        ToolTipTitleItem18.Text = "Entidad"
        ToolTipItem18.LeftIndent = 6
        ToolTipItem18.Text = "Mide el área de una entidad."
        SuperToolTip18.Items.Add(ToolTipTitleItem18)
        SuperToolTip18.Items.Add(ToolTipItem18)
        Me.btnBarEntidades.SuperTip = SuperToolTip18
        '
        'btnBarPiezas
        '
        Me.btnBarPiezas.Caption = "Piezas"
        Me.btnBarPiezas.Glyph = My.Resources.Resource._32_16x16
        Me.btnBarPiezas.Id = 47
        Me.btnBarPiezas.Name = "btnBarPiezas"
        Me.btnBarPiezas.ShowCaptionOnBar = False
        ToolTipTitleItem19.Text = "Entidades en un área."
        ToolTipItem19.LeftIndent = 6
        ToolTipItem19.Text = "Cuenta la cantidad de entidades en un área."
        SuperToolTip19.Items.Add(ToolTipTitleItem19)
        SuperToolTip19.Items.Add(ToolTipItem19)
        Me.btnBarPiezas.SuperTip = SuperToolTip19
        '
        'btnBarFactorEscala
        '
        Me.btnBarFactorEscala.Caption = "Factor de escala"
        Me.btnBarFactorEscala.Edit = Me.RepositoryItemSpinEdit2
        Me.btnBarFactorEscala.EditValue = "1"
        Me.btnBarFactorEscala.Id = 48
        Me.btnBarFactorEscala.Name = "btnBarFactorEscala"
        ToolTipTitleItem20.Text = "Factor escala."
        ToolTipItem20.LeftIndent = 6
        ToolTipItem20.Text = "Ajusta el factor de escala."
        SuperToolTip20.Items.Add(ToolTipTitleItem20)
        SuperToolTip20.Items.Add(ToolTipItem20)
        Me.btnBarFactorEscala.SuperTip = SuperToolTip20
        Me.btnBarFactorEscala.Width = 40
        '
        'RepositoryItemSpinEdit2
        '
        Me.RepositoryItemSpinEdit2.AllowNullInput = DevExpress.Utils.DefaultBoolean.[False]
        Me.RepositoryItemSpinEdit2.AutoHeight = False
        Me.RepositoryItemSpinEdit2.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.RepositoryItemSpinEdit2.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.RepositoryItemSpinEdit2.Name = "RepositoryItemSpinEdit2"
        '
        'btnBarOsnap
        '
        Me.btnBarOsnap.ActAsDropDown = True
        Me.btnBarOsnap.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.btnBarOsnap.Caption = "Osnap"
        Me.btnBarOsnap.DropDownControl = Me.menuOsnap1
        Me.btnBarOsnap.Glyph = My.Resources.Resource.herramienta
        Me.btnBarOsnap.Id = 49
        Me.btnBarOsnap.Name = "btnBarOsnap"
        ToolTipTitleItem21.Text = "Osnap"
        ToolTipItem21.LeftIndent = 6
        ToolTipItem21.Text = "Muestra el menú osnap."
        SuperToolTip21.Items.Add(ToolTipTitleItem21)
        SuperToolTip21.Items.Add(ToolTipItem21)
        Me.btnBarOsnap.SuperTip = SuperToolTip21
        '
        'btnBarCapas
        '
        Me.btnBarCapas.Caption = "Capas"
        Me.btnBarCapas.Glyph = My.Resources.Resource.opuscad_layers_16
        Me.btnBarCapas.Id = 50
        Me.btnBarCapas.Name = "btnBarCapas"
        Me.btnBarCapas.ShowCaptionOnBar = False
        ToolTipTitleItem22.Text = "Capas"
        ToolTipItem22.LeftIndent = 6
        ToolTipItem22.Text = "Visualiza las capas del plano."
        SuperToolTip22.Items.Add(ToolTipTitleItem22)
        SuperToolTip22.Items.Add(ToolTipItem22)
        Me.btnBarCapas.SuperTip = SuperToolTip22
        '
        'btnBarReferencias
        '
        Me.btnBarReferencias.Caption = "Referencias"
        Me.btnBarReferencias.Glyph = My.Resources.Resource._34_16x16
        Me.btnBarReferencias.Id = 60
        Me.btnBarReferencias.Name = "btnBarReferencias"
        Me.btnBarReferencias.ShowCaptionOnBar = False
        ToolTipTitleItem23.Text = "Referencias"
        ToolTipItem23.LeftIndent = 6
        ToolTipItem23.Text = "Muestra las referencia de la celda seleccionada."
        SuperToolTip23.Items.Add(ToolTipTitleItem23)
        SuperToolTip23.Items.Add(ToolTipItem23)
        Me.btnBarReferencias.SuperTip = SuperToolTip23
        '
        'btnBarZoom
        '
        Me.btnBarZoom.ActAsDropDown = True
        Me.btnBarZoom.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.btnBarZoom.Caption = "Zoom"
        Me.btnBarZoom.DropDownControl = Me.menuZoom
        Me.btnBarZoom.Glyph = My.Resources.Resource._05_16x16_____
        Me.btnBarZoom.Id = 51
        Me.btnBarZoom.Name = "btnBarZoom"
        ToolTipTitleItem24.Text = "Zoom"
        ToolTipItem24.LeftIndent = 6
        ToolTipItem24.Text = "Muestra el menú zoom."
        SuperToolTip24.Items.Add(ToolTipTitleItem24)
        SuperToolTip24.Items.Add(ToolTipItem24)
        Me.btnBarZoom.SuperTip = SuperToolTip24
        '
        'btnBarMover
        '
        Me.btnBarMover.Caption = "Mover"
        Me.btnBarMover.Glyph = My.Resources.Resource.opuscad_pan_16
        Me.btnBarMover.Id = 52
        Me.btnBarMover.Name = "btnBarMover"
        Me.btnBarMover.ShowCaptionOnBar = False
        ToolTipTitleItem25.Text = "Mover"
        ToolTipItem25.LeftIndent = 6
        ToolTipItem25.Text = "Mueve el plano."
        SuperToolTip25.Items.Add(ToolTipTitleItem25)
        SuperToolTip25.Items.Add(ToolTipItem25)
        Me.btnBarMover.SuperTip = SuperToolTip25
        '
        'btnBarDeshacer
        '
        Me.btnBarDeshacer.Caption = "Deshacer"
        Me.btnBarDeshacer.Glyph = My.Resources.Resource.opuscad_undo_16
        Me.btnBarDeshacer.Id = 53
        Me.btnBarDeshacer.Name = "btnBarDeshacer"
        Me.btnBarDeshacer.ShowCaptionOnBar = False
        ToolTipTitleItem26.Text = "Deshacer"
        ToolTipItem26.LeftIndent = 6
        ToolTipItem26.Text = "Deshace la última operación CAD."
        SuperToolTip26.Items.Add(ToolTipTitleItem26)
        SuperToolTip26.Items.Add(ToolTipItem26)
        Me.btnBarDeshacer.SuperTip = SuperToolTip26
        '
        'btnBarRehacer
        '
        Me.btnBarRehacer.Caption = "Rehacer"
        Me.btnBarRehacer.Glyph = My.Resources.Resource.opuscad_redo_16
        Me.btnBarRehacer.Id = 54
        Me.btnBarRehacer.Name = "btnBarRehacer"
        Me.btnBarRehacer.ShowCaptionOnBar = False
        ToolTipTitleItem27.Text = "Rehacer"
        ToolTipItem27.LeftIndent = 6
        ToolTipItem27.Text = "Rehace la última operación CAD."
        SuperToolTip27.Items.Add(ToolTipTitleItem27)
        SuperToolTip27.Items.Add(ToolTipItem27)
        Me.btnBarRehacer.SuperTip = SuperToolTip27
        '
        'btnBarSplitter
        '
        Me.btnBarSplitter.Caption = "Horizontal/Vertical"
        Me.btnBarSplitter.Glyph = My.Resources.Resource._33_1_16x16
        Me.btnBarSplitter.Id = 63
        Me.btnBarSplitter.Name = "btnBarSplitter"
        Me.btnBarSplitter.ShowCaptionOnBar = False
        ToolTipTitleItem28.Text = "Modo vista"
        ToolTipItem28.LeftIndent = 6
        ToolTipItem28.Text = "Divide la pantalla en forma horizontal y vertical alternadamente."
        SuperToolTip28.Items.Add(ToolTipTitleItem28)
        SuperToolTip28.Items.Add(ToolTipItem28)
        Me.btnBarSplitter.SuperTip = SuperToolTip28
        '
        'btnBarPantallaCompleta
        '
        Me.btnBarPantallaCompleta.Caption = "Pantalla completa"
        Me.btnBarPantallaCompleta.Glyph = My.Resources.Resource.opuscad_pantalla_completa_16
        Me.btnBarPantallaCompleta.Id = 66
        Me.btnBarPantallaCompleta.Name = "btnBarPantallaCompleta"
        Me.btnBarPantallaCompleta.ShowCaptionOnBar = False
        ToolTipTitleItem29.Text = "Pantalla completa"
        ToolTipItem29.LeftIndent = 6
        ToolTipItem29.Text = "Alterna en modo pantalla completa y vista normal."
        SuperToolTip29.Items.Add(ToolTipTitleItem29)
        SuperToolTip29.Items.Add(ToolTipItem29)
        Me.btnBarPantallaCompleta.SuperTip = SuperToolTip29
        '
        'btnVerParametros
        '
        Me.btnVerParametros.Caption = "Configurar parámetros"
        Me.btnVerParametros.Glyph = My.Resources.Resource.opuscad_abrir_configuracion_16
        Me.btnVerParametros.Id = 81
        Me.btnVerParametros.Name = "btnVerParametros"
        Me.btnVerParametros.ShowCaptionOnBar = False
        ToolTipTitleItem30.Text = "Configurar parámetros"
        ToolTipItem30.LeftIndent = 6
        ToolTipItem30.Text = "Configura los parámtros de etiquetado del plano CAD." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        SuperToolTip30.Items.Add(ToolTipTitleItem30)
        SuperToolTip30.Items.Add(ToolTipItem30)
        Me.btnVerParametros.SuperTip = SuperToolTip30
        Me.btnVerParametros.Visibility = DevExpress.XtraBars.BarItemVisibility.OnlyInCustomizing
        '
        'BarButtonItem2
        '
        Me.BarButtonItem2.Caption = "cmdOPUS"
        Me.BarButtonItem2.Glyph = My.Resources.Resource.opuscad_opus_16
        Me.BarButtonItem2.Id = 90
        Me.BarButtonItem2.Name = "BarButtonItem2"
        ToolTipTitleItem31.Text = "Transferir a OPUS"
        ToolTipItem31.LeftIndent = 6
        ToolTipItem31.Text = "Transfiere las cantidades a OPUS."
        SuperToolTip31.Items.Add(ToolTipTitleItem31)
        SuperToolTip31.Items.Add(ToolTipItem31)
        Me.BarButtonItem2.SuperTip = SuperToolTip31
        '
        'btnBarEspañol
        '
        Me.btnBarEspañol.Caption = "Es"
        Me.btnBarEspañol.Glyph = My.Resources.Resource.opuscad_espanol
        Me.btnBarEspañol.Id = 68
        Me.btnBarEspañol.ItemAppearance.Normal.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.btnBarEspañol.ItemAppearance.Normal.Options.UseFont = True
        Me.btnBarEspañol.Name = "btnBarEspañol"
        Me.btnBarEspañol.ShowCaptionOnBar = False
        ToolTipTitleItem32.Text = "Español"
        ToolTipItem32.LeftIndent = 6
        ToolTipItem32.Text = "Cambia el idioma de CAD a español."
        SuperToolTip32.Items.Add(ToolTipTitleItem32)
        SuperToolTip32.Items.Add(ToolTipItem32)
        Me.btnBarEspañol.SuperTip = SuperToolTip32
        '
        'btnBarIngles
        '
        Me.btnBarIngles.Caption = "In"
        Me.btnBarIngles.Glyph = My.Resources.Resource.opuscad_ingles
        Me.btnBarIngles.Id = 69
        Me.btnBarIngles.ItemAppearance.Normal.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.World)
        Me.btnBarIngles.ItemAppearance.Normal.Options.UseFont = True
        Me.btnBarIngles.Name = "btnBarIngles"
        Me.btnBarIngles.ShowCaptionOnBar = False
        ToolTipTitleItem33.Text = "Inglés"
        ToolTipItem33.LeftIndent = 6
        ToolTipItem33.Text = "Cambia el idioma de CAD a inglés."
        SuperToolTip33.Items.Add(ToolTipTitleItem33)
        SuperToolTip33.Items.Add(ToolTipItem33)
        Me.btnBarIngles.SuperTip = SuperToolTip33
        '
        'BarButtonItemAyuda
        '
        Me.BarButtonItemAyuda.Caption = "Ayuda"
        Me.BarButtonItemAyuda.Glyph = My.Resources.Resource.opuscad_ayuda_16
        Me.BarButtonItemAyuda.Id = 92
        Me.BarButtonItemAyuda.Name = "BarButtonItemAyuda"
        '
        'StandaloneBarDockControl1
        '
        Me.StandaloneBarDockControl1.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.StandaloneBarDockControl1.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.StandaloneBarDockControl1.Appearance.Options.UseBackColor = True
        Me.StandaloneBarDockControl1.CausesValidation = False
        Me.StandaloneBarDockControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.StandaloneBarDockControl1.Location = New System.Drawing.Point(2, 2)
        Me.StandaloneBarDockControl1.Name = "StandaloneBarDockControl1"
        Me.StandaloneBarDockControl1.Size = New System.Drawing.Size(1343, 28)
        Me.StandaloneBarDockControl1.Text = "StandaloneBarDockControl1"
        '
        'Bar1
        '
        Me.Bar1.BarName = "barDockOPUS"
        Me.Bar1.DockCol = 0
        Me.Bar1.DockRow = 0
        Me.Bar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Standalone
        Me.Bar1.FloatLocation = New System.Drawing.Point(-546, 74)
        Me.Bar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnNuevaHoja), New DevExpress.XtraBars.LinkPersistInfo(Me.btnConfigCeldas), New DevExpress.XtraBars.LinkPersistInfo(Me.btnEnviaraCelda), New DevExpress.XtraBars.LinkPersistInfo(Me.btnLeeCantidades), New DevExpress.XtraBars.LinkPersistInfo(Me.btnOpus)})
        Me.Bar1.OptionsBar.AllowRename = True
        Me.Bar1.StandaloneBarDockControl = Me.barOPUS
        Me.Bar1.Text = "barDockOPUS"
        '
        'btnNuevaHoja
        '
        Me.btnNuevaHoja.Caption = "Agregar hoja"
        Me.btnNuevaHoja.Id = 77
        Me.btnNuevaHoja.Name = "btnNuevaHoja"
        ToolTipTitleItem34.Text = "Agregar hoja"
        ToolTipItem34.LeftIndent = 6
        ToolTipItem34.Text = "Agrega una nueva hoja al final, identica a la que esta visible."
        SuperToolTip34.Items.Add(ToolTipTitleItem34)
        SuperToolTip34.Items.Add(ToolTipItem34)
        Me.btnNuevaHoja.SuperTip = SuperToolTip34
        '
        'btnConfigCeldas
        '
        Me.btnConfigCeldas.ActAsDropDown = True
        Me.btnConfigCeldas.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.btnConfigCeldas.Caption = "Celdas"
        Me.btnConfigCeldas.DropDownControl = Me.popupConfigCeldas
        Me.btnConfigCeldas.Id = 78
        Me.btnConfigCeldas.Name = "btnConfigCeldas"
        ToolTipTitleItem35.Text = "Configuración de celdas en libro" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        ToolTipItem35.LeftIndent = 6
        ToolTipItem35.Text = "Configura la celda donde se verán la clave,  descricpción del concepto, la descri" &
    "pción de la obra, la unidad y la celda donde se tomarán las cantidades. Aplica a" &
    " todo el libro." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        SuperToolTip35.Items.Add(ToolTipTitleItem35)
        SuperToolTip35.Items.Add(ToolTipItem35)
        Me.btnConfigCeldas.SuperTip = SuperToolTip35
        '
        'popupConfigCeldas
        '
        Me.popupConfigCeldas.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.popupConfigCeldas.Controls.Add(Me.SimpleButton1)
        Me.popupConfigCeldas.Controls.Add(Me.lblUnidad)
        Me.popupConfigCeldas.Controls.Add(Me.txtUnidad)
        Me.popupConfigCeldas.Controls.Add(Me.btnClave)
        Me.popupConfigCeldas.Controls.Add(Me.txtClave)
        Me.popupConfigCeldas.Controls.Add(Me.lblClave)
        Me.popupConfigCeldas.Controls.Add(Me.btnDescObra)
        Me.popupConfigCeldas.Controls.Add(Me.lblDescObra)
        Me.popupConfigCeldas.Controls.Add(Me.txtDescObra)
        Me.popupConfigCeldas.Controls.Add(Me.btnCeldaDsc)
        Me.popupConfigCeldas.Controls.Add(Me.lblCeldaDsc)
        Me.popupConfigCeldas.Controls.Add(Me.txtCeldaDsc)
        Me.popupConfigCeldas.Controls.Add(Me.btnCeldaCantidades)
        Me.popupConfigCeldas.Controls.Add(Me.lblCeldaCantidad)
        Me.popupConfigCeldas.Controls.Add(Me.txtCeldaCantidades)
        Me.popupConfigCeldas.Location = New System.Drawing.Point(1020, 75)
        Me.popupConfigCeldas.LookAndFeel.SkinName = "Office 2013"
        Me.popupConfigCeldas.Manager = Me.BarManager1
        Me.popupConfigCeldas.Name = "popupConfigCeldas"
        Me.popupConfigCeldas.Size = New System.Drawing.Size(248, 172)
        Me.popupConfigCeldas.TabIndex = 6
        Me.popupConfigCeldas.Visible = False
        '
        'SimpleButton1
        '
        Me.SimpleButton1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.SimpleButton1.Appearance.Options.UseBackColor = True
        Me.SimpleButton1.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.SimpleButton1.Location = New System.Drawing.Point(204, 103)
        Me.SimpleButton1.LookAndFeel.SkinName = "Money Twins"
        Me.SimpleButton1.Name = "SimpleButton1"
        Me.SimpleButton1.Size = New System.Drawing.Size(29, 22)
        Me.SimpleButton1.TabIndex = 14
        '
        'lblUnidad
        '
        Me.lblUnidad.Location = New System.Drawing.Point(16, 112)
        Me.lblUnidad.Name = "lblUnidad"
        Me.lblUnidad.Size = New System.Drawing.Size(37, 13)
        Me.lblUnidad.TabIndex = 13
        Me.lblUnidad.Text = "Unidad:"
        '
        'txtUnidad
        '
        Me.txtUnidad.EditValue = "A4"
        Me.txtUnidad.Location = New System.Drawing.Point(157, 107)
        Me.txtUnidad.Name = "txtUnidad"
        Me.txtUnidad.Properties.Appearance.Options.UseTextOptions = True
        Me.txtUnidad.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txtUnidad.Properties.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtUnidad.Properties.LookAndFeel.SkinName = "Money Twins"
        Me.txtUnidad.Properties.LookAndFeel.UseDefaultLookAndFeel = False
        Me.txtUnidad.Size = New System.Drawing.Size(41, 20)
        Me.txtUnidad.TabIndex = 12
        '
        'btnClave
        '
        Me.btnClave.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnClave.Appearance.Options.UseBackColor = True
        Me.btnClave.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.btnClave.Location = New System.Drawing.Point(205, 43)
        Me.btnClave.LookAndFeel.SkinName = "Money Twins"
        Me.btnClave.Name = "btnClave"
        Me.btnClave.Size = New System.Drawing.Size(29, 22)
        Me.btnClave.TabIndex = 11
        '
        'txtClave
        '
        Me.txtClave.EditValue = "A2"
        Me.txtClave.Location = New System.Drawing.Point(157, 44)
        Me.txtClave.Name = "txtClave"
        Me.txtClave.Properties.Appearance.Options.UseTextOptions = True
        Me.txtClave.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txtClave.Properties.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtClave.Properties.LookAndFeel.SkinName = "Money Twins"
        Me.txtClave.Properties.LookAndFeel.UseDefaultLookAndFeel = False
        Me.txtClave.Size = New System.Drawing.Size(41, 20)
        Me.txtClave.TabIndex = 10
        '
        'lblClave
        '
        Me.lblClave.Location = New System.Drawing.Point(16, 52)
        Me.lblClave.Name = "lblClave"
        Me.lblClave.Size = New System.Drawing.Size(95, 13)
        Me.lblClave.TabIndex = 9
        Me.lblClave.Text = "Clave del concepto:"
        '
        'btnDescObra
        '
        Me.btnDescObra.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnDescObra.Appearance.Options.UseBackColor = True
        Me.btnDescObra.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.btnDescObra.Location = New System.Drawing.Point(204, 14)
        Me.btnDescObra.LookAndFeel.SkinName = "Money Twins"
        Me.btnDescObra.Name = "btnDescObra"
        Me.btnDescObra.Size = New System.Drawing.Size(29, 22)
        Me.btnDescObra.TabIndex = 8
        '
        'lblDescObra
        '
        Me.lblDescObra.Location = New System.Drawing.Point(16, 23)
        Me.lblDescObra.Name = "lblDescObra"
        Me.lblDescObra.Size = New System.Drawing.Size(109, 13)
        Me.lblDescObra.TabIndex = 7
        Me.lblDescObra.Text = "Descripción de la obra:"
        '
        'txtDescObra
        '
        Me.txtDescObra.EditValue = "A1"
        Me.txtDescObra.Location = New System.Drawing.Point(157, 16)
        Me.txtDescObra.Name = "txtDescObra"
        Me.txtDescObra.Properties.Appearance.Options.UseTextOptions = True
        Me.txtDescObra.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txtDescObra.Properties.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDescObra.Properties.LookAndFeel.SkinName = "Money Twins"
        Me.txtDescObra.Properties.LookAndFeel.UseDefaultLookAndFeel = False
        Me.txtDescObra.Size = New System.Drawing.Size(41, 20)
        Me.txtDescObra.TabIndex = 6
        '
        'btnCeldaDsc
        '
        Me.btnCeldaDsc.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnCeldaDsc.Appearance.Options.UseBackColor = True
        Me.btnCeldaDsc.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.btnCeldaDsc.Location = New System.Drawing.Point(204, 71)
        Me.btnCeldaDsc.LookAndFeel.SkinName = "Money Twins"
        Me.btnCeldaDsc.Name = "btnCeldaDsc"
        Me.btnCeldaDsc.Size = New System.Drawing.Size(29, 25)
        Me.btnCeldaDsc.TabIndex = 5
        '
        'lblCeldaDsc
        '
        Me.lblCeldaDsc.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblCeldaDsc.Location = New System.Drawing.Point(16, 83)
        Me.lblCeldaDsc.Name = "lblCeldaDsc"
        Me.lblCeldaDsc.Size = New System.Drawing.Size(122, 13)
        Me.lblCeldaDsc.TabIndex = 4
        Me.lblCeldaDsc.Text = "Descripción del concepto:"
        '
        'txtCeldaDsc
        '
        Me.txtCeldaDsc.EditValue = "A3"
        Me.txtCeldaDsc.Location = New System.Drawing.Point(157, 76)
        Me.txtCeldaDsc.Name = "txtCeldaDsc"
        Me.txtCeldaDsc.Properties.Appearance.Options.UseTextOptions = True
        Me.txtCeldaDsc.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txtCeldaDsc.Properties.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCeldaDsc.Properties.LookAndFeel.SkinName = "Money Twins"
        Me.txtCeldaDsc.Properties.LookAndFeel.UseDefaultLookAndFeel = False
        Me.txtCeldaDsc.Size = New System.Drawing.Size(41, 20)
        Me.txtCeldaDsc.TabIndex = 3
        '
        'btnCeldaCantidades
        '
        Me.btnCeldaCantidades.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnCeldaCantidades.Appearance.Options.UseBackColor = True
        Me.btnCeldaCantidades.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.btnCeldaCantidades.Location = New System.Drawing.Point(204, 131)
        Me.btnCeldaCantidades.LookAndFeel.SkinName = "Money Twins"
        Me.btnCeldaCantidades.Name = "btnCeldaCantidades"
        Me.btnCeldaCantidades.Size = New System.Drawing.Size(29, 22)
        Me.btnCeldaCantidades.TabIndex = 2
        '
        'lblCeldaCantidad
        '
        Me.lblCeldaCantidad.Location = New System.Drawing.Point(16, 142)
        Me.lblCeldaCantidad.Name = "lblCeldaCantidad"
        Me.lblCeldaCantidad.Size = New System.Drawing.Size(141, 13)
        Me.lblCeldaCantidad.TabIndex = 1
        Me.lblCeldaCantidad.Text = "Cantidades de los conceptos:"
        '
        'txtCeldaCantidades
        '
        Me.txtCeldaCantidades.EditValue = "A5"
        Me.txtCeldaCantidades.Location = New System.Drawing.Point(157, 135)
        Me.txtCeldaCantidades.Name = "txtCeldaCantidades"
        Me.txtCeldaCantidades.Properties.Appearance.Options.UseTextOptions = True
        Me.txtCeldaCantidades.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.txtCeldaCantidades.Properties.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCeldaCantidades.Properties.LookAndFeel.SkinName = "Money Twins"
        Me.txtCeldaCantidades.Properties.LookAndFeel.UseDefaultLookAndFeel = False
        Me.txtCeldaCantidades.Size = New System.Drawing.Size(41, 20)
        Me.txtCeldaCantidades.TabIndex = 0
        '
        'btnEnviaraCelda
        '
        Me.btnEnviaraCelda.Caption = "Enviar a celda"
        Me.btnEnviaraCelda.Id = 76
        Me.btnEnviaraCelda.Name = "btnEnviaraCelda"
        ToolTipTitleItem36.Text = "Asociar con celda"
        ToolTipItem36.LeftIndent = 6
        ToolTipItem36.Text = "Envía la clave del concepto a la celda enfocada y cambia el nombre del hoja."
        SuperToolTip36.Items.Add(ToolTipTitleItem36)
        SuperToolTip36.Items.Add(ToolTipItem36)
        Me.btnEnviaraCelda.SuperTip = SuperToolTip36
        '
        'btnLeeCantidades
        '
        Me.btnLeeCantidades.Caption = "Cantidades"
        Me.btnLeeCantidades.Id = 79
        Me.btnLeeCantidades.Name = "btnLeeCantidades"
        ToolTipTitleItem37.Text = "Transferir cantidades"
        ToolTipItem37.LeftIndent = 6
        ToolTipItem37.Text = "Transfiere las cantidades desde las celdas indicadas en la configuración de celda" &
    "s."
        SuperToolTip37.Items.Add(ToolTipTitleItem37)
        SuperToolTip37.Items.Add(ToolTipItem37)
        Me.btnLeeCantidades.SuperTip = SuperToolTip37
        '
        'btnOpus
        '
        Me.btnOpus.Caption = "OPUS"
        Me.btnOpus.Id = 80
        Me.btnOpus.Name = "btnOpus"
        ToolTipTitleItem38.Text = "Transferir a OPUS"
        ToolTipItem38.LeftIndent = 6
        ToolTipItem38.Text = "Transfiere las cantidades a OPUS." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        SuperToolTip38.Items.Add(ToolTipTitleItem38)
        SuperToolTip38.Items.Add(ToolTipItem38)
        Me.btnOpus.SuperTip = SuperToolTip38
        '
        'barOPUS
        '
        Me.barOPUS.CausesValidation = False
        Me.barOPUS.Dock = System.Windows.Forms.DockStyle.Top
        Me.barOPUS.Location = New System.Drawing.Point(2, 2)
        Me.barOPUS.Name = "barOPUS"
        Me.barOPUS.Size = New System.Drawing.Size(332, 22)
        Me.barOPUS.Text = "StandaloneBarDockControl2"
        '
        'BarAndDockingController1
        '
        Me.BarAndDockingController1.AppearancesBar.BarAppearance.Normal.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.BarAndDockingController1.AppearancesBar.BarAppearance.Normal.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.BarAndDockingController1.AppearancesBar.BarAppearance.Normal.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.BarAndDockingController1.AppearancesBar.BarAppearance.Normal.Options.UseBackColor = True
        Me.BarAndDockingController1.LookAndFeel.SkinName = "Money Twins"
        Me.BarAndDockingController1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.BarAndDockingController1.PaintStyleName = "Office2003"
        Me.BarAndDockingController1.PropertiesBar.AllowLinkLighting = False
        Me.BarAndDockingController1.PropertiesBar.DefaultGlyphSize = New System.Drawing.Size(16, 16)
        Me.BarAndDockingController1.PropertiesBar.DefaultLargeGlyphSize = New System.Drawing.Size(32, 32)
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Size = New System.Drawing.Size(1347, 22)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 732)
        Me.barDockControlBottom.Size = New System.Drawing.Size(1347, 21)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 22)
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 710)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(1347, 22)
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 710)
        '
        'DockManager1
        '
        Me.DockManager1.Controller = Me.BarAndDockingController1
        Me.DockManager1.Form = Me
        Me.DockManager1.HiddenPanels.AddRange(New DevExpress.XtraBars.Docking.DockPanel() {Me.panelOPUS})
        Me.DockManager1.MenuManager = Me.BarManager1
        Me.DockManager1.TopZIndexControls.AddRange(New String() {"DevExpress.XtraBars.BarDockControl", "System.Windows.Forms.StatusBar", "DevExpress.XtraBars.Ribbon.RibbonStatusBar", "DevExpress.XtraBars.Ribbon.RibbonControl"})
        '
        'panelOPUS
        '
        Me.panelOPUS.Controls.Add(Me.DockPanel1_Container)
        Me.panelOPUS.Dock = DevExpress.XtraBars.Docking.DockingStyle.Right
        Me.panelOPUS.ID = New System.Guid("3c7fefac-87eb-49dd-b762-13ab891fcf57")
        Me.panelOPUS.Location = New System.Drawing.Point(0, 0)
        Me.panelOPUS.Name = "panelOPUS"
        Me.panelOPUS.Options.ShowCloseButton = False
        Me.panelOPUS.OriginalSize = New System.Drawing.Size(0, 0)
        Me.panelOPUS.SavedDock = DevExpress.XtraBars.Docking.DockingStyle.Right
        Me.panelOPUS.SavedIndex = 0
        Me.panelOPUS.Size = New System.Drawing.Size(342, 707)
        Me.panelOPUS.Text = "Visor de OPUS"
        Me.panelOPUS.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Hidden
        '
        'DockPanel1_Container
        '
        Me.DockPanel1_Container.Controls.Add(Me.PanelControl2)
        Me.DockPanel1_Container.Location = New System.Drawing.Point(3, 20)
        Me.DockPanel1_Container.Name = "DockPanel1_Container"
        Me.DockPanel1_Container.Size = New System.Drawing.Size(336, 684)
        Me.DockPanel1_Container.TabIndex = 0
        '
        'PanelControl2
        '
        Me.PanelControl2.Controls.Add(Me.treeHP)
        Me.PanelControl2.Controls.Add(Me.barOPUS)
        Me.PanelControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanelControl2.Location = New System.Drawing.Point(0, 0)
        Me.PanelControl2.Name = "PanelControl2"
        Me.PanelControl2.Size = New System.Drawing.Size(336, 684)
        Me.PanelControl2.TabIndex = 0
        '
        'treeHP
        '
        Me.treeHP.AllowDrop = True
        Me.treeHP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treeHP.KeyFieldName = "PRE_IDUNI"
        Me.treeHP.Location = New System.Drawing.Point(2, 24)
        Me.treeHP.LookAndFeel.SkinName = "Money Twins"
        Me.treeHP.LookAndFeel.UseDefaultLookAndFeel = False
        Me.treeHP.Name = "treeHP"
        Me.treeHP.OptionsBehavior.AllowExpandOnDblClick = False
        Me.treeHP.OptionsBehavior.AllowIncrementalSearch = True
        Me.treeHP.OptionsBehavior.EnableFiltering = True
        Me.treeHP.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.treeHP.OptionsView.AutoWidth = False
        Me.treeHP.OptionsView.ShowFocusedFrame = False
        Me.treeHP.OptionsView.ShowIndentAsRowStyle = True
        Me.treeHP.OptionsView.ShowIndicator = False
        Me.treeHP.OptionsView.ShowRoot = False
        Me.treeHP.ParentFieldName = "PRE_IDPAD"
        Me.treeHP.Size = New System.Drawing.Size(332, 658)
        Me.treeHP.TabIndex = 0
        '
        'BarButtonItem1
        '
        Me.BarButtonItem1.Caption = "BarButtonItem1"
        Me.BarButtonItem1.Id = 56
        Me.BarButtonItem1.Name = "BarButtonItem1"
        '
        'BarLargeButtonItem19
        '
        Me.BarLargeButtonItem19.Caption = "BarLargeButtonItem19"
        Me.BarLargeButtonItem19.Id = 57
        Me.BarLargeButtonItem19.Name = "BarLargeButtonItem19"
        '
        'BarLargeButtonItem20
        '
        Me.BarLargeButtonItem20.Caption = "BarLargeButtonItem20"
        Me.BarLargeButtonItem20.Id = 58
        Me.BarLargeButtonItem20.Name = "BarLargeButtonItem20"
        '
        'btnBarEnviarOPUS
        '
        Me.btnBarEnviarOPUS.Caption = "Enviar a OPUS"
        Me.btnBarEnviarOPUS.Id = 64
        Me.btnBarEnviarOPUS.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O)
        Me.btnBarEnviarOPUS.Name = "btnBarEnviarOPUS"
        Me.btnBarEnviarOPUS.ShowCaptionOnBar = False
        ToolTipTitleItem39.Text = "Enviar a OPUS (Ctrl + O)"
        ToolTipItem39.LeftIndent = 6
        ToolTipItem39.Text = "Envía a OPUS la celda de la hoja de cálculo actualmente seleccionada."
        SuperToolTip39.Items.Add(ToolTipTitleItem39)
        SuperToolTip39.Items.Add(ToolTipItem39)
        Me.btnBarEnviarOPUS.SuperTip = SuperToolTip39
        Me.btnBarEnviarOPUS.Visibility = DevExpress.XtraBars.BarItemVisibility.OnlyInCustomizing
        '
        'btnBarAyuda
        '
        Me.btnBarAyuda.Caption = "Ayuda"
        Me.btnBarAyuda.Id = 65
        Me.btnBarAyuda.Name = "btnBarAyuda"
        Me.btnBarAyuda.ShowCaptionOnBar = False
        ToolTipTitleItem40.Text = "Ayuda"
        ToolTipItem40.LeftIndent = 6
        ToolTipItem40.Text = "Muestra la pantalla de ayuda."
        SuperToolTip40.Items.Add(ToolTipTitleItem40)
        SuperToolTip40.Items.Add(ToolTipItem40)
        Me.btnBarAyuda.SuperTip = SuperToolTip40
        '
        'btnCopiarGeneradoraBase
        '
        Me.btnCopiarGeneradoraBase.Caption = "Copiar hoja generadora base"
        Me.btnCopiarGeneradoraBase.Id = 70
        Me.btnCopiarGeneradoraBase.Name = "btnCopiarGeneradoraBase"
        '
        'btnAbrirGeneradora
        '
        Me.btnAbrirGeneradora.Caption = "Abrir nueva hoja generadora"
        Me.btnAbrirGeneradora.Id = 71
        Me.btnAbrirGeneradora.Name = "btnAbrirGeneradora"
        '
        'btnEstablecerGeneradoraBase
        '
        Me.btnEstablecerGeneradoraBase.Caption = "Establecer nueva generadora base"
        Me.btnEstablecerGeneradoraBase.Id = 72
        Me.btnEstablecerGeneradoraBase.Name = "btnEstablecerGeneradoraBase"
        '
        'BarStaticItem1
        '
        Me.BarStaticItem1.Caption = "abc"
        Me.BarStaticItem1.Id = 74
        Me.BarStaticItem1.Name = "BarStaticItem1"
        Me.BarStaticItem1.TextAlignment = System.Drawing.StringAlignment.Near
        '
        'txtNombrePlano
        '
        Me.txtNombrePlano.AutoHeight = False
        Me.txtNombrePlano.Name = "txtNombrePlano"
        '
        'SpreadSheet
        '
        Me.SpreadSheet.AllowDrop = True
        Me.SpreadSheet.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.SpreadSheet.Location = New System.Drawing.Point(0, 17)
        Me.SpreadSheet.LookAndFeel.SkinName = "Office 2013"
        Me.SpreadSheet.Name = "SpreadSheet"
        Me.SpreadSheet.Size = New System.Drawing.Size(551, 190)
        Me.SpreadSheet.TabIndex = 4
        '
        'ControlCad1
        '
        Me.ControlCad1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ControlCad1.Location = New System.Drawing.Point(0, 35)
        Me.ControlCad1.Name = "ControlCad1"
        Me.ControlCad1.Size = New System.Drawing.Size(1347, 298)
        Me.ControlCad1.TabIndex = 0
        '
        'PanelControl1
        '
        Me.PanelControl1.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.PanelControl1.Appearance.Options.UseBackColor = True
        Me.PanelControl1.Controls.Add(Me.StandaloneBarDockControl1)
        Me.PanelControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelControl1.Location = New System.Drawing.Point(0, 0)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(1347, 35)
        Me.PanelControl1.TabIndex = 1
        '
        'PopupOpcionesExcel
        '
        Me.PopupOpcionesExcel.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnCopiarGeneradoraBase), New DevExpress.XtraBars.LinkPersistInfo(Me.btnAbrirGeneradora), New DevExpress.XtraBars.LinkPersistInfo(Me.btnEstablecerGeneradoraBase)})
        Me.PopupOpcionesExcel.Manager = Me.BarManager1
        Me.PopupOpcionesExcel.MenuAppearance.SideStrip.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.PopupOpcionesExcel.MenuAppearance.SideStrip.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.PopupOpcionesExcel.MenuAppearance.SideStrip.Options.UseBackColor = True
        Me.PopupOpcionesExcel.Name = "PopupOpcionesExcel"
        '
        'colPre_Iduni
        '
        Me.colPre_Iduni.Caption = "IdUni"
        Me.colPre_Iduni.FieldName = "pre_iduni"
        Me.colPre_Iduni.Name = "colPre_Iduni"
        Me.colPre_Iduni.OptionsColumn.AllowEdit = False
        Me.colPre_Iduni.OptionsColumn.AllowSort = False
        Me.colPre_Iduni.OptionsColumn.ReadOnly = True
        '
        'colPre_Idpad
        '
        Me.colPre_Idpad.Caption = "IdPad"
        Me.colPre_Idpad.FieldName = "pre_idpad"
        Me.colPre_Idpad.Name = "colPre_Idpad"
        Me.colPre_Idpad.OptionsColumn.AllowSort = False
        '
        'colPre_Com
        '
        Me.colPre_Com.AppearanceCell.Options.UseTextOptions = True
        Me.colPre_Com.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.colPre_Com.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.colPre_Com.AppearanceHeader.Options.UseFont = True
        Me.colPre_Com.AppearanceHeader.Options.UseTextOptions = True
        Me.colPre_Com.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.colPre_Com.Caption = "Clave"
        Me.colPre_Com.FieldName = "pre_com"
        Me.colPre_Com.Name = "colPre_Com"
        Me.colPre_Com.OptionsColumn.AllowEdit = False
        Me.colPre_Com.OptionsColumn.AllowSort = False
        Me.colPre_Com.OptionsColumn.ReadOnly = True
        Me.colPre_Com.Visible = True
        Me.colPre_Com.VisibleIndex = 0
        Me.colPre_Com.Width = 89
        '
        'colDescripcion
        '
        Me.colDescripcion.AppearanceCell.Options.UseTextOptions = True
        Me.colDescripcion.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.colDescripcion.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.colDescripcion.AppearanceHeader.Options.UseFont = True
        Me.colDescripcion.AppearanceHeader.Options.UseTextOptions = True
        Me.colDescripcion.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.colDescripcion.Caption = "Descripción"
        Me.colDescripcion.FieldName = "Descripcio"
        Me.colDescripcion.Name = "colDescripcion"
        Me.colDescripcion.OptionsColumn.AllowEdit = False
        Me.colDescripcion.OptionsColumn.AllowSort = False
        Me.colDescripcion.OptionsColumn.ReadOnly = True
        Me.colDescripcion.Visible = True
        Me.colDescripcion.VisibleIndex = 1
        Me.colDescripcion.Width = 136
        '
        'colPre_Vol
        '
        Me.colPre_Vol.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.colPre_Vol.AppearanceHeader.Options.UseFont = True
        Me.colPre_Vol.Caption = "Cantidad"
        Me.colPre_Vol.FieldName = "pre_vol"
        Me.colPre_Vol.Format.FormatString = "###,###,##0.000"
        Me.colPre_Vol.Format.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.colPre_Vol.Name = "colPre_Vol"
        Me.colPre_Vol.OptionsColumn.AllowSort = False
        Me.colPre_Vol.Visible = True
        Me.colPre_Vol.VisibleIndex = 3
        Me.colPre_Vol.Width = 50
        '
        'colUnidad
        '
        Me.colUnidad.AppearanceHeader.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.colUnidad.AppearanceHeader.Options.UseFont = True
        Me.colUnidad.Caption = "Unidad"
        Me.colUnidad.FieldName = "Unidad"
        Me.colUnidad.Name = "colUnidad"
        Me.colUnidad.OptionsColumn.ReadOnly = True
        Me.colUnidad.Visible = True
        Me.colUnidad.VisibleIndex = 2
        Me.colUnidad.Width = 51
        '
        'menuOsnap
        '
        Me.menuOsnap.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarLargeButtonItem20)})
        Me.menuOsnap.Manager = Me.BarManager1
        Me.menuOsnap.MenuAppearance.SideStrip.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.menuOsnap.MenuAppearance.SideStrip.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.menuOsnap.MenuAppearance.SideStrip.Options.UseBackColor = True
        Me.menuOsnap.Name = "menuOsnap"
        '
        'Timer1
        '
        Me.Timer1.Interval = 90000
        '
        'lblPlano
        '
        Me.lblPlano.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblPlano.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.lblPlano.Location = New System.Drawing.Point(3, 735)
        Me.lblPlano.Name = "lblPlano"
        Me.lblPlano.Size = New System.Drawing.Size(0, 13)
        Me.lblPlano.TabIndex = 4
        '
        'OPUSCad
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.popupConfigCeldas)
        Me.Controls.Add(Me.lblPlano)
        Me.Controls.Add(Me.SplitContainerControl1)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "OPUSCad"
        Me.Size = New System.Drawing.Size(1347, 753)
        CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerControl1.ResumeLayout(False)
        CType(Me.contenedorPlanos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.contenedorPlanos.ResumeLayout(False)
        CType(Me.GridControlPlanos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewPlanos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemSpinEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.menuOsnap1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.menuZoom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.menuEtiquetas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupImgExcel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemSpinEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.popupConfigCeldas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.popupConfigCeldas.ResumeLayout(False)
        Me.popupConfigCeldas.PerformLayout()
        CType(Me.txtUnidad.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtClave.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtDescObra.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCeldaDsc.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtCeldaCantidades.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DockManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panelOPUS.ResumeLayout(False)
        Me.DockPanel1_Container.ResumeLayout(False)
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl2.ResumeLayout(False)
        CType(Me.treeHP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtNombrePlano, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.PopupOpcionesExcel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.menuOsnap, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
