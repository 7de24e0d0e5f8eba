Partial Class Matriz
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents Componentes As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents hideContainerRight As DevExpress.XtraBars.Docking.AutoHideContainer
    Friend WithEvents Bar1 As DevExpress.XtraBars.Bar
    Friend WithEvents BarSubItem1 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents BarSubItem2 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents BarSubItem3 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents MenuPGuardarMatriz As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuPCerrarMatriz As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuPComponentes As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuPInsumos As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuPPropiedades As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuPEliminar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuPBuscarImagen As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuPCambiarNombre As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuPGuardarControl As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuPObtenerControl As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuPAsignarInsumos As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents Bar2 As DevExpress.XtraBars.Bar
    Friend WithEvents MenuCObtenerControl As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuCEliminar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuCBuscarImagen As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuCGuardarControl As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuCAsignarConceptos As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuCAsignarFormula As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuCSetearPrincipal As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents PopupMenu2 As DevExpress.XtraBars.PopupMenu
    Friend WithEvents MenuCObtenerControlPanel As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ContextMenu3 As ContextMenu
    Friend WithEvents Bar4 As DevExpress.XtraBars.Bar
    Friend WithEvents BarraCambiarLetra As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarraColorLetra As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarraColor As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarraTexto As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RepositoryItemColorEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemColorEdit
    Friend WithEvents BarEditItem2 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemMemoEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
    Friend WithEvents BarraColorE As DevExpress.XtraBars.BarEditItem
    Friend WithEvents MenuCEditarItems As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuCTopes As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents BarButtonItem2 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarraAlinearControles As DevExpress.XtraBars.BarButtonItem
End Class
