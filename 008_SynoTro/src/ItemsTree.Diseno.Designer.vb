Partial Class ItemsTree
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim TreeNode5 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Raiz")
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ItemsTree))
        Me.RepositorCeldaXLS = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.barManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.PopupMenu2 = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.MenuCAgregarItem = New DevExpress.XtraBars.BarButtonItem()
        Me.MenuCEliminar = New DevExpress.XtraBars.BarButtonItem()
        Me.PopupMenu1 = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.MenuCEliminarItem = New DevExpress.XtraBars.BarButtonItem()
        Me.MenuCEliminarTodos = New DevExpress.XtraBars.BarButtonItem()
        Me.MenuCAsignarFormula = New DevExpress.XtraBars.BarButtonItem()
        Me.MenuCAisgnarConstantes = New DevExpress.XtraBars.BarButtonItem()
        Me.MenuCAsignarImagen = New DevExpress.XtraBars.BarButtonItem()
        Me.MenuCEliminarImagen = New DevExpress.XtraBars.BarButtonItem()
        Me.MenuCCopiarEstructura = New DevExpress.XtraBars.BarButtonItem()
        Me.MenuCPegarEstructura = New DevExpress.XtraBars.BarButtonItem()
        Me.Bar3 = New DevExpress.XtraBars.Bar()
        Me.MenuCImportar = New DevExpress.XtraBars.BarButtonItem()
        Me.btnTests = New DevExpress.XtraBars.BarButtonItem()
        Me.BarAndDockingController1 = New DevExpress.XtraBars.BarAndDockingController(Me.components)
        Me.BarDockControl1 = New DevExpress.XtraBars.BarDockControl()
        Me.BarDockControl2 = New DevExpress.XtraBars.BarDockControl()
        Me.BarDockControl3 = New DevExpress.XtraBars.BarDockControl()
        Me.BarDockControl4 = New DevExpress.XtraBars.BarDockControl()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.MenuCDefinirVariables = New DevExpress.XtraBars.BarButtonItem()
        Me.btnAceptar = New DevExpress.XtraEditors.SimpleButton()
        Me.btnCancelar = New DevExpress.XtraEditors.SimpleButton()
        Me.txtDescCorta = New System.Windows.Forms.TextBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Splitter3 = New System.Windows.Forms.Splitter()
        Me.Conceptos1 = New SynoTro.Conceptos()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TxtUnidItems = New System.Windows.Forms.TextBox()
        Me.GroupSalidaXLS = New System.Windows.Forms.GroupBox()
        Me.BtnSalidaXls = New System.Windows.Forms.Button()
        Me.TxtSalidaXLS = New System.Windows.Forms.TextBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TextEdit1 = New DevExpress.XtraEditors.TextEdit()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Splitter2 = New System.Windows.Forms.Splitter()
        Me.btnBajar = New DevExpress.XtraEditors.SimpleButton()
        Me.btnSubir = New DevExpress.XtraEditors.SimpleButton()
        Me.GridControl2 = New DevExpress.XtraGrid.GridControl()
        Me.GridView3 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.colVariable = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colValor = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColReferencia = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColSalidaExcel = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositoryCalculadora = New DevExpress.XtraEditors.Repository.RepositoryItemCalcEdit()
        Me.RepositorExcel = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.RepositorAbrirExcel = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.RepositorSalidaExcel = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        CType(Me.RepositorCeldaXLS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.barManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupMenu2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupSalidaXLS.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.TextEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel6.SuspendLayout()
        CType(Me.GridControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryCalculadora, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositorExcel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositorAbrirExcel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositorSalidaExcel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RepositorCeldaXLS
        '
        Me.RepositorCeldaXLS.AutoHeight = False
        Me.RepositorCeldaXLS.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.RepositorCeldaXLS.Name = "RepositorCeldaXLS"
        '
        'TreeView1
        '
        Me.TreeView1.AllowDrop = True
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TreeView1.LabelEdit = True
        Me.TreeView1.Location = New System.Drawing.Point(0, 33)
        Me.TreeView1.Name = "TreeView1"
        TreeNode5.Name = ""
        TreeNode5.Text = "Raiz"
        Me.TreeView1.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode5})
        Me.barManager1.SetPopupContextMenu(Me.TreeView1, Me.PopupMenu2)
        Me.TreeView1.Size = New System.Drawing.Size(943, 231)
        Me.TreeView1.TabIndex = 0
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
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
        Me.barManager1.Images = Me.ImageList2
        Me.barManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.MenuCAgregarItem, Me.MenuCEliminarItem, Me.MenuCEliminarTodos, Me.MenuCAsignarFormula, Me.MenuCAisgnarConstantes, Me.MenuCAsignarImagen, Me.MenuCImportar, Me.MenuCEliminar, Me.MenuCDefinirVariables, Me.MenuCEliminarImagen, Me.MenuCCopiarEstructura, Me.MenuCPegarEstructura, Me.btnTests})
        Me.barManager1.MainMenu = Me.Bar3
        Me.barManager1.MaxItemId = 86
        '
        'PopupMenu2
        '
        Me.PopupMenu2.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCAgregarItem), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCEliminar), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCAsignarFormula), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCAisgnarConstantes), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCAsignarImagen), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCEliminarImagen), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCCopiarEstructura), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCPegarEstructura)})
        Me.PopupMenu2.Manager = Me.barManager1
        Me.PopupMenu2.Name = "PopupMenu2"
        '
        'MenuCAgregarItem
        '
        Me.MenuCAgregarItem.Caption = "Nuevo"
        Me.MenuCAgregarItem.Hint = "Nuevo Item"
        Me.MenuCAgregarItem.Id = 73
        Me.MenuCAgregarItem.ImageIndex = 14
        Me.MenuCAgregarItem.Name = "MenuCAgregarItem"
        '
        'MenuCEliminar
        '
        Me.MenuCEliminar.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.MenuCEliminar.Caption = "Eliminar"
        Me.MenuCEliminar.DropDownControl = Me.PopupMenu1
        Me.MenuCEliminar.Hint = "Eliminar Item"
        Me.MenuCEliminar.Id = 80
        Me.MenuCEliminar.ImageIndex = 12
        Me.MenuCEliminar.Name = "MenuCEliminar"
        '
        'PopupMenu1
        '
        Me.PopupMenu1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCEliminarItem), New DevExpress.XtraBars.LinkPersistInfo(Me.MenuCEliminarTodos)})
        Me.PopupMenu1.Manager = Me.barManager1
        Me.PopupMenu1.Name = "PopupMenu1"
        '
        'MenuCEliminarItem
        '
        Me.MenuCEliminarItem.Caption = "Eliminar"
        Me.MenuCEliminarItem.Hint = "Eliminar item"
        Me.MenuCEliminarItem.Id = 74
        Me.MenuCEliminarItem.ImageIndex = 12
        Me.MenuCEliminarItem.Name = "MenuCEliminarItem"
        '
        'MenuCEliminarTodos
        '
        Me.MenuCEliminarTodos.Caption = "Eliminar Todos"
        Me.MenuCEliminarTodos.Hint = "Eliminar todos los items"
        Me.MenuCEliminarTodos.Id = 75
        Me.MenuCEliminarTodos.ImageIndex = 28
        Me.MenuCEliminarTodos.Name = "MenuCEliminarTodos"
        '
        'MenuCAsignarFormula
        '
        Me.MenuCAsignarFormula.Caption = "Asignar Fórmula"
        Me.MenuCAsignarFormula.Hint = "Asignar Fórmula al item"
        Me.MenuCAsignarFormula.Id = 76
        Me.MenuCAsignarFormula.ImageIndex = 0
        Me.MenuCAsignarFormula.Name = "MenuCAsignarFormula"
        '
        'MenuCAisgnarConstantes
        '
        Me.MenuCAisgnarConstantes.Caption = "Variables  ítems"
        Me.MenuCAisgnarConstantes.Id = 77
        Me.MenuCAisgnarConstantes.ImageIndex = 29
        Me.MenuCAisgnarConstantes.Name = "MenuCAisgnarConstantes"
        Me.MenuCAisgnarConstantes.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'MenuCAsignarImagen
        '
        Me.MenuCAsignarImagen.Caption = "Archivo Multimedia"
        Me.MenuCAsignarImagen.Enabled = False
        Me.MenuCAsignarImagen.Hint = "Asignar Archivo Multimedia"
        Me.MenuCAsignarImagen.Id = 78
        Me.MenuCAsignarImagen.ImageIndex = 6
        Me.MenuCAsignarImagen.Name = "MenuCAsignarImagen"
        '
        'MenuCEliminarImagen
        '
        Me.MenuCEliminarImagen.Caption = "Eliminar Archivo Multimedia"
        Me.MenuCEliminarImagen.Enabled = False
        Me.MenuCEliminarImagen.Hint = "Eliminar Archivo Multimedia"
        Me.MenuCEliminarImagen.Id = 82
        Me.MenuCEliminarImagen.ImageIndex = 12
        Me.MenuCEliminarImagen.Name = "MenuCEliminarImagen"
        '
        'MenuCCopiarEstructura
        '
        Me.MenuCCopiarEstructura.Caption = "Copiar Estructura"
        Me.MenuCCopiarEstructura.Id = 83
        Me.MenuCCopiarEstructura.ImageIndex = 30
        Me.MenuCCopiarEstructura.Name = "MenuCCopiarEstructura"
        '
        'MenuCPegarEstructura
        '
        Me.MenuCPegarEstructura.Caption = "Pegar Estructura"
        Me.MenuCPegarEstructura.Enabled = False
        Me.MenuCPegarEstructura.Id = 84
        Me.MenuCPegarEstructura.ImageIndex = 31
        Me.MenuCPegarEstructura.Name = "MenuCPegarEstructura"
        '
        'Bar3
        '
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
        Me.Bar3.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCAgregarItem, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCEliminar, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCAisgnarConstantes, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCAsignarImagen, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.MenuCImportar, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(Me.btnTests)})
        Me.Bar3.OptionsBar.AllowQuickCustomization = False
        Me.Bar3.OptionsBar.MultiLine = True
        Me.Bar3.OptionsBar.UseWholeRow = True
        Me.Bar3.Text = "View"
        '
        'MenuCImportar
        '
        Me.MenuCImportar.Caption = "Importar"
        Me.MenuCImportar.Hint = "Importar Desde OPUS"
        Me.MenuCImportar.Id = 79
        Me.MenuCImportar.ImageIndex = 7
        Me.MenuCImportar.Name = "MenuCImportar"
        '
        'btnTests
        '
        Me.btnTests.Caption = "Tests"
        Me.btnTests.Id = 85
        Me.btnTests.Name = "btnTests"
        Me.btnTests.Visibility = DevExpress.XtraBars.BarItemVisibility.OnlyInCustomizing
        '
        'BarAndDockingController1
        '
        Me.BarAndDockingController1.PaintStyleName = "OfficeXP"
        '
        'ImageList2
        '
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
        Me.ImageList2.Images.SetKeyName(30, "")
        Me.ImageList2.Images.SetKeyName(31, "")
        '
        'MenuCDefinirVariables
        '
        Me.MenuCDefinirVariables.Caption = "Definir Variables de Items"
        Me.MenuCDefinirVariables.Id = 81
        Me.MenuCDefinirVariables.ImageIndex = 29
        Me.MenuCDefinirVariables.Name = "MenuCDefinirVariables"
        '
        'btnAceptar
        '
        Me.btnAceptar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAceptar.ImageList = Me.ImageList1
        Me.btnAceptar.Location = New System.Drawing.Point(862, 16)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(72, 25)
        Me.btnAceptar.TabIndex = 8
        Me.btnAceptar.Text = "Aceptar"
        '
        'btnCancelar
        '
        Me.btnCancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancelar.ImageList = Me.ImageList1
        Me.btnCancelar.Location = New System.Drawing.Point(862, 50)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(72, 26)
        Me.btnCancelar.TabIndex = 9
        Me.btnCancelar.Text = "Cancelar"
        '
        'txtDescCorta
        '
        Me.txtDescCorta.Location = New System.Drawing.Point(8, 17)
        Me.txtDescCorta.Name = "txtDescCorta"
        Me.txtDescCorta.Size = New System.Drawing.Size(379, 20)
        Me.txtDescCorta.TabIndex = 10
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(256, 134)
        Me.PictureBox1.TabIndex = 14
        Me.PictureBox1.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtDescCorta)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 9)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(403, 51)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Descripción Corta"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel7)
        Me.Panel1.Controls.Add(Me.Panel5)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 288)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(943, 215)
        Me.Panel1.TabIndex = 16
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.Splitter3)
        Me.Panel7.Controls.Add(Me.Conceptos1)
        Me.Panel7.Controls.Add(Me.Panel3)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel7.Location = New System.Drawing.Point(0, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(943, 134)
        Me.Panel7.TabIndex = 18
        '
        'Splitter3
        '
        Me.Splitter3.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Splitter3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Splitter3.Location = New System.Drawing.Point(679, 0)
        Me.Splitter3.Name = "Splitter3"
        Me.Splitter3.Size = New System.Drawing.Size(8, 134)
        Me.Splitter3.TabIndex = 2
        Me.Splitter3.TabStop = False
        '
        'Conceptos1
        '
        Me.Conceptos1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Conceptos1.Location = New System.Drawing.Point(0, 0)
        Me.Conceptos1.LookAndFeel.SkinName = "Money Twins"
        Me.Conceptos1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.Conceptos1.Name = "Conceptos1"
        Me.Conceptos1.RepositorCeldaCXLS = Me.RepositorCeldaXLS
        Me.Conceptos1.Size = New System.Drawing.Size(687, 134)
        Me.Conceptos1.TabIndex = 0
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.PictureBox1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel3.Location = New System.Drawing.Point(687, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(256, 134)
        Me.Panel3.TabIndex = 1
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.GroupBox2)
        Me.Panel5.Controls.Add(Me.GroupBox1)
        Me.Panel5.Controls.Add(Me.btnCancelar)
        Me.Panel5.Controls.Add(Me.btnAceptar)
        Me.Panel5.Controls.Add(Me.GroupSalidaXLS)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel5.Location = New System.Drawing.Point(0, 134)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(943, 81)
        Me.Panel5.TabIndex = 17
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TxtUnidItems)
        Me.GroupBox2.Location = New System.Drawing.Point(442, 9)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(403, 51)
        Me.GroupBox2.TabIndex = 16
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Unidad Dinámica"
        '
        'TxtUnidItems
        '
        Me.TxtUnidItems.Location = New System.Drawing.Point(8, 17)
        Me.TxtUnidItems.Name = "TxtUnidItems"
        Me.TxtUnidItems.Size = New System.Drawing.Size(389, 20)
        Me.TxtUnidItems.TabIndex = 10
        '
        'GroupSalidaXLS
        '
        Me.GroupSalidaXLS.Controls.Add(Me.BtnSalidaXls)
        Me.GroupSalidaXLS.Controls.Add(Me.TxtSalidaXLS)
        Me.GroupSalidaXLS.Location = New System.Drawing.Point(596, 9)
        Me.GroupSalidaXLS.Name = "GroupSalidaXLS"
        Me.GroupSalidaXLS.Size = New System.Drawing.Size(256, 51)
        Me.GroupSalidaXLS.TabIndex = 20
        Me.GroupSalidaXLS.TabStop = False
        Me.GroupSalidaXLS.Text = "Salida XLS"
        Me.GroupSalidaXLS.Visible = False
        '
        'BtnSalidaXls
        '
        Me.BtnSalidaXls.Location = New System.Drawing.Point(200, 17)
        Me.BtnSalidaXls.Name = "BtnSalidaXls"
        Me.BtnSalidaXls.Size = New System.Drawing.Size(40, 25)
        Me.BtnSalidaXls.TabIndex = 13
        Me.BtnSalidaXls.Text = "XLS"
        '
        'TxtSalidaXLS
        '
        Me.TxtSalidaXLS.Location = New System.Drawing.Point(8, 17)
        Me.TxtSalidaXLS.Name = "TxtSalidaXLS"
        Me.TxtSalidaXLS.Size = New System.Drawing.Size(168, 20)
        Me.TxtSalidaXLS.TabIndex = 12
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.TextEdit1)
        Me.Panel2.Controls.Add(Me.TreeView1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(943, 264)
        Me.Panel2.TabIndex = 18
        '
        'TextEdit1
        '
        Me.TextEdit1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TextEdit1.EditValue = "E S T R U C T U R A    D E   S E L E C C I O N"
        Me.TextEdit1.Location = New System.Drawing.Point(0, 0)
        Me.TextEdit1.Name = "TextEdit1"
        Me.TextEdit1.Properties.AllowFocused = False
        Me.TextEdit1.Properties.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(227, Byte), Integer), CType(CType(241, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.TextEdit1.Properties.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextEdit1.Properties.Appearance.Options.UseBackColor = True
        Me.TextEdit1.Properties.Appearance.Options.UseFont = True
        Me.TextEdit1.Properties.AutoHeight = False
        Me.TextEdit1.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.TextEdit1.Properties.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Office2003
        Me.TextEdit1.Properties.ReadOnly = True
        Me.TextEdit1.Size = New System.Drawing.Size(943, 35)
        Me.TextEdit1.TabIndex = 16
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.Splitter2)
        Me.Panel6.Controls.Add(Me.btnBajar)
        Me.Panel6.Controls.Add(Me.btnSubir)
        Me.Panel6.Controls.Add(Me.GridControl2)
        Me.Panel6.Controls.Add(Me.Panel2)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel6.Location = New System.Drawing.Point(0, 24)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(943, 264)
        Me.Panel6.TabIndex = 18
        '
        'Splitter2
        '
        Me.Splitter2.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Splitter2.Location = New System.Drawing.Point(717, 0)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(8, 264)
        Me.Splitter2.TabIndex = 19
        Me.Splitter2.TabStop = False
        '
        'btnBajar
        '
        Me.btnBajar.Image = CType(resources.GetObject("btnBajar.Image"), System.Drawing.Image)
        Me.btnBajar.Location = New System.Drawing.Point(360, 3)
        Me.btnBajar.Name = "btnBajar"
        Me.btnBajar.Size = New System.Drawing.Size(16, 24)
        Me.btnBajar.TabIndex = 18
        Me.btnBajar.Text = "SimpleButton2"
        '
        'btnSubir
        '
        Me.btnSubir.Image = CType(resources.GetObject("btnSubir.Image"), System.Drawing.Image)
        Me.btnSubir.Location = New System.Drawing.Point(336, 3)
        Me.btnSubir.Name = "btnSubir"
        Me.btnSubir.Size = New System.Drawing.Size(16, 24)
        Me.btnSubir.TabIndex = 17
        Me.btnSubir.Text = "SimpleButton1"
        '
        'GridControl2
        '
        Me.GridControl2.Dock = System.Windows.Forms.DockStyle.Right
        Me.GridControl2.EmbeddedNavigator.Buttons.CancelEdit.Visible = False
        Me.GridControl2.EmbeddedNavigator.Buttons.Edit.Visible = False
        Me.GridControl2.EmbeddedNavigator.Buttons.EndEdit.Visible = False
        Me.GridControl2.EmbeddedNavigator.Name = ""
        Me.GridControl2.EmbeddedNavigator.ShowToolTips = False
        Me.GridControl2.Location = New System.Drawing.Point(725, 0)
        Me.GridControl2.LookAndFeel.SkinName = "Money Twins"
        Me.GridControl2.LookAndFeel.UseDefaultLookAndFeel = False
        Me.GridControl2.MainView = Me.GridView3
        Me.GridControl2.Name = "GridControl2"
        Me.GridControl2.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryCalculadora, Me.RepositorExcel, Me.RepositorAbrirExcel, Me.RepositorSalidaExcel})
        Me.GridControl2.Size = New System.Drawing.Size(218, 264)
        Me.GridControl2.TabIndex = 6
        Me.GridControl2.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView3})
        '
        'GridView3
        '
        Me.GridView3.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colVariable, Me.colValor, Me.ColReferencia, Me.ColSalidaExcel})
        Me.GridView3.GridControl = Me.GridControl2
        Me.GridView3.GroupPanelText = "V A R I A B L E S"
        Me.GridView3.Name = "GridView3"
        Me.GridView3.OptionsCustomization.AllowFilter = False
        Me.GridView3.OptionsCustomization.AllowGroup = False
        Me.GridView3.OptionsCustomization.AllowSort = False
        Me.GridView3.OptionsNavigation.AutoFocusNewRow = True
        Me.GridView3.OptionsNavigation.EnterMoveNextColumn = True
        Me.GridView3.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Bottom
        Me.GridView3.OptionsView.ShowGroupedColumns = True
        '
        'colVariable
        '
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
        Me.colVariable.Width = 122
        '
        'colValor
        '
        Me.colValor.Caption = "Valor"
        Me.colValor.FieldName = "Valor"
        Me.colValor.Name = "colValor"
        Me.colValor.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.colValor.OptionsColumn.AllowMove = False
        Me.colValor.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.colValor.OptionsFilter.AllowFilter = False
        Me.colValor.Visible = True
        Me.colValor.VisibleIndex = 1
        '
        'ColReferencia
        '
        Me.ColReferencia.Caption = "Referencia"
        Me.ColReferencia.FieldName = "Referencia"
        Me.ColReferencia.Name = "ColReferencia"
        Me.ColReferencia.OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.[False]
        Me.ColReferencia.OptionsColumn.AllowMove = False
        Me.ColReferencia.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.ColReferencia.OptionsFilter.AllowFilter = False
        Me.ColReferencia.Visible = True
        Me.ColReferencia.VisibleIndex = 2
        '
        'ColSalidaExcel
        '
        Me.ColSalidaExcel.Caption = "Salida Excel"
        Me.ColSalidaExcel.FieldName = "SalidaExcel"
        Me.ColSalidaExcel.Name = "ColSalidaExcel"
        Me.ColSalidaExcel.Visible = True
        Me.ColSalidaExcel.VisibleIndex = 3
        '
        'RepositoryCalculadora
        '
        Me.RepositoryCalculadora.AutoHeight = False
        Me.RepositoryCalculadora.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(-5, DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.RepositoryCalculadora.Name = "RepositoryCalculadora"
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
        'RepositorSalidaExcel
        '
        Me.RepositorSalidaExcel.AutoHeight = False
        Me.RepositorSalidaExcel.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.RepositorSalidaExcel.Name = "RepositorSalidaExcel"
        '
        'Splitter1
        '
        Me.Splitter1.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter1.Location = New System.Drawing.Point(0, 279)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(943, 9)
        Me.Splitter1.TabIndex = 19
        Me.Splitter1.TabStop = False
        '
        'ItemsTree
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(943, 503)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.BarDockControl3)
        Me.Controls.Add(Me.BarDockControl4)
        Me.Controls.Add(Me.BarDockControl2)
        Me.Controls.Add(Me.BarDockControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.LookAndFeel.SkinName = "Money Twins"
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.MinimizeBox = False
        Me.Name = "ItemsTree"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Editor de Items"
        CType(Me.RepositorCeldaXLS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.barManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupMenu2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupSalidaXLS.ResumeLayout(False)
        Me.GroupSalidaXLS.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        CType(Me.TextEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel6.ResumeLayout(False)
        CType(Me.GridControl2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryCalculadora, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositorExcel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositorAbrirExcel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositorSalidaExcel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub


End Class
