Partial Class ItemsCombo
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents GroupSalidaXLS As System.Windows.Forms.GroupBox
    Friend WithEvents TxtSalidaXLS As System.Windows.Forms.TextBox
    Friend WithEvents BtnSalidaXls As System.Windows.Forms.Button
    Friend WithEvents ColCeldaXls As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColTextoXLS As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents Splitter3 As System.Windows.Forms.Splitter
    Friend WithEvents ColSalidaExcel As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositorSalidaExcel As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit


End Class
