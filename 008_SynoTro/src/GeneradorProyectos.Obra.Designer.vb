Partial Class GeneradorProyectos
    Inherits System.Windows.Forms.Form

    Friend WithEvents BtnCrearObra As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ComboObra1 As ComboBox
    Friend WithEvents RadioObraExistente As RadioButton
    Friend WithEvents RadioObraNueva As RadioButton
End Class
