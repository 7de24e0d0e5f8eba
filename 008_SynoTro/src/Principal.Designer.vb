Partial Class Principal
    Inherits System.Windows.Forms.Form

    Friend WithEvents BtnEnsamblado As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents CambiarNombre As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents CambiarNombreTree1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents menuRenombrar As DevExpress.XtraBars.PopupMenu
    Friend WithEvents Bar1 As DevExpress.XtraBars.Bar
    Friend WithEvents Atras As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents Adelante As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents Ayuda As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents Bar2 As DevExpress.XtraBars.Bar
    Friend WithEvents BtnProyecto As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents PopupAyuda As DevExpress.XtraBars.PopupMenu
    Friend WithEvents BarButtonAyuda As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonAcerca As DevExpress.XtraBars.BarButtonItem
End Class
