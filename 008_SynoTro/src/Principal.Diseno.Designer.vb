Partial Class Principal
    Inherits System.Windows.Forms.Form

    'REQUIRED by the Windows Form Designer
    'it can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Principal))
        Me.splitter1 = New System.Windows.Forms.Splitter()
        Me.statusBar1 = New System.Windows.Forms.StatusBar()
        Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel()
        Me.colFullName = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colNombre = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colType = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.xtraTreeListBlending1 = New DevExpress.XtraTreeList.Blending.XtraTreeListBlending()
        Me.treeList1 = New DevExpress.XtraTreeList.TreeList()
        Me.listaTree1 = New System.Windows.Forms.ImageList(Me.components)
        Me.largeImagePrincipal = New System.Windows.Forms.ImageList(Me.components)
        Me.Imagenes_Unidades = New System.Windows.Forms.ImageList(Me.components)
        Me.imageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.imageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.treeList2 = New DevExpress.XtraTreeList.TreeList()
        Me.colFullName2 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colNombre2 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colType2 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colExtension = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.DefaultLookAndFeel1 = New DevExpress.LookAndFeel.DefaultLookAndFeel(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblNombreCarpeta = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblNombreSubCarpeta = New System.Windows.Forms.Label()
        Me.DockManager1 = New DevExpress.XtraBars.Docking.DockManager()
        Me.BarAndDockingController1 = New DevExpress.XtraBars.BarAndDockingController(Me.components)
        Me.barManager1 = New DevExpress.XtraBars.BarManager()
        Me.menuRenombrar = New DevExpress.XtraBars.PopupMenu()
        Me.CambiarNombreTree1 = New DevExpress.XtraBars.BarButtonItem()
        Me.menuOpciones = New DevExpress.XtraBars.PopupMenu()
        Me.Nuevo = New DevExpress.XtraBars.BarButtonItem()
        Me.menuNuevo = New DevExpress.XtraBars.PopupMenu()
        Me.MatrizNueva = New DevExpress.XtraBars.BarButtonItem()
        Me.BtnWizard = New DevExpress.XtraBars.BarButtonItem()
        Me.BtnEnsamblado = New DevExpress.XtraBars.BarButtonItem()
        Me.CarpetaNueva = New DevExpress.XtraBars.BarButtonItem()
        Me.BtnProyecto = New DevExpress.XtraBars.BarButtonItem()
        Me.Modificar = New DevExpress.XtraBars.BarButtonItem()
        Me.Usar = New DevExpress.XtraBars.BarButtonItem()
        Me.Copiar = New DevExpress.XtraBars.BarButtonItem()
        Me.Eliminar = New DevExpress.XtraBars.BarButtonItem()
        Me.Compartir = New DevExpress.XtraBars.BarButtonItem()
        Me.menuRespaldo = New DevExpress.XtraBars.PopupMenu()
        Me.Respaldar = New DevExpress.XtraBars.BarButtonItem()
        Me.RespaldarYEnviar = New DevExpress.XtraBars.BarButtonItem()
        Me.Restaurar = New DevExpress.XtraBars.BarButtonItem()
        Me.Imagen = New DevExpress.XtraBars.BarButtonItem()
        Me.menuImagen = New DevExpress.XtraBars.PopupMenu()
        Me.AsignarImagen = New DevExpress.XtraBars.BarButtonItem()
        Me.EliminarImagen = New DevExpress.XtraBars.BarButtonItem()
        Me.CambiarNombre = New DevExpress.XtraBars.BarButtonItem()
        Me.Bar3 = New DevExpress.XtraBars.Bar()
        Me.Buscar = New DevExpress.XtraBars.BarButtonItem()
        Me.btnTipoMatriz = New DevExpress.XtraBars.BarEditItem()
        Me.RepositorTipoMatriz = New DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup()
        Me.Bar1 = New DevExpress.XtraBars.Bar()
        Me.Atras = New DevExpress.XtraBars.BarButtonItem()
        Me.Adelante = New DevExpress.XtraBars.BarButtonItem()
        Me.Bar2 = New DevExpress.XtraBars.Bar()
        Me.Ayuda = New DevExpress.XtraBars.BarButtonItem()
        Me.PopupAyuda = New DevExpress.XtraBars.PopupMenu()
        Me.BarButtonAyuda = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonAcerca = New DevExpress.XtraBars.BarButtonItem()
        Me.BarDockControl1 = New DevExpress.XtraBars.BarDockControl()
        Me.BarDockControl2 = New DevExpress.XtraBars.BarDockControl()
        Me.BarDockControl3 = New DevExpress.XtraBars.BarDockControl()
        Me.BarDockControl4 = New DevExpress.XtraBars.BarDockControl()
        Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem2 = New DevExpress.XtraBars.BarButtonItem()
        Me.ToolTipController1 = New DevExpress.Utils.ToolTipController(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.treeList1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.treeList2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.DockManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.barManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.menuRenombrar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.menuOpciones, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.menuNuevo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.menuRespaldo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.menuImagen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositorTipoMatriz, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupAyuda, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'splitter1
        '
        Me.splitter1.BackColor = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.splitter1.Location = New System.Drawing.Point(513, 42)
        Me.splitter1.Name = "splitter1"
        Me.splitter1.Size = New System.Drawing.Size(6, 455)
        Me.splitter1.TabIndex = 7
        Me.splitter1.TabStop = False
        '
        'statusBar1
        '
        Me.statusBar1.Location = New System.Drawing.Point(0, 497)
        Me.statusBar1.Name = "statusBar1"
        Me.statusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel1})
        Me.statusBar1.ShowPanels = True
        Me.statusBar1.Size = New System.Drawing.Size(1086, 20)
        Me.statusBar1.TabIndex = 8
        Me.statusBar1.Text = "statusBar1"
        '
        'StatusBarPanel1
        '
        Me.StatusBarPanel1.Name = "StatusBarPanel1"
        Me.StatusBarPanel1.Width = 800
        '
        'colFullName
        '
        Me.colFullName.Caption = "Name"
        Me.colFullName.FieldName = "FullName"
        Me.colFullName.Name = "colFullName"
        '
        'colNombre
        '
        Me.colNombre.AllNodesSummary = True
        Me.colNombre.Caption = "Todas las carpetas"
        Me.colNombre.FieldName = "Nombre"
        Me.colNombre.Name = "colNombre"
        Me.colNombre.SummaryFooter = DevExpress.XtraTreeList.SummaryItemType.Count
        Me.colNombre.SummaryFooterStrFormat = "Files and Folders ({0})"
        Me.colNombre.VisibleIndex = 0
        Me.colNombre.Width = 250
        '
        'colType
        '
        Me.colType.Caption = "Type"
        Me.colType.FieldName = "Type"
        Me.colType.Name = "colType"
        '
        'xtraTreeListBlending1
        '
        Me.xtraTreeListBlending1.Enabled = False
        Me.xtraTreeListBlending1.TreeListControl = Me.treeList1
        '
        'treeList1
        '
        Me.treeList1.AllowDrop = True
        Me.treeList1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.treeList1.OptionsBehavior.MoveOnEdit = True
        Me.treeList1.OptionsBehavior.ShowToolTips = True
        Me.treeList1.OptionsBehavior.Editable = True
        Me.treeList1.OptionsBehavior.DragNodes = True
        Me.treeList1.ColumnPanelRowHeight = 40
        Me.treeList1.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.colFullName, Me.colNombre, Me.colType})
        Me.treeList1.Dock = System.Windows.Forms.DockStyle.Left
        Me.treeList1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.treeList1.ForeColor = System.Drawing.Color.Black
        Me.treeList1.GroupButtonSize = 9
        Me.treeList1.ImageIndexFieldName = ""
        Me.treeList1.Location = New System.Drawing.Point(0, 42)
        Me.treeList1.OptionsMenu.EnableColumnMenu = True
        Me.treeList1.Name = "treeList1"
        Me.barManager1.SetPopupContextMenu(Me.treeList1, Me.menuRenombrar)
        Me.treeList1.SelectImageList = Me.listaTree1
        Me.treeList1.Size = New System.Drawing.Size(513, 455)
        Me.treeList1.TabIndex = 5
        Me.treeList1.OptionsView.AutoWidth = True
        Me.treeList1.OptionsView.ShowButtons = True
        Me.treeList1.OptionsView.ShowColumns = True
        Me.treeList1.OptionsView.ShowRoot = True
        Me.treeList1.OptionsView.ShowFocusedFrame = True
        '
        'listaTree1
        '
        Me.listaTree1.ImageStream = CType(resources.GetObject("listaTree1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.listaTree1.TransparentColor = System.Drawing.Color.Transparent
        Me.listaTree1.Images.SetKeyName(0, "abierta.ico")
        Me.listaTree1.Images.SetKeyName(1, "carpeta cerrada16.ico")
        Me.listaTree1.Images.SetKeyName(2, "burner.ico")
        Me.listaTree1.Images.SetKeyName(3, "harddrive.ico")
        Me.listaTree1.Images.SetKeyName(4, "kfloppy.ico")
        Me.listaTree1.Images.SetKeyName(5, "network_local.ico")
        '
        'largeImagePrincipal
        '
        Me.largeImagePrincipal.ImageStream = CType(resources.GetObject("largeImagePrincipal.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.largeImagePrincipal.TransparentColor = System.Drawing.Color.Transparent
        Me.largeImagePrincipal.Images.SetKeyName(0, "")
        Me.largeImagePrincipal.Images.SetKeyName(1, "")
        Me.largeImagePrincipal.Images.SetKeyName(2, "")
        Me.largeImagePrincipal.Images.SetKeyName(3, "")
        Me.largeImagePrincipal.Images.SetKeyName(4, "")
        Me.largeImagePrincipal.Images.SetKeyName(5, "")
        Me.largeImagePrincipal.Images.SetKeyName(6, "")
        Me.largeImagePrincipal.Images.SetKeyName(7, "")
        Me.largeImagePrincipal.Images.SetKeyName(8, "")
        Me.largeImagePrincipal.Images.SetKeyName(9, "")
        Me.largeImagePrincipal.Images.SetKeyName(10, "")
        Me.largeImagePrincipal.Images.SetKeyName(11, "")
        Me.largeImagePrincipal.Images.SetKeyName(12, "carpeta cerrada32.ico")
        Me.largeImagePrincipal.Images.SetKeyName(13, "carpeta abierta32.ico")
        Me.largeImagePrincipal.Images.SetKeyName(14, "ensamblados32.ico")
        Me.largeImagePrincipal.Images.SetKeyName(15, "home.ico")
        Me.largeImagePrincipal.Images.SetKeyName(16, "burner.ico")
        Me.largeImagePrincipal.Images.SetKeyName(17, "harddrive.ico")
        Me.largeImagePrincipal.Images.SetKeyName(18, "kfloppy.ico")
        Me.largeImagePrincipal.Images.SetKeyName(19, "network_local.ico")
        Me.largeImagePrincipal.Images.SetKeyName(20, "opus genio32.ico")
        Me.largeImagePrincipal.Images.SetKeyName(21, "ensamblados seguridad32.ico")
        Me.largeImagePrincipal.Images.SetKeyName(22, "home seguridad.ico")
        '
        'Imagenes_Unidades
        '
        Me.Imagenes_Unidades.ImageStream = CType(resources.GetObject("Imagenes_Unidades.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Imagenes_Unidades.TransparentColor = System.Drawing.Color.Transparent
        Me.Imagenes_Unidades.Images.SetKeyName(0, "")
        Me.Imagenes_Unidades.Images.SetKeyName(1, "")
        Me.Imagenes_Unidades.Images.SetKeyName(2, "")
        Me.Imagenes_Unidades.Images.SetKeyName(3, "")
        Me.Imagenes_Unidades.Images.SetKeyName(4, "")
        Me.Imagenes_Unidades.Images.SetKeyName(5, "")
        Me.Imagenes_Unidades.Images.SetKeyName(6, "")
        Me.Imagenes_Unidades.Images.SetKeyName(7, "")
        Me.Imagenes_Unidades.Images.SetKeyName(8, "")
        Me.Imagenes_Unidades.Images.SetKeyName(9, "")
        '
        'imageList1
        '
        Me.imageList1.ImageStream = CType(resources.GetObject("imageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imageList1.TransparentColor = System.Drawing.Color.Magenta
        Me.imageList1.Images.SetKeyName(0, "")
        Me.imageList1.Images.SetKeyName(1, "")
        Me.imageList1.Images.SetKeyName(2, "")
        Me.imageList1.Images.SetKeyName(3, "")
        '
        'imageList2
        '
        Me.imageList2.ImageStream = CType(resources.GetObject("imageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imageList2.TransparentColor = System.Drawing.Color.Magenta
        Me.imageList2.Images.SetKeyName(0, "")
        Me.imageList2.Images.SetKeyName(1, "")
        Me.imageList2.Images.SetKeyName(2, "")
        Me.imageList2.Images.SetKeyName(3, "")
        Me.imageList2.Images.SetKeyName(4, "")
        Me.imageList2.Images.SetKeyName(5, "")
        Me.imageList2.Images.SetKeyName(6, "")
        Me.imageList2.Images.SetKeyName(7, "")
        Me.imageList2.Images.SetKeyName(8, "")
        Me.imageList2.Images.SetKeyName(9, "")
        Me.imageList2.Images.SetKeyName(10, "")
        Me.imageList2.Images.SetKeyName(11, "")
        Me.imageList2.Images.SetKeyName(12, "")
        Me.imageList2.Images.SetKeyName(13, "")
        Me.imageList2.Images.SetKeyName(14, "")
        Me.imageList2.Images.SetKeyName(15, "")
        Me.imageList2.Images.SetKeyName(16, "")
        Me.imageList2.Images.SetKeyName(17, "")
        Me.imageList2.Images.SetKeyName(18, "")
        Me.imageList2.Images.SetKeyName(19, "")
        Me.imageList2.Images.SetKeyName(20, "")
        Me.imageList2.Images.SetKeyName(21, "")
        '
        'treeList2
        '
        Me.treeList2.AllowDrop = True
        Me.treeList2.OptionsSelection.MultiSelect = True
        Me.treeList2.OptionsBehavior.MoveOnEdit = True
        Me.treeList2.OptionsBehavior.ShowToolTips = True
        Me.treeList2.OptionsBehavior.Editable = True
        Me.treeList2.OptionsBehavior.DragNodes = True
        Me.treeList2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.treeList2.ColumnPanelRowHeight = 40
        Me.treeList2.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.colFullName2, Me.colNombre2, Me.colType2, Me.colExtension})
        Me.treeList2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.treeList2.GroupButtonSize = 9
        Me.treeList2.Location = New System.Drawing.Point(186, 0)
        Me.treeList2.OptionsMenu.EnableColumnMenu = True
        Me.treeList2.Name = "treeList2"
        Me.barManager1.SetPopupContextMenu(Me.treeList2, Me.menuOpciones)
        Me.treeList2.SelectImageList = Me.largeImagePrincipal
        Me.treeList2.ShowButtonMode = DevExpress.XtraTreeList.ShowButtonModeEnum.ShowForFocusedRow
        Me.treeList2.Size = New System.Drawing.Size(958, 512)
        Me.treeList2.TabIndex = 6
        Me.treeList2.TreeLineStyle = DevExpress.XtraTreeList.LineStyle.Percent50
        Me.treeList1.OptionsView.AutoWidth = True
        Me.treeList1.OptionsView.ShowColumns = True
        Me.treeList1.OptionsView.ShowRoot = True
        '
        'colFullName2
        '
        Me.colFullName2.Caption = "Name"
        Me.colFullName2.FieldName = "FullName2"
        Me.colFullName2.Name = "colFullName2"
        '
        'colNombre2
        '
        Me.colNombre2.AllNodesSummary = True
        Me.colNombre2.Caption = "Nombre"
        Me.colNombre2.FieldName = "Nombre2"
        Me.colNombre2.Name = "colNombre2"
        Me.colNombre2.SummaryFooter = DevExpress.XtraTreeList.SummaryItemType.Count
        Me.colNombre2.SummaryFooterStrFormat = "Files and Folders ({0})"
        Me.colNombre2.VisibleIndex = 0
        Me.colNombre2.Width = 250
        '
        'colType2
        '
        Me.colType2.Caption = "Type"
        Me.colType2.FieldName = "Type2"
        Me.colType2.Name = "colType2"
        '
        'colExtension
        '
        Me.colExtension.Caption = "Extension"
        Me.colExtension.FieldName = "Extension"
        Me.colExtension.Name = "colExtension"
        '
        'DefaultLookAndFeel1
        '
        Me.DefaultLookAndFeel1.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Office2003
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.FileName = "doc1"
        Me.SaveFileDialog1.OverwritePrompt = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Window
        Me.Panel2.Controls.Add(Me.lblNombreCarpeta)
        Me.Panel2.Controls.Add(Me.PictureBox2)
        Me.Panel2.Controls.Add(Me.PictureBox1)
        Me.Panel2.Controls.Add(Me.treeList2)
        Me.Panel2.Controls.Add(Me.Panel1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(519, 42)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(567, 455)
        Me.Panel2.TabIndex = 11
        '
        'lblNombreCarpeta
        '
        Me.lblNombreCarpeta.Font = New System.Drawing.Font("Verdana", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNombreCarpeta.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblNombreCarpeta.Location = New System.Drawing.Point(8, 80)
        Me.lblNombreCarpeta.Name = "lblNombreCarpeta"
        Me.lblNombreCarpeta.Size = New System.Drawing.Size(172, 81)
        Me.lblNombreCarpeta.TabIndex = 7
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(6, 293)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(172, 120)
        Me.PictureBox2.TabIndex = 10
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(-8, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(188, 72)
        Me.PictureBox1.TabIndex = 8
        Me.PictureBox1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Window
        Me.Panel1.Controls.Add(Me.lblNombreSubCarpeta)
        Me.Panel1.Location = New System.Drawing.Point(8, 21)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(172, 243)
        Me.Panel1.TabIndex = 7
        '
        'lblNombreSubCarpeta
        '
        Me.lblNombreSubCarpeta.Location = New System.Drawing.Point(0, 160)
        Me.lblNombreSubCarpeta.Name = "lblNombreSubCarpeta"
        Me.lblNombreSubCarpeta.Size = New System.Drawing.Size(172, 83)
        Me.lblNombreSubCarpeta.TabIndex = 9
        '
        'DockManager1
        '
        Me.DockManager1.Controller = Me.BarAndDockingController1
        Me.DockManager1.Form = Me
        Me.DockManager1.Images = Me.imageList2
        Me.DockManager1.TopZIndexControls.AddRange(New String() {"DevExpress.XtraBars.BarDockControl", "System.Windows.Forms.StatusBar"})
        '
        'BarAndDockingController1
        '
        Me.BarAndDockingController1.PaintStyleName = "OfficeXP"
        '
        'barManager1
        '
        Me.barManager1.AllowCustomization = False
        Me.barManager1.AllowMoveBarOnToolbar = False
        Me.barManager1.AllowQuickCustomization = False
        Me.barManager1.AllowShowToolbarsPopup = False
        Me.barManager1.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.Bar3, Me.Bar1, Me.Bar2})
        Me.barManager1.Categories.AddRange(New DevExpress.XtraBars.BarManagerCategory() {New DevExpress.XtraBars.BarManagerCategory("Built-in Menus", New System.Guid("6d73aa02-063b-40ae-90bc-b4e297d3fda3")), New DevExpress.XtraBars.BarManagerCategory("File", New System.Guid("8081e35f-2462-429e-8bde-e2b057fede88")), New DevExpress.XtraBars.BarManagerCategory("Edit", New System.Guid("5dbc1db5-e2aa-4074-9e00-8cfdf96c8874")), New DevExpress.XtraBars.BarManagerCategory("Standard", New System.Guid("68785440-0f37-41ba-b3ce-d4449840633c")), New DevExpress.XtraBars.BarManagerCategory("View", New System.Guid("24709f65-b7d6-48d8-abde-28452b21ce65")), New DevExpress.XtraBars.BarManagerCategory("Window", New System.Guid("1d7df329-cc52-4613-9402-c3016f5e0f99")), New DevExpress.XtraBars.BarManagerCategory("Status", New System.Guid("bfa341c2-f527-4c8b-a51e-6eb8a20fd97c")), New DevExpress.XtraBars.BarManagerCategory("Layouts", New System.Guid("7caa7b61-ba4f-4bb0-b110-694ff505daf1")), New DevExpress.XtraBars.BarManagerCategory("PainStyles", New System.Guid("8b30649e-f2d7-40ce-97c3-252f48a948fb"))})
        Me.barManager1.Controller = Me.BarAndDockingController1
        Me.barManager1.DockControls.Add(Me.BarDockControl1)
        Me.barManager1.DockControls.Add(Me.BarDockControl2)
        Me.barManager1.DockControls.Add(Me.BarDockControl3)
        Me.barManager1.DockControls.Add(Me.BarDockControl4)
        Me.barManager1.DockManager = Me.DockManager1
        Me.barManager1.Form = Me
        Me.barManager1.Images = Me.largeImagePrincipal
        Me.barManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.Nuevo, Me.Modificar, Me.Eliminar, Me.Usar, Me.MatrizNueva, Me.CarpetaNueva, Me.BarButtonItem1, Me.Buscar, Me.Copiar, Me.BarButtonItem2, Me.BtnWizard, Me.AsignarImagen, Me.Respaldar, Me.Restaurar, Me.Compartir, Me.RespaldarYEnviar, Me.EliminarImagen, Me.Imagen, Me.BtnEnsamblado, Me.CambiarNombre, Me.CambiarNombreTree1, Me.Atras, Me.Adelante, Me.Ayuda, Me.BtnProyecto, Me.BarButtonAyuda, Me.BarButtonAcerca, Me.btnTipoMatriz})
        Me.barManager1.LargeImages = Me.largeImagePrincipal
        Me.barManager1.MainMenu = Me.Bar3
        Me.barManager1.MaxItemId = 96
        Me.barManager1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositorTipoMatriz})
        Me.barManager1.ToolTipController = Me.ToolTipController1
        '
        'menuRenombrar
        '
        Me.menuRenombrar.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.CambiarNombreTree1)})
        Me.menuRenombrar.Manager = Me.barManager1
        Me.menuRenombrar.MenuAppearance.Menu.BackColor = System.Drawing.Color.White
        Me.menuRenombrar.MenuAppearance.Menu.Options.UseBackColor = True
        Me.menuRenombrar.MenuAppearance.SideStrip.BackColor = System.Drawing.Color.Gainsboro
        Me.menuRenombrar.MenuAppearance.SideStrip.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.menuRenombrar.MenuAppearance.SideStrip.Options.UseBackColor = True
        Me.menuRenombrar.Name = "menuRenombrar"
        '
        'CambiarNombreTree1
        '
        Me.CambiarNombreTree1.Caption = "Renombrar"
        Me.CambiarNombreTree1.Hint = "Renombra una matriz, ensamblado o carpeta"
        Me.CambiarNombreTree1.Id = 88
        Me.CambiarNombreTree1.Name = "CambiarNombreTree1"
        '
        'menuOpciones
        '
        Me.menuOpciones.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.Nuevo), New DevExpress.XtraBars.LinkPersistInfo(Me.Modificar), New DevExpress.XtraBars.LinkPersistInfo(Me.Usar), New DevExpress.XtraBars.LinkPersistInfo(Me.Copiar), New DevExpress.XtraBars.LinkPersistInfo(Me.Eliminar), New DevExpress.XtraBars.LinkPersistInfo(Me.Compartir, True), New DevExpress.XtraBars.LinkPersistInfo(Me.Imagen, True), New DevExpress.XtraBars.LinkPersistInfo(Me.CambiarNombre, True)})
        Me.menuOpciones.Manager = Me.barManager1
        Me.menuOpciones.MenuAppearance.Menu.BackColor = System.Drawing.Color.White
        Me.menuOpciones.MenuAppearance.Menu.Options.UseBackColor = True
        Me.menuOpciones.MenuAppearance.SideStrip.BackColor = System.Drawing.Color.Gainsboro
        Me.menuOpciones.MenuAppearance.SideStrip.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.menuOpciones.MenuAppearance.SideStrip.Options.UseBackColor = True
        Me.menuOpciones.Name = "menuOpciones"
        '
        'Nuevo
        '
        Me.Nuevo.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.Nuevo.Caption = "Nuevo"
        Me.Nuevo.DropDownControl = Me.menuNuevo
        Me.Nuevo.Hint = "Nuevo"
        Me.Nuevo.Id = 68
        Me.Nuevo.ImageIndex = 11
        Me.Nuevo.Name = "Nuevo"
        '
        'menuNuevo
        '
        Me.menuNuevo.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.MatrizNueva), New DevExpress.XtraBars.LinkPersistInfo(Me.BtnWizard), New DevExpress.XtraBars.LinkPersistInfo(Me.BtnEnsamblado), New DevExpress.XtraBars.LinkPersistInfo(Me.CarpetaNueva), New DevExpress.XtraBars.LinkPersistInfo(Me.BtnProyecto)})
        Me.menuNuevo.Manager = Me.barManager1
        Me.menuNuevo.MenuAppearance.SideStrip.BackColor = System.Drawing.Color.Gainsboro
        Me.menuNuevo.MenuAppearance.SideStrip.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.menuNuevo.MenuAppearance.SideStrip.Options.UseBackColor = True
        Me.menuNuevo.Name = "menuNuevo"
        '
        'MatrizNueva
        '
        Me.MatrizNueva.Caption = "Matriz"
        Me.MatrizNueva.CategoryGuid = New System.Guid("8081e35f-2462-429e-8bde-e2b057fede88")
        Me.MatrizNueva.Hint = "Nueva matriz"
        Me.MatrizNueva.Id = 5
        Me.MatrizNueva.ImageIndex = 14
        Me.MatrizNueva.Name = "MatrizNueva"
        '
        'BtnWizard
        '
        Me.BtnWizard.Caption = "Wizard"
        Me.BtnWizard.Hint = "Wizard"
        Me.BtnWizard.Id = 77
        Me.BtnWizard.ImageIndex = 9
        Me.BtnWizard.Name = "BtnWizard"
        Me.BtnWizard.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'BtnEnsamblado
        '
        Me.BtnEnsamblado.Caption = "Ensamblado"
        Me.BtnEnsamblado.Hint = "nuevo ensamblado"
        Me.BtnEnsamblado.Id = 88
        Me.BtnEnsamblado.ImageIndex = 15
        Me.BtnEnsamblado.Name = "BtnEnsamblado"
        '
        'CarpetaNueva
        '
        Me.CarpetaNueva.Caption = "Carpeta..."
        Me.CarpetaNueva.CategoryGuid = New System.Guid("8081e35f-2462-429e-8bde-e2b057fede88")
        Me.CarpetaNueva.Hint = "Nueva carpeta"
        Me.CarpetaNueva.Id = 6
        Me.CarpetaNueva.ImageIndex = 12
        Me.CarpetaNueva.Name = "CarpetaNueva"
        '
        'BtnProyecto
        '
        Me.BtnProyecto.Caption = "Proyecto"
        Me.BtnProyecto.Id = 92
        Me.BtnProyecto.ImageIndex = 21
        Me.BtnProyecto.Name = "BtnProyecto"
        Me.BtnProyecto.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'Modificar
        '
        Me.Modificar.Caption = "Diseñar"
        Me.Modificar.CategoryGuid = New System.Guid("24709f65-b7d6-48d8-abde-28452b21ce65")
        Me.Modificar.Hint = "Diseñar matrices o ensamblados"
        Me.Modificar.Id = 37
        Me.Modificar.ImageIndex = 8
        Me.Modificar.Name = "Modificar"
        '
        'Usar
        '
        Me.Usar.Caption = "Utilizar"
        Me.Usar.Hint = "Utilizar matrices o ensamblados"
        Me.Usar.Id = 71
        Me.Usar.ImageIndex = 20
        Me.Usar.Name = "Usar"
        '
        'Copiar
        '
        Me.Copiar.Caption = "Copiar"
        Me.Copiar.Hint = "Copiar elementos"
        Me.Copiar.Id = 75
        Me.Copiar.ImageIndex = 4
        Me.Copiar.Name = "Copiar"
        '
        'Eliminar
        '
        Me.Eliminar.Caption = "Eliminar"
        Me.Eliminar.Hint = "Eliminar"
        Me.Eliminar.Id = 70
        Me.Eliminar.ImageIndex = 5
        Me.Eliminar.Name = "Eliminar"
        '
        'Compartir
        '
        Me.Compartir.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.Compartir.Caption = "Herramientas"
        Me.Compartir.DropDownControl = Me.menuRespaldo
        Me.Compartir.Hint = "Compartir Elementos"
        Me.Compartir.Id = 83
        Me.Compartir.ImageIndex = 10
        Me.Compartir.Name = "Compartir"
        '
        'menuRespaldo
        '
        Me.menuRespaldo.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.Respaldar), New DevExpress.XtraBars.LinkPersistInfo(Me.RespaldarYEnviar), New DevExpress.XtraBars.LinkPersistInfo(Me.Restaurar, True)})
        Me.menuRespaldo.Manager = Me.barManager1
        Me.menuRespaldo.MenuAppearance.Menu.BackColor = System.Drawing.Color.White
        Me.menuRespaldo.MenuAppearance.Menu.Options.UseBackColor = True
        Me.menuRespaldo.MenuAppearance.SideStrip.BackColor = System.Drawing.Color.Gainsboro
        Me.menuRespaldo.MenuAppearance.SideStrip.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.menuRespaldo.MenuAppearance.SideStrip.Options.UseBackColor = True
        Me.menuRespaldo.Name = "menuRespaldo"
        '
        'Respaldar
        '
        Me.Respaldar.Caption = "Respaldar"
        Me.Respaldar.Hint = "Respalda una matriz o ensamblado"
        Me.Respaldar.Id = 79
        Me.Respaldar.Name = "Respaldar"
        '
        'RespaldarYEnviar
        '
        Me.RespaldarYEnviar.Caption = "Respaldar y enviar por e-mail"
        Me.RespaldarYEnviar.Hint = "Repalda una matriz o ensamblado y la envía por e-mail"
        Me.RespaldarYEnviar.Id = 84
        Me.RespaldarYEnviar.Name = "RespaldarYEnviar"
        '
        'Restaurar
        '
        Me.Restaurar.Caption = "Restaurar"
        Me.Restaurar.Hint = "Restaura una matriz o ensamblado "
        Me.Restaurar.Id = 80
        Me.Restaurar.Name = "Restaurar"
        '
        'Imagen
        '
        Me.Imagen.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.Imagen.Caption = "Imagen"
        Me.Imagen.DropDownControl = Me.menuImagen
        Me.Imagen.Hint = "Asignar imágen"
        Me.Imagen.Id = 86
        Me.Imagen.ImageIndex = 6
        Me.Imagen.Name = "Imagen"
        '
        'menuImagen
        '
        Me.menuImagen.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.AsignarImagen), New DevExpress.XtraBars.LinkPersistInfo(Me.EliminarImagen)})
        Me.menuImagen.Manager = Me.barManager1
        Me.menuImagen.MenuAppearance.Menu.BackColor = System.Drawing.Color.White
        Me.menuImagen.MenuAppearance.Menu.Options.UseBackColor = True
        Me.menuImagen.MenuAppearance.SideStrip.BackColor = System.Drawing.Color.Gainsboro
        Me.menuImagen.MenuAppearance.SideStrip.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.menuImagen.MenuAppearance.SideStrip.Options.UseBackColor = True
        Me.menuImagen.Name = "menuImagen"
        '
        'AsignarImagen
        '
        Me.AsignarImagen.Caption = "Asignar imágen"
        Me.AsignarImagen.Hint = "Asignar una imágen como principal de la matriz o ensamblado"
        Me.AsignarImagen.Id = 78
        Me.AsignarImagen.ImageIndex = 6
        Me.AsignarImagen.Name = "AsignarImagen"
        '
        'EliminarImagen
        '
        Me.EliminarImagen.Caption = "Eliminar imágen"
        Me.EliminarImagen.Hint = "Elimina la imágen principal de una matriz o ensamblado"
        Me.EliminarImagen.Id = 85
        Me.EliminarImagen.ImageIndex = 5
        Me.EliminarImagen.Name = "EliminarImagen"
        '
        'CambiarNombre
        '
        Me.CambiarNombre.Caption = "Renombrar"
        Me.CambiarNombre.Hint = "Renombrar"
        Me.CambiarNombre.Id = 87
        Me.CambiarNombre.ImageIndex = 9
        Me.CambiarNombre.Name = "CambiarNombre"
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
        Me.Bar3.DockCol = 1
        Me.Bar3.DockRow = 0
        Me.Bar3.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.Bar3.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.Nuevo, DevExpress.XtraBars.BarItemPaintStyle.Standard), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.Buscar, DevExpress.XtraBars.BarItemPaintStyle.Standard), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.Modificar, DevExpress.XtraBars.BarItemPaintStyle.Standard), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.Usar, DevExpress.XtraBars.BarItemPaintStyle.Standard), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.Copiar, DevExpress.XtraBars.BarItemPaintStyle.Standard), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.Eliminar, DevExpress.XtraBars.BarItemPaintStyle.Standard), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.Compartir, DevExpress.XtraBars.BarItemPaintStyle.Standard), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.Imagen, DevExpress.XtraBars.BarItemPaintStyle.Standard), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.CambiarNombre, DevExpress.XtraBars.BarItemPaintStyle.Standard), New DevExpress.XtraBars.LinkPersistInfo(Me.btnTipoMatriz, True)})
        Me.Bar3.OptionsBar.AllowQuickCustomization = False
        Me.Bar3.OptionsBar.MultiLine = True
        Me.Bar3.Text = "View"
        '
        'Buscar
        '
        Me.Buscar.Caption = "Buscar"
        Me.Buscar.Hint = "Buscar elementos"
        Me.Buscar.Id = 74
        Me.Buscar.ImageIndex = 3
        Me.Buscar.Name = "Buscar"
        '
        'btnTipoMatriz
        '
        Me.btnTipoMatriz.Caption = "Tipo de matriz"
        Me.btnTipoMatriz.Edit = Me.RepositorTipoMatriz
        Me.btnTipoMatriz.EditHeight = 30
        Me.btnTipoMatriz.Id = 95
        Me.btnTipoMatriz.Name = "btnTipoMatriz"
        Me.btnTipoMatriz.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        Me.btnTipoMatriz.Width = 100
        '
        'RepositorTipoMatriz
        '
        Me.RepositorTipoMatriz.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.RepositorTipoMatriz.Columns = 1
        Me.RepositorTipoMatriz.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(Nothing, "Procesos"), New DevExpress.XtraEditors.Controls.RadioGroupItem(Nothing, "Proveedores")})
        Me.RepositorTipoMatriz.LookAndFeel.UseDefaultLookAndFeel = False
        Me.RepositorTipoMatriz.LookAndFeel.UseWindowsXPTheme = False
        Me.RepositorTipoMatriz.Name = "RepositorTipoMatriz"
        '
        'Bar1
        '
        Me.Bar1.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Bar1.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Bar1.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Bar1.Appearance.Options.UseBackColor = True
        Me.Bar1.BarName = "Custom 2"
        Me.Bar1.DockCol = 0
        Me.Bar1.DockRow = 0
        Me.Bar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.Bar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.Atras, DevExpress.XtraBars.BarItemPaintStyle.Standard), New DevExpress.XtraBars.LinkPersistInfo(Me.Adelante)})
        Me.Bar1.Text = "Custom 2"
        '
        'Atras
        '
        Me.Atras.Caption = "Atrás"
        Me.Atras.Hint = "Atrás"
        Me.Atras.Id = 89
        Me.Atras.ImageIndex = 0
        Me.Atras.Name = "Atras"
        '
        'Adelante
        '
        Me.Adelante.Caption = "Adelante"
        Me.Adelante.Hint = "Adelante"
        Me.Adelante.Id = 90
        Me.Adelante.ImageIndex = 1
        Me.Adelante.Name = "Adelante"
        '
        'Bar2
        '
        Me.Bar2.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Bar2.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Bar2.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Bar2.Appearance.Options.UseBackColor = True
        Me.Bar2.BarName = "BarraAyuda"
        Me.Bar2.DockCol = 2
        Me.Bar2.DockRow = 0
        Me.Bar2.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.Bar2.FloatLocation = New System.Drawing.Point(601, 157)
        Me.Bar2.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.Ayuda, DevExpress.XtraBars.BarItemPaintStyle.Standard)})
        Me.Bar2.OptionsBar.AllowRename = True
        Me.Bar2.Text = "BarraAyuda"
        '
        'Ayuda
        '
        Me.Ayuda.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.Ayuda.Caption = "Ayuda"
        Me.Ayuda.DropDownControl = Me.PopupAyuda
        Me.Ayuda.Hint = "Obtener Ayuda"
        Me.Ayuda.Id = 91
        Me.Ayuda.ImageIndex = 2
        Me.Ayuda.Name = "Ayuda"
        '
        'PopupAyuda
        '
        Me.PopupAyuda.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonAyuda), New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonAcerca)})
        Me.PopupAyuda.Manager = Me.barManager1
        Me.PopupAyuda.Name = "PopupAyuda"
        '
        'BarButtonAyuda
        '
        Me.BarButtonAyuda.Caption = "Ayuda SynoTro"
        Me.BarButtonAyuda.Id = 93
        Me.BarButtonAyuda.Name = "BarButtonAyuda"
        '
        'BarButtonAcerca
        '
        Me.BarButtonAcerca.Caption = "Acerca de ..."
        Me.BarButtonAcerca.Id = 94
        Me.BarButtonAcerca.Name = "BarButtonAcerca"
        '
        'BarDockControl1
        '
        Me.BarDockControl1.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.BarDockControl1.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.BarDockControl1.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.BarDockControl1.Appearance.Options.UseBackColor = True
        '
        'BarButtonItem1
        '
        Me.BarButtonItem1.Caption = "Nuevo"
        Me.BarButtonItem1.Id = 73
        Me.BarButtonItem1.Name = "BarButtonItem1"
        '
        'BarButtonItem2
        '
        Me.BarButtonItem2.Caption = "Wizard"
        Me.BarButtonItem2.Id = 76
        Me.BarButtonItem2.Name = "BarButtonItem2"
        '
        'ToolTipController1
        '
        Me.ToolTipController1.InitialDelay = 1
        Me.ToolTipController1.ReshowDelay = 1
        Me.ToolTipController1.Style = New DevExpress.Utils.AppearanceObject("ToolTip style")
        Me.ToolTipController1.UseWindowStyle = False
        '
        'Principal
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(1086, 517)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.splitter1)
        Me.Controls.Add(Me.treeList1)
        Me.Controls.Add(Me.statusBar1)
        Me.Controls.Add(Me.BarDockControl3)
        Me.Controls.Add(Me.BarDockControl4)
        Me.Controls.Add(Me.BarDockControl2)
        Me.Controls.Add(Me.BarDockControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Principal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SynoTro"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.treeList1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.treeList2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.DockManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.barManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.menuRenombrar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.menuOpciones, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.menuNuevo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.menuRespaldo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.menuImagen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositorTipoMatriz, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupAyuda, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
