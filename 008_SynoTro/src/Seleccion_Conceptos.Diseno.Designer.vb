Partial Class Seleccion_Conceptos
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Seleccion_Conceptos))
        Me.Sel_Catalogos = New DevExpress.XtraNavBar.NavBarControl()
        Me.Catálogos = New DevExpress.XtraNavBar.NavBarGroup()
        Me.Cat_Materiales = New DevExpress.XtraNavBar.NavBarItem()
        Me.Cat_MObra = New DevExpress.XtraNavBar.NavBarItem()
        Me.Cat_Herramientas = New DevExpress.XtraNavBar.NavBarItem()
        Me.Cat_Equipos = New DevExpress.XtraNavBar.NavBarItem()
        Me.Cat_Auxiliares = New DevExpress.XtraNavBar.NavBarItem()
        Me.Cat_Conceptos = New DevExpress.XtraNavBar.NavBarItem()
        Me.Cat_Todos = New DevExpress.XtraNavBar.NavBarItem()
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.GridMateriales = New DevExpress.XtraGrid.GridControl()
        Me.VistaMateriales = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.nombre = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.Descripcio = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.Unidad = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.Precio = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridHerramientas = New DevExpress.XtraGrid.GridControl()
        Me.VistaHerramientas = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn3 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn24 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridMObra = New DevExpress.XtraGrid.GridControl()
        Me.VistaMObra = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn4 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn5 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn6 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn23 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridEquipos = New DevExpress.XtraGrid.GridControl()
        Me.VistaEquipos = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn7 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn8 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn9 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn25 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridAuxiliares = New DevExpress.XtraGrid.GridControl()
        Me.VistaAuxiliares = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn10 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn11 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn12 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn26 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridConceptos = New DevExpress.XtraGrid.GridControl()
        Me.VistaConceptos = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn13 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn14 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn15 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn27 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn16 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn17 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn18 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.Obras = New System.Windows.Forms.GroupBox()
        Me.cbxTipoBusqueda = New System.Windows.Forms.ComboBox()
        Me.ComboCap = New System.Windows.Forms.ComboBox()
        Me.cbxEn = New System.Windows.Forms.ComboBox()
        Me.rbEn = New System.Windows.Forms.RadioButton()
        Me.rbPor = New System.Windows.Forms.RadioButton()
        Me.TxtCap = New System.Windows.Forms.Label()
        Me.CombTO = New System.Windows.Forms.ComboBox()
        Me.TxtTO = New System.Windows.Forms.Label()
        Me.ComboObra = New System.Windows.Forms.ComboBox()
        Me.TxtObra = New System.Windows.Forms.Label()
        Me.btnBuscar = New DevExpress.XtraEditors.SimpleButton()
        Me.txtBusqueda = New System.Windows.Forms.TextBox()
        Me.btnAbajo = New DevExpress.XtraEditors.SimpleButton()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.btnArriba = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButton1 = New DevExpress.XtraEditors.SimpleButton()
        Me.SimpleButton2 = New DevExpress.XtraEditors.SimpleButton()
        Me.GridTodos = New DevExpress.XtraGrid.GridControl()
        Me.VistaTodos = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridColumn19 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn20 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn21 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn22 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridColumn28 = New DevExpress.XtraGrid.Columns.GridColumn()
        CType(Me.Sel_Catalogos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridMateriales, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VistaMateriales, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridHerramientas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VistaHerramientas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridMObra, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VistaMObra, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridEquipos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VistaEquipos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridAuxiliares, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VistaAuxiliares, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridConceptos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VistaConceptos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Obras.SuspendLayout()
        CType(Me.GridTodos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VistaTodos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Sel_Catalogos
        '
        Me.Sel_Catalogos.ActiveGroup = Me.Catálogos
        Me.Sel_Catalogos.Appearance.Background.BackColor = System.Drawing.SystemColors.Control
        Me.Sel_Catalogos.Appearance.Background.Options.UseBackColor = True
        Me.Sel_Catalogos.Appearance.GroupHeaderPressed.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Sel_Catalogos.Appearance.GroupHeaderPressed.Options.UseFont = True
        Me.Sel_Catalogos.Appearance.Item.BackColor = System.Drawing.SystemColors.MenuText
        Me.Sel_Catalogos.Appearance.Item.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Sel_Catalogos.Appearance.Item.Options.UseBackColor = True
        Me.Sel_Catalogos.ContentButtonHint = Nothing
        Me.Sel_Catalogos.Groups.AddRange(New DevExpress.XtraNavBar.NavBarGroup() {Me.Catálogos})
        Me.Sel_Catalogos.Items.AddRange(New DevExpress.XtraNavBar.NavBarItem() {Me.Cat_Materiales, Me.Cat_MObra, Me.Cat_Herramientas, Me.Cat_Equipos, Me.Cat_Auxiliares, Me.Cat_Conceptos, Me.Cat_Todos})
        Me.Sel_Catalogos.Location = New System.Drawing.Point(0, 9)
        Me.Sel_Catalogos.LookAndFeel.SkinName = "Money Twins"
        Me.Sel_Catalogos.LookAndFeel.UseDefaultLookAndFeel = False
        Me.Sel_Catalogos.Name = "Sel_Catalogos"
        Me.Sel_Catalogos.OptionsNavPane.ExpandedWidth = 112
        Me.Sel_Catalogos.Size = New System.Drawing.Size(112, 454)
        Me.Sel_Catalogos.SmallImages = Me.ImageList2
        Me.Sel_Catalogos.TabIndex = 0
        Me.Sel_Catalogos.Text = "NavBarControl1"
        Me.Sel_Catalogos.View = New DevExpress.XtraNavBar.ViewInfo.AdvExplorerBarViewInfoRegistrator()
        '
        'Catálogos
        '
        Me.Catálogos.Caption = "Catalogos"
        Me.Catálogos.Expanded = True
        Me.Catálogos.GroupClientHeight = 1
        Me.Catálogos.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.SmallIconsList
        Me.Catálogos.ItemLinks.AddRange(New DevExpress.XtraNavBar.NavBarItemLink() {New DevExpress.XtraNavBar.NavBarItemLink(Me.Cat_Materiales), New DevExpress.XtraNavBar.NavBarItemLink(Me.Cat_MObra), New DevExpress.XtraNavBar.NavBarItemLink(Me.Cat_Herramientas), New DevExpress.XtraNavBar.NavBarItemLink(Me.Cat_Equipos), New DevExpress.XtraNavBar.NavBarItemLink(Me.Cat_Auxiliares), New DevExpress.XtraNavBar.NavBarItemLink(Me.Cat_Conceptos), New DevExpress.XtraNavBar.NavBarItemLink(Me.Cat_Todos)})
        Me.Catálogos.Name = "Catálogos"
        '
        'Cat_Materiales
        '
        Me.Cat_Materiales.Caption = "Materiales"
        Me.Cat_Materiales.LargeImage = CType(resources.GetObject("Cat_Materiales.LargeImage"), System.Drawing.Image)
        Me.Cat_Materiales.Name = "Cat_Materiales"
        '
        'Cat_MObra
        '
        Me.Cat_MObra.Caption = "Mano de Obra"
        Me.Cat_MObra.LargeImage = CType(resources.GetObject("Cat_MObra.LargeImage"), System.Drawing.Image)
        Me.Cat_MObra.Name = "Cat_MObra"
        '
        'Cat_Herramientas
        '
        Me.Cat_Herramientas.Caption = "Herramienta"
        Me.Cat_Herramientas.LargeImage = CType(resources.GetObject("Cat_Herramientas.LargeImage"), System.Drawing.Image)
        Me.Cat_Herramientas.Name = "Cat_Herramientas"
        '
        'Cat_Equipos
        '
        Me.Cat_Equipos.Caption = "Equipo"
        Me.Cat_Equipos.LargeImage = CType(resources.GetObject("Cat_Equipos.LargeImage"), System.Drawing.Image)
        Me.Cat_Equipos.Name = "Cat_Equipos"
        '
        'Cat_Auxiliares
        '
        Me.Cat_Auxiliares.Caption = "Auxiliares"
        Me.Cat_Auxiliares.LargeImage = CType(resources.GetObject("Cat_Auxiliares.LargeImage"), System.Drawing.Image)
        Me.Cat_Auxiliares.Name = "Cat_Auxiliares"
        '
        'Cat_Conceptos
        '
        Me.Cat_Conceptos.Caption = "Conceptos"
        Me.Cat_Conceptos.LargeImage = CType(resources.GetObject("Cat_Conceptos.LargeImage"), System.Drawing.Image)
        Me.Cat_Conceptos.Name = "Cat_Conceptos"
        '
        'Cat_Todos
        '
        Me.Cat_Todos.Caption = "Todos"
        Me.Cat_Todos.LargeImage = CType(resources.GetObject("Cat_Todos.LargeImage"), System.Drawing.Image)
        Me.Cat_Todos.Name = "Cat_Todos"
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
        '
        'GridMateriales
        '
        Me.GridMateriales.EmbeddedNavigator.Name = ""
        Me.GridMateriales.Location = New System.Drawing.Point(152, 95)
        Me.GridMateriales.MainView = Me.VistaMateriales
        Me.GridMateriales.Name = "GridMateriales"
        Me.GridMateriales.Size = New System.Drawing.Size(160, 112)
        Me.GridMateriales.TabIndex = 1
        Me.GridMateriales.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.VistaMateriales})
        Me.GridMateriales.Visible = False
        '
        'VistaMateriales
        '
        Me.VistaMateriales.Appearance.FocusedCell.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.VistaMateriales.Appearance.FocusedCell.ForeColor = System.Drawing.SystemColors.ControlText
        Me.VistaMateriales.Appearance.FocusedCell.Options.UseBackColor = True
        Me.VistaMateriales.Appearance.FocusedCell.Options.UseForeColor = True
        Me.VistaMateriales.Appearance.FocusedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.VistaMateriales.Appearance.FocusedRow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.VistaMateriales.Appearance.FocusedRow.Options.UseBackColor = True
        Me.VistaMateriales.Appearance.FocusedRow.Options.UseForeColor = True
        Me.VistaMateriales.Appearance.Row.BackColor = System.Drawing.SystemColors.HighlightText
        Me.VistaMateriales.Appearance.Row.BackColor2 = System.Drawing.Color.White
        Me.VistaMateriales.Appearance.Row.Options.UseBackColor = True
        Me.VistaMateriales.Appearance.SelectedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.VistaMateriales.Appearance.SelectedRow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.VistaMateriales.Appearance.SelectedRow.Options.UseBackColor = True
        Me.VistaMateriales.Appearance.SelectedRow.Options.UseForeColor = True
        Me.VistaMateriales.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.nombre, Me.Descripcio, Me.Unidad, Me.Precio})
        Me.VistaMateriales.GridControl = Me.GridMateriales
        Me.VistaMateriales.GroupFooterShowMode = DevExpress.XtraGrid.Views.Grid.GroupFooterShowMode.Hidden
        Me.VistaMateriales.Name = "VistaMateriales"
        Me.VistaMateriales.OptionsBehavior.AllowIncrementalSearch = True
        Me.VistaMateriales.OptionsBehavior.Editable = False
        Me.VistaMateriales.OptionsCustomization.AllowFilter = False
        Me.VistaMateriales.OptionsCustomization.AllowGroup = False
        Me.VistaMateriales.OptionsMenu.EnableColumnMenu = False
        Me.VistaMateriales.OptionsMenu.EnableFooterMenu = False
        Me.VistaMateriales.OptionsMenu.EnableGroupPanelMenu = False
        Me.VistaMateriales.OptionsSelection.MultiSelect = True
        Me.VistaMateriales.OptionsView.ShowGroupPanel = False
        Me.VistaMateriales.ViewCaption = "Materiales"
        '
        'nombre
        '
        Me.nombre.Caption = "nombre"
        Me.nombre.Name = "nombre"
        Me.nombre.Visible = True
        Me.nombre.VisibleIndex = 0
        Me.nombre.Width = 20
        '
        'Descripcio
        '
        Me.Descripcio.Caption = "descripcio"
        Me.Descripcio.Name = "Descripcio"
        Me.Descripcio.Visible = True
        Me.Descripcio.VisibleIndex = 1
        Me.Descripcio.Width = 102
        '
        'Unidad
        '
        Me.Unidad.Caption = "Unidad"
        Me.Unidad.Name = "Unidad"
        Me.Unidad.Visible = True
        Me.Unidad.VisibleIndex = 2
        Me.Unidad.Width = 24
        '
        'Precio
        '
        Me.Precio.Caption = "Precio"
        Me.Precio.FieldName = "Precio"
        Me.Precio.Name = "Precio"
        Me.Precio.Visible = True
        Me.Precio.VisibleIndex = 3
        '
        'GridHerramientas
        '
        Me.GridHerramientas.EmbeddedNavigator.Name = ""
        Me.GridHerramientas.Location = New System.Drawing.Point(152, 215)
        Me.GridHerramientas.MainView = Me.VistaHerramientas
        Me.GridHerramientas.Name = "GridHerramientas"
        Me.GridHerramientas.Size = New System.Drawing.Size(152, 104)
        Me.GridHerramientas.TabIndex = 4
        Me.GridHerramientas.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.VistaHerramientas})
        Me.GridHerramientas.Visible = False
        '
        'VistaHerramientas
        '
        Me.VistaHerramientas.Appearance.FocusedCell.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.VistaHerramientas.Appearance.FocusedCell.ForeColor = System.Drawing.SystemColors.ControlText
        Me.VistaHerramientas.Appearance.FocusedCell.Options.UseBackColor = True
        Me.VistaHerramientas.Appearance.FocusedCell.Options.UseForeColor = True
        Me.VistaHerramientas.Appearance.FocusedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.VistaHerramientas.Appearance.FocusedRow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.VistaHerramientas.Appearance.FocusedRow.Options.UseBackColor = True
        Me.VistaHerramientas.Appearance.FocusedRow.Options.UseForeColor = True
        Me.VistaHerramientas.Appearance.Row.BackColor = System.Drawing.SystemColors.HighlightText
        Me.VistaHerramientas.Appearance.Row.BackColor2 = System.Drawing.Color.White
        Me.VistaHerramientas.Appearance.Row.Options.UseBackColor = True
        Me.VistaHerramientas.Appearance.SelectedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.VistaHerramientas.Appearance.SelectedRow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.VistaHerramientas.Appearance.SelectedRow.Options.UseBackColor = True
        Me.VistaHerramientas.Appearance.SelectedRow.Options.UseForeColor = True
        Me.VistaHerramientas.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn1, Me.GridColumn2, Me.GridColumn3, Me.GridColumn24})
        Me.VistaHerramientas.GridControl = Me.GridHerramientas
        Me.VistaHerramientas.Name = "VistaHerramientas"
        Me.VistaHerramientas.OptionsBehavior.Editable = False
        Me.VistaHerramientas.OptionsCustomization.AllowFilter = False
        Me.VistaHerramientas.OptionsCustomization.AllowGroup = False
        Me.VistaHerramientas.OptionsSelection.MultiSelect = True
        Me.VistaHerramientas.OptionsView.ShowGroupPanel = False
        '
        'GridColumn1
        '
        Me.GridColumn1.Caption = "nombre"
        Me.GridColumn1.Name = "GridColumn1"
        Me.GridColumn1.Visible = True
        Me.GridColumn1.VisibleIndex = 0
        Me.GridColumn1.Width = 30
        '
        'GridColumn2
        '
        Me.GridColumn2.Caption = "descripcio"
        Me.GridColumn2.Name = "GridColumn2"
        Me.GridColumn2.Visible = True
        Me.GridColumn2.VisibleIndex = 1
        Me.GridColumn2.Width = 140
        '
        'GridColumn3
        '
        Me.GridColumn3.Caption = "Unidad"
        Me.GridColumn3.Name = "GridColumn3"
        Me.GridColumn3.Visible = True
        Me.GridColumn3.VisibleIndex = 2
        Me.GridColumn3.Width = 20
        '
        'GridColumn24
        '
        Me.GridColumn24.Caption = "Precio"
        Me.GridColumn24.FieldName = "Precio"
        Me.GridColumn24.Name = "GridColumn24"
        Me.GridColumn24.Visible = True
        Me.GridColumn24.VisibleIndex = 3
        '
        'GridMObra
        '
        Me.GridMObra.EmbeddedNavigator.Name = ""
        Me.GridMObra.Location = New System.Drawing.Point(336, 95)
        Me.GridMObra.MainView = Me.VistaMObra
        Me.GridMObra.Name = "GridMObra"
        Me.GridMObra.Size = New System.Drawing.Size(160, 103)
        Me.GridMObra.TabIndex = 5
        Me.GridMObra.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.VistaMObra})
        Me.GridMObra.Visible = False
        '
        'VistaMObra
        '
        Me.VistaMObra.Appearance.FocusedCell.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.VistaMObra.Appearance.FocusedCell.ForeColor = System.Drawing.SystemColors.ControlText
        Me.VistaMObra.Appearance.FocusedCell.Options.UseBackColor = True
        Me.VistaMObra.Appearance.FocusedCell.Options.UseForeColor = True
        Me.VistaMObra.Appearance.FocusedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.VistaMObra.Appearance.FocusedRow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.VistaMObra.Appearance.FocusedRow.Options.UseBackColor = True
        Me.VistaMObra.Appearance.FocusedRow.Options.UseForeColor = True
        Me.VistaMObra.Appearance.Row.BackColor = System.Drawing.SystemColors.HighlightText
        Me.VistaMObra.Appearance.Row.BackColor2 = System.Drawing.Color.White
        Me.VistaMObra.Appearance.Row.Options.UseBackColor = True
        Me.VistaMObra.Appearance.SelectedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.VistaMObra.Appearance.SelectedRow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.VistaMObra.Appearance.SelectedRow.Options.UseBackColor = True
        Me.VistaMObra.Appearance.SelectedRow.Options.UseForeColor = True
        Me.VistaMObra.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn4, Me.GridColumn5, Me.GridColumn6, Me.GridColumn23})
        Me.VistaMObra.GridControl = Me.GridMObra
        Me.VistaMObra.Name = "VistaMObra"
        Me.VistaMObra.OptionsBehavior.Editable = False
        Me.VistaMObra.OptionsCustomization.AllowFilter = False
        Me.VistaMObra.OptionsCustomization.AllowGroup = False
        Me.VistaMObra.OptionsSelection.MultiSelect = True
        Me.VistaMObra.OptionsView.ShowGroupPanel = False
        '
        'GridColumn4
        '
        Me.GridColumn4.Caption = "nombre"
        Me.GridColumn4.Name = "GridColumn4"
        Me.GridColumn4.Visible = True
        Me.GridColumn4.VisibleIndex = 0
        Me.GridColumn4.Width = 30
        '
        'GridColumn5
        '
        Me.GridColumn5.Caption = "descripcio"
        Me.GridColumn5.Name = "GridColumn5"
        Me.GridColumn5.Visible = True
        Me.GridColumn5.VisibleIndex = 1
        Me.GridColumn5.Width = 140
        '
        'GridColumn6
        '
        Me.GridColumn6.Caption = "Unidad"
        Me.GridColumn6.Name = "GridColumn6"
        Me.GridColumn6.Visible = True
        Me.GridColumn6.VisibleIndex = 2
        Me.GridColumn6.Width = 20
        '
        'GridColumn23
        '
        Me.GridColumn23.Caption = "Precio"
        Me.GridColumn23.FieldName = "Precio"
        Me.GridColumn23.Name = "GridColumn23"
        Me.GridColumn23.Visible = True
        Me.GridColumn23.VisibleIndex = 3
        '
        'GridEquipos
        '
        Me.GridEquipos.EmbeddedNavigator.Name = ""
        Me.GridEquipos.Location = New System.Drawing.Point(344, 207)
        Me.GridEquipos.MainView = Me.VistaEquipos
        Me.GridEquipos.Name = "GridEquipos"
        Me.GridEquipos.Size = New System.Drawing.Size(160, 103)
        Me.GridEquipos.TabIndex = 6
        Me.GridEquipos.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.VistaEquipos})
        Me.GridEquipos.Visible = False
        '
        'VistaEquipos
        '
        Me.VistaEquipos.Appearance.FocusedCell.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.VistaEquipos.Appearance.FocusedCell.ForeColor = System.Drawing.SystemColors.ControlText
        Me.VistaEquipos.Appearance.FocusedCell.Options.UseBackColor = True
        Me.VistaEquipos.Appearance.FocusedCell.Options.UseForeColor = True
        Me.VistaEquipos.Appearance.FocusedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.VistaEquipos.Appearance.FocusedRow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.VistaEquipos.Appearance.FocusedRow.Options.UseBackColor = True
        Me.VistaEquipos.Appearance.FocusedRow.Options.UseForeColor = True
        Me.VistaEquipos.Appearance.Row.BackColor = System.Drawing.SystemColors.HighlightText
        Me.VistaEquipos.Appearance.Row.BackColor2 = System.Drawing.Color.White
        Me.VistaEquipos.Appearance.Row.Options.UseBackColor = True
        Me.VistaEquipos.Appearance.SelectedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.VistaEquipos.Appearance.SelectedRow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.VistaEquipos.Appearance.SelectedRow.Options.UseBackColor = True
        Me.VistaEquipos.Appearance.SelectedRow.Options.UseForeColor = True
        Me.VistaEquipos.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn7, Me.GridColumn8, Me.GridColumn9, Me.GridColumn25})
        Me.VistaEquipos.GridControl = Me.GridEquipos
        Me.VistaEquipos.GroupPanelText = "Arrastre una columna aqui para agrupar"
        Me.VistaEquipos.Name = "VistaEquipos"
        Me.VistaEquipos.OptionsBehavior.Editable = False
        Me.VistaEquipos.OptionsCustomization.AllowFilter = False
        Me.VistaEquipos.OptionsSelection.MultiSelect = True
        Me.VistaEquipos.OptionsView.ShowGroupPanel = False
        '
        'GridColumn7
        '
        Me.GridColumn7.Caption = "nombre"
        Me.GridColumn7.Name = "GridColumn7"
        Me.GridColumn7.Visible = True
        Me.GridColumn7.VisibleIndex = 0
        Me.GridColumn7.Width = 30
        '
        'GridColumn8
        '
        Me.GridColumn8.Caption = "descripcio"
        Me.GridColumn8.Name = "GridColumn8"
        Me.GridColumn8.Visible = True
        Me.GridColumn8.VisibleIndex = 1
        Me.GridColumn8.Width = 140
        '
        'GridColumn9
        '
        Me.GridColumn9.Caption = "Unidad"
        Me.GridColumn9.Name = "GridColumn9"
        Me.GridColumn9.Visible = True
        Me.GridColumn9.VisibleIndex = 2
        Me.GridColumn9.Width = 20
        '
        'GridColumn25
        '
        Me.GridColumn25.Caption = "Precio"
        Me.GridColumn25.FieldName = "Precio"
        Me.GridColumn25.Name = "GridColumn25"
        Me.GridColumn25.Visible = True
        Me.GridColumn25.VisibleIndex = 3
        '
        'GridAuxiliares
        '
        Me.GridAuxiliares.EmbeddedNavigator.Name = ""
        Me.GridAuxiliares.Location = New System.Drawing.Point(152, 327)
        Me.GridAuxiliares.MainView = Me.VistaAuxiliares
        Me.GridAuxiliares.Name = "GridAuxiliares"
        Me.GridAuxiliares.Size = New System.Drawing.Size(152, 61)
        Me.GridAuxiliares.TabIndex = 7
        Me.GridAuxiliares.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.VistaAuxiliares})
        Me.GridAuxiliares.Visible = False
        '
        'VistaAuxiliares
        '
        Me.VistaAuxiliares.Appearance.FocusedCell.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.VistaAuxiliares.Appearance.FocusedCell.ForeColor = System.Drawing.SystemColors.ControlText
        Me.VistaAuxiliares.Appearance.FocusedCell.Options.UseBackColor = True
        Me.VistaAuxiliares.Appearance.FocusedCell.Options.UseForeColor = True
        Me.VistaAuxiliares.Appearance.FocusedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.VistaAuxiliares.Appearance.FocusedRow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.VistaAuxiliares.Appearance.FocusedRow.Options.UseBackColor = True
        Me.VistaAuxiliares.Appearance.FocusedRow.Options.UseForeColor = True
        Me.VistaAuxiliares.Appearance.Row.BackColor = System.Drawing.SystemColors.HighlightText
        Me.VistaAuxiliares.Appearance.Row.BackColor2 = System.Drawing.Color.White
        Me.VistaAuxiliares.Appearance.Row.Options.UseBackColor = True
        Me.VistaAuxiliares.Appearance.SelectedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.VistaAuxiliares.Appearance.SelectedRow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.VistaAuxiliares.Appearance.SelectedRow.Options.UseBackColor = True
        Me.VistaAuxiliares.Appearance.SelectedRow.Options.UseForeColor = True
        Me.VistaAuxiliares.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn10, Me.GridColumn11, Me.GridColumn12, Me.GridColumn26})
        Me.VistaAuxiliares.GridControl = Me.GridAuxiliares
        Me.VistaAuxiliares.GroupPanelText = "Arrastre una columna aqui para agrupar"
        Me.VistaAuxiliares.Name = "VistaAuxiliares"
        Me.VistaAuxiliares.OptionsBehavior.Editable = False
        Me.VistaAuxiliares.OptionsCustomization.AllowFilter = False
        Me.VistaAuxiliares.OptionsSelection.MultiSelect = True
        Me.VistaAuxiliares.OptionsView.ShowGroupPanel = False
        '
        'GridColumn10
        '
        Me.GridColumn10.Caption = "nombre"
        Me.GridColumn10.Name = "GridColumn10"
        Me.GridColumn10.Visible = True
        Me.GridColumn10.VisibleIndex = 0
        Me.GridColumn10.Width = 30
        '
        'GridColumn11
        '
        Me.GridColumn11.Caption = "descripcio"
        Me.GridColumn11.Name = "GridColumn11"
        Me.GridColumn11.Visible = True
        Me.GridColumn11.VisibleIndex = 1
        Me.GridColumn11.Width = 140
        '
        'GridColumn12
        '
        Me.GridColumn12.Caption = "Unidad"
        Me.GridColumn12.Name = "GridColumn12"
        Me.GridColumn12.Visible = True
        Me.GridColumn12.VisibleIndex = 2
        Me.GridColumn12.Width = 20
        '
        'GridColumn26
        '
        Me.GridColumn26.Caption = "Precio"
        Me.GridColumn26.FieldName = "Precio"
        Me.GridColumn26.Name = "GridColumn26"
        Me.GridColumn26.Visible = True
        Me.GridColumn26.VisibleIndex = 3
        '
        'GridConceptos
        '
        Me.GridConceptos.EmbeddedNavigator.Name = ""
        Me.GridConceptos.Location = New System.Drawing.Point(344, 319)
        Me.GridConceptos.MainView = Me.VistaConceptos
        Me.GridConceptos.Name = "GridConceptos"
        Me.GridConceptos.Size = New System.Drawing.Size(160, 60)
        Me.GridConceptos.TabIndex = 8
        Me.GridConceptos.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.VistaConceptos})
        Me.GridConceptos.Visible = False
        '
        'VistaConceptos
        '
        Me.VistaConceptos.Appearance.FocusedCell.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.VistaConceptos.Appearance.FocusedCell.ForeColor = System.Drawing.SystemColors.ControlText
        Me.VistaConceptos.Appearance.FocusedCell.Options.UseBackColor = True
        Me.VistaConceptos.Appearance.FocusedCell.Options.UseForeColor = True
        Me.VistaConceptos.Appearance.FocusedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.VistaConceptos.Appearance.FocusedRow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.VistaConceptos.Appearance.FocusedRow.Options.UseBackColor = True
        Me.VistaConceptos.Appearance.FocusedRow.Options.UseForeColor = True
        Me.VistaConceptos.Appearance.Row.BackColor = System.Drawing.SystemColors.HighlightText
        Me.VistaConceptos.Appearance.Row.BackColor2 = System.Drawing.Color.White
        Me.VistaConceptos.Appearance.Row.Options.UseBackColor = True
        Me.VistaConceptos.Appearance.SelectedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.VistaConceptos.Appearance.SelectedRow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.VistaConceptos.Appearance.SelectedRow.Options.UseBackColor = True
        Me.VistaConceptos.Appearance.SelectedRow.Options.UseForeColor = True
        Me.VistaConceptos.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn13, Me.GridColumn14, Me.GridColumn15, Me.GridColumn27})
        Me.VistaConceptos.GridControl = Me.GridConceptos
        Me.VistaConceptos.GroupPanelText = "Arrastre una columna aqui para agrupar"
        Me.VistaConceptos.Name = "VistaConceptos"
        Me.VistaConceptos.OptionsBehavior.Editable = False
        Me.VistaConceptos.OptionsCustomization.AllowFilter = False
        Me.VistaConceptos.OptionsSelection.MultiSelect = True
        Me.VistaConceptos.OptionsView.ShowGroupPanel = False
        '
        'GridColumn13
        '
        Me.GridColumn13.Caption = "nombre"
        Me.GridColumn13.Name = "GridColumn13"
        Me.GridColumn13.Visible = True
        Me.GridColumn13.VisibleIndex = 0
        Me.GridColumn13.Width = 30
        '
        'GridColumn14
        '
        Me.GridColumn14.Caption = "descripcio"
        Me.GridColumn14.Name = "GridColumn14"
        Me.GridColumn14.Visible = True
        Me.GridColumn14.VisibleIndex = 1
        Me.GridColumn14.Width = 140
        '
        'GridColumn15
        '
        Me.GridColumn15.Caption = "Unidad"
        Me.GridColumn15.Name = "GridColumn15"
        Me.GridColumn15.Visible = True
        Me.GridColumn15.VisibleIndex = 2
        Me.GridColumn15.Width = 20
        '
        'GridColumn27
        '
        Me.GridColumn27.Caption = "Precio"
        Me.GridColumn27.FieldName = "Precio"
        Me.GridColumn27.Name = "GridColumn27"
        Me.GridColumn27.Visible = True
        Me.GridColumn27.VisibleIndex = 3
        '
        'GridColumn16
        '
        Me.GridColumn16.Caption = "nombre"
        Me.GridColumn16.Name = "GridColumn16"
        Me.GridColumn16.Visible = True
        Me.GridColumn16.VisibleIndex = 0
        Me.GridColumn16.Width = 33
        '
        'GridColumn17
        '
        Me.GridColumn17.Caption = "descripcio"
        Me.GridColumn17.Name = "GridColumn17"
        Me.GridColumn17.Visible = True
        Me.GridColumn17.VisibleIndex = 1
        Me.GridColumn17.Width = 140
        '
        'GridColumn18
        '
        Me.GridColumn18.Caption = "Unidad"
        Me.GridColumn18.Name = "GridColumn18"
        Me.GridColumn18.Visible = True
        Me.GridColumn18.VisibleIndex = 2
        Me.GridColumn18.Width = 20
        '
        'Obras
        '
        Me.Obras.Controls.Add(Me.cbxTipoBusqueda)
        Me.Obras.Controls.Add(Me.ComboCap)
        Me.Obras.Controls.Add(Me.cbxEn)
        Me.Obras.Controls.Add(Me.rbEn)
        Me.Obras.Controls.Add(Me.rbPor)
        Me.Obras.Controls.Add(Me.TxtCap)
        Me.Obras.Controls.Add(Me.CombTO)
        Me.Obras.Controls.Add(Me.TxtTO)
        Me.Obras.Controls.Add(Me.ComboObra)
        Me.Obras.Controls.Add(Me.TxtObra)
        Me.Obras.Controls.Add(Me.btnBuscar)
        Me.Obras.Controls.Add(Me.txtBusqueda)
        Me.Obras.Controls.Add(Me.btnAbajo)
        Me.Obras.Controls.Add(Me.btnArriba)
        Me.Obras.Location = New System.Drawing.Point(104, 9)
        Me.Obras.Name = "Obras"
        Me.Obras.Size = New System.Drawing.Size(568, 77)
        Me.Obras.TabIndex = 9
        Me.Obras.TabStop = False
        '
        'cbxTipoBusqueda
        '
        Me.cbxTipoBusqueda.Items.AddRange(New Object() {"Clave", "Descripción"})
        Me.cbxTipoBusqueda.Location = New System.Drawing.Point(290, 46)
        Me.cbxTipoBusqueda.Name = "cbxTipoBusqueda"
        Me.cbxTipoBusqueda.Size = New System.Drawing.Size(88, 21)
        Me.cbxTipoBusqueda.TabIndex = 12
        '
        'ComboCap
        '
        Me.ComboCap.DropDownWidth = 200
        Me.ComboCap.Location = New System.Drawing.Point(416, 14)
        Me.ComboCap.Name = "ComboCap"
        Me.ComboCap.Size = New System.Drawing.Size(128, 21)
        Me.ComboCap.TabIndex = 5
        '
        'cbxEn
        '
        Me.cbxEn.Items.AddRange(New Object() {"Clave", "Descripción"})
        Me.cbxEn.Location = New System.Drawing.Point(416, 47)
        Me.cbxEn.Name = "cbxEn"
        Me.cbxEn.Size = New System.Drawing.Size(80, 21)
        Me.cbxEn.TabIndex = 19
        '
        'rbEn
        '
        Me.rbEn.Location = New System.Drawing.Point(384, 46)
        Me.rbEn.Name = "rbEn"
        Me.rbEn.Size = New System.Drawing.Size(40, 26)
        Me.rbEn.TabIndex = 18
        Me.rbEn.Text = "En"
        '
        'rbPor
        '
        Me.rbPor.Location = New System.Drawing.Point(246, 46)
        Me.rbPor.Name = "rbPor"
        Me.rbPor.Size = New System.Drawing.Size(54, 26)
        Me.rbPor.TabIndex = 17
        Me.rbPor.Text = "Por"
        '
        'TxtCap
        '
        Me.TxtCap.Location = New System.Drawing.Point(393, 17)
        Me.TxtCap.Name = "TxtCap"
        Me.TxtCap.Size = New System.Drawing.Size(40, 19)
        Me.TxtCap.TabIndex = 4
        Me.TxtCap.Text = "CA"
        '
        'CombTO
        '
        Me.CombTO.DropDownWidth = 200
        Me.CombTO.Location = New System.Drawing.Point(232, 15)
        Me.CombTO.Name = "CombTO"
        Me.CombTO.Size = New System.Drawing.Size(146, 21)
        Me.CombTO.TabIndex = 3
        '
        'TxtTO
        '
        Me.TxtTO.Location = New System.Drawing.Point(196, 17)
        Me.TxtTO.Name = "TxtTO"
        Me.TxtTO.Size = New System.Drawing.Size(30, 19)
        Me.TxtTO.TabIndex = 2
        Me.TxtTO.Text = "TO"
        '
        'ComboObra
        '
        Me.ComboObra.Location = New System.Drawing.Point(40, 15)
        Me.ComboObra.Name = "ComboObra"
        Me.ComboObra.Size = New System.Drawing.Size(150, 21)
        Me.ComboObra.TabIndex = 1
        Me.ComboObra.Text = "ComboBox1"
        '
        'TxtObra
        '
        Me.TxtObra.Location = New System.Drawing.Point(8, 17)
        Me.TxtObra.Name = "TxtObra"
        Me.TxtObra.Size = New System.Drawing.Size(40, 17)
        Me.TxtObra.TabIndex = 0
        Me.TxtObra.Text = "Obra"
        '
        'btnBuscar
        '
        Me.btnBuscar.Location = New System.Drawing.Point(8, 43)
        Me.btnBuscar.Name = "btnBuscar"
        Me.btnBuscar.Size = New System.Drawing.Size(56, 25)
        Me.btnBuscar.TabIndex = 16
        Me.btnBuscar.Text = "Buscar"
        '
        'txtBusqueda
        '
        Me.txtBusqueda.Location = New System.Drawing.Point(72, 43)
        Me.txtBusqueda.Name = "txtBusqueda"
        Me.txtBusqueda.Size = New System.Drawing.Size(120, 20)
        Me.txtBusqueda.TabIndex = 11
        '
        'btnAbajo
        '
        Me.btnAbajo.ImageIndex = 0
        Me.btnAbajo.ImageList = Me.ImageList1
        Me.btnAbajo.Location = New System.Drawing.Point(192, 43)
        Me.btnAbajo.Name = "btnAbajo"
        Me.btnAbajo.Size = New System.Drawing.Size(24, 26)
        Me.btnAbajo.TabIndex = 13
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        '
        'btnArriba
        '
        Me.btnArriba.ImageIndex = 1
        Me.btnArriba.ImageList = Me.ImageList1
        Me.btnArriba.Location = New System.Drawing.Point(216, 43)
        Me.btnArriba.Name = "btnArriba"
        Me.btnArriba.Size = New System.Drawing.Size(24, 26)
        Me.btnArriba.TabIndex = 14
        '
        'SimpleButton1
        '
        Me.SimpleButton1.Location = New System.Drawing.Point(488, 474)
        Me.SimpleButton1.Name = "SimpleButton1"
        Me.SimpleButton1.Size = New System.Drawing.Size(72, 26)
        Me.SimpleButton1.TabIndex = 10
        Me.SimpleButton1.Text = "Aceptar"
        '
        'SimpleButton2
        '
        Me.SimpleButton2.Location = New System.Drawing.Point(576, 474)
        Me.SimpleButton2.Name = "SimpleButton2"
        Me.SimpleButton2.Size = New System.Drawing.Size(72, 25)
        Me.SimpleButton2.TabIndex = 11
        Me.SimpleButton2.Text = "Cancelar"
        '
        'GridTodos
        '
        Me.GridTodos.EmbeddedNavigator.Name = ""
        Me.GridTodos.Location = New System.Drawing.Point(216, 396)
        Me.GridTodos.MainView = Me.VistaTodos
        Me.GridTodos.Name = "GridTodos"
        Me.GridTodos.Size = New System.Drawing.Size(152, 69)
        Me.GridTodos.TabIndex = 12
        Me.GridTodos.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.VistaTodos})
        Me.GridTodos.Visible = False
        '
        'VistaTodos
        '
        Me.VistaTodos.Appearance.FocusedCell.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.VistaTodos.Appearance.FocusedCell.ForeColor = System.Drawing.SystemColors.ControlText
        Me.VistaTodos.Appearance.FocusedCell.Options.UseBackColor = True
        Me.VistaTodos.Appearance.FocusedCell.Options.UseForeColor = True
        Me.VistaTodos.Appearance.FocusedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.VistaTodos.Appearance.FocusedRow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.VistaTodos.Appearance.FocusedRow.Options.UseBackColor = True
        Me.VistaTodos.Appearance.FocusedRow.Options.UseForeColor = True
        Me.VistaTodos.Appearance.Row.BackColor = System.Drawing.SystemColors.HighlightText
        Me.VistaTodos.Appearance.Row.BackColor2 = System.Drawing.Color.White
        Me.VistaTodos.Appearance.Row.Options.UseBackColor = True
        Me.VistaTodos.Appearance.SelectedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.VistaTodos.Appearance.SelectedRow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.VistaTodos.Appearance.SelectedRow.Options.UseBackColor = True
        Me.VistaTodos.Appearance.SelectedRow.Options.UseForeColor = True
        Me.VistaTodos.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.GridColumn19, Me.GridColumn20, Me.GridColumn21, Me.GridColumn22, Me.GridColumn28})
        Me.VistaTodos.GridControl = Me.GridTodos
        Me.VistaTodos.GroupFooterShowMode = DevExpress.XtraGrid.Views.Grid.GroupFooterShowMode.Hidden
        Me.VistaTodos.Name = "VistaTodos"
        Me.VistaTodos.OptionsBehavior.AllowIncrementalSearch = True
        Me.VistaTodos.OptionsBehavior.Editable = False
        Me.VistaTodos.OptionsCustomization.AllowFilter = False
        Me.VistaTodos.OptionsCustomization.AllowGroup = False
        Me.VistaTodos.OptionsMenu.EnableColumnMenu = False
        Me.VistaTodos.OptionsMenu.EnableFooterMenu = False
        Me.VistaTodos.OptionsMenu.EnableGroupPanelMenu = False
        Me.VistaTodos.OptionsSelection.MultiSelect = True
        Me.VistaTodos.OptionsView.ShowGroupPanel = False
        Me.VistaTodos.ViewCaption = "Todos"
        '
        'GridColumn19
        '
        Me.GridColumn19.Caption = "nombre"
        Me.GridColumn19.Name = "GridColumn19"
        Me.GridColumn19.Visible = True
        Me.GridColumn19.VisibleIndex = 0
        Me.GridColumn19.Width = 20
        '
        'GridColumn20
        '
        Me.GridColumn20.Caption = "descripcio"
        Me.GridColumn20.Name = "GridColumn20"
        Me.GridColumn20.Visible = True
        Me.GridColumn20.VisibleIndex = 1
        Me.GridColumn20.Width = 102
        '
        'GridColumn21
        '
        Me.GridColumn21.Caption = "Unidad"
        Me.GridColumn21.Name = "GridColumn21"
        Me.GridColumn21.Visible = True
        Me.GridColumn21.VisibleIndex = 2
        Me.GridColumn21.Width = 24
        '
        'GridColumn22
        '
        Me.GridColumn22.Caption = "Prefijo"
        Me.GridColumn22.Name = "GridColumn22"
        '
        'GridColumn28
        '
        Me.GridColumn28.Caption = "Precio"
        Me.GridColumn28.FieldName = "Precio"
        Me.GridColumn28.Name = "GridColumn28"
        Me.GridColumn28.Visible = True
        Me.GridColumn28.VisibleIndex = 3
        '
        'Seleccion_Conceptos
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(678, 512)
        Me.Controls.Add(Me.GridTodos)
        Me.Controls.Add(Me.SimpleButton2)
        Me.Controls.Add(Me.GridHerramientas)
        Me.Controls.Add(Me.GridMObra)
        Me.Controls.Add(Me.GridEquipos)
        Me.Controls.Add(Me.GridAuxiliares)
        Me.Controls.Add(Me.GridConceptos)
        Me.Controls.Add(Me.SimpleButton1)
        Me.Controls.Add(Me.Obras)
        Me.Controls.Add(Me.GridMateriales)
        Me.Controls.Add(Me.Sel_Catalogos)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.LookAndFeel.SkinName = "Money Twins"
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.MinimizeBox = False
        Me.Name = "Seleccion_Conceptos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Recursos"
        CType(Me.Sel_Catalogos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridMateriales, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VistaMateriales, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridHerramientas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VistaHerramientas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridMObra, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VistaMObra, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridEquipos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VistaEquipos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridAuxiliares, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VistaAuxiliares, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridConceptos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VistaConceptos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Obras.ResumeLayout(False)
        Me.Obras.PerformLayout()
        CType(Me.GridTodos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VistaTodos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
