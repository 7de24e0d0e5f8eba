<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Constantes
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents BtnAceptar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnCancelar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents ColVariable As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColValor As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridConst As DevExpress.XtraGrid.GridControl
    Friend WithEvents ColReferencia As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositorExcel As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents RepositorAbrirExcel As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents ColSalidaExcel As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositorSalidaExcel As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BtnAceptar = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnCancelar = New DevExpress.XtraEditors.SimpleButton()
        Me.GridConst = New DevExpress.XtraGrid.GridControl()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ColVariable = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColValor = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColReferencia = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColSalidaExcel = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositorSalidaExcel = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.RepositorExcel = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.RepositorAbrirExcel = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        CType(Me.GridConst, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositorSalidaExcel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositorExcel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositorAbrirExcel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BtnAceptar
        '
        Me.BtnAceptar.Location = New System.Drawing.Point(16, 208)
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.Size = New System.Drawing.Size(64, 23)
        Me.BtnAceptar.TabIndex = 1
        Me.BtnAceptar.Text = "Aceptar"
        '
        'BtnCancelar
        '
        Me.BtnCancelar.Location = New System.Drawing.Point(112, 208)
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.Size = New System.Drawing.Size(64, 23)
        Me.BtnCancelar.TabIndex = 2
        Me.BtnCancelar.Text = "Cancelar"
        '
        'GridConst
        '
        Me.GridConst.EmbeddedNavigator.Name = ""
        Me.GridConst.Location = New System.Drawing.Point(16, 8)
        Me.GridConst.MainView = Me.GridView1
        Me.GridConst.Name = "GridConst"
        Me.GridConst.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositorExcel, Me.RepositorAbrirExcel, Me.RepositorSalidaExcel})
        Me.GridConst.Size = New System.Drawing.Size(160, 192)
        Me.GridConst.TabIndex = 3
        Me.GridConst.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        '
        'GridView1
        '
        Me.GridView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.ColVariable, Me.ColValor, Me.ColReferencia, Me.ColSalidaExcel})
        Me.GridView1.GridControl = Me.GridConst
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsCustomization.AllowFilter = False
        Me.GridView1.OptionsCustomization.AllowGroup = False
        Me.GridView1.OptionsCustomization.AllowSort = False
        Me.GridView1.OptionsMenu.EnableFooterMenu = False
        Me.GridView1.OptionsNavigation.AutoFocusNewRow = True
        Me.GridView1.OptionsNavigation.EnterMoveNextColumn = True
        Me.GridView1.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Bottom
        Me.GridView1.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GridView1.OptionsView.ShowGroupPanel = False
        Me.GridView1.ScrollStyle = DevExpress.XtraGrid.Views.Grid.ScrollStyleFlags.None
        Me.GridView1.ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.ShowAlways
        Me.GridView1.SortInfo.AddRange(New DevExpress.XtraGrid.Columns.GridColumnSortInfo() {New DevExpress.XtraGrid.Columns.GridColumnSortInfo(Me.ColVariable, DevExpress.Data.ColumnSortOrder.Ascending)})
        '
        'ColVariable
        '
        Me.ColVariable.Caption = "Nombre"
        Me.ColVariable.FieldName = "Variable"
        Me.ColVariable.Name = "ColVariable"
        Me.ColVariable.OptionsColumn.AllowFocus = False
        Me.ColVariable.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.False
        Me.ColVariable.OptionsColumn.AllowMove = False
        Me.ColVariable.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.False
        Me.ColVariable.OptionsColumn.ShowInCustomizationForm = False
        Me.ColVariable.OptionsFilter.AllowFilter = False
        Me.ColVariable.ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.ShowForFocusedRow
        Me.ColVariable.Visible = True
        Me.ColVariable.VisibleIndex = 0
        Me.ColVariable.Width = 68
        '
        'ColValor
        '
        Me.ColValor.Caption = "Valor"
        Me.ColValor.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.ColValor.FieldName = "Valor"
        Me.ColValor.Name = "ColValor"
        Me.ColValor.OptionsColumn.AllowFocus = False
        Me.ColValor.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.False
        Me.ColValor.OptionsColumn.AllowMove = False
        Me.ColValor.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.False
        Me.ColValor.OptionsColumn.ShowInCustomizationForm = False
        Me.ColValor.OptionsFilter.AllowFilter = False
        Me.ColValor.ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.ShowForFocusedRow
        Me.ColValor.Visible = True
        Me.ColValor.VisibleIndex = 1
        '
        'ColReferencia
        '
        Me.ColReferencia.Caption = "Referencia"
        Me.ColReferencia.FieldName = "Referencia"
        Me.ColReferencia.Name = "ColReferencia"
        Me.ColReferencia.Visible = True
        Me.ColReferencia.VisibleIndex = 2
        '
        'ColSalidaExcel
        '
        Me.ColSalidaExcel.Caption = "Salida Excel"
        Me.ColSalidaExcel.ColumnEdit = Me.RepositorSalidaExcel
        Me.ColSalidaExcel.FieldName = "SalidaExcel"
        Me.ColSalidaExcel.Name = "ColSalidaExcel"
        '
        'RepositorSalidaExcel
        '
        Me.RepositorSalidaExcel.AutoHeight = False
        Me.RepositorSalidaExcel.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.RepositorSalidaExcel.Name = "RepositorSalidaExcel"
        '
        'RepositorExcel
        '
        Me.RepositorExcel.AutoHeight = False
        Me.RepositorExcel.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.RepositorExcel.Name = "RepositorExcel"
        '
        'RepositorAbrirExcel
        '
        Me.RepositorAbrirExcel.AutoHeight = False
        Me.RepositorAbrirExcel.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.RepositorAbrirExcel.Name = "RepositorAbrirExcel"
        '
        'Constantes
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(196, 255)
        Me.Controls.Add(Me.GridConst)
        Me.Controls.Add(Me.BtnCancelar)
        Me.Controls.Add(Me.BtnAceptar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Constantes"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Variables"
        CType(Me.GridConst, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositorSalidaExcel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositorExcel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositorAbrirExcel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
