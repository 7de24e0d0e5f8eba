Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Views.Grid

Partial Class OPUSCad
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents btnBarAbrirExcel As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnBarEnviarExcel As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnBarMedirDistancia As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnBarMedirArea As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnBarMedirPiezas As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnBarLinea As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnBarPolilinea As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnBarEntidades As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnBarPiezas As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnBarFactorEscala As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemSpinEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit
    Friend WithEvents btnBarOsnap As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnBarCapas As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnBarZoom As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnBarMover As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnBarDeshacer As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnBarRehacer As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnBarEtiquetar As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents BarLargeButtonItem19 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents BarButtonItem1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents menuOsnap As DevExpress.XtraBars.PopupMenu
    Friend WithEvents btnOsnapPuntoFinal As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnOsnapPuntoMedio As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnOsnapCentro As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnOsnapPerpendicular As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnOsnapCuadrante As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnOsnapTangente As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnOsnapInterseccion As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnOsnapPersonalizar As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents BarLargeButtonItem20 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents txtNombrePlano As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents contenedorPlanos As DevExpress.XtraBars.PopupControlContainer
    Friend WithEvents GridControlPlanos As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridViewPlanos As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnBarReferencias As BarLargeButtonItem
    Friend WithEvents btnBarAbrirProyecto As BarLargeButtonItem
    Friend WithEvents btnBarCrearProyecto As BarLargeButtonItem
End Class
