Partial Class BuscarMatriz
	Inherits System.Windows.Forms.Form

	'Form reemplaza a Dispose para limpiar la lista de componentes.
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	Private components As System.ComponentModel.IContainer

	Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
	Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
	Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
	Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
	Friend WithEvents colFullName As DevExpress.XtraTreeList.Columns.TreeListColumn
	Friend WithEvents Bar3 As DevExpress.XtraBars.Bar
	Friend WithEvents Modificar As DevExpress.XtraBars.BarButtonItem
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
	Friend WithEvents Panel2 As System.Windows.Forms.Panel
	Friend WithEvents Nombre As System.Windows.Forms.ColumnHeader
	Friend WithEvents Carpeta As System.Windows.Forms.ColumnHeader
	Friend WithEvents TextoABuscar As DevExpress.XtraEditors.TextEdit
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Lista_Resultado As System.Windows.Forms.ListView
	Friend WithEvents BotonBuscar As DevExpress.XtraEditors.SimpleButton
	Friend WithEvents IncluirSubDirectorios As System.Windows.Forms.CheckBox
	Friend WithEvents Info As System.Windows.Forms.Label
	Friend WithEvents Imagenes_chicas As System.Windows.Forms.ImageList
	Friend WithEvents Imagenes_Grandes As System.Windows.Forms.ImageList
	Friend WithEvents MenuResultados As System.Windows.Forms.ContextMenu
	Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
	Friend WithEvents Menu_VerLista As System.Windows.Forms.MenuItem
	Friend WithEvents Menu_VerDetalles As System.Windows.Forms.MenuItem
	Friend WithEvents MenuVer_IconosChicos As System.Windows.Forms.MenuItem
	Friend WithEvents MenuVer_IconosGrandes As System.Windows.Forms.MenuItem
	Friend WithEvents MenuUtilizar As System.Windows.Forms.MenuItem
	Friend WithEvents MenuDiseniar As System.Windows.Forms.MenuItem
	Friend WithEvents BarraProgreso As System.Windows.Forms.ProgressBar
	Friend WithEvents BotonDetener As DevExpress.XtraEditors.SimpleButton
	Friend WithEvents Panel_ParametrosBusqueda As System.Windows.Forms.Panel
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents ComboUnidades As DevExpress.XtraEditors.ImageComboBoxEdit
	Friend WithEvents Imagenes_Unidades As System.Windows.Forms.ImageList
	Friend WithEvents MenuEliminar As System.Windows.Forms.MenuItem
	Friend WithEvents BotonTitulo As System.Windows.Forms.Button
	Friend WithEvents MenuObtenerControl As System.Windows.Forms.MenuItem
	Friend WithEvents Sep1 As System.Windows.Forms.MenuItem
	Friend WithEvents Sep2 As System.Windows.Forms.MenuItem
	Friend WithEvents Sep3 As System.Windows.Forms.MenuItem

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(BuscarMatriz))
		Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl
		Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl
		Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl
		Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl
		Me.colFullName = New DevExpress.XtraTreeList.Columns.TreeListColumn
		Me.Bar3 = New DevExpress.XtraBars.Bar
		Me.Modificar = New DevExpress.XtraBars.BarButtonItem
		Me.Panel1 = New System.Windows.Forms.Panel
		Me.BotonTitulo = New System.Windows.Forms.Button
		Me.Panel_ParametrosBusqueda = New System.Windows.Forms.Panel
		Me.ComboUnidades = New DevExpress.XtraEditors.ImageComboBoxEdit
		Me.Imagenes_Unidades = New System.Windows.Forms.ImageList(Me.components)
		Me.BotonDetener = New DevExpress.XtraEditors.SimpleButton
		Me.IncluirSubDirectorios = New System.Windows.Forms.CheckBox
		Me.BotonBuscar = New DevExpress.XtraEditors.SimpleButton
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.TextoABuscar = New DevExpress.XtraEditors.TextEdit
		Me.Label1 = New System.Windows.Forms.Label
		Me.BarraProgreso = New System.Windows.Forms.ProgressBar
		Me.Info = New System.Windows.Forms.Label
		Me.Imagenes_chicas = New System.Windows.Forms.ImageList(Me.components)
		Me.Splitter1 = New System.Windows.Forms.Splitter
		Me.Panel2 = New System.Windows.Forms.Panel
		Me.Lista_Resultado = New System.Windows.Forms.ListView
		Me.Nombre = New System.Windows.Forms.ColumnHeader
		Me.Carpeta = New System.Windows.Forms.ColumnHeader
		Me.MenuResultados = New System.Windows.Forms.ContextMenu
		Me.MenuItem1 = New System.Windows.Forms.MenuItem
		Me.Menu_VerLista = New System.Windows.Forms.MenuItem
		Me.Menu_VerDetalles = New System.Windows.Forms.MenuItem
		Me.MenuVer_IconosChicos = New System.Windows.Forms.MenuItem
		Me.MenuVer_IconosGrandes = New System.Windows.Forms.MenuItem
		Me.Sep1 = New System.Windows.Forms.MenuItem
		Me.MenuUtilizar = New System.Windows.Forms.MenuItem
		Me.MenuDiseniar = New System.Windows.Forms.MenuItem
		Me.Sep2 = New System.Windows.Forms.MenuItem
		Me.MenuEliminar = New System.Windows.Forms.MenuItem
		Me.Sep3 = New System.Windows.Forms.MenuItem
		Me.MenuObtenerControl = New System.Windows.Forms.MenuItem
		Me.Imagenes_Grandes = New System.Windows.Forms.ImageList(Me.components)
		Me.Panel1.SuspendLayout()
		Me.Panel_ParametrosBusqueda.SuspendLayout()
		CType(Me.ComboUnidades.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.TextoABuscar.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Panel2.SuspendLayout()
		Me.SuspendLayout()
		'
		'colFullName
		'
		Me.colFullName.Caption = "Name"
		Me.colFullName.FieldName = "FullName"
		Me.colFullName.Name = "colFullName"
		'
		'Bar3
		'
		Me.Bar3.Appearance.BackColor = System.Drawing.Color.FromArgb(200, 235, 254)
		Me.Bar3.Appearance.BackColor2 = System.Drawing.Color.FromArgb(129, 169, 226)
		Me.Bar3.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
		Me.Bar3.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
		Me.Bar3.Appearance.Options.UseBackColor = True
		Me.Bar3.Appearance.Options.UseFont = True
		Me.Bar3.BarName = "View"
		Me.Bar3.DockCol = 0
		Me.Bar3.DockRow = 0
		Me.Bar3.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
		Me.Bar3.OptionsBar.AllowQuickCustomization = False
		Me.Bar3.Text = "View"
		'
		'Modificar
		'
		Me.Modificar.Caption = "Modificar"
		Me.Modificar.CategoryGuid = New System.Guid("24709f65-b7d6-48d8-abde-28452b21ce65")
		Me.Modificar.Hint = "Modificar"
		Me.Modificar.Id = 37
		Me.Modificar.ImageIndex = 0
		Me.Modificar.Name = "Modificar"
		'
		'Panel1
		'
		Me.Panel1.BackColor = System.Drawing.Color.FromArgb(129, 169, 226)
		Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.BotonTitulo, Me.Panel_ParametrosBusqueda})
		Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(256, 380)
		Me.Panel1.TabIndex = 18
		'
		'BotonTitulo
		'
		Me.BotonTitulo.BackColor = System.Drawing.Color.FromArgb(224, 224, 224)
		Me.BotonTitulo.Dock = System.Windows.Forms.DockStyle.Top
		Me.BotonTitulo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.BotonTitulo.Name = "BotonTitulo"
		Me.BotonTitulo.Size = New System.Drawing.Size(252, 24)
		Me.BotonTitulo.TabIndex = 1
		Me.BotonTitulo.Text = "Asistente para Búsqueda"
		'
		'Panel_ParametrosBusqueda
		'
		Me.Panel_ParametrosBusqueda.BackColor = System.Drawing.Color.White
		Me.Panel_ParametrosBusqueda.Controls.AddRange(New System.Windows.Forms.Control() {Me.ComboUnidades, Me.BotonDetener, Me.IncluirSubDirectorios, Me.BotonBuscar, Me.Label3, Me.Label2, Me.TextoABuscar, Me.Label1, Me.BarraProgreso, Me.Info})
		Me.Panel_ParametrosBusqueda.Location = New System.Drawing.Point(8, 40)
		Me.Panel_ParametrosBusqueda.Name = "Panel_ParametrosBusqueda"
		Me.Panel_ParametrosBusqueda.Size = New System.Drawing.Size(232, 320)
		Me.Panel_ParametrosBusqueda.TabIndex = 0
		'
		'ComboUnidades
		'
		Me.ComboUnidades.EditValue = ""
		Me.ComboUnidades.Location = New System.Drawing.Point(16, 136)
		Me.ComboUnidades.Name = "ComboUnidades"
		Me.ComboUnidades.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Flat
		Me.ComboUnidades.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
		Me.ComboUnidades.Properties.LargeImages = Me.Imagenes_Unidades
		Me.ComboUnidades.Properties.SmallImages = Me.Imagenes_Unidades
		Me.ComboUnidades.Size = New System.Drawing.Size(200, 22)
		Me.ComboUnidades.TabIndex = 11
		'
		'Imagenes_Unidades
		'
		Me.Imagenes_Unidades.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
		Me.Imagenes_Unidades.ImageSize = New System.Drawing.Size(16, 16)
		Me.Imagenes_Unidades.ImageStream = CType(resources.GetObject("Imagenes_Unidades.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.Imagenes_Unidades.TransparentColor = System.Drawing.Color.Transparent
		'
		'BotonDetener
		'
		Me.BotonDetener.Location = New System.Drawing.Point(144, 280)
		Me.BotonDetener.Name = "BotonDetener"
		Me.BotonDetener.TabIndex = 9
		Me.BotonDetener.Text = "Detener"
		Me.BotonDetener.Visible = False
		'
		'IncluirSubDirectorios
		'
		Me.IncluirSubDirectorios.Checked = True
		Me.IncluirSubDirectorios.CheckState = System.Windows.Forms.CheckState.Checked
		Me.IncluirSubDirectorios.Location = New System.Drawing.Point(16, 168)
		Me.IncluirSubDirectorios.Name = "IncluirSubDirectorios"
		Me.IncluirSubDirectorios.Size = New System.Drawing.Size(200, 24)
		Me.IncluirSubDirectorios.TabIndex = 7
		Me.IncluirSubDirectorios.Text = "Incluir Subdirectorios"
		'
		'BotonBuscar
		'
		Me.BotonBuscar.Location = New System.Drawing.Point(144, 200)
		Me.BotonBuscar.Name = "BotonBuscar"
		Me.BotonBuscar.TabIndex = 6
		Me.BotonBuscar.Text = "Busqueda"
		'
		'Label3
		'
		Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.764706!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.Location = New System.Drawing.Point(16, 120)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(168, 16)
		Me.Label3.TabIndex = 5
		Me.Label3.Text = "Buscar en:"
		'
		'Label2
		'
		Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.764706!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.Location = New System.Drawing.Point(16, 64)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(200, 24)
		Me.Label2.TabIndex = 4
		Me.Label2.Text = "Todo o parte del nombre a buscar:"
		'
		'TextoABuscar
		'
		Me.TextoABuscar.EditValue = ""
		Me.TextoABuscar.Location = New System.Drawing.Point(16, 88)
		Me.TextoABuscar.Name = "TextoABuscar"
		Me.TextoABuscar.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Flat
		Me.TextoABuscar.Size = New System.Drawing.Size(200, 22)
		Me.TextoABuscar.TabIndex = 3
		'
		'Label1
		'
		Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.764706!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.Location = New System.Drawing.Point(16, 16)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(168, 32)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "Buscar según los siguientes criterios"
		'
		'BarraProgreso
		'
		Me.BarraProgreso.Location = New System.Drawing.Point(8, 256)
		Me.BarraProgreso.Name = "BarraProgreso"
		Me.BarraProgreso.Size = New System.Drawing.Size(208, 12)
		Me.BarraProgreso.TabIndex = 1
		Me.BarraProgreso.Visible = False
		'
		'Info
		'
		Me.Info.Location = New System.Drawing.Point(16, 200)
		Me.Info.Name = "Info"
		Me.Info.Size = New System.Drawing.Size(208, 48)
		Me.Info.TabIndex = 8
		'
		'Imagenes_chicas
		'
		Me.Imagenes_chicas.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
		Me.Imagenes_chicas.ImageSize = New System.Drawing.Size(16, 16)
		Me.Imagenes_chicas.ImageStream = CType(resources.GetObject("Imagenes_chicas.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.Imagenes_chicas.TransparentColor = System.Drawing.Color.Transparent
		'
		'Splitter1
		'
		Me.Splitter1.BackColor = System.Drawing.Color.FromArgb(129, 169, 226)
		Me.Splitter1.Location = New System.Drawing.Point(256, 0)
		Me.Splitter1.Name = "Splitter1"
		Me.Splitter1.Size = New System.Drawing.Size(3, 380)
		Me.Splitter1.TabIndex = 19
		Me.Splitter1.TabStop = False
		'
		'Panel2
		'
		Me.Panel2.Controls.AddRange(New System.Windows.Forms.Control() {Me.Lista_Resultado})
		Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
		Me.Panel2.Location = New System.Drawing.Point(259, 0)
		Me.Panel2.Name = "Panel2"
		Me.Panel2.Size = New System.Drawing.Size(333, 380)
		Me.Panel2.TabIndex = 20
		'
		'Lista_Resultado
		'
		Me.Lista_Resultado.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Nombre, Me.Carpeta})
		Me.Lista_Resultado.ContextMenu = Me.MenuResultados
		Me.Lista_Resultado.Dock = System.Windows.Forms.DockStyle.Fill
		Me.Lista_Resultado.HideSelection = False
		Me.Lista_Resultado.LargeImageList = Me.Imagenes_Grandes
		Me.Lista_Resultado.MultiSelect = False
		Me.Lista_Resultado.Name = "Lista_Resultado"
		Me.Lista_Resultado.Size = New System.Drawing.Size(333, 380)
		Me.Lista_Resultado.SmallImageList = Me.Imagenes_chicas
		Me.Lista_Resultado.StateImageList = Me.Imagenes_chicas
		Me.Lista_Resultado.TabIndex = 0
		Me.Lista_Resultado.View = System.Windows.Forms.View.Details
		'
		'Nombre
		'
		Me.Nombre.Text = "Nombre"
		Me.Nombre.Width = 157
		'
		'Carpeta
		'
		Me.Carpeta.Text = "Carpeta"
		Me.Carpeta.Width = 172
		'
		'MenuResultados
		'
		Me.MenuResultados.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1, Me.Sep1, Me.MenuUtilizar, Me.MenuDiseniar, Me.Sep2, Me.MenuEliminar, Me.Sep3, Me.MenuObtenerControl})
		'
		'MenuItem1
		'
		Me.MenuItem1.Index = 0
		Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Menu_VerLista, Me.Menu_VerDetalles, Me.MenuVer_IconosChicos, Me.MenuVer_IconosGrandes})
		Me.MenuItem1.Text = "Ver"
		'
		'Menu_VerLista
		'
		Me.Menu_VerLista.Index = 0
		Me.Menu_VerLista.Text = "Lista"
		'
		'Menu_VerDetalles
		'
		Me.Menu_VerDetalles.Checked = True
		Me.Menu_VerDetalles.Index = 1
		Me.Menu_VerDetalles.Text = "Detalles"
		'
		'MenuVer_IconosChicos
		'
		Me.MenuVer_IconosChicos.Index = 2
		Me.MenuVer_IconosChicos.Text = "Iconos Pequeños"
		'
		'MenuVer_IconosGrandes
		'
		Me.MenuVer_IconosGrandes.Index = 3
		Me.MenuVer_IconosGrandes.Text = "Iconos Grandes"
		'
		'Sep1
		'
		Me.Sep1.Index = 1
		Me.Sep1.Text = "-"
		'
		'MenuUtilizar
		'
		Me.MenuUtilizar.Index = 2
		Me.MenuUtilizar.Text = "&Utilizar"
		'
		'MenuDiseniar
		'
		Me.MenuDiseniar.Index = 3
		Me.MenuDiseniar.Text = "&Diseñar"
		'
		'Sep2
		'
		Me.Sep2.Index = 4
		Me.Sep2.Text = "-"
		'
		'MenuEliminar
		'
		Me.MenuEliminar.Index = 5
		Me.MenuEliminar.Text = "&Eliminar"
		'
		'Sep3
		'
		Me.Sep3.Index = 6
		Me.Sep3.Text = "-"
		'
		'MenuObtenerControl
		'
		Me.MenuObtenerControl.Index = 7
		Me.MenuObtenerControl.Text = "&Insertar Control"
		'
		'Imagenes_Grandes
		'
		Me.Imagenes_Grandes.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
		Me.Imagenes_Grandes.ImageSize = New System.Drawing.Size(24, 24)
		Me.Imagenes_Grandes.ImageStream = CType(resources.GetObject("Imagenes_Grandes.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.Imagenes_Grandes.TransparentColor = System.Drawing.Color.Transparent
		'
		'BuscarMatriz
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(592, 380)
		Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel2, Me.Splitter1, Me.Panel1, Me.barDockControlTop, Me.barDockControlBottom, Me.barDockControlLeft, Me.barDockControlRight})
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MinimizeBox = False
		Me.Name = "BuscarMatriz"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Buscar Elementos"
		Me.Panel1.ResumeLayout(False)
		Me.Panel_ParametrosBusqueda.ResumeLayout(False)
		CType(Me.ComboUnidades.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.TextoABuscar.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Panel2.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
End Class
