Partial Class ReplicaToolBar
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents RepositorAplica As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents BtnAplicarPtj As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents Btnckeck As DevExpress.XtraBars.BarEditItem
    Friend WithEvents btnInsertarMismoNivelHP As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnInsertarSiguienteNivelHP As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnEliminarRenglonHP As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnDesasociarMatriz As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnExcel As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnWord As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnHTML As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnPDF As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnGenreadores As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents BarAndDockingController1 As DevExpress.XtraBars.BarAndDockingController
    Friend WithEvents DockManager1 As DevExpress.XtraBars.Docking.DockManager
    Friend WithEvents btnTXT As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents DockPanel1 As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents DockPanel1_Container As DevExpress.XtraBars.Docking.ControlContainer
    Friend WithEvents DockPanel2 As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents DockPanel2_Container As DevExpress.XtraBars.Docking.ControlContainer
    Friend WithEvents ImageListDock As System.Windows.Forms.ImageList
    Friend WithEvents menuImagenes As DevExpress.XtraBars.PopupMenu
    Friend WithEvents btnIncluirAnalisis As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents AutoHideContainer1 As DevExpress.XtraBars.Docking.AutoHideContainer
    Friend WithEvents DockPanelDescripcion As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents DockPanel3_Container As DevExpress.XtraBars.Docking.ControlContainer
    Friend WithEvents txtDescripcion As System.Windows.Forms.TextBox
    Friend WithEvents ExploradorMatrices1 As SynoTro.ExploradorMatrices
    Friend WithEvents hideContainerRight As DevExpress.XtraBars.Docking.AutoHideContainer

End Class
