Partial Class Conceptos
    Inherits DevExpress.XtraEditors.XtraUserControl

    Friend WithEvents colDirectorio As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colFormula As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colFormula1 As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colComentario As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colConstantes As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDescCorta As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositoryItemTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents repositoryItemButtonEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents barManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents Bar3 As DevExpress.XtraBars.Bar
    Public Control As Integer
    Friend WithEvents Nuevo As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents Modificar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents Eliminar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MatrizNueva As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents CarpetaNueva As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarAndDockingController1 As DevExpress.XtraBars.BarAndDockingController
    Friend WithEvents PopupMenu2 As DevExpress.XtraBars.PopupMenu
    Friend WithEvents BarDockControl1 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl2 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl3 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl4 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents MenuCEliminar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuCCopiarInsumos As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuCPegarInsumos As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ColUnidad As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents MenuCInsertarInsumo As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuCSeleccionarTodos As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuCAgregar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnSubir As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnBajar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents colUnidadFor As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colFormatoCo As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colUnidItems As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColCeldaXLS As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColTextoXLS As DevExpress.XtraGrid.Columns.GridColumn
End Class
