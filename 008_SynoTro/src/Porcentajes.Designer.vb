<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Porcentajes
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Porcentajes))
        Me.GridControl1 = New DevExpress.XtraGrid.GridControl()
        Me.GridViewPorcentajes = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ColLeyenda = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColValor = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColPtj = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositorVariables = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.ColSalidaExcel = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositorSalidaExcel = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.ColDeterminadoPor = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositorPorcentaje = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.ColCostoDirecto = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositorComboCD = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.PopupMenu1 = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.MenCEliminar = New DevExpress.XtraBars.BarButtonItem()
        Me.MenCEliminarTodo = New DevExpress.XtraBars.BarButtonItem()
        Me.Bar1 = New DevExpress.XtraBars.Bar()
        Me.MenPEliminar = New DevExpress.XtraBars.BarButtonItem()
        Me.MenPEliminarTodo = New DevExpress.XtraBars.BarButtonItem()
        Me.BarAndDockingController1 = New DevExpress.XtraBars.BarAndDockingController(Me.components)
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.RepositorCostoDirecto = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.BtnAceptar = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnCancelar = New DevExpress.XtraEditors.SimpleButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewPorcentajes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositorVariables, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositorSalidaExcel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositorPorcentaje, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositorComboCD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositorCostoDirecto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GridControl1
        '
        Me.GridControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridControl1.EmbeddedNavigator.Name = ""
        Me.GridControl1.Location = New System.Drawing.Point(0, 0)
        Me.GridControl1.MainView = Me.GridViewPorcentajes
        Me.GridControl1.MenuManager = Me.BarManager1
        Me.GridControl1.Name = "GridControl1"
        Me.GridControl1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositorSalidaExcel, Me.RepositorVariables, Me.RepositorPorcentaje, Me.RepositorCostoDirecto, Me.RepositorComboCD})
        Me.GridControl1.Size = New System.Drawing.Size(642, 412)
        Me.GridControl1.TabIndex = 0
        Me.GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewPorcentajes})
        '
        'GridViewPorcentajes
        '
        Me.GridViewPorcentajes.ColumnPanelRowHeight = 30
        Me.GridViewPorcentajes.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.ColLeyenda, Me.ColValor, Me.ColPtj, Me.ColSalidaExcel, Me.ColDeterminadoPor, Me.ColCostoDirecto})
        Me.GridViewPorcentajes.GridControl = Me.GridControl1
        Me.GridViewPorcentajes.Name = "GridViewPorcentajes"
        Me.GridViewPorcentajes.OptionsCustomization.AllowFilter = False
        Me.GridViewPorcentajes.OptionsCustomization.AllowGroup = False
        Me.GridViewPorcentajes.OptionsCustomization.AllowSort = False
        Me.GridViewPorcentajes.OptionsMenu.EnableColumnMenu = False
        Me.GridViewPorcentajes.OptionsMenu.EnableFooterMenu = False
        Me.GridViewPorcentajes.OptionsMenu.EnableGroupPanelMenu = False
        Me.GridViewPorcentajes.OptionsNavigation.AutoFocusNewRow = True
        Me.GridViewPorcentajes.OptionsNavigation.EnterMoveNextColumn = True
        Me.GridViewPorcentajes.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Bottom
        Me.GridViewPorcentajes.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GridViewPorcentajes.OptionsView.ShowGroupPanel = False
        Me.GridViewPorcentajes.ScrollStyle = DevExpress.XtraGrid.Views.Grid.ScrollStyleFlags.None
        Me.GridViewPorcentajes.ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.ShowAlways
        '
        'ColLeyenda
        '
        Me.ColLeyenda.Caption = "Leyenda"
        Me.ColLeyenda.FieldName = "Leyenda"
        Me.ColLeyenda.Name = "ColLeyenda"
        Me.ColLeyenda.ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.ShowForFocusedRow
        Me.ColLeyenda.Visible = True
        Me.ColLeyenda.VisibleIndex = 0
        Me.ColLeyenda.Width = 270
        '
        'ColValor
        '
        Me.ColValor.Caption = "ColValor"
        Me.ColValor.FieldName = "Valor"
        Me.ColValor.Name = "ColValor"
        Me.ColValor.Visible = True
        Me.ColValor.VisibleIndex = 1
        '
        'ColPtj
        '
        Me.ColPtj.Caption = "Porcentaje"
        Me.ColPtj.ColumnEdit = Me.RepositorVariables
        Me.ColPtj.FieldName = "Porcentaje"
        Me.ColPtj.Name = "ColPtj"
        Me.ColPtj.Visible = True
        Me.ColPtj.VisibleIndex = 2
        Me.ColPtj.Width = 116
        '
        'RepositorVariables
        '
        Me.RepositorVariables.AutoHeight = False
        Me.RepositorVariables.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositorVariables.Name = "RepositorVariables"
        '
        'ColSalidaExcel
        '
        Me.ColSalidaExcel.Caption = "Salida Excel"
        Me.ColSalidaExcel.ColumnEdit = Me.RepositorSalidaExcel
        Me.ColSalidaExcel.FieldName = "SalidaExcel"
        Me.ColSalidaExcel.Name = "ColSalidaExcel"
        Me.ColSalidaExcel.Visible = True
        Me.ColSalidaExcel.VisibleIndex = 3
        '
        'RepositorSalidaExcel
        '
        Me.RepositorSalidaExcel.AutoHeight = False
        Me.RepositorSalidaExcel.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.RepositorSalidaExcel.Name = "RepositorSalidaExcel"
        '
        'ColDeterminadoPor
        '
        Me.ColDeterminadoPor.Caption = "DeterminadoPor"
        Me.ColDeterminadoPor.ColumnEdit = Me.RepositorPorcentaje
        Me.ColDeterminadoPor.FieldName = "DeterminadoPor"
        Me.ColDeterminadoPor.Name = "ColDeterminadoPor"
        Me.ColDeterminadoPor.Visible = True
        Me.ColDeterminadoPor.VisibleIndex = 4
        '
        'RepositorPorcentaje
        '
        Me.RepositorPorcentaje.AutoHeight = False
        Me.RepositorPorcentaje.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositorPorcentaje.Name = "RepositorPorcentaje"
        '
        'ColCostoDirecto
        '
        Me.ColCostoDirecto.Caption = "Costo directo"
        Me.ColCostoDirecto.ColumnEdit = Me.RepositorComboCD
        Me.ColCostoDirecto.FieldName = "CostoDirecto"
        Me.ColCostoDirecto.Name = "ColCostoDirecto"
        Me.ColCostoDirecto.Visible = True
        Me.ColCostoDirecto.VisibleIndex = 5
        '
        'RepositorComboCD
        '
        Me.RepositorComboCD.AutoHeight = False
        Me.RepositorComboCD.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositorComboCD.Items.AddRange(New Object() {"Sumatoria", "Costo Directo"})
        Me.RepositorComboCD.Name = "RepositorComboCD"
        '
        'BarManager1
        '
        Me.BarManager1.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.Bar1})
        Me.BarManager1.Controller = Me.BarAndDockingController1
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.Form = Me
        Me.BarManager1.Images = Me.ImageList1
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.MenPEliminar, Me.MenPEliminarTodo, Me.MenCEliminar, Me.MenCEliminarTodo})
        Me.BarManager1.MainMenu = Me.Bar1
        Me.BarManager1.MaxItemId = 7
        '
        'PopupMenu1
        '
        Me.PopupMenu1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.MenCEliminar), New DevExpress.XtraBars.LinkPersistInfo(Me.MenCEliminarTodo)})
        Me.PopupMenu1.Manager = Me.BarManager1
        Me.PopupMenu1.Name = "PopupMenu1"
        '
        'MenCEliminar
        '
        Me.MenCEliminar.Caption = "Eliminar"
        Me.MenCEliminar.Id = 5
        Me.MenCEliminar.ImageIndex = 1
        Me.MenCEliminar.Name = "MenCEliminar"
        '
        'MenCEliminarTodo
        '
        Me.MenCEliminarTodo.Caption = "Eliminar Todo"
        Me.MenCEliminarTodo.Id = 6
        Me.MenCEliminarTodo.ImageIndex = 0
        Me.MenCEliminarTodo.Name = "MenCEliminarTodo"
        '
        'Bar1
        '
        Me.Bar1.Appearance.BackColor = System.Drawing.Color.FromArgb(200, 235, 254)
        Me.Bar1.Appearance.BackColor2 = System.Drawing.Color.FromArgb(129, 169, 226)
        Me.Bar1.Appearance.BorderColor = System.Drawing.Color.FromArgb(224, 224, 224)
        Me.Bar1.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Bar1.Appearance.Options.UseBackColor = True
        Me.Bar1.Appearance.Options.UseBorderColor = True
        Me.Bar1.BarName = "Custom 1"
        Me.Bar1.DockCol = 0
        Me.Bar1.DockRow = 0
        Me.Bar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.Bar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenPEliminar, DevExpress.XtraBars.BarItemPaintStyle.Standard), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenPEliminarTodo, DevExpress.XtraBars.BarItemPaintStyle.Standard)})
        Me.Bar1.OptionsBar.AllowQuickCustomization = False
        Me.Bar1.OptionsBar.UseWholeRow = True
        Me.Bar1.Text = "Custom 1"
        '
        'MenPEliminar
        '
        Me.MenPEliminar.Caption = "Eliminar"
        Me.MenPEliminar.Id = 0
        Me.MenPEliminar.ImageIndex = 1
        Me.MenPEliminar.Name = "MenPEliminar"
        '
        'MenPEliminarTodo
        '
        Me.MenPEliminarTodo.Caption = "Eliminar Todo"
        Me.MenPEliminarTodo.Id = 1
        Me.MenPEliminarTodo.ImageIndex = 0
        Me.MenPEliminarTodo.Name = "MenPEliminarTodo"
        '
        'BarAndDockingController1
        '
        Me.BarAndDockingController1.PaintStyleName = "OfficeXP"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        '
        'RepositorCostoDirecto
        '
        Me.RepositorCostoDirecto.AllowFocused = False
        Me.RepositorCostoDirecto.Name = "RepositorCostoDirecto"
        '
        'BtnAceptar
        '
        Me.BtnAceptar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnAceptar.Location = New System.Drawing.Point(463, 444)
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.Size = New System.Drawing.Size(75, 23)
        Me.BtnAceptar.TabIndex = 1
        Me.BtnAceptar.Text = "Aceptar"
        '
        'BtnCancelar
        '
        Me.BtnCancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancelar.Location = New System.Drawing.Point(555, 444)
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.Size = New System.Drawing.Size(75, 23)
        Me.BtnCancelar.TabIndex = 2
        Me.BtnCancelar.Text = "Cancelar"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel1.Controls.Add(Me.GridControl1)
        Me.Panel1.Location = New System.Drawing.Point(0, 26)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(642, 412)
        Me.Panel1.TabIndex = 4
        '
        'Porcentajes
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(642, 474)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.BtnCancelar)
        Me.Controls.Add(Me.BtnAceptar)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Porcentajes"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Factor de Sobrecosto"
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewPorcentajes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositorVariables, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositorSalidaExcel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositorPorcentaje, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositorComboCD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositorCostoDirecto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GridControl1 As DevExpress.XtraGrid.GridControl
    Friend WithEvents ColLeyenda As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColPtj As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents BtnAceptar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnCancelar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents Bar1 As DevExpress.XtraBars.Bar
    Friend WithEvents MenPEliminar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenPEliminarTodo As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents PopupMenu1 As DevExpress.XtraBars.PopupMenu
    Friend WithEvents MenCEliminar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenCEliminarTodo As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ColSalidaExcel As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositorSalidaExcel As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents ColValor As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColDeterminadoPor As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositorPorcentaje As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents ColCostoDirecto As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents GridViewPorcentajes As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents RepositorCostoDirecto As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents RepositorComboCD As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents BarAndDockingController1 As DevExpress.XtraBars.BarAndDockingController
    Friend WithEvents RepositorVariables As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
End Class
