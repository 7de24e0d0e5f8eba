Partial Class Conceptos
    Inherits DevExpress.XtraEditors.XtraUserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Conceptos))
        Me.repositoryItemComboBox1 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.defaultLookAndFeel1 = New DevExpress.LookAndFeel.DefaultLookAndFeel(Me.components)
        Me.gridControl1 = New DevExpress.XtraGrid.GridControl()
        Me.gridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.colObra = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colConcepto = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.repositoryItemButtonEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.colDescripcio = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.repositoryItemMemoExEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemMemoExEdit()
        Me.colFormula = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.repositoryItemButtonEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.colControl = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colItem = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colPrefijo = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDirectorio = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colFormula1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColUnidad = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colComentario = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colConstantes = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDescCorta = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colUnidadFor = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colFormatoCo = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colUnidItems = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColCeldaXLS = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.repCeldaExcel = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.ColTextoXLS = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.RepositorCeldaCXLS = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.advBandedGridView1 = New DevExpress.XtraGrid.Views.BandedGrid.AdvBandedGridView()
        Me.gridBand1 = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.gridBand2 = New DevExpress.XtraGrid.Views.BandedGrid.GridBand()
        Me.barManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.Bar3 = New DevExpress.XtraBars.Bar()
        Me.MenuCEliminar = New DevExpress.XtraBars.BarButtonItem()
        Me.MenuCAgregar = New DevExpress.XtraBars.BarButtonItem()
        Me.MenuCCopiarInsumos = New DevExpress.XtraBars.BarButtonItem()
        Me.MenuCPegarInsumos = New DevExpress.XtraBars.BarButtonItem()
        Me.MenuCSeleccionarTodos = New DevExpress.XtraBars.BarButtonItem()
        Me.BarAndDockingController1 = New DevExpress.XtraBars.BarAndDockingController(Me.components)
        Me.BarDockControl1 = New DevExpress.XtraBars.BarDockControl()
        Me.BarDockControl2 = New DevExpress.XtraBars.BarDockControl()
        Me.BarDockControl3 = New DevExpress.XtraBars.BarDockControl()
        Me.BarDockControl4 = New DevExpress.XtraBars.BarDockControl()
        Me.MenuCInsertarInsumo = New DevExpress.XtraBars.BarButtonItem()
        Me.PopupMenu2 = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.Nuevo = New DevExpress.XtraBars.BarButtonItem()
        Me.Modificar = New DevExpress.XtraBars.BarButtonItem()
        Me.Eliminar = New DevExpress.XtraBars.BarButtonItem()
        Me.MatrizNueva = New DevExpress.XtraBars.BarButtonItem()
        Me.CarpetaNueva = New DevExpress.XtraBars.BarButtonItem()
        Me.btnSubir = New DevExpress.XtraEditors.SimpleButton()
        Me.btnBajar = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.repositoryItemComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repositoryItemMemoExEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repositoryItemButtonEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repCeldaExcel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositorCeldaCXLS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.advBandedGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.barManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupMenu2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'repositoryItemComboBox1
        '
        Me.repositoryItemComboBox1.AutoHeight = False
        Me.repositoryItemComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.repositoryItemComboBox1.Name = "repositoryItemComboBox1"
        '
        'defaultLookAndFeel1
        '
        Me.defaultLookAndFeel1.LookAndFeel.SkinName = "Money Twins"
        '
        'gridControl1
        '
        Me.gridControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridControl1.EmbeddedNavigator.Buttons.CancelEdit.Visible = False
        Me.gridControl1.EmbeddedNavigator.Buttons.Edit.Visible = False
        Me.gridControl1.EmbeddedNavigator.Buttons.EndEdit.Visible = False
        Me.gridControl1.EmbeddedNavigator.Buttons.First.Visible = False
        Me.gridControl1.EmbeddedNavigator.Buttons.Last.Visible = False
        Me.gridControl1.EmbeddedNavigator.Buttons.Next.Visible = False
        Me.gridControl1.EmbeddedNavigator.Buttons.NextPage.Visible = False
        Me.gridControl1.EmbeddedNavigator.Buttons.Prev.Visible = False
        Me.gridControl1.EmbeddedNavigator.Buttons.PrevPage.Visible = False
        Me.gridControl1.EmbeddedNavigator.Buttons.Remove.Visible = False
        Me.gridControl1.EmbeddedNavigator.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.gridControl1.EmbeddedNavigator.Enabled = False
        Me.gridControl1.EmbeddedNavigator.Name = ""
        Me.gridControl1.Location = New System.Drawing.Point(0, 21)
        Me.gridControl1.LookAndFeel.SkinName = "Money Twins"
        Me.gridControl1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.gridControl1.MainView = Me.gridView1
        Me.gridControl1.Name = "gridControl1"
        Me.gridControl1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.repositoryItemButtonEdit1, Me.repositoryItemComboBox1, Me.repositoryItemMemoExEdit1, Me.RepositoryItemTextEdit1, Me.RepositorCeldaCXLS, Me.repCeldaExcel})
        Me.gridControl1.Size = New System.Drawing.Size(328, 283)
        Me.gridControl1.TabIndex = 4
        Me.gridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gridView1})
        '
        'gridView1
        '
        Me.gridView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colObra, Me.colConcepto, Me.colDescripcio, Me.colFormula, Me.colControl, Me.colItem, Me.colPrefijo, Me.colDirectorio, Me.colFormula1, Me.ColUnidad, Me.colComentario, Me.colConstantes, Me.colDescCorta, Me.colUnidadFor, Me.colFormatoCo, Me.colUnidItems, Me.ColCeldaXLS, Me.ColTextoXLS})
        Me.gridView1.GridControl = Me.gridControl1
        Me.gridView1.GroupPanelText = "R E C U R S O S    A S O C I A D O S"
        Me.gridView1.GroupRowHeight = 0
        Me.gridView1.HorzScrollStep = 30
        Me.gridView1.Name = "gridView1"
        Me.gridView1.OptionsBehavior.AutoPopulateColumns = False
        Me.gridView1.OptionsBehavior.ImmediateUpdateRowPosition = False
        Me.gridView1.OptionsCustomization.AllowFilter = False
        Me.gridView1.OptionsCustomization.AllowGroup = False
        Me.gridView1.OptionsCustomization.AllowRowSizing = True
        Me.gridView1.OptionsMenu.EnableFooterMenu = False
        Me.gridView1.OptionsMenu.EnableGroupPanelMenu = False
        Me.gridView1.OptionsView.ColumnAutoWidth = False
        Me.gridView1.OptionsView.ShowDetailButtons = False
        Me.gridView1.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gridView1.PreviewFieldName = "Description"
        '
        'colObra
        '
        Me.colObra.Caption = "Obra"
        Me.colObra.ColumnEdit = Me.repositoryItemComboBox1
        Me.colObra.FieldName = "Obra"
        Me.colObra.Name = "colObra"
        Me.colObra.OptionsFilter.AllowFilter = False
        Me.colObra.Visible = True
        Me.colObra.VisibleIndex = 0
        Me.colObra.Width = 49
        '
        'colConcepto
        '
        Me.colConcepto.Caption = "Clave"
        Me.colConcepto.ColumnEdit = Me.repositoryItemButtonEdit1
        Me.colConcepto.FieldName = "Concepto"
        Me.colConcepto.Name = "colConcepto"
        Me.colConcepto.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.colConcepto.OptionsColumn.AllowMove = False
        Me.colConcepto.OptionsFilter.AllowFilter = False
        Me.colConcepto.Visible = True
        Me.colConcepto.VisibleIndex = 2
        Me.colConcepto.Width = 59
        '
        'repositoryItemButtonEdit1
        '
        Me.repositoryItemButtonEdit1.AutoHeight = False
        Me.repositoryItemButtonEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.repositoryItemButtonEdit1.Name = "repositoryItemButtonEdit1"
        '
        'colDescripcio
        '
        Me.colDescripcio.Caption = "Descripción"
        Me.colDescripcio.ColumnEdit = Me.repositoryItemMemoExEdit1
        Me.colDescripcio.FieldName = "Descripcio"
        Me.colDescripcio.MinWidth = 70
        Me.colDescripcio.Name = "colDescripcio"
        Me.colDescripcio.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.colDescripcio.OptionsColumn.AllowMove = False
        Me.colDescripcio.OptionsFilter.AllowFilter = False
        Me.colDescripcio.Visible = True
        Me.colDescripcio.VisibleIndex = 3
        Me.colDescripcio.Width = 103
        '
        'repositoryItemMemoExEdit1
        '
        Me.repositoryItemMemoExEdit1.AutoHeight = False
        Me.repositoryItemMemoExEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo, "", -1, True, True, False, DevExpress.Utils.HorzAlignment.Far, Nothing)})
        Me.repositoryItemMemoExEdit1.Name = "repositoryItemMemoExEdit1"
        Me.repositoryItemMemoExEdit1.ReadOnly = True
        Me.repositoryItemMemoExEdit1.ShowIcon = False
        '
        'colFormula
        '
        Me.colFormula.Caption = "Fórmula"
        Me.colFormula.ColumnEdit = Me.repositoryItemButtonEdit2
        Me.colFormula.FieldName = "Formula"
        Me.colFormula.Name = "colFormula"
        Me.colFormula.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.colFormula.OptionsColumn.AllowMove = False
        Me.colFormula.OptionsFilter.AllowFilter = False
        Me.colFormula.Visible = True
        Me.colFormula.VisibleIndex = 4
        Me.colFormula.Width = 70
        '
        'repositoryItemButtonEdit2
        '
        Me.repositoryItemButtonEdit2.AutoHeight = False
        Me.repositoryItemButtonEdit2.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.repositoryItemButtonEdit2.Name = "repositoryItemButtonEdit2"
        '
        'colControl
        '
        Me.colControl.Caption = "Control"
        Me.colControl.FieldName = "Control"
        Me.colControl.Name = "colControl"
        Me.colControl.OptionsFilter.AllowFilter = False
        Me.colControl.Visible = True
        Me.colControl.VisibleIndex = 7
        Me.colControl.Width = 36
        '
        'colItem
        '
        Me.colItem.Caption = "Item"
        Me.colItem.FieldName = "Item"
        Me.colItem.Name = "colItem"
        Me.colItem.Visible = True
        Me.colItem.VisibleIndex = 8
        Me.colItem.Width = 51
        '
        'colPrefijo
        '
        Me.colPrefijo.Caption = "Prefijo"
        Me.colPrefijo.FieldName = "Prefijo"
        Me.colPrefijo.Name = "colPrefijo"
        Me.colPrefijo.Width = 51
        '
        'colDirectorio
        '
        Me.colDirectorio.Caption = "Directorio"
        Me.colDirectorio.FieldName = "Directorio"
        Me.colDirectorio.Name = "colDirectorio"
        Me.colDirectorio.Visible = True
        Me.colDirectorio.VisibleIndex = 6
        Me.colDirectorio.Width = 51
        '
        'colFormula1
        '
        Me.colFormula1.Caption = "Formula1"
        Me.colFormula1.ColumnEdit = Me.repositoryItemMemoExEdit1
        Me.colFormula1.FieldName = "Formula1"
        Me.colFormula1.Name = "colFormula1"
        Me.colFormula1.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.colFormula1.OptionsFilter.AllowFilter = False
        Me.colFormula1.Width = 30
        '
        'ColUnidad
        '
        Me.ColUnidad.Caption = "Un."
        Me.ColUnidad.FieldName = "Unidad"
        Me.ColUnidad.Name = "ColUnidad"
        Me.ColUnidad.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.ColUnidad.OptionsColumn.AllowMove = False
        Me.ColUnidad.OptionsColumn.ReadOnly = True
        Me.ColUnidad.OptionsFilter.AllowFilter = False
        Me.ColUnidad.Visible = True
        Me.ColUnidad.VisibleIndex = 1
        Me.ColUnidad.Width = 32
        '
        'colComentario
        '
        Me.colComentario.Caption = "Comentario"
        Me.colComentario.FieldName = "Comentario"
        Me.colComentario.Name = "colComentario"
        Me.colComentario.OptionsColumn.AllowSize = False
        Me.colComentario.OptionsFilter.AllowFilter = False
        Me.colComentario.Width = 30
        '
        'colConstantes
        '
        Me.colConstantes.Caption = "Constantes"
        Me.colConstantes.FieldName = "Constantes"
        Me.colConstantes.Name = "colConstantes"
        Me.colConstantes.OptionsColumn.AllowSize = False
        Me.colConstantes.OptionsFilter.AllowFilter = False
        Me.colConstantes.Width = 500
        '
        'colDescCorta
        '
        Me.colDescCorta.Caption = "DescCorta"
        Me.colDescCorta.FieldName = "DescCorta"
        Me.colDescCorta.Name = "colDescCorta"
        Me.colDescCorta.OptionsColumn.AllowSize = False
        Me.colDescCorta.OptionsFilter.AllowFilter = False
        Me.colDescCorta.Width = 70
        '
        'colUnidadFor
        '
        Me.colUnidadFor.Caption = "UnidadFor"
        Me.colUnidadFor.FieldName = "UnidadFor"
        Me.colUnidadFor.Name = "colUnidadFor"
        Me.colUnidadFor.OptionsColumn.AllowSize = False
        '
        'colFormatoCo
        '
        Me.colFormatoCo.Caption = "FormatoCo"
        Me.colFormatoCo.FieldName = "FormatoCo"
        Me.colFormatoCo.Name = "colFormatoCo"
        '
        'colUnidItems
        '
        Me.colUnidItems.Caption = "UnidItems"
        Me.colUnidItems.FieldName = "UnidItems"
        Me.colUnidItems.Name = "colUnidItems"
        '
        'ColCeldaXLS
        '
        Me.ColCeldaXLS.Caption = "CeldaXLS"
        Me.ColCeldaXLS.ColumnEdit = Me.repCeldaExcel
        Me.ColCeldaXLS.FieldName = "CeldaXLS"
        Me.ColCeldaXLS.Name = "ColCeldaXLS"
        Me.ColCeldaXLS.Visible = True
        Me.ColCeldaXLS.VisibleIndex = 5
        '
        'repCeldaExcel
        '
        Me.repCeldaExcel.AutoHeight = False
        Me.repCeldaExcel.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.repCeldaExcel.Name = "repCeldaExcel"
        '
        'ColTextoXLS
        '
        Me.ColTextoXLS.Caption = "TextoXLS"
        Me.ColTextoXLS.FieldName = "TextoXLS"
        Me.ColTextoXLS.Name = "ColTextoXLS"
        '
        'RepositoryItemTextEdit1
        '
        Me.RepositoryItemTextEdit1.AutoHeight = False
        Me.RepositoryItemTextEdit1.Name = "RepositoryItemTextEdit1"
        '
        'RepositorCeldaCXLS
        '
        Me.RepositorCeldaCXLS.AutoHeight = False
        Me.RepositorCeldaCXLS.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.RepositorCeldaCXLS.Name = "RepositorCeldaCXLS"
        '
        'advBandedGridView1
        '
        Me.advBandedGridView1.Bands.AddRange(New DevExpress.XtraGrid.Views.BandedGrid.GridBand() {Me.gridBand1, Me.gridBand2})
        Me.advBandedGridView1.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.advBandedGridView1.Name = "advBandedGridView1"
        Me.advBandedGridView1.OptionsBehavior.Editable = False
        Me.advBandedGridView1.OptionsCustomization.AllowFilter = False
        Me.advBandedGridView1.OptionsView.ShowBands = False
        Me.advBandedGridView1.OptionsView.ShowGroupPanel = False
        Me.advBandedGridView1.OptionsView.ShowIndicator = False
        '
        'gridBand1
        '
        Me.gridBand1.Caption = "Picture"
        Me.gridBand1.Name = "gridBand1"
        Me.gridBand1.Width = 164
        '
        'gridBand2
        '
        Me.gridBand2.Caption = "Product"
        Me.gridBand2.Name = "gridBand2"
        Me.gridBand2.Width = 276
        '
        'barManager1
        '
        Me.barManager1.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.Bar3})
        Me.barManager1.Categories.AddRange(New DevExpress.XtraBars.BarManagerCategory() {New DevExpress.XtraBars.BarManagerCategory("Built-in Menus", New System.Guid("6d73aa02-063b-40ae-90bc-b4e297d3fda3")), New DevExpress.XtraBars.BarManagerCategory("File", New System.Guid("8081e35f-2462-429e-8bde-e2b057fede88")), New DevExpress.XtraBars.BarManagerCategory("Edit", New System.Guid("5dbc1db5-e2aa-4074-9e00-8cfdf96c8874")), New DevExpress.XtraBars.BarManagerCategory("Standard", New System.Guid("68785440-0f37-41ba-b3ce-d4449840633c")), New DevExpress.XtraBars.BarManagerCategory("View", New System.Guid("24709f65-b7d6-48d8-abde-28452b21ce65")), New DevExpress.XtraBars.BarManagerCategory("Window", New System.Guid("1d7df329-cc52-4613-9402-c3016f5e0f99")), New DevExpress.XtraBars.BarManagerCategory("Status", New System.Guid("bfa341c2-f527-4c8b-a51e-6eb8a20fd97c")), New DevExpress.XtraBars.BarManagerCategory("Layouts", New System.Guid("7caa7b61-ba4f-4bb0-b110-694ff505daf1")), New DevExpress.XtraBars.BarManagerCategory("PainStyles", New System.Guid("8b30649e-f2d7-40ce-97c3-252f48a948fb"))})
        Me.barManager1.Controller = Me.BarAndDockingController1
        Me.barManager1.DockControls.Add(Me.BarDockControl1)
        Me.barManager1.DockControls.Add(Me.BarDockControl2)
        Me.barManager1.DockControls.Add(Me.BarDockControl3)
        Me.barManager1.DockControls.Add(Me.BarDockControl4)
        Me.barManager1.Form = Me
        Me.barManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.MenuCEliminar, Me.MenuCCopiarInsumos, Me.MenuCPegarInsumos, Me.MenuCInsertarInsumo, Me.MenuCSeleccionarTodos, Me.MenuCAgregar})
        Me.barManager1.MainMenu = Me.Bar3
        Me.barManager1.MaxItemId = 77
        '
        'Bar3
        '
        Me.Bar3.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.Bar3.Appearance.Options.UseFont = True
        Me.Bar3.BarName = "View"
        Me.Bar3.DockCol = 0
        Me.Bar3.DockRow = 0
        Me.Bar3.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.Bar3.FloatLocation = New System.Drawing.Point(36, 181)
        Me.Bar3.FloatSize = New System.Drawing.Size(38, 161)
        Me.Bar3.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCEliminar, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCAgregar, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCCopiarInsumos), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCPegarInsumos), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCSeleccionarTodos)})
        Me.Bar3.OptionsBar.AllowQuickCustomization = False
        Me.Bar3.OptionsBar.MultiLine = True
        Me.Bar3.OptionsBar.UseWholeRow = True
        Me.Bar3.Text = "View"
        Me.Bar3.Visible = False
        '
        'MenuCEliminar
        '
        Me.MenuCEliminar.Caption = "Eliminar"
        Me.MenuCEliminar.CategoryGuid = New System.Guid("24709f65-b7d6-48d8-abde-28452b21ce65")
        Me.MenuCEliminar.Id = 71
        Me.MenuCEliminar.ImageIndex = 6
        Me.MenuCEliminar.Name = "MenuCEliminar"
        '
        'MenuCAgregar
        '
        Me.MenuCAgregar.Caption = "Agregar"
        Me.MenuCAgregar.Hint = "Agregar Insumo"
        Me.MenuCAgregar.Id = 76
        Me.MenuCAgregar.Name = "MenuCAgregar"
        '
        'MenuCCopiarInsumos
        '
        Me.MenuCCopiarInsumos.Caption = "Copiar"
        Me.MenuCCopiarInsumos.Hint = "Copiar Recursos"
        Me.MenuCCopiarInsumos.Id = 73
        Me.MenuCCopiarInsumos.Name = "MenuCCopiarInsumos"
        '
        'MenuCPegarInsumos
        '
        Me.MenuCPegarInsumos.Caption = "Pegar"
        Me.MenuCPegarInsumos.Hint = "Pegar recursos"
        Me.MenuCPegarInsumos.Id = 74
        Me.MenuCPegarInsumos.Name = "MenuCPegarInsumos"
        '
        'MenuCSeleccionarTodos
        '
        Me.MenuCSeleccionarTodos.Caption = "Seleccionar Todos"
        Me.MenuCSeleccionarTodos.Hint = "Seleccionar Todos"
        Me.MenuCSeleccionarTodos.Id = 77
        Me.MenuCSeleccionarTodos.Name = "MenuCSeleccionarTodos"
        '
        'BarAndDockingController1
        '
        Me.BarAndDockingController1.PaintStyleName = "Office2003"
        Me.BarAndDockingController1.PropertiesBar.AllowLinkLighting = False
        '
        'MenuCInsertarInsumo
        '
        Me.MenuCInsertarInsumo.Caption = "Insertar"
        Me.MenuCInsertarInsumo.Id = 75
        Me.MenuCInsertarInsumo.Name = "MenuCInsertarInsumo"
        '
        'PopupMenu2
        '
        Me.PopupMenu2.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCInsertarInsumo), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCAgregar), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCCopiarInsumos, True), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCSeleccionarTodos), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCPegarInsumos), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCEliminar, True)})
        Me.PopupMenu2.Manager = Me.barManager1
        Me.PopupMenu2.Name = "PopupMenu2"
        '
        'Nuevo
        '
        Me.Nuevo.Id = -1
        Me.Nuevo.Name = "Nuevo"
        '
        'Modificar
        '
        Me.Modificar.Id = -1
        Me.Modificar.Name = "Modificar"
        '
        'Eliminar
        '
        Me.Eliminar.Id = -1
        Me.Eliminar.Name = "Eliminar"
        '
        'MatrizNueva
        '
        Me.MatrizNueva.Id = -1
        Me.MatrizNueva.Name = "MatrizNueva"
        '
        'CarpetaNueva
        '
        Me.CarpetaNueva.Id = -1
        Me.CarpetaNueva.Name = "CarpetaNueva"
        '
        'btnSubir
        '
        Me.btnSubir.Image = CType(resources.GetObject("btnSubir.Image"), System.Drawing.Image)
        Me.btnSubir.Location = New System.Drawing.Point(264, 9)
        Me.btnSubir.Name = "btnSubir"
        Me.btnSubir.Size = New System.Drawing.Size(16, 23)
        Me.btnSubir.TabIndex = 5
        Me.btnSubir.Text = "SimpleButton1"
        '
        'btnBajar
        '
        Me.btnBajar.Image = CType(resources.GetObject("btnBajar.Image"), System.Drawing.Image)
        Me.btnBajar.Location = New System.Drawing.Point(288, 9)
        Me.btnBajar.Name = "btnBajar"
        Me.btnBajar.Size = New System.Drawing.Size(16, 23)
        Me.btnBajar.TabIndex = 6
        Me.btnBajar.Text = "SimpleButton2"
        '
        'Conceptos
        '
        Me.Controls.Add(Me.btnBajar)
        Me.Controls.Add(Me.btnSubir)
        Me.Controls.Add(Me.gridControl1)
        Me.Controls.Add(Me.BarDockControl3)
        Me.Controls.Add(Me.BarDockControl4)
        Me.Controls.Add(Me.BarDockControl2)
        Me.Controls.Add(Me.BarDockControl1)
        Me.LookAndFeel.SkinName = "Money Twins"
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.Name = "Conceptos"
        Me.barManager1.SetPopupContextMenu(Me, Me.PopupMenu2)
        Me.Size = New System.Drawing.Size(328, 304)
        CType(Me.repositoryItemComboBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repositoryItemButtonEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repositoryItemMemoExEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repositoryItemButtonEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repCeldaExcel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositorCeldaCXLS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.advBandedGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.barManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupMenu2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
