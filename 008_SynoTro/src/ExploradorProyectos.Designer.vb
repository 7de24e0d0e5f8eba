Imports FileAVI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExploradorProyectos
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
    Friend WithEvents Lista_Resultado As System.Windows.Forms.ListView
    Friend WithEvents Nombre As System.Windows.Forms.ColumnHeader
    Friend WithEvents Carpeta As System.Windows.Forms.ColumnHeader
    Friend WithEvents Ext As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnSubirNivel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ComboUnidades As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents GridConst As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents ColNombre As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColCarpeta As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColExt As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents Imagenes_Unidades As System.Windows.Forms.ImageList
    Friend WithEvents Imagenes_chicas As System.Windows.Forms.ImageList
    Friend WithEvents Imagenes_Grandes As System.Windows.Forms.ImageList
    Friend WithEvents MenuResultados As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_VerLista As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_VerDetalles As System.Windows.Forms.MenuItem
    Friend WithEvents MenuVer_IconosChicos As System.Windows.Forms.MenuItem
    Friend WithEvents MenuVer_IconosGrandes As System.Windows.Forms.MenuItem
    Friend WithEvents GridEnsamblados As DevExpress.XtraGrid.GridControl
    Friend WithEvents ColEnsambalado As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColBoton As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColDescripcion As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositorBoton As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents GridViewEns As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents ColDirectorio As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColClave As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents BtnGuardar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnCancelar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ColID As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColIDPad As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColNivel As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColIDUni As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColTip As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositorMemo As DevExpress.XtraEditors.Repository.RepositoryItemMemoExEdit
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PopupMenuGrid As DevExpress.XtraBars.PopupMenu
    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarButtonEliminar As DevExpress.XtraBars.BarButtonItem

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExploradorProyectos))
        Me.Lista_Resultado = New System.Windows.Forms.ListView()
        Me.Nombre = New System.Windows.Forms.ColumnHeader()
        Me.Carpeta = New System.Windows.Forms.ColumnHeader()
        Me.Ext = New System.Windows.Forms.ColumnHeader()
        Me.MenuResultados = New System.Windows.Forms.ContextMenu()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.Menu_VerLista = New System.Windows.Forms.MenuItem()
        Me.Menu_VerDetalles = New System.Windows.Forms.MenuItem()
        Me.MenuVer_IconosChicos = New System.Windows.Forms.MenuItem()
        Me.MenuVer_IconosGrandes = New System.Windows.Forms.MenuItem()
        Me.Imagenes_Grandes = New System.Windows.Forms.ImageList(Me.components)
        Me.Imagenes_chicas = New System.Windows.Forms.ImageList(Me.components)
        Me.btnSubirNivel = New DevExpress.XtraEditors.SimpleButton()
        Me.ComboUnidades = New DevExpress.XtraEditors.ImageComboBoxEdit()
        Me.Imagenes_Unidades = New System.Windows.Forms.ImageList(Me.components)
        Me.GridConst = New DevExpress.XtraGrid.GridControl()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ColNombre = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColCarpeta = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColExt = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.GridEnsamblados = New DevExpress.XtraGrid.GridControl()
        Me.GridViewEns = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ColID = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColIDUni = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColNivel = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColIDPad = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColTip = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColEnsambalado = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColClave = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColBoton = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositorBoton = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.ColDescripcion = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositorMemo = New DevExpress.XtraEditors.Repository.RepositoryItemMemoExEdit()
        Me.ColDirectorio = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.BarManager1 = New DevExpress.XtraBars.BarManager()
        Me.PopupMenuGrid = New DevExpress.XtraBars.PopupMenu()
        Me.BarButtonEliminar = New DevExpress.XtraBars.BarButtonItem()
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.BtnGuardar = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnCancelar = New DevExpress.XtraEditors.SimpleButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        CType(Me.ComboUnidades.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridConst, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridEnsamblados, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewEns, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositorBoton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositorMemo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupMenuGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Lista_Resultado
        '
        Me.Lista_Resultado.AllowDrop = True
        Me.Lista_Resultado.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Nombre, Me.Carpeta, Me.Ext})
        Me.Lista_Resultado.ContextMenu = Me.MenuResultados
        Me.Lista_Resultado.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.Lista_Resultado.HideSelection = False
        Me.Lista_Resultado.LargeImageList = Me.Imagenes_Grandes
        Me.Lista_Resultado.Location = New System.Drawing.Point(12, 64)
        Me.Lista_Resultado.MultiSelect = False
        Me.Lista_Resultado.Name = "Lista_Resultado"
        Me.Lista_Resultado.Size = New System.Drawing.Size(360, 200)
        Me.Lista_Resultado.SmallImageList = Me.Imagenes_chicas
        Me.Lista_Resultado.StateImageList = Me.Imagenes_chicas
        Me.Lista_Resultado.TabIndex = 2
        Me.Lista_Resultado.UseCompatibleStateImageBehavior = False
        Me.Lista_Resultado.View = System.Windows.Forms.View.List
        '
        'Nombre
        '
        Me.Nombre.Text = "Nombre"
        Me.Nombre.Width = 160
        '
        'Carpeta
        '
        Me.Carpeta.Text = "Carpeta"
        Me.Carpeta.Width = 500
        '
        'Ext
        '
        Me.Ext.Width = 5
        '
        'MenuResultados
        '
        Me.MenuResultados.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Menu_VerLista, Me.Menu_VerDetalles, Me.MenuVer_IconosChicos, Me.MenuVer_IconosGrandes})
        Me.MenuItem1.Text = "Ver"
        '
        'Menu_VerLista
        '
        Me.Menu_VerLista.Checked = True
        Me.Menu_VerLista.Index = 0
        Me.Menu_VerLista.Text = "Lista"
        '
        'Menu_VerDetalles
        '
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
        'Imagenes_Grandes
        '
        Me.Imagenes_Grandes.ImageStream = CType(resources.GetObject("Imagenes_Grandes.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Imagenes_Grandes.TransparentColor = System.Drawing.Color.Transparent
        Me.Imagenes_Grandes.Images.SetKeyName(0, "")
        Me.Imagenes_Grandes.Images.SetKeyName(1, "")
        Me.Imagenes_Grandes.Images.SetKeyName(2, "")
        Me.Imagenes_Grandes.Images.SetKeyName(3, "")
        '
        'Imagenes_chicas
        '
        Me.Imagenes_chicas.ImageStream = CType(resources.GetObject("Imagenes_chicas.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Imagenes_chicas.TransparentColor = System.Drawing.Color.Transparent
        Me.Imagenes_chicas.Images.SetKeyName(0, "")
        Me.Imagenes_chicas.Images.SetKeyName(1, "")
        Me.Imagenes_chicas.Images.SetKeyName(2, "")
        Me.Imagenes_chicas.Images.SetKeyName(3, "")
        '
        'btnSubirNivel
        '
        Me.btnSubirNivel.Image = CType(resources.GetObject("btnSubirNivel.Image"), System.Drawing.Image)
        Me.btnSubirNivel.Location = New System.Drawing.Point(472, 16)
        Me.btnSubirNivel.Name = "btnSubirNivel"
        Me.btnSubirNivel.Size = New System.Drawing.Size(32, 24)
        Me.btnSubirNivel.TabIndex = 17
        '
        'ComboUnidades
        '
        Me.ComboUnidades.EditValue = ""
        Me.ComboUnidades.Location = New System.Drawing.Point(80, 16)
        Me.ComboUnidades.Name = "ComboUnidades"
        Me.ComboUnidades.Properties.LargeImages = Me.Imagenes_Unidades
        Me.ComboUnidades.Properties.SmallImages = Me.Imagenes_Unidades
        Me.ComboUnidades.Size = New System.Drawing.Size(288, 20)
        Me.ComboUnidades.TabIndex = 16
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
        '
        'GridConst
        '
        Me.GridConst.EmbeddedNavigator.Name = ""
        Me.GridConst.Location = New System.Drawing.Point(164, 130)
        Me.GridConst.MainView = Me.GridView1
        Me.GridConst.Name = "GridConst"
        Me.GridConst.Size = New System.Drawing.Size(160, 80)
        Me.GridConst.TabIndex = 20
        Me.GridConst.Text = "GridControl1"
        Me.GridConst.Visible = False
        '
        'GridView1
        '
        Me.GridView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.ColNombre, Me.ColCarpeta, Me.ColExt})
        Me.GridView1.GridControl = Me.GridConst
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsCustomization.AllowFilter = False
        Me.GridView1.OptionsCustomization.AllowGroup = False
        Me.GridView1.OptionsCustomization.AllowSort = False
        Me.GridView1.OptionsMenu.EnableFooterMenu = False
        Me.GridView1.OptionsNavigation.AutoFocusNewRow = True
        Me.GridView1.OptionsNavigation.EnterMoveNextColumn = True
        Me.GridView1.OptionsView.ShowFilterPanel = False
        Me.GridView1.OptionsView.ShowGroupPanel = False
        Me.GridView1.ScrollStyle = DevExpress.XtraGrid.Views.Grid.ScrollStyleFlags.None
        Me.GridView1.ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.ShowAlways
        '
        'ColNombre
        '
        Me.ColNombre.Caption = "Nombre"
        Me.ColNombre.FieldName = "Nombre"
        Me.ColNombre.Name = "ColNombre"
        Me.ColNombre.VisibleIndex = 0
        '
        'ColCarpeta
        '
        Me.ColCarpeta.Caption = "Carpeta"
        Me.ColCarpeta.FieldName = "Carpeta"
        Me.ColCarpeta.Name = "ColCarpeta"
        '
        'ColExt
        '
        Me.ColExt.Caption = "Ext"
        Me.ColExt.FieldName = "Ext"
        Me.ColExt.Name = "ColExt"
        Me.ColExt.VisibleIndex = 1
        '
        'GridEnsamblados
        '
        Me.GridEnsamblados.AllowDrop = True
        Me.GridEnsamblados.EmbeddedNavigator.Name = ""
        Me.GridEnsamblados.Location = New System.Drawing.Point(396, 64)
        Me.GridEnsamblados.MainView = Me.GridViewEns
        Me.GridEnsamblados.MenuManager = Me.BarManager1
        Me.GridEnsamblados.Name = "GridEnsamblados"
        Me.BarManager1.SetPopupContextMenu(Me.GridEnsamblados, Me.PopupMenuGrid)
        Me.GridEnsamblados.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositorBoton, Me.RepositorMemo})
        Me.GridEnsamblados.Size = New System.Drawing.Size(360, 200)
        Me.GridEnsamblados.TabIndex = 21
        Me.GridEnsamblados.Text = "GridControl1"
        '
        'GridViewEns
        '
        Me.GridViewEns.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.ColID, Me.ColIDUni, Me.ColNivel, Me.ColIDPad, Me.ColTip, Me.ColEnsambalado, Me.ColClave, Me.ColBoton, Me.ColDescripcion, Me.ColDirectorio})
        Me.GridViewEns.GridControl = Me.GridEnsamblados
        Me.GridViewEns.Name = "GridViewEns"
        Me.GridViewEns.OptionsCustomization.AllowFilter = False
        Me.GridViewEns.OptionsView.ShowFilterPanel = False
        Me.GridViewEns.OptionsView.ShowGroupPanel = False
        '
        'ColID
        '
        Me.ColID.Caption = "ID"
        Me.ColID.FieldName = "ColID"
        Me.ColID.Name = "ColID"
        '
        'ColIDUni
        '
        Me.ColIDUni.Caption = "IDUni"
        Me.ColIDUni.FieldName = "ColIDUni"
        Me.ColIDUni.Name = "ColIDUni"
        '
        'ColNivel
        '
        Me.ColNivel.Caption = "Nivel"
        Me.ColNivel.FieldName = "ColNivel"
        Me.ColNivel.Name = "ColNivel"
        '
        'ColIDPad
        '
        Me.ColIDPad.Caption = "Padre"
        Me.ColIDPad.FieldName = "ColIDPad"
        Me.ColIDPad.Name = "ColIDPad"
        '
        'ColTip
        '
        Me.ColTip.Caption = "Tipo"
        Me.ColTip.FieldName = "ColTip"
        Me.ColTip.Name = "ColTip"
        '
        'ColEnsambalado
        '
        Me.ColEnsambalado.Caption = "Ensamblado"
        Me.ColEnsambalado.FieldName = "ColEnsamblado"
        Me.ColEnsambalado.Name = "ColEnsambalado"
        Me.ColEnsambalado.OptionsColumn.AllowMove = True
        Me.ColEnsambalado.OptionsColumn.AllowGroup = True
        Me.ColEnsambalado.OptionsColumn.AllowSize = True
        Me.ColEnsambalado.OptionsColumn.AllowSort = True
        Me.ColEnsambalado.OptionsColumn.AllowFocus = True
        Me.ColEnsambalado.OptionsColumn.AllowEdit = False
        Me.ColEnsambalado.VisibleIndex = 0
        Me.ColEnsambalado.Width = 99
        '
        'ColClave
        '
        Me.ColClave.Caption = "Clave"
        Me.ColClave.FieldName = "ColClave"
        Me.ColClave.Name = "ColClave"
        Me.ColClave.VisibleIndex = 1
        Me.ColClave.Width = 105
        '
        'ColBoton
        '
        Me.ColBoton.Caption = "Abrir"
        Me.ColBoton.ColumnEdit = Me.RepositorBoton
        Me.ColBoton.FieldName = "ColBoton"
        Me.ColBoton.Name = "ColBoton"
        Me.ColBoton.VisibleIndex = 2
        Me.ColBoton.Width = 25
        '
        'RepositorBoton
        '
        Me.RepositorBoton.AutoHeight = False
        Me.RepositorBoton.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.RepositorBoton.Name = "RepositorBoton"
        '
        'ColDescripcion
        '
        Me.ColDescripcion.Caption = "Descripcion"
        Me.ColDescripcion.ColumnEdit = Me.RepositorMemo
        Me.ColDescripcion.FieldName = "ColDescripcion"
        Me.ColDescripcion.Name = "ColDescripcion"
        Me.ColDescripcion.VisibleIndex = 3
        Me.ColDescripcion.Width = 210
        '
        'RepositorMemo
        '
        Me.RepositorMemo.AutoHeight = False
        Me.RepositorMemo.Name = "RepositorMemo"
        Me.RepositorMemo.ReadOnly = True
        Me.RepositorMemo.ShowIcon = False
        '
        'ColDirectorio
        '
        Me.ColDirectorio.Caption = "Directorio"
        Me.ColDirectorio.FieldName = "ColDirectorio"
        Me.ColDirectorio.Name = "ColDirectorio"
        '
        'BarManager1
        '
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.Form = Me
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BarButtonEliminar})
        Me.BarManager1.MaxItemId = 1
        Me.BarManager1.ShowFullMenus = True
        '
        'PopupMenuGrid
        '
        Me.PopupMenuGrid.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonEliminar)})
        Me.PopupMenuGrid.Manager = Me.BarManager1
        Me.PopupMenuGrid.Name = "PopupMenuGrid"
        '
        'BarButtonEliminar
        '
        Me.BarButtonEliminar.Caption = "Eliminar"
        Me.BarButtonEliminar.Id = 0
        Me.BarButtonEliminar.Name = "BarButtonEliminar"
        '
        'BtnGuardar
        '
        Me.BtnGuardar.Location = New System.Drawing.Point(584, 280)
        Me.BtnGuardar.Name = "BtnGuardar"
        Me.BtnGuardar.Size = New System.Drawing.Size(75, 23)
        Me.BtnGuardar.TabIndex = 22
        Me.BtnGuardar.Text = "Guardar"
        '
        'BtnCancelar
        '
        Me.BtnCancelar.Location = New System.Drawing.Point(681, 280)
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.Size = New System.Drawing.Size(75, 23)
        Me.BtnCancelar.TabIndex = 23
        Me.BtnCancelar.Text = "Cancelar"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 23)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "Unidades:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(396, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 23)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "Subir"
        '
        'ExploradorProyectos
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(768, 317)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GridEnsamblados)
        Me.Controls.Add(Me.BtnCancelar)
        Me.Controls.Add(Me.BtnGuardar)
        Me.Controls.Add(Me.Lista_Resultado)
        Me.Controls.Add(Me.btnSubirNivel)
        Me.Controls.Add(Me.ComboUnidades)
        Me.Controls.Add(Me.GridConst)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ExploradorProyectos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "SynoTro - Diseñador de Proyectos"
        CType(Me.ComboUnidades.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridConst, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridEnsamblados, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewEns, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositorBoton, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositorMemo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupMenuGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
