Partial Class ItemsCombo
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ItemsCombo))
        Me.RepositorCeldaXLS = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.gridControl1 = New DevExpress.XtraGrid.GridControl()
        Me.gridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.colComentario = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colItem = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colFormula = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColConstantes = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colClave = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colDescCorta = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colImagen = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColUnidadFor = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colFormatoCo = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColUnidItems = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColTextoXLS = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColCeldaXls = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.barManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.Bar3 = New DevExpress.XtraBars.Bar()
        Me.MenuCNuevo = New DevExpress.XtraBars.BarButtonItem()
        Me.MenuCEliminar = New DevExpress.XtraBars.BarButtonItem()
        Me.MenuCAsignarConstantes = New DevExpress.XtraBars.BarButtonItem()
        Me.MenuCAsignarImagen = New DevExpress.XtraBars.BarButtonItem()
        Me.MenuCImportar = New DevExpress.XtraBars.BarButtonItem()
        Me.BarAndDockingController1 = New DevExpress.XtraBars.BarAndDockingController(Me.components)
        Me.BarDockControl1 = New DevExpress.XtraBars.BarDockControl()
        Me.BarDockControl2 = New DevExpress.XtraBars.BarDockControl()
        Me.BarDockControl3 = New DevExpress.XtraBars.BarDockControl()
        Me.BarDockControl4 = New DevExpress.XtraBars.BarDockControl()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.MenuCAsignarFormula = New DevExpress.XtraBars.BarButtonItem()
        Me.MenuCDefinirVariables = New DevExpress.XtraBars.BarButtonItem()
        Me.MenuCEliminarImagen = New DevExpress.XtraBars.BarButtonItem()
        Me.PopupMenu2 = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.Nuevo = New DevExpress.XtraBars.BarButtonItem()
        Me.Modificar = New DevExpress.XtraBars.BarButtonItem()
        Me.Eliminar = New DevExpress.XtraBars.BarButtonItem()
        Me.Usar = New DevExpress.XtraBars.BarButtonItem()
        Me.MatrizNueva = New DevExpress.XtraBars.BarButtonItem()
        Me.CarpetaNueva = New DevExpress.XtraBars.BarButtonItem()
        Me.txtDescCorta = New System.Windows.Forms.TextBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Splitter2 = New System.Windows.Forms.Splitter()
        Me.btnBajar = New DevExpress.XtraEditors.SimpleButton()
        Me.btnSubir = New DevExpress.XtraEditors.SimpleButton()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.GridControl2 = New DevExpress.XtraGrid.GridControl()
        Me.GridView3 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.colVariable = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colValor = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColReferencia = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColSalidaExcel = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryCalculadora = New DevExpress.XtraEditors.Repository.RepositoryItemCalcEdit()
        Me.RepositorExcel = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.repositorAbrirExcel = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.RepositorSalidaExcel = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.GroupSalidaXLS = New System.Windows.Forms.GroupBox()
        Me.BtnSalidaXls = New System.Windows.Forms.Button()
        Me.TxtSalidaXLS = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TxtUnidItems = New System.Windows.Forms.TextBox()
        Me.btnCancelar = New DevExpress.XtraEditors.SimpleButton()
        Me.btnAceptar = New DevExpress.XtraEditors.SimpleButton()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Splitter3 = New System.Windows.Forms.Splitter()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Conceptos1 = New SynoTro.Conceptos()
        Me.GridView2 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colControl = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        CType(Me.RepositorCeldaXLS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.barManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupMenu2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.GridControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryCalculadora, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositorExcel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repositorAbrirExcel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositorSalidaExcel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        Me.GroupSalidaXLS.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        'RepositorCeldaXLS
        Me.RepositorCeldaXLS.AutoHeight = False
        Me.RepositorCeldaXLS.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.RepositorCeldaXLS.Name = "RepositorCeldaXLS"
        'gridControl1
        Me.gridControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridControl1.EmbeddedNavigator.Buttons.CancelEdit.Visible = False
        Me.gridControl1.EmbeddedNavigator.Buttons.Edit.Visible = False
        Me.gridControl1.EmbeddedNavigator.Buttons.EndEdit.Visible = False
        Me.gridControl1.EmbeddedNavigator.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.gridControl1.EmbeddedNavigator.Name = ""
        Me.gridControl1.EmbeddedNavigator.ShowToolTips = False
        Me.gridControl1.Location = New System.Drawing.Point(0, 0)
        Me.gridControl1.LookAndFeel.SkinName = "Money Twins"
        Me.gridControl1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.gridControl1.MainView = Me.gridView1
        Me.gridControl1.Name = "gridControl1"
        Me.gridControl1.Size = New System.Drawing.Size(688, 248)
        Me.gridControl1.TabIndex = 4
        Me.gridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gridView1})
        'gridView1
        Me.gridView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colComentario, Me.colItem, Me.colFormula, Me.ColConstantes, Me.colClave, Me.colDescCorta, Me.colImagen, Me.ColUnidadFor, Me.colFormatoCo, Me.ColUnidItems, Me.ColTextoXLS, Me.ColCeldaXls})
        Me.gridView1.GridControl = Me.gridControl1
        Me.gridView1.GroupFormat = ""
        Me.gridView1.GroupPanelText = "L I S T A   D E   S E L E C C I O N"
        Me.gridView1.GroupRowHeight = 1
        Me.gridView1.HorzScrollStep = 30
        Me.gridView1.HorzScrollVisibility = DevExpress.XtraGrid.Views.Base.ScrollVisibility.Never
        Me.gridView1.Name = "gridView1"
        Me.gridView1.OptionsSelection.InvertSelection = True
        Me.gridView1.OptionsView.ColumnAutoWidth = False
        Me.gridView1.OptionsView.ShowHorzLines = False
        Me.gridView1.PreviewFieldName = "Description"
        'colComentario
        Me.colComentario.Caption = "Comentario"
        Me.colComentario.FieldName = "Comentario"
        Me.colComentario.Name = "colComentario"
        Me.colComentario.OptionsColumn.AllowSize = False
        Me.colComentario.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.colComentario.OptionsFilter.AllowFilter = False
        Me.colComentario.Width = 100
        'colItem
        Me.colItem.Caption = "Descripción"
        Me.colItem.FieldName = "Item"
        Me.colItem.Name = "colItem"
        Me.colItem.OptionsFilter.AllowFilter = False
        Me.colItem.UnboundType = DevExpress.Data.UnboundColumnType.[String]
        Me.colItem.Visible = True
        Me.colItem.VisibleIndex = 0
        Me.colItem.Width = 611
        'colFormula
        Me.colFormula.Caption = "Fórmula"
        Me.colFormula.FieldName = "Formula"
        Me.colFormula.Name = "colFormula"
        Me.colFormula.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.colFormula.OptionsColumn.AllowMove = False
        Me.colFormula.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.colFormula.OptionsFilter.AllowFilter = False
        Me.colFormula.Width = 100
        'ColConstantes
        Me.ColConstantes.Caption = "Constantes"
        Me.ColConstantes.FieldName = "Constantes"
        Me.ColConstantes.Name = "ColConstantes"
        'colClave
        Me.colClave.Caption = "Clave"
        Me.colClave.FieldName = "Clave"
        Me.colClave.Name = "colClave"
        Me.colClave.OptionsColumn.AllowSize = False
        Me.colClave.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.colClave.OptionsFilter.AllowFilter = False
        Me.colClave.Width = 50
        'colDescCorta
        Me.colDescCorta.Caption = "DescCorta"
        Me.colDescCorta.FieldName = "DescCorta"
        Me.colDescCorta.Name = "colDescCorta"
        Me.colDescCorta.OptionsColumn.AllowSize = False
        Me.colDescCorta.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.colDescCorta.OptionsFilter.AllowFilter = False
        Me.colDescCorta.Width = 50
        'colImagen
        Me.colImagen.Caption = "Imagen"
        Me.colImagen.FieldName = "Imagen"
        Me.colImagen.Name = "colImagen"
        Me.colImagen.OptionsColumn.AllowSize = False
        Me.colImagen.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.colImagen.OptionsFilter.AllowFilter = False
        Me.colImagen.Width = 50
        'ColUnidadFor
        Me.ColUnidadFor.Caption = "UnidadFor"
        Me.ColUnidadFor.FieldName = "UnidadFor"
        Me.ColUnidadFor.Name = "ColUnidadFor"
        'colFormatoCo
        Me.colFormatoCo.Caption = "FormatoCo"
        Me.colFormatoCo.FieldName = "FormatoCo"
        Me.colFormatoCo.Name = "colFormatoCo"
        'ColUnidItems
        Me.ColUnidItems.Caption = "UnidItems"
        Me.ColUnidItems.FieldName = "UnidItems"
        Me.ColUnidItems.Name = "ColUnidItems"
        'ColTextoXLS
        Me.ColTextoXLS.Caption = "Texto XLS"
        Me.ColTextoXLS.FieldName = "TextoXLS"
        Me.ColTextoXLS.Name = "ColTextoXLS"
        'ColCeldaXls
        Me.ColCeldaXls.Caption = "Celda XLS"
        Me.ColCeldaXls.FieldName = "CeldaXLS"
        Me.ColCeldaXls.Name = "ColCeldaXls"
        'barManager1
        Me.barManager1.AllowCustomization = False
        Me.barManager1.AllowMoveBarOnToolbar = False
        Me.barManager1.AllowQuickCustomization = False
        Me.barManager1.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.Bar3})
        Me.barManager1.Categories.AddRange(New DevExpress.XtraBars.BarManagerCategory() {New DevExpress.XtraBars.BarManagerCategory("Built-in Menus", New System.Guid("6d73aa02-063b-40ae-90bc-b4e297d3fda3")), New DevExpress.XtraBars.BarManagerCategory("File", New System.Guid("8081e35f-2462-429e-8bde-e2b057fede88")), New DevExpress.XtraBars.BarManagerCategory("Edit", New System.Guid("5dbc1db5-e2aa-4074-9e00-8cfdf96c8874")), New DevExpress.XtraBars.BarManagerCategory("Standard", New System.Guid("68785440-0f37-41ba-b3ce-d4449840633c")), New DevExpress.XtraBars.BarManagerCategory("View", New System.Guid("24709f65-b7d6-48d8-abde-28452b21ce65")), New DevExpress.XtraBars.BarManagerCategory("Window", New System.Guid("1d7df329-cc52-4613-9402-c3016f5e0f99")), New DevExpress.XtraBars.BarManagerCategory("Status", New System.Guid("bfa341c2-f527-4c8b-a51e-6eb8a20fd97c")), New DevExpress.XtraBars.BarManagerCategory("Layouts", New System.Guid("7caa7b61-ba4f-4bb0-b110-694ff505daf1")), New DevExpress.XtraBars.BarManagerCategory("PainStyles", New System.Guid("8b30649e-f2d7-40ce-97c3-252f48a948fb"))})
        Me.barManager1.Controller = Me.BarAndDockingController1
        Me.barManager1.DockControls.Add(Me.BarDockControl1)
        Me.barManager1.DockControls.Add(Me.BarDockControl2)
        Me.barManager1.DockControls.Add(Me.BarDockControl3)
        Me.barManager1.DockControls.Add(Me.BarDockControl4)
        Me.barManager1.Form = Me
        Me.barManager1.Images = Me.ImageList2
        Me.barManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.MenuCNuevo, Me.MenuCEliminar, Me.MenuCAsignarFormula, Me.MenuCAsignarConstantes, Me.MenuCAsignarImagen, Me.MenuCImportar, Me.MenuCDefinirVariables, Me.MenuCEliminarImagen})
        Me.barManager1.MainMenu = Me.Bar3
        Me.barManager1.MaxItemId = 81
        'Bar3
        Me.Bar3.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Bar3.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Bar3.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.Bar3.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Bar3.Appearance.Options.UseBackColor = True
        Me.Bar3.Appearance.Options.UseFont = True
        Me.Bar3.BarName = "View"
        Me.Bar3.DockCol = 0
        Me.Bar3.DockRow = 0
        Me.Bar3.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.Bar3.FloatLocation = New System.Drawing.Point(36, 181)
        Me.Bar3.FloatSize = New System.Drawing.Size(38, 161)
        Me.Bar3.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCNuevo, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCEliminar, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCAsignarConstantes, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCAsignarImagen, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCImportar, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph)})
        Me.Bar3.OptionsBar.AllowQuickCustomization = False
        Me.Bar3.OptionsBar.UseWholeRow = True
        Me.Bar3.Text = "View"
        'MenuCNuevo
        Me.MenuCNuevo.Caption = "Nuevo"
        Me.MenuCNuevo.Hint = "Nuevo Item"
        Me.MenuCNuevo.Id = 73
        Me.MenuCNuevo.ImageIndex = 14
        Me.MenuCNuevo.Name = "MenuCNuevo"
        'MenuCEliminar
        Me.MenuCEliminar.Caption = "Eliminar"
        Me.MenuCEliminar.Hint = "Eliminar Item"
        Me.MenuCEliminar.Id = 74
        Me.MenuCEliminar.ImageIndex = 12
        Me.MenuCEliminar.Name = "MenuCEliminar"
        'MenuCAsignarConstantes
        Me.MenuCAsignarConstantes.Caption = "Variables ítems"
        Me.MenuCAsignarConstantes.Id = 76
        Me.MenuCAsignarConstantes.ImageIndex = 29
        Me.MenuCAsignarConstantes.Name = "MenuCAsignarConstantes"
        Me.MenuCAsignarConstantes.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        'MenuCAsignarImagen
        Me.MenuCAsignarImagen.Caption = "Archivo Multimedia"
        Me.MenuCAsignarImagen.Enabled = False
        Me.MenuCAsignarImagen.Hint = "Asignar Archivo Multimedia"
        Me.MenuCAsignarImagen.Id = 77
        Me.MenuCAsignarImagen.ImageIndex = 6
        Me.MenuCAsignarImagen.Name = "MenuCAsignarImagen"
        'MenuCImportar
        Me.MenuCImportar.Caption = "Importar"
        Me.MenuCImportar.Hint = "Importar Desde OPUS"
        Me.MenuCImportar.Id = 78
        Me.MenuCImportar.ImageIndex = 7
        Me.MenuCImportar.Name = "MenuCImportar"
        'BarAndDockingController1
        Me.BarAndDockingController1.PaintStyleName = "OfficeXP"
        'ImageList2
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Magenta
        Me.ImageList2.Images.SetKeyName(0, "")
        Me.ImageList2.Images.SetKeyName(1, "")
        Me.ImageList2.Images.SetKeyName(2, "")
        Me.ImageList2.Images.SetKeyName(3, "")
        Me.ImageList2.Images.SetKeyName(4, "")
        Me.ImageList2.Images.SetKeyName(5, "")
        Me.ImageList2.Images.SetKeyName(6, "")
        Me.ImageList2.Images.SetKeyName(7, "")
        Me.ImageList2.Images.SetKeyName(8, "")
        Me.ImageList2.Images.SetKeyName(9, "")
        Me.ImageList2.Images.SetKeyName(10, "")
        Me.ImageList2.Images.SetKeyName(11, "")
        Me.ImageList2.Images.SetKeyName(12, "")
        Me.ImageList2.Images.SetKeyName(13, "")
        Me.ImageList2.Images.SetKeyName(14, "")
        Me.ImageList2.Images.SetKeyName(15, "")
        Me.ImageList2.Images.SetKeyName(16, "")
        Me.ImageList2.Images.SetKeyName(17, "")
        Me.ImageList2.Images.SetKeyName(18, "")
        Me.ImageList2.Images.SetKeyName(19, "")
        Me.ImageList2.Images.SetKeyName(20, "")
        Me.ImageList2.Images.SetKeyName(21, "")
        Me.ImageList2.Images.SetKeyName(22, "")
        Me.ImageList2.Images.SetKeyName(23, "")
        Me.ImageList2.Images.SetKeyName(24, "")
        Me.ImageList2.Images.SetKeyName(25, "")
        Me.ImageList2.Images.SetKeyName(26, "")
        Me.ImageList2.Images.SetKeyName(27, "")
        Me.ImageList2.Images.SetKeyName(28, "")
        Me.ImageList2.Images.SetKeyName(29, "")
        'MenuCAsignarFormula
        Me.MenuCAsignarFormula.Caption = "Asignar Formula"
        Me.MenuCAsignarFormula.Hint = "Asignar Formula al item"
        Me.MenuCAsignarFormula.Id = 75
        Me.MenuCAsignarFormula.ImageIndex = 0
        Me.MenuCAsignarFormula.Name = "MenuCAsignarFormula"
        'MenuCDefinirVariables
        Me.MenuCDefinirVariables.Caption = "Variables de Items"
        Me.MenuCDefinirVariables.Id = 79
        Me.MenuCDefinirVariables.ImageIndex = 29
        Me.MenuCDefinirVariables.Name = "MenuCDefinirVariables"
        'MenuCEliminarImagen
        Me.MenuCEliminarImagen.Caption = "Eliminar Archivo Multimedia"
        Me.MenuCEliminarImagen.Enabled = False
        Me.MenuCEliminarImagen.Hint = "Eliminar Archivo Multimedia"
        Me.MenuCEliminarImagen.Id = 80
        Me.MenuCEliminarImagen.ImageIndex = 12
        Me.MenuCEliminarImagen.Name = "MenuCEliminarImagen"
        'PopupMenu2
        Me.PopupMenu2.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCEliminar), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCNuevo), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCAsignarFormula), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCAsignarConstantes), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCAsignarImagen), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCEliminarImagen)})
        Me.PopupMenu2.Manager = Me.barManager1
        Me.PopupMenu2.Name = "PopupMenu2"
        'Nuevo
        Me.Nuevo.Id = -1
        Me.Nuevo.Name = "Nuevo"
        'Modificar
        Me.Modificar.Id = -1
        Me.Modificar.Name = "Modificar"
        'Eliminar
        Me.Eliminar.Id = -1
        Me.Eliminar.Name = "Eliminar"
        'Usar
        Me.Usar.Id = -1
        Me.Usar.Name = "Usar"
        'MatrizNueva
        Me.MatrizNueva.Id = -1
        Me.MatrizNueva.Name = "MatrizNueva"
        'CarpetaNueva
        Me.CarpetaNueva.Id = -1
        Me.CarpetaNueva.Name = "CarpetaNueva"
        'txtDescCorta
        Me.txtDescCorta.Location = New System.Drawing.Point(8, 17)
        Me.txtDescCorta.Name = "txtDescCorta"
        Me.txtDescCorta.Size = New System.Drawing.Size(240, 20)
        Me.txtDescCorta.TabIndex = 12
        'GroupBox1
        Me.GroupBox1.Controls.Add(Me.txtDescCorta)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 9)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(403, 51)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Descripción Corta"
        'Panel1
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Panel1.Controls.Add(Me.Splitter2)
        Me.Panel1.Controls.Add(Me.btnBajar)
        Me.Panel1.Controls.Add(Me.btnSubir)
        Me.Panel1.Controls.Add(Me.gridControl1)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 24)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(944, 248)
        Me.Panel1.TabIndex = 17
        'Splitter2
        Me.Splitter2.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Splitter2.Location = New System.Drawing.Point(680, 0)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(8, 248)
        Me.Splitter2.TabIndex = 21
        Me.Splitter2.TabStop = False
        'btnBajar
        Me.btnBajar.Image = CType(resources.GetObject("btnBajar.Image"), System.Drawing.Image)
        Me.btnBajar.Location = New System.Drawing.Point(368, 9)
        Me.btnBajar.Name = "btnBajar"
        Me.btnBajar.Size = New System.Drawing.Size(16, 24)
        Me.btnBajar.TabIndex = 20
        Me.btnBajar.Text = "SimpleButton2"
        'btnSubir
        Me.btnSubir.Image = CType(resources.GetObject("btnSubir.Image"), System.Drawing.Image)
        Me.btnSubir.Location = New System.Drawing.Point(344, 9)
        Me.btnSubir.Name = "btnSubir"
        Me.btnSubir.Size = New System.Drawing.Size(16, 24)
        Me.btnSubir.TabIndex = 19
        Me.btnSubir.Text = "SimpleButton1"
        'Panel3
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel3.Controls.Add(Me.GridControl2)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel3.Location = New System.Drawing.Point(688, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(256, 248)
        Me.Panel3.TabIndex = 0
        'GridControl2
        Me.GridControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridControl2.EmbeddedNavigator.Buttons.CancelEdit.Visible = False
        Me.GridControl2.EmbeddedNavigator.Buttons.Edit.Visible = False
        Me.GridControl2.EmbeddedNavigator.Buttons.EndEdit.Visible = False
        Me.GridControl2.EmbeddedNavigator.Name = ""
        Me.GridControl2.EmbeddedNavigator.ShowToolTips = False
        Me.GridControl2.Location = New System.Drawing.Point(0, 0)
        Me.GridControl2.LookAndFeel.SkinName = "Money Twins"
        Me.GridControl2.LookAndFeel.UseDefaultLookAndFeel = False
        Me.GridControl2.MainView = Me.GridView3
        Me.GridControl2.Name = "GridControl2"
        Me.GridControl2.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryCalculadora, Me.RepositorExcel, Me.repositorAbrirExcel, Me.RepositorSalidaExcel})
        Me.GridControl2.Size = New System.Drawing.Size(256, 248)
        Me.GridControl2.TabIndex = 5
        Me.GridControl2.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView3})
        'GridView3
        Me.GridView3.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colVariable, Me.colValor, Me.ColReferencia, Me.ColSalidaExcel})
        Me.GridView3.GridControl = Me.GridControl2
        Me.GridView3.GroupPanelText = "V A R I A B L E S "
        Me.GridView3.Name = "GridView3"
        Me.GridView3.OptionsCustomization.AllowFilter = False
        Me.GridView3.OptionsCustomization.AllowGroup = False
        Me.GridView3.OptionsCustomization.AllowSort = False
        Me.GridView3.OptionsNavigation.AutoFocusNewRow = True
        Me.GridView3.OptionsNavigation.EnterMoveNextColumn = True
        Me.GridView3.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Bottom
        Me.GridView3.OptionsView.ShowGroupedColumns = True
        'colVariable
        Me.colVariable.Caption = "Variable"
        Me.colVariable.FieldName = "Variable"
        Me.colVariable.Name = "colVariable"
        Me.colVariable.OptionsColumn.AllowEdit = False
        Me.colVariable.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.colVariable.OptionsColumn.AllowMove = False
        Me.colVariable.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.colVariable.OptionsColumn.ReadOnly = True
        Me.colVariable.OptionsFilter.AllowFilter = False
        Me.colVariable.Visible = True
        Me.colVariable.VisibleIndex = 0
        Me.colVariable.Width = 124
        'colValor
        Me.colValor.Caption = "Valor"
        Me.colValor.FieldName = "Valor"
        Me.colValor.Name = "colValor"
        Me.colValor.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.colValor.OptionsColumn.AllowMove = False
        Me.colValor.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.colValor.OptionsFilter.AllowFilter = False
        Me.colValor.Visible = True
        Me.colValor.VisibleIndex = 1
        Me.colValor.Width = 91
        'ColReferencia
        Me.ColReferencia.Caption = "Referencia"
        Me.ColReferencia.Name = "ColReferencia"
        Me.ColReferencia.OptionsColumn.AllowEdit = False
        Me.ColReferencia.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.ColReferencia.OptionsColumn.AllowMove = False
        Me.ColReferencia.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.ColReferencia.OptionsColumn.ReadOnly = True
        Me.ColReferencia.OptionsFilter.AllowFilter = False
        Me.ColReferencia.Visible = True
        Me.ColReferencia.VisibleIndex = 2
        'ColSalidaExcel
        Me.ColSalidaExcel.Caption = "SalidaExcel"
        Me.ColSalidaExcel.Name = "ColSalidaExcel"
        Me.ColSalidaExcel.Visible = True
        Me.ColSalidaExcel.VisibleIndex = 3
        'RepositoryCalculadora
        Me.RepositoryCalculadora.AutoHeight = False
        Me.RepositoryCalculadora.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryCalculadora.Name = "RepositoryCalculadora"
        'RepositorExcel
        Me.RepositorExcel.AutoHeight = False
        Me.RepositorExcel.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.RepositorExcel.Name = "RepositorExcel"
        'repositorAbrirExcel
        Me.repositorAbrirExcel.AutoHeight = False
        Me.repositorAbrirExcel.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Ellipsis, CType(resources.GetObject("repositorAbrirExcel.Buttons"), System.Drawing.Image), Nothing)})
        Me.repositorAbrirExcel.Name = "repositorAbrirExcel"
        'RepositorSalidaExcel
        Me.RepositorSalidaExcel.AutoHeight = False
        Me.RepositorSalidaExcel.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.RepositorSalidaExcel.Name = "RepositorSalidaExcel"
        'Panel5
        Me.Panel5.Controls.Add(Me.GroupSalidaXLS)
        Me.Panel5.Controls.Add(Me.GroupBox2)
        Me.Panel5.Controls.Add(Me.GroupBox1)
        Me.Panel5.Controls.Add(Me.btnCancelar)
        Me.Panel5.Controls.Add(Me.btnAceptar)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel5.Location = New System.Drawing.Point(0, 124)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(944, 74)
        Me.Panel5.TabIndex = 18
        'GroupSalidaXLS
        Me.GroupSalidaXLS.Controls.Add(Me.BtnSalidaXls)
        Me.GroupSalidaXLS.Controls.Add(Me.TxtSalidaXLS)
        Me.GroupSalidaXLS.Location = New System.Drawing.Point(596, 9)
        Me.GroupSalidaXLS.Name = "GroupSalidaXLS"
        Me.GroupSalidaXLS.Size = New System.Drawing.Size(256, 51)
        Me.GroupSalidaXLS.TabIndex = 19
        Me.GroupSalidaXLS.TabStop = False
        Me.GroupSalidaXLS.Text = "Salida XLS"
        Me.GroupSalidaXLS.Visible = False
        'BtnSalidaXls
        Me.BtnSalidaXls.Location = New System.Drawing.Point(208, 17)
        Me.BtnSalidaXls.Name = "BtnSalidaXls"
        Me.BtnSalidaXls.Size = New System.Drawing.Size(40, 25)
        Me.BtnSalidaXls.TabIndex = 13
        Me.BtnSalidaXls.Text = "XLS"
        'TxtSalidaXLS
        Me.TxtSalidaXLS.Location = New System.Drawing.Point(8, 17)
        Me.TxtSalidaXLS.Name = "TxtSalidaXLS"
        Me.TxtSalidaXLS.Size = New System.Drawing.Size(192, 20)
        Me.TxtSalidaXLS.TabIndex = 12
        'GroupBox2
        Me.GroupBox2.Controls.Add(Me.TxtUnidItems)
        Me.GroupBox2.Location = New System.Drawing.Point(442, 9)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(403, 51)
        Me.GroupBox2.TabIndex = 18
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Undidad Dinámica"
        'TxtUnidItems
        Me.TxtUnidItems.Location = New System.Drawing.Point(8, 17)
        Me.TxtUnidItems.Name = "TxtUnidItems"
        Me.TxtUnidItems.Size = New System.Drawing.Size(240, 20)
        Me.TxtUnidItems.TabIndex = 12
        'btnCancelar
        Me.btnCancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancelar.Location = New System.Drawing.Point(860, 43)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(72, 26)
        Me.btnCancelar.TabIndex = 18
        Me.btnCancelar.Text = "Cancelar"
        'btnAceptar
        Me.btnAceptar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAceptar.Location = New System.Drawing.Point(860, 9)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(72, 25)
        Me.btnAceptar.TabIndex = 17
        Me.btnAceptar.Text = "Aceptar"
        'PictureBox1
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(280, 124)
        Me.PictureBox1.TabIndex = 17
        Me.PictureBox1.TabStop = False
        'Panel2
        Me.Panel2.Controls.Add(Me.Splitter3)
        Me.Panel2.Controls.Add(Me.Panel4)
        Me.Panel2.Controls.Add(Me.Conceptos1)
        Me.Panel2.Controls.Add(Me.Panel5)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 272)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(944, 198)
        Me.Panel2.TabIndex = 19
        'Splitter3
        Me.Splitter3.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Splitter3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Splitter3.Location = New System.Drawing.Point(656, 0)
        Me.Splitter3.Name = "Splitter3"
        Me.Splitter3.Size = New System.Drawing.Size(8, 124)
        Me.Splitter3.TabIndex = 19
        Me.Splitter3.TabStop = False
        'Panel4
        Me.Panel4.Controls.Add(Me.PictureBox1)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel4.Location = New System.Drawing.Point(664, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(280, 124)
        Me.Panel4.TabIndex = 16
        'Conceptos1
        Me.Conceptos1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Conceptos1.Location = New System.Drawing.Point(0, 0)
        Me.Conceptos1.LookAndFeel.SkinName = "Money Twins"
        Me.Conceptos1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.Conceptos1.Name = "Conceptos1"
        Me.Conceptos1.RepositorCeldaCXLS = Me.RepositorCeldaXLS
        Me.Conceptos1.Size = New System.Drawing.Size(944, 124)
        Me.Conceptos1.TabIndex = 1
        'GridView2
        Me.GridView2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GridView2.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn1, Me.GridColumn2})
        Me.GridView2.HorzScrollStep = 30
        Me.GridView2.Name = "GridView2"
        Me.GridView2.OptionsView.ColumnAutoWidth = False
        Me.GridView2.OptionsView.ShowGroupPanel = False
        Me.GridView2.OptionsView.ShowHorzLines = False
        Me.GridView2.PreviewFieldName = "Description"
        'GridColumn1
        Me.GridColumn1.Caption = "Variable"
        Me.GridColumn1.FieldName = "Variable"
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.OptionsColumn.AllowSize = False
        Me.GridColumn1.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridColumn1.OptionsFilter.AllowFilter = False
        Me.GridColumn1.Visible = True
        Me.GridColumn1.VisibleIndex = 0
        Me.GridColumn1.Width = 100
        'GridColumn2
        Me.GridColumn2.Caption = "Control"
        Me.GridColumn2.FieldName = "Control"
        Me.GridColumn2.Name = "GridColumn2"
        Me.GridColumn2.OptionsColumn.AllowSize = False
        Me.GridColumn2.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.GridColumn2.OptionsFilter.AllowFilter = False
        Me.GridColumn2.Visible = True
        Me.GridColumn2.VisibleIndex = 1
        Me.GridColumn2.Width = 100
        'colControl
        Me.colControl.Caption = "Control"
        Me.colControl.FieldName = "Control"
        Me.colControl.Name = "colControl"
        Me.colControl.OptionsColumn.AllowSize = False
        Me.colControl.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.colControl.OptionsFilter.AllowFilter = False
        Me.colControl.Visible = True
        Me.colControl.VisibleIndex = 1
        Me.colControl.Width = 100
        'Splitter1
        Me.Splitter1.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter1.Location = New System.Drawing.Point(0, 272)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(944, 8)
        Me.Splitter1.TabIndex = 20
        Me.Splitter1.TabStop = False
        'ItemsCombo
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(944, 470)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.BarDockControl3)
        Me.Controls.Add(Me.BarDockControl4)
        Me.Controls.Add(Me.BarDockControl2)
        Me.Controls.Add(Me.BarDockControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.LookAndFeel.SkinName = "Money Twins"
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.MinimizeBox = False
        Me.Name = "ItemsCombo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Editor de Items "
        CType(Me.RepositorCeldaXLS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.barManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupMenu2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        CType(Me.GridControl2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryCalculadora, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositorExcel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repositorAbrirExcel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositorSalidaExcel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.GroupSalidaXLS.ResumeLayout(False)
        Me.GroupSalidaXLS.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
