<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BuscarMatrizLink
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

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Lista_Resultado As System.Windows.Forms.ListView
    Friend WithEvents Nombre As System.Windows.Forms.ColumnHeader
    Friend WithEvents Carpeta As System.Windows.Forms.ColumnHeader
    Friend WithEvents TextoABuscar As DevExpress.XtraEditors.TextEdit
    Friend WithEvents ComboUnidades As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Imagenes_Unidades As System.Windows.Forms.ImageList
    Friend WithEvents Imagenes_Grandes As System.Windows.Forms.ImageList
    Friend WithEvents MenuResultados As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_VerLista As System.Windows.Forms.MenuItem
    Friend WithEvents Menu_VerDetalles As System.Windows.Forms.MenuItem
    Friend WithEvents MenuVer_IconosChicos As System.Windows.Forms.MenuItem
    Friend WithEvents MenuVer_IconosGrandes As System.Windows.Forms.MenuItem
    Friend WithEvents Imagenes_chicas As System.Windows.Forms.ImageList
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnAceptar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancelar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnSubirNivel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Ext As System.Windows.Forms.ColumnHeader
    Friend WithEvents GridConst As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents ColNombre As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColCarpeta As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColExt As DevExpress.XtraGrid.Columns.GridColumn
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(BuscarMatrizLink))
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
        Me.TextoABuscar = New DevExpress.XtraEditors.TextEdit()
        Me.ComboUnidades = New DevExpress.XtraEditors.ImageComboBoxEdit()
        Me.Imagenes_Unidades = New System.Windows.Forms.ImageList(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnSubirNivel = New DevExpress.XtraEditors.SimpleButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnCancelar = New DevExpress.XtraEditors.SimpleButton()
        Me.btnAceptar = New DevExpress.XtraEditors.SimpleButton()
        Me.GridConst = New DevExpress.XtraGrid.GridControl()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ColNombre = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColCarpeta = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColExt = New DevExpress.XtraGrid.Columns.GridColumn()
        CType(Me.TextoABuscar.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ComboUnidades.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.GridConst, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Lista_Resultado
        '
        Me.Lista_Resultado.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Nombre, Me.Carpeta, Me.Ext})
        Me.Lista_Resultado.ContextMenu = Me.MenuResultados
        Me.Lista_Resultado.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.Lista_Resultado.HideSelection = False
        Me.Lista_Resultado.LargeImageList = Me.Imagenes_Grandes
        Me.Lista_Resultado.Location = New System.Drawing.Point(0, 56)
        Me.Lista_Resultado.MultiSelect = False
        Me.Lista_Resultado.Name = "Lista_Resultado"
        Me.Lista_Resultado.Size = New System.Drawing.Size(376, 192)
        Me.Lista_Resultado.SmallImageList = Me.Imagenes_chicas
        Me.Lista_Resultado.StateImageList = Me.Imagenes_chicas
        Me.Lista_Resultado.TabIndex = 1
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
        Me.Imagenes_Grandes.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.Imagenes_Grandes.ImageSize = New System.Drawing.Size(24, 24)
        Me.Imagenes_Grandes.ImageStream = CType(resources.GetObject("Imagenes_Grandes.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Imagenes_Grandes.TransparentColor = System.Drawing.Color.Transparent
        '
        'Imagenes_chicas
        '
        Me.Imagenes_chicas.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.Imagenes_chicas.ImageSize = New System.Drawing.Size(16, 16)
        Me.Imagenes_chicas.ImageStream = CType(resources.GetObject("Imagenes_chicas.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Imagenes_chicas.TransparentColor = System.Drawing.Color.Transparent
        '
        'TextoABuscar
        '
        Me.TextoABuscar.EditValue = ""
        Me.TextoABuscar.Location = New System.Drawing.Point(112, 24)
        Me.TextoABuscar.Name = "TextoABuscar"
        Me.TextoABuscar.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Flat
        Me.TextoABuscar.Size = New System.Drawing.Size(176, 22)
        Me.TextoABuscar.TabIndex = 4
        '
        'ComboUnidades
        '
        Me.ComboUnidades.EditValue = ""
        Me.ComboUnidades.Location = New System.Drawing.Point(80, 16)
        Me.ComboUnidades.Name = "ComboUnidades"
        Me.ComboUnidades.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Flat
        Me.ComboUnidades.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ComboUnidades.Properties.LargeImages = Me.Imagenes_Unidades
        Me.ComboUnidades.Properties.SmallImages = Me.Imagenes_Unidades
        Me.ComboUnidades.Size = New System.Drawing.Size(240, 22)
        Me.ComboUnidades.TabIndex = 12
        '
        'Imagenes_Unidades
        '
        Me.Imagenes_Unidades.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.Imagenes_Unidades.ImageSize = New System.Drawing.Size(16, 16)
        Me.Imagenes_Unidades.ImageStream = CType(resources.GetObject("Imagenes_Unidades.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Imagenes_Unidades.TransparentColor = System.Drawing.Color.Transparent
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.764706!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 16)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Buscar en:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnSubirNivel, Me.Label3, Me.ComboUnidades})
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(386, 56)
        Me.Panel1.TabIndex = 15
        '
        'btnSubirNivel
        '
        Me.btnSubirNivel.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.Office2003
        Me.btnSubirNivel.Image = CType(resources.GetObject("btnSubirNivel.Image"), System.Drawing.Image)
        Me.btnSubirNivel.Location = New System.Drawing.Point(336, 16)
        Me.btnSubirNivel.Name = "btnSubirNivel"
        Me.btnSubirNivel.Size = New System.Drawing.Size(32, 24)
        Me.btnSubirNivel.TabIndex = 15
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.764706!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 24)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Nombre de la matriz:"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Panel2.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnCancelar, Me.btnAceptar, Me.Label2, Me.TextoABuscar, Me.GridConst})
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 255)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(386, 72)
        Me.Panel2.TabIndex = 17
        '
        'btnCancelar
        '
        Me.btnCancelar.Location = New System.Drawing.Point(296, 40)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.TabIndex = 18
        Me.btnCancelar.Text = "Cancelar"
        '
        'btnAceptar
        '
        Me.btnAceptar.Location = New System.Drawing.Point(296, 8)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.TabIndex = 17
        Me.btnAceptar.Text = "Aceptar"
        '
        'GridConst
        '
        Me.GridConst.Location = New System.Drawing.Point(72, -16)
        Me.GridConst.MainView = Me.GridView1
        Me.GridConst.Name = "GridConst"
        Me.GridConst.Size = New System.Drawing.Size(160, 80)
        Me.GridConst.TabIndex = 19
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
        'BuscarMatrizLink
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(386, 327)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel2, Me.Panel1, Me.Lista_Resultado})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BuscarMatrizLink"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Buscar "
        CType(Me.TextoABuscar.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ComboUnidades.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.GridConst, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
