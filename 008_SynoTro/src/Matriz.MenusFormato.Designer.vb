Partial Class Matriz
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents BarraColorFondoControles As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarraAlinearVertical As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarraIgualarTamanio As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarraAlinearDerecha As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarraAlinearAbajo As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarraIgualaralto As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents Buscar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ImageList3 As System.Windows.Forms.ImageList
    Friend WithEvents MenuCEditarItemsTree As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuCCambiarTexto As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuCCambiarNombre As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuCVisible As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents MenuCAsignarVariables As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents Bar5 As DevExpress.XtraBars.Bar
    Friend WithEvents MenuCEditarDescripcion As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuCAgregarHoja As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem3 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuCEliminarHoja As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
    Friend WithEvents MenuCCambiarToolTip As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuCImagenesDinamicas As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuCHabilitar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents Bar6 As DevExpress.XtraBars.Bar
    Friend WithEvents IngresarLink As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents Bar7 As DevExpress.XtraBars.Bar
    Friend WithEvents TextUnidad As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents Bar8 As DevExpress.XtraBars.Bar
    Friend WithEvents RepositoryItemComboBox1 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents VolumenPrincipal As DevExpress.XtraBars.BarEditItem
    Friend WithEvents MenuCAgrupador As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents Bar9 As DevExpress.XtraBars.Bar
    Friend WithEvents Sonido As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuCOrdenamiento As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuCAlinearA As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents PopupMenu1 As DevExpress.XtraBars.PopupMenu
    Friend WithEvents Izquierda As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents Derecha As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents Centro As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents Bar10 As DevExpress.XtraBars.Bar
    Friend WithEvents Orden As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents NavBarMatriz As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents MenuCAsignarMatriz As DevExpress.XtraBars.BarButtonItem
End Class
