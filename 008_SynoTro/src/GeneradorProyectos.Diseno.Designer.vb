Partial Class GeneradorProyectos
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GeneradorProyectos))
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
        Me.ColIDAux = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.BarManager1 = New DevExpress.XtraBars.BarManager()
        Me.MenuGridEns = New DevExpress.XtraBars.PopupMenu()
        Me.BtnAgrupador = New DevExpress.XtraBars.BarButtonItem()
        Me.BtnEnsEliminar = New DevExpress.XtraBars.BarButtonItem()
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.BtnAgruEliminar = New DevExpress.XtraBars.BarButtonItem()
        Me.GridAgrupadores = New DevExpress.XtraGrid.GridControl()
        Me.GridViewAgrupa = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.PRE_ID = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PRE_IDUNI = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PRE_TIP = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.TIPO = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PRE_COM = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PRE_SIGNO = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositorSigno = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.DESCRIPCIO = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PRE_NIVEL = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PRE_IDPAD = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PRE_IDAUX = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PRE_VIS = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PRE_ESCOL = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PRE_EXP = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PRE_VOL = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PRE_PRE = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PRE_MN = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PRE_ME = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PRE_VPE = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PRE_IMP = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PRE_WB2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PRE_CAR1 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PRE_CAR2 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.PRE_CAR3 = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.VISIBLE = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.TOTAL = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.MATRIZ = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.MenuGridAgrupa = New DevExpress.XtraBars.PopupMenu()
        Me.GroupObras = New System.Windows.Forms.GroupBox()
        Me.TxtDirectorio = New System.Windows.Forms.TextBox()
        Me.TxtObraNueva = New System.Windows.Forms.TextBox()
        Me.BtnCrearObra = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnAbrir = New DevExpress.XtraEditors.SimpleButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ListaObras = New System.Windows.Forms.ListView()
        Me.ColumnaObras = New System.Windows.Forms.ColumnHeader()
        Me.CheckPartidas = New System.Windows.Forms.CheckBox()
        Me.BtnCargar = New DevExpress.XtraEditors.SimpleButton()
        Me.RadioObraExistente = New System.Windows.Forms.RadioButton()
        Me.RadioObraNueva = New System.Windows.Forms.RadioButton()
        Me.BtnGenerar = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnCancelar = New DevExpress.XtraEditors.SimpleButton()
        Me.ComboObra1 = New System.Windows.Forms.ComboBox()
        CType(Me.GridEnsamblados, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewEns, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositorBoton, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositorMemo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MenuGridEns, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridAgrupadores, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewAgrupa, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositorSigno, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MenuGridAgrupa, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupObras.SuspendLayout()
        Me.SuspendLayout()
        '
        'GridEnsamblados
        '
        Me.GridEnsamblados.AllowDrop = True
        Me.GridEnsamblados.EmbeddedNavigator.Name = ""
        Me.GridEnsamblados.Location = New System.Drawing.Point(20, 16)
        Me.GridEnsamblados.MainView = Me.GridViewEns
        Me.GridEnsamblados.MenuManager = Me.BarManager1
        Me.GridEnsamblados.Name = "GridEnsamblados"
        Me.BarManager1.SetPopupContextMenu(Me.GridEnsamblados, Me.MenuGridEns)
        Me.GridEnsamblados.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositorBoton, Me.RepositorMemo})
        Me.GridEnsamblados.Size = New System.Drawing.Size(528, 160)
        Me.GridEnsamblados.TabIndex = 22
        Me.GridEnsamblados.Text = "GridControl1"
        '
        'GridViewEns
        '
        Me.GridViewEns.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.ColID, Me.ColIDUni, Me.ColNivel, Me.ColIDPad, Me.ColTip, Me.ColEnsambalado, Me.ColClave, Me.ColBoton, Me.ColDescripcion, Me.ColDirectorio, Me.ColIDAux})
        Me.GridViewEns.GridControl = Me.GridEnsamblados
        Me.GridViewEns.Name = "GridViewEns"
        Me.GridViewEns.OptionsCustomization.AllowFilter = False
        Me.GridViewEns.OptionsPrint.UsePrintStyles = True
        Me.GridViewEns.OptionsSelection.MultiSelect = True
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
        Me.ColEnsambalado.OptionsColumn.AllowGroup = CType(-1, DevExpress.Utils.DefaultBoolean)
        Me.ColEnsambalado.OptionsColumn.AllowSize = True
        Me.ColEnsambalado.OptionsColumn.AllowSort = CType(-1, DevExpress.Utils.DefaultBoolean)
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
        Me.ColDescripcion.Width = 277
        '
        'RepositorMemo
        '
        Me.RepositorMemo.AutoHeight = False
        Me.RepositorMemo.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(-5, DevExpress.XtraEditors.Controls.ButtonPredefines))})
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
        'ColIDAux
        '
        Me.ColIDAux.Caption = "IDAux"
        Me.ColIDAux.FieldName = "ColIDAux"
        Me.ColIDAux.Name = "ColIDAux"
        '
        'BarManager1
        '
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.Form = Me
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BtnAgrupador, Me.BtnEnsEliminar, Me.BtnAgruEliminar})
        Me.BarManager1.MaxItemId = 3
        '
        'MenuGridEns
        '
        Me.MenuGridEns.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BtnAgrupador), New DevExpress.XtraBars.LinkPersistInfo(Me.BtnEnsEliminar, True)})
        Me.MenuGridEns.Manager = Me.BarManager1
        Me.MenuGridEns.Name = "MenuGridEns"
        '
        'BtnAgrupador
        '
        Me.BtnAgrupador.Caption = "Agregar Agrupador"
        Me.BtnAgrupador.Id = 0
        Me.BtnAgrupador.Name = "BtnAgrupador"
        '
        'BtnEnsEliminar
        '
        Me.BtnEnsEliminar.Caption = "Eliminar"
        Me.BtnEnsEliminar.Id = 1
        Me.BtnEnsEliminar.Name = "BtnEnsEliminar"
        '
        'BtnAgruEliminar
        '
        Me.BtnAgruEliminar.Caption = "Eliminar"
        Me.BtnAgruEliminar.Id = 2
        Me.BtnAgruEliminar.Name = "BtnAgruEliminar"
        '
        'GridAgrupadores
        '
        Me.GridAgrupadores.AllowDrop = True
        Me.GridAgrupadores.BackColor = System.Drawing.Color.Red
        Me.GridAgrupadores.EmbeddedNavigator.AllowDrop = True
        Me.GridAgrupadores.EmbeddedNavigator.Name = ""
        Me.GridAgrupadores.Enabled = False
        Me.GridAgrupadores.Location = New System.Drawing.Point(20, 432)
        Me.GridAgrupadores.LookAndFeel.UseDefaultLookAndFeel = False
        Me.GridAgrupadores.LookAndFeel.UseWindowsXPTheme = False
        Me.GridAgrupadores.MainView = Me.GridViewAgrupa
        Me.GridAgrupadores.MenuManager = Me.BarManager1
        Me.GridAgrupadores.Name = "GridAgrupadores"
        Me.BarManager1.SetPopupContextMenu(Me.GridAgrupadores, Me.MenuGridAgrupa)
        Me.GridAgrupadores.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositorSigno})
        Me.GridAgrupadores.Size = New System.Drawing.Size(528, 160)
        Me.GridAgrupadores.TabIndex = 23
        Me.GridAgrupadores.Text = "GridControl1"
        '
        'GridViewAgrupa
        '
        Me.GridViewAgrupa.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.PRE_ID, Me.PRE_IDUNI, Me.PRE_TIP, Me.TIPO, Me.PRE_COM, Me.PRE_SIGNO, Me.DESCRIPCIO, Me.PRE_NIVEL, Me.PRE_IDPAD, Me.PRE_IDAUX, Me.PRE_VIS, Me.PRE_ESCOL, Me.PRE_EXP, Me.PRE_VOL, Me.PRE_PRE, Me.PRE_MN, Me.PRE_ME, Me.PRE_VPE, Me.PRE_IMP, Me.PRE_WB2, Me.PRE_CAR1, Me.PRE_CAR2, Me.PRE_CAR3, Me.VISIBLE, Me.TOTAL, Me.MATRIZ})
        Me.GridViewAgrupa.GridControl = Me.GridAgrupadores
        Me.GridViewAgrupa.GroupFooterShowMode = DevExpress.XtraGrid.Views.Grid.GroupFooterShowMode.Hidden
        Me.GridViewAgrupa.Name = "GridViewAgrupa"
        Me.GridViewAgrupa.OptionsCustomization.AllowFilter = False
        Me.GridViewAgrupa.OptionsView.ShowFilterPanel = False
        Me.GridViewAgrupa.OptionsView.ShowGroupPanel = False
        Me.GridViewAgrupa.PaintStyleName = "(Default)"
        '
        'PRE_ID
        '
        Me.PRE_ID.Caption = "ID"
        Me.PRE_ID.FieldName = "PRE_ID"
        Me.PRE_ID.Name = "PRE_ID"
        '
        'PRE_IDUNI
        '
        Me.PRE_IDUNI.Caption = "IDUNI"
        Me.PRE_IDUNI.FieldName = "PRE_IDUNI"
        Me.PRE_IDUNI.Name = "PRE_IDUNI"
        '
        'PRE_TIP
        '
        Me.PRE_TIP.Caption = "TIPO"
        Me.PRE_TIP.FieldName = "PRE_TIP"
        Me.PRE_TIP.Name = "PRE_TIP"
        '
        'TIPO
        '
        Me.TIPO.Caption = "Tipo"
        Me.TIPO.FieldName = "TIPO"
        Me.TIPO.Name = "TIPO"
        Me.TIPO.VisibleIndex = 0
        Me.TIPO.Width = 99
        '
        'PRE_COM
        '
        Me.PRE_COM.Caption = "Clave"
        Me.PRE_COM.FieldName = "PRE_COM"
        Me.PRE_COM.Name = "PRE_COM"
        Me.PRE_COM.OptionsColumn.AllowMove = True
        Me.PRE_COM.OptionsColumn.AllowGroup = CType(-1, DevExpress.Utils.DefaultBoolean)
        Me.PRE_COM.OptionsColumn.AllowSize = True
        Me.PRE_COM.OptionsColumn.AllowSort = CType(-1, DevExpress.Utils.DefaultBoolean)
        Me.PRE_COM.OptionsColumn.AllowFocus = True
        Me.PRE_COM.OptionsColumn.ReadOnly = True
        Me.PRE_COM.VisibleIndex = 1
        Me.PRE_COM.Width = 105
        '
        'PRE_SIGNO
        '
        Me.PRE_SIGNO.Caption = "Signo"
        Me.PRE_SIGNO.ColumnEdit = Me.RepositorSigno
        Me.PRE_SIGNO.FieldName = "PRE_SIGNO"
        Me.PRE_SIGNO.ImageAlignment = System.Drawing.StringAlignment.Center
        Me.PRE_SIGNO.Name = "PRE_SIGNO"
        Me.PRE_SIGNO.VisibleIndex = 2
        Me.PRE_SIGNO.Width = 25
        '
        'RepositorSigno
        '
        Me.RepositorSigno.AutoHeight = False
        Me.RepositorSigno.Name = "RepositorSigno"
        '
        'DESCRIPCIO
        '
        Me.DESCRIPCIO.Caption = "Descripción"
        Me.DESCRIPCIO.FieldName = "DESCRIPCIO"
        Me.DESCRIPCIO.Name = "DESCRIPCIO"
        Me.DESCRIPCIO.VisibleIndex = 3
        Me.DESCRIPCIO.Width = 282
        '
        'PRE_NIVEL
        '
        Me.PRE_NIVEL.Caption = "NIVEL"
        Me.PRE_NIVEL.FieldName = "PRE_NIVEL"
        Me.PRE_NIVEL.Name = "PRE_NIVEL"
        '
        'PRE_IDPAD
        '
        Me.PRE_IDPAD.Caption = "IDPAD"
        Me.PRE_IDPAD.FieldName = "PRE_IDPAD"
        Me.PRE_IDPAD.Name = "PRE_IDPAD"
        '
        'PRE_IDAUX
        '
        Me.PRE_IDAUX.Caption = "IDAUX"
        Me.PRE_IDAUX.FieldName = "PRE_IDAUX"
        Me.PRE_IDAUX.Name = "PRE_IDAUX"
        '
        'PRE_VIS
        '
        Me.PRE_VIS.Caption = "VISIBLE"
        Me.PRE_VIS.FieldName = "PRE_VIS"
        Me.PRE_VIS.Name = "PRE_VIS"
        '
        'PRE_ESCOL
        '
        Me.PRE_ESCOL.Caption = "PRE_ESCOL"
        Me.PRE_ESCOL.FieldName = "PRE_ESCOL"
        Me.PRE_ESCOL.Name = "PRE_ESCOL"
        '
        'PRE_EXP
        '
        Me.PRE_EXP.Caption = "PRE_EXP"
        Me.PRE_EXP.FieldName = "PRE_EXP"
        Me.PRE_EXP.Name = "PRE_EXP"
        '
        'PRE_VOL
        '
        Me.PRE_VOL.Caption = "Cantidad"
        Me.PRE_VOL.FieldName = "PRE_VOL"
        Me.PRE_VOL.Name = "PRE_VOL"
        Me.PRE_VOL.VisibleIndex = 4
        '
        'PRE_PRE
        '
        Me.PRE_PRE.Caption = "Precio"
        Me.PRE_PRE.FieldName = "PRE_PRE"
        Me.PRE_PRE.Name = "PRE_PRE"
        Me.PRE_PRE.VisibleIndex = 5
        '
        'PRE_MN
        '
        Me.PRE_MN.Caption = "PRE_MN"
        Me.PRE_MN.FieldName = "PRE_MN"
        Me.PRE_MN.Name = "PRE_MN"
        '
        'PRE_ME
        '
        Me.PRE_ME.Caption = "PRE_ME"
        Me.PRE_ME.FieldName = "PRE_ME"
        Me.PRE_ME.Name = "PRE_ME"
        '
        'PRE_VPE
        '
        Me.PRE_VPE.Caption = "PRE_VPE"
        Me.PRE_VPE.FieldName = "PRE_VPE"
        Me.PRE_VPE.Name = "PRE_VPE"
        '
        'PRE_IMP
        '
        Me.PRE_IMP.Caption = "PRE_IMP"
        Me.PRE_IMP.FieldName = "PRE_IMP"
        Me.PRE_IMP.Name = "PRE_IMP"
        '
        'PRE_WB2
        '
        Me.PRE_WB2.Caption = "PRE_WBS"
        Me.PRE_WB2.FieldName = "PRE_WBS"
        Me.PRE_WB2.Name = "PRE_WB2"
        '
        'PRE_CAR1
        '
        Me.PRE_CAR1.Caption = "PRE_CAR1"
        Me.PRE_CAR1.FieldName = "PRE_CAR1"
        Me.PRE_CAR1.Name = "PRE_CAR1"
        '
        'PRE_CAR2
        '
        Me.PRE_CAR2.Caption = "PRE_CAR2"
        Me.PRE_CAR2.FieldName = "PRE_CAR2"
        Me.PRE_CAR2.Name = "PRE_CAR2"
        '
        'PRE_CAR3
        '
        Me.PRE_CAR3.Caption = "PRE_CAR3"
        Me.PRE_CAR3.FieldName = "PRE_CAR3"
        Me.PRE_CAR3.Name = "PRE_CAR3"
        '
        'VISIBLE
        '
        Me.VISIBLE.Caption = "VISIBLE"
        Me.VISIBLE.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.VISIBLE.FieldName = "VISIBLE"
        Me.VISIBLE.Name = "VISIBLE"
        Me.VISIBLE.VisibleIndex = 7
        '
        'TOTAL
        '
        Me.TOTAL.Caption = "TOTAL"
        Me.TOTAL.FieldName = "TOTAL"
        Me.TOTAL.Name = "TOTAL"
        Me.TOTAL.VisibleIndex = 6
        '
        'MATRIZ
        '
        Me.MATRIZ.Caption = "MATRIZ"
        Me.MATRIZ.FieldName = "MATRIZ"
        Me.MATRIZ.Name = "MATRIZ"
        '
        'MenuGridAgrupa
        '
        Me.MenuGridAgrupa.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BtnAgruEliminar)})
        Me.MenuGridAgrupa.Manager = Me.BarManager1
        Me.MenuGridAgrupa.Name = "MenuGridAgrupa"
        '
        'GroupObras
        '
        Me.GroupObras.Controls.Add(Me.TxtDirectorio)
        Me.GroupObras.Controls.Add(Me.TxtObraNueva)
        Me.GroupObras.Controls.Add(Me.BtnCrearObra)
        Me.GroupObras.Controls.Add(Me.BtnAbrir)
        Me.GroupObras.Controls.Add(Me.Label2)
        Me.GroupObras.Controls.Add(Me.Label1)
        Me.GroupObras.Controls.Add(Me.ListaObras)
        Me.GroupObras.Controls.Add(Me.CheckPartidas)
        Me.GroupObras.Controls.Add(Me.BtnCargar)
        Me.GroupObras.Controls.Add(Me.RadioObraExistente)
        Me.GroupObras.Controls.Add(Me.RadioObraNueva)
        Me.GroupObras.Controls.Add(Me.BtnGenerar)
        Me.GroupObras.Controls.Add(Me.BtnCancelar)
        Me.GroupObras.Controls.Add(Me.ComboObra1)
        Me.GroupObras.Location = New System.Drawing.Point(20, 184)
        Me.GroupObras.Name = "GroupObras"
        Me.GroupObras.Size = New System.Drawing.Size(528, 232)
        Me.GroupObras.TabIndex = 24
        Me.GroupObras.TabStop = False
        Me.GroupObras.Text = "Obras"
        '
        'TxtDirectorio
        '
        Me.TxtDirectorio.Location = New System.Drawing.Point(80, 48)
        Me.TxtDirectorio.Name = "TxtDirectorio"
        Me.TxtDirectorio.Size = New System.Drawing.Size(328, 20)
        Me.TxtDirectorio.TabIndex = 4
        '
        'TxtObraNueva
        '
        Me.TxtObraNueva.Location = New System.Drawing.Point(80, 16)
        Me.TxtObraNueva.Name = "TxtObraNueva"
        Me.TxtObraNueva.Size = New System.Drawing.Size(328, 20)
        Me.TxtObraNueva.TabIndex = 3
        '
        'BtnCrearObra
        '
        Me.BtnCrearObra.Location = New System.Drawing.Point(416, 48)
        Me.BtnCrearObra.Name = "BtnCrearObra"
        Me.BtnCrearObra.Size = New System.Drawing.Size(96, 23)
        Me.BtnCrearObra.TabIndex = 28
        Me.BtnCrearObra.Text = "Crear Obra"
        '
        'BtnAbrir
        '
        Me.BtnAbrir.Location = New System.Drawing.Point(416, 16)
        Me.BtnAbrir.Name = "BtnAbrir"
        Me.BtnAbrir.Size = New System.Drawing.Size(96, 23)
        Me.BtnAbrir.TabIndex = 27
        Me.BtnAbrir.Text = "Abrir"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 23)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Directorio:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 23)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Obra:"
        '
        'ListaObras
        '
        Me.ListaObras.AutoArrange = False
        Me.ListaObras.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnaObras})
        Me.ListaObras.FullRowSelect = True
        Me.ListaObras.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListaObras.Location = New System.Drawing.Point(16, 80)
        Me.ListaObras.MultiSelect = False
        Me.ListaObras.Name = "ListaObras"
        Me.ListaObras.Size = New System.Drawing.Size(392, 112)
        Me.ListaObras.TabIndex = 7
        Me.ListaObras.UseCompatibleStateImageBehavior = False
        Me.ListaObras.View = System.Windows.Forms.View.Details
        '
        'ColumnaObras
        '
        Me.ColumnaObras.Text = "Obras"
        Me.ColumnaObras.Width = 200
        '
        'CheckPartidas
        '
        Me.CheckPartidas.Location = New System.Drawing.Point(16, 200)
        Me.CheckPartidas.Name = "CheckPartidas"
        Me.CheckPartidas.Size = New System.Drawing.Size(184, 24)
        Me.CheckPartidas.TabIndex = 6
        Me.CheckPartidas.Text = "Pasar conceptos unicamente"
        '
        'BtnCargar
        '
        Me.BtnCargar.Location = New System.Drawing.Point(448, 200)
        Me.BtnCargar.Name = "BtnCargar"
        Me.BtnCargar.Size = New System.Drawing.Size(56, 24)
        Me.BtnCargar.TabIndex = 5
        Me.BtnCargar.Text = "Cargar"
        Me.BtnCargar.Visible = False
        '
        'RadioObraExistente
        '
        Me.RadioObraExistente.Location = New System.Drawing.Point(392, 192)
        Me.RadioObraExistente.Name = "RadioObraExistente"
        Me.RadioObraExistente.Size = New System.Drawing.Size(104, 24)
        Me.RadioObraExistente.TabIndex = 1
        Me.RadioObraExistente.Text = "Obra Existente"
        Me.RadioObraExistente.Visible = False
        '
        'RadioObraNueva
        '
        Me.RadioObraNueva.Location = New System.Drawing.Point(288, 192)
        Me.RadioObraNueva.Name = "RadioObraNueva"
        Me.RadioObraNueva.Size = New System.Drawing.Size(104, 24)
        Me.RadioObraNueva.TabIndex = 0
        Me.RadioObraNueva.Text = "Obra Nueva"
        Me.RadioObraNueva.Visible = False
        '
        'BtnGenerar
        '
        Me.BtnGenerar.Location = New System.Drawing.Point(416, 80)
        Me.BtnGenerar.Name = "BtnGenerar"
        Me.BtnGenerar.Size = New System.Drawing.Size(96, 23)
        Me.BtnGenerar.TabIndex = 26
        Me.BtnGenerar.Text = "Enviar a OPUS"
        '
        'BtnCancelar
        '
        Me.BtnCancelar.Location = New System.Drawing.Point(416, 112)
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.Size = New System.Drawing.Size(96, 23)
        Me.BtnCancelar.TabIndex = 25
        Me.BtnCancelar.Text = "Cancelar"
        '
        'ComboObra1
        '
        Me.ComboObra1.Location = New System.Drawing.Point(216, 200)
        Me.ComboObra1.Name = "ComboObra1"
        Me.ComboObra1.Size = New System.Drawing.Size(168, 21)
        Me.ComboObra1.TabIndex = 2
        Me.ComboObra1.Visible = False
        '
        'GeneradorProyectos
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(576, 677)
        Me.Controls.Add(Me.GridAgrupadores)
        Me.Controls.Add(Me.GroupObras)
        Me.Controls.Add(Me.GridEnsamblados)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "GeneradorProyectos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "SynoTro - Proyecto"
        CType(Me.GridEnsamblados, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewEns, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositorBoton, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositorMemo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MenuGridEns, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridAgrupadores, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewAgrupa, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositorSigno, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MenuGridAgrupa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupObras.ResumeLayout(False)
        Me.GroupObras.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
