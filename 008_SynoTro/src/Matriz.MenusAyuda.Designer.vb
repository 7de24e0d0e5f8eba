Partial Class Matriz
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents AbajoPestañas As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents DerechaPestañas As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents IzquierdaPestañas As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents PopupMenuAlinearPestañas As DevExpress.XtraBars.PopupMenu
    Friend WithEvents MenuCCopiarControl As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuCPegarControl As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuCPegarControlPanel As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuCAsociarExcel As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuCProtegerMatriz As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuCDesprotegerMatriz As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuCHabilitada As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents MenuCMultiSelect As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents NavBarCheck As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents NavBarRadio As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents MenuPAyuda As DevExpress.XtraBars.BarSubItem
    Friend WithEvents MenuPAyudaOpusG As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuPLineaDJalrerex As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents Bar11 As DevExpress.XtraBars.Bar
    Friend WithEvents btnAyuda As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuCUnidadesDinamicas As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents MenuCAsociarCelda As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuCDescripcionXLS As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuPAcercaDe As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents Bar12 As DevExpress.XtraBars.Bar
    Friend WithEvents BtnPtj As DevExpress.XtraBars.BarButtonItem
End Class
