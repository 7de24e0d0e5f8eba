<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VisorCadSinExcel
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

    Friend WithEvents BarAndDockingController1 As DevExpress.XtraBars.BarAndDockingController
    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents Bar1 As DevExpress.XtraBars.Bar
    Friend WithEvents BarButtonItem1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BtnLinea As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents BtnPuntoFinal As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents BtnPuntoMedio As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BtnCentro As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BtnPerpendicular As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BtnCuadrante As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BtnTangente As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BtnInterseccion As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BtnZoomVentana As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BtnZoomMas As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BtnZoomMenos As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BtnZoomAnterior As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BtnZoomExtender As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BtnZoomTodo As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BtnMover As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents VDrawPro As AxVDProLib5.AxVDPro
    Friend WithEvents BtnAceptar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnCancelar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnMedirArea As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BtnMedirPieza As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BtnMedirLineal As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BtnPolilinea As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BtnEntidad As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BtnEntidadArea As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BtnUpDown As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemSpinEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit
    Friend WithEvents MenuOsnap As DevExpress.XtraBars.PopupMenu
    Friend WithEvents BarButtonItem2 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenPtoFinal As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenPtoMedio As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenCentro As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenPerpendicular As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenCuadrante As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenTangente As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenInterseccion As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenPersonalizar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BtnOsnap As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenuZoom As DevExpress.XtraBars.PopupMenu
    Friend WithEvents MenZoomVentana As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenZoomMas As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenZoomMenos As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenZoomAnterior As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenZoomExtender As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents MenZoomTodo As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BtnZoom As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BtnCapas As DevExpress.XtraBars.BarButtonItem

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(VisorCad))
        Me.BarAndDockingController1 = New DevExpress.XtraBars.BarAndDockingController(Me.components)
        Me.BarManager1 = New DevExpress.XtraBars.BarManager
        Me.Bar1 = New DevExpress.XtraBars.Bar
        Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem
        Me.BtnMedirLineal = New DevExpress.XtraBars.BarButtonItem
        Me.BtnMedirArea = New DevExpress.XtraBars.BarButtonItem
        Me.BtnMedirPieza = New DevExpress.XtraBars.BarButtonItem
        Me.BtnLinea = New DevExpress.XtraBars.BarButtonItem
        Me.BtnPolilinea = New DevExpress.XtraBars.BarButtonItem
        Me.BtnEntidad = New DevExpress.XtraBars.BarButtonItem
        Me.BtnEntidadArea = New DevExpress.XtraBars.BarButtonItem
        Me.BtnUpDown = New DevExpress.XtraBars.BarEditItem
        Me.RepositoryItemSpinEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit
        Me.BtnOsnap = New DevExpress.XtraBars.BarButtonItem
        Me.MenuOsnap = New DevExpress.XtraBars.PopupMenu
        Me.MenPtoFinal = New DevExpress.XtraBars.BarButtonItem
        Me.MenPtoMedio = New DevExpress.XtraBars.BarButtonItem
        Me.MenCentro = New DevExpress.XtraBars.BarButtonItem
        Me.MenPerpendicular = New DevExpress.XtraBars.BarButtonItem
        Me.MenCuadrante = New DevExpress.XtraBars.BarButtonItem
        Me.MenTangente = New DevExpress.XtraBars.BarButtonItem
        Me.MenInterseccion = New DevExpress.XtraBars.BarButtonItem
        Me.MenPersonalizar = New DevExpress.XtraBars.BarButtonItem
        Me.BtnZoom = New DevExpress.XtraBars.BarButtonItem
        Me.MenuZoom = New DevExpress.XtraBars.PopupMenu
        Me.MenZoomVentana = New DevExpress.XtraBars.BarButtonItem
        Me.MenZoomMas = New DevExpress.XtraBars.BarButtonItem
        Me.MenZoomMenos = New DevExpress.XtraBars.BarButtonItem
        Me.MenZoomAnterior = New DevExpress.XtraBars.BarButtonItem
        Me.MenZoomExtender = New DevExpress.XtraBars.BarButtonItem
        Me.MenZoomTodo = New DevExpress.XtraBars.BarButtonItem
        Me.BtnMover = New DevExpress.XtraBars.BarButtonItem
        Me.BtnPuntoFinal = New DevExpress.XtraBars.BarButtonItem
        Me.BtnPuntoMedio = New DevExpress.XtraBars.BarButtonItem
        Me.BtnCentro = New DevExpress.XtraBars.BarButtonItem
        Me.BtnPerpendicular = New DevExpress.XtraBars.BarButtonItem
        Me.BtnCuadrante = New DevExpress.XtraBars.BarButtonItem
        Me.BtnTangente = New DevExpress.XtraBars.BarButtonItem
        Me.BtnInterseccion = New DevExpress.XtraBars.BarButtonItem
        Me.BtnZoomVentana = New DevExpress.XtraBars.BarButtonItem
        Me.BtnZoomMas = New DevExpress.XtraBars.BarButtonItem
        Me.BtnZoomMenos = New DevExpress.XtraBars.BarButtonItem
        Me.BtnZoomAnterior = New DevExpress.XtraBars.BarButtonItem
        Me.BtnZoomExtender = New DevExpress.XtraBars.BarButtonItem
        Me.BtnZoomTodo = New DevExpress.XtraBars.BarButtonItem
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.BarButtonItem2 = New DevExpress.XtraBars.BarButtonItem
        Me.Button1 = New System.Windows.Forms.Button
        Me.VDrawPro = New AxVDProLib5.AxVDPro
        Me.BtnAceptar = New DevExpress.XtraEditors.SimpleButton
        Me.BtnCancelar = New DevExpress.XtraEditors.SimpleButton
        Me.BtnCapas = New DevExpress.XtraBars.BarButtonItem
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemSpinEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MenuOsnap, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MenuZoom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VDrawPro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BarAndDockingController1
        '
        Me.BarAndDockingController1.PaintStyleName = "OfficeXP"
        '
        'BarManager1
        '
        Me.BarManager1.AllowCustomization = False
        Me.BarManager1.AllowMoveBarOnToolbar = False
        Me.BarManager1.AllowQuickCustomization = False
        Me.BarManager1.AllowShowToolbarsPopup = False
        Me.BarManager1.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.Bar1})
        Me.BarManager1.Controller = Me.BarAndDockingController1
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.Form = Me
        Me.BarManager1.Images = Me.ImageList1
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BarButtonItem1, Me.BtnLinea, Me.BtnPuntoFinal, Me.BtnPuntoMedio, Me.BtnCentro, Me.BtnPerpendicular, Me.BtnCuadrante, Me.BtnTangente, Me.BtnInterseccion, Me.BtnZoomVentana, Me.BtnZoomMas, Me.BtnZoomMenos, Me.BtnZoomAnterior, Me.BtnZoomExtender, Me.BtnZoomTodo, Me.BtnMover, Me.BtnMedirArea, Me.BtnMedirPieza, Me.BtnMedirLineal, Me.BtnPolilinea, Me.BtnEntidad, Me.BtnEntidadArea, Me.BtnUpDown, Me.BarButtonItem2, Me.MenPtoFinal, Me.MenPtoMedio, Me.MenCentro, Me.MenPerpendicular, Me.MenCuadrante, Me.MenTangente, Me.MenInterseccion, Me.MenPersonalizar, Me.BtnOsnap, Me.MenZoomVentana, Me.MenZoomMas, Me.MenZoomMenos, Me.MenZoomAnterior, Me.MenZoomExtender, Me.MenZoomTodo, Me.BtnZoom, Me.BtnCapas})
        Me.BarManager1.MainMenu = Me.Bar1
        Me.BarManager1.MaxItemId = 43
        Me.BarManager1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemSpinEdit1})
        '
        'Bar1
        '
        Me.Bar1.Appearance.BackColor = System.Drawing.Color.FromArgb(200, 235, 254)
        Me.Bar1.Appearance.BackColor2 = System.Drawing.Color.FromArgb(200, 235, 254)
        Me.Bar1.Appearance.Options.UseBackColor = True
        Me.Bar1.BarName = "Barra1"
        Me.Bar1.DockCol = 0
        Me.Bar1.DockRow = 0
        Me.Bar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.Bar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BarButtonItem1, DevExpress.XtraBars.BarItemPaintStyle.Standard), New DevExpress.XtraBars.LinkPersistInfo(Me.BtnMedirLineal, True), New DevExpress.XtraBars.LinkPersistInfo(Me.BtnMedirArea), New DevExpress.XtraBars.LinkPersistInfo(Me.BtnMedirPieza), New DevExpress.XtraBars.LinkPersistInfo(Me.BtnLinea, True), New DevExpress.XtraBars.LinkPersistInfo(Me.BtnPolilinea), New DevExpress.XtraBars.LinkPersistInfo(Me.BtnEntidad), New DevExpress.XtraBars.LinkPersistInfo(Me.BtnEntidadArea), New DevExpress.XtraBars.LinkPersistInfo(Me.BtnUpDown, True), New DevExpress.XtraBars.LinkPersistInfo(Me.BtnOsnap, True), New DevExpress.XtraBars.LinkPersistInfo(Me.BtnCapas, True), New DevExpress.XtraBars.LinkPersistInfo(Me.BtnZoom, True), New DevExpress.XtraBars.LinkPersistInfo(Me.BtnMover), New DevExpress.XtraBars.LinkPersistInfo(Me.BtnPuntoFinal, True), New DevExpress.XtraBars.LinkPersistInfo(Me.BtnPuntoMedio), New DevExpress.XtraBars.LinkPersistInfo(Me.BtnCentro), New DevExpress.XtraBars.LinkPersistInfo(Me.BtnPerpendicular), New DevExpress.XtraBars.LinkPersistInfo(Me.BtnCuadrante), New DevExpress.XtraBars.LinkPersistInfo(Me.BtnTangente), New DevExpress.XtraBars.LinkPersistInfo(Me.BtnInterseccion), New DevExpress.XtraBars.LinkPersistInfo(Me.BtnZoomVentana, True), New DevExpress.XtraBars.LinkPersistInfo(Me.BtnZoomMas), New DevExpress.XtraBars.LinkPersistInfo(Me.BtnZoomMenos), New DevExpress.XtraBars.LinkPersistInfo(Me.BtnZoomAnterior), New DevExpress.XtraBars.LinkPersistInfo(Me.BtnZoomExtender), New DevExpress.XtraBars.LinkPersistInfo(Me.BtnZoomTodo)})
        Me.Bar1.OptionsBar.AllowQuickCustomization = False
        Me.Bar1.OptionsBar.AllowRename = True
        Me.Bar1.OptionsBar.DrawDragBorder = False
        Me.Bar1.OptionsBar.MultiLine = True
        Me.Bar1.OptionsBar.RotateWhenVertical = False
        Me.Bar1.OptionsBar.UseWholeRow = True
        Me.Bar1.Text = "Barra1"
        '
        'BarButtonItem1
        '
        Me.BarButtonItem1.Caption = "Abrir"
        Me.BarButtonItem1.Id = 2
        Me.BarButtonItem1.ImageIndex = 0
        Me.BarButtonItem1.Name = "BarButtonItem1"
        '
        'BtnMedirLineal
        '
        Me.BtnMedirLineal.Border = DevExpress.XtraEditors.Controls.BorderStyles.Flat
        Me.BtnMedirLineal.Caption = "BarButtonItem2"
        Me.BtnMedirLineal.Id = 20
        Me.BtnMedirLineal.ImageIndex = 18
        Me.BtnMedirLineal.Name = "BtnMedirLineal"
        '
        'BtnMedirArea
        '
        Me.BtnMedirArea.Caption = "BtnArea"
        Me.BtnMedirArea.Id = 18
        Me.BtnMedirArea.ImageIndex = 16
        Me.BtnMedirArea.Name = "BtnMedirArea"
        '
        'BtnMedirPieza
        '
        Me.BtnMedirPieza.Caption = "BtnPieza"
        Me.BtnMedirPieza.Id = 19
        Me.BtnMedirPieza.ImageIndex = 17
        Me.BtnMedirPieza.Name = "BtnMedirPieza"
        '
        'BtnLinea
        '
        Me.BtnLinea.Caption = "Linea"
        Me.BtnLinea.Id = 3
        Me.BtnLinea.ImageIndex = 1
        Me.BtnLinea.Name = "BtnLinea"
        '
        'BtnPolilinea
        '
        Me.BtnPolilinea.Caption = "BarButtonItem2"
        Me.BtnPolilinea.Id = 21
        Me.BtnPolilinea.ImageIndex = 19
        Me.BtnPolilinea.Name = "BtnPolilinea"
        '
        'BtnEntidad
        '
        Me.BtnEntidad.Caption = "BarButtonItem3"
        Me.BtnEntidad.Id = 22
        Me.BtnEntidad.ImageIndex = 20
        Me.BtnEntidad.Name = "BtnEntidad"
        '
        'BtnEntidadArea
        '
        Me.BtnEntidadArea.Caption = "BarButtonItem4"
        Me.BtnEntidadArea.Id = 23
        Me.BtnEntidadArea.ImageIndex = 21
        Me.BtnEntidadArea.Name = "BtnEntidadArea"
        '
        'BtnUpDown
        '
        Me.BtnUpDown.Caption = "BarEditItem1"
        Me.BtnUpDown.Edit = Me.RepositoryItemSpinEdit1
        Me.BtnUpDown.EditValue = 1
        Me.BtnUpDown.Id = 24
        Me.BtnUpDown.Name = "BtnUpDown"
        '
        'RepositoryItemSpinEdit1
        '
        Me.RepositoryItemSpinEdit1.AutoHeight = False
        Me.RepositoryItemSpinEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton})
        Me.RepositoryItemSpinEdit1.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.RepositoryItemSpinEdit1.Name = "RepositoryItemSpinEdit1"
        '
        'BtnOsnap
        '
        Me.BtnOsnap.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.BtnOsnap.Caption = "Osnap"
        Me.BtnOsnap.DropDownControl = Me.MenuOsnap
        Me.BtnOsnap.Id = 34
        Me.BtnOsnap.Name = "BtnOsnap"
        '
        'MenuOsnap
        '
        Me.MenuOsnap.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.MenPtoFinal), New DevExpress.XtraBars.LinkPersistInfo(Me.MenPtoMedio), New DevExpress.XtraBars.LinkPersistInfo(Me.MenCentro), New DevExpress.XtraBars.LinkPersistInfo(Me.MenPerpendicular), New DevExpress.XtraBars.LinkPersistInfo(Me.MenCuadrante), New DevExpress.XtraBars.LinkPersistInfo(Me.MenTangente), New DevExpress.XtraBars.LinkPersistInfo(Me.MenInterseccion), New DevExpress.XtraBars.LinkPersistInfo(Me.MenPersonalizar)})
        Me.MenuOsnap.Manager = Me.BarManager1
        Me.MenuOsnap.MenuAppearance.SideStrip.BackColor = System.Drawing.Color.FromArgb(200, 235, 254)
        Me.MenuOsnap.MenuAppearance.SideStrip.BackColor2 = System.Drawing.Color.FromArgb(200, 235, 254)
        Me.MenuOsnap.MenuAppearance.SideStrip.Options.UseBackColor = True
        Me.MenuOsnap.Name = "MenuOsnap"
        '
        'MenPtoFinal
        '
        Me.MenPtoFinal.Caption = "Punto Final"
        Me.MenPtoFinal.Id = 26
        Me.MenPtoFinal.ImageIndex = 2
        Me.MenPtoFinal.Name = "MenPtoFinal"
        '
        'MenPtoMedio
        '
        Me.MenPtoMedio.Caption = "Punto Medio"
        Me.MenPtoMedio.Id = 27
        Me.MenPtoMedio.ImageIndex = 3
        Me.MenPtoMedio.Name = "MenPtoMedio"
        '
        'MenCentro
        '
        Me.MenCentro.Caption = "Centro"
        Me.MenCentro.Id = 28
        Me.MenCentro.ImageIndex = 4
        Me.MenCentro.Name = "MenCentro"
        '
        'MenPerpendicular
        '
        Me.MenPerpendicular.Caption = "Perpendicular"
        Me.MenPerpendicular.Id = 29
        Me.MenPerpendicular.ImageIndex = 5
        Me.MenPerpendicular.Name = "MenPerpendicular"
        '
        'MenCuadrante
        '
        Me.MenCuadrante.Caption = "Cuadrante"
        Me.MenCuadrante.Id = 30
        Me.MenCuadrante.ImageIndex = 6
        Me.MenCuadrante.Name = "MenCuadrante"
        '
        'MenTangente
        '
        Me.MenTangente.Caption = "Tangente"
        Me.MenTangente.Id = 31
        Me.MenTangente.ImageIndex = 7
        Me.MenTangente.Name = "MenTangente"
        '
        'MenInterseccion
        '
        Me.MenInterseccion.Caption = "Intersección"
        Me.MenInterseccion.Id = 32
        Me.MenInterseccion.ImageIndex = 8
        Me.MenInterseccion.Name = "MenInterseccion"
        '
        'MenPersonalizar
        '
        Me.MenPersonalizar.Caption = "Personalizar"
        Me.MenPersonalizar.Id = 33
        Me.MenPersonalizar.Name = "MenPersonalizar"
        '
        'BtnZoom
        '
        Me.BtnZoom.ButtonStyle = DevExpress.XtraBars.BarButtonStyle.DropDown
        Me.BtnZoom.Caption = "Zoom"
        Me.BtnZoom.DropDownControl = Me.MenuZoom
        Me.BtnZoom.Id = 41
        Me.BtnZoom.Name = "BtnZoom"
        '
        'MenuZoom
        '
        Me.MenuZoom.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.MenZoomVentana), New DevExpress.XtraBars.LinkPersistInfo(Me.MenZoomMas), New DevExpress.XtraBars.LinkPersistInfo(Me.MenZoomMenos), New DevExpress.XtraBars.LinkPersistInfo(Me.MenZoomAnterior), New DevExpress.XtraBars.LinkPersistInfo(Me.MenZoomExtender), New DevExpress.XtraBars.LinkPersistInfo(Me.MenZoomTodo)})
        Me.MenuZoom.Manager = Me.BarManager1
        Me.MenuZoom.MenuAppearance.SideStrip.BackColor = System.Drawing.Color.FromArgb(200, 235, 254)
        Me.MenuZoom.MenuAppearance.SideStrip.BackColor2 = System.Drawing.Color.FromArgb(200, 235, 254)
        Me.MenuZoom.MenuAppearance.SideStrip.Options.UseBackColor = True
        Me.MenuZoom.Name = "MenuZoom"
        '
        'MenZoomVentana
        '
        Me.MenZoomVentana.Caption = "Zoom Ventana"
        Me.MenZoomVentana.Id = 35
        Me.MenZoomVentana.ImageIndex = 9
        Me.MenZoomVentana.Name = "MenZoomVentana"
        '
        'MenZoomMas
        '
        Me.MenZoomMas.Caption = "Zoom Mas"
        Me.MenZoomMas.Id = 36
        Me.MenZoomMas.ImageIndex = 10
        Me.MenZoomMas.Name = "MenZoomMas"
        '
        'MenZoomMenos
        '
        Me.MenZoomMenos.Caption = "Zoom Menos"
        Me.MenZoomMenos.Id = 37
        Me.MenZoomMenos.ImageIndex = 11
        Me.MenZoomMenos.Name = "MenZoomMenos"
        '
        'MenZoomAnterior
        '
        Me.MenZoomAnterior.Caption = "Zoom Anterior"
        Me.MenZoomAnterior.Id = 38
        Me.MenZoomAnterior.ImageIndex = 12
        Me.MenZoomAnterior.Name = "MenZoomAnterior"
        '
        'MenZoomExtender
        '
        Me.MenZoomExtender.Caption = "Zoom Extender"
        Me.MenZoomExtender.Id = 39
        Me.MenZoomExtender.ImageIndex = 13
        Me.MenZoomExtender.Name = "MenZoomExtender"
        '
        'MenZoomTodo
        '
        Me.MenZoomTodo.Caption = "Zoom Todo"
        Me.MenZoomTodo.Id = 40
        Me.MenZoomTodo.ImageIndex = 14
        Me.MenZoomTodo.Name = "MenZoomTodo"
        '
        'BtnMover
        '
        Me.BtnMover.Caption = "Mover"
        Me.BtnMover.Id = 17
        Me.BtnMover.ImageIndex = 15
        Me.BtnMover.Name = "BtnMover"
        '
        'BtnPuntoFinal
        '
        Me.BtnPuntoFinal.Caption = "Punto Final"
        Me.BtnPuntoFinal.Id = 4
        Me.BtnPuntoFinal.ImageIndex = 2
        Me.BtnPuntoFinal.Name = "BtnPuntoFinal"
        Me.BtnPuntoFinal.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'BtnPuntoMedio
        '
        Me.BtnPuntoMedio.Caption = "Punto Medio"
        Me.BtnPuntoMedio.Id = 5
        Me.BtnPuntoMedio.ImageIndex = 3
        Me.BtnPuntoMedio.Name = "BtnPuntoMedio"
        Me.BtnPuntoMedio.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'BtnCentro
        '
        Me.BtnCentro.Caption = "Centro"
        Me.BtnCentro.Id = 6
        Me.BtnCentro.ImageIndex = 4
        Me.BtnCentro.Name = "BtnCentro"
        Me.BtnCentro.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'BtnPerpendicular
        '
        Me.BtnPerpendicular.Caption = "Perpendicular"
        Me.BtnPerpendicular.Id = 7
        Me.BtnPerpendicular.ImageIndex = 5
        Me.BtnPerpendicular.Name = "BtnPerpendicular"
        Me.BtnPerpendicular.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'BtnCuadrante
        '
        Me.BtnCuadrante.Caption = "Cuadrante"
        Me.BtnCuadrante.Id = 8
        Me.BtnCuadrante.ImageIndex = 6
        Me.BtnCuadrante.Name = "BtnCuadrante"
        Me.BtnCuadrante.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'BtnTangente
        '
        Me.BtnTangente.Caption = "Tangente"
        Me.BtnTangente.Id = 9
        Me.BtnTangente.ImageIndex = 7
        Me.BtnTangente.Name = "BtnTangente"
        Me.BtnTangente.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'BtnInterseccion
        '
        Me.BtnInterseccion.Caption = "Intersección"
        Me.BtnInterseccion.Id = 10
        Me.BtnInterseccion.ImageIndex = 8
        Me.BtnInterseccion.Name = "BtnInterseccion"
        Me.BtnInterseccion.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'BtnZoomVentana
        '
        Me.BtnZoomVentana.Caption = "Zoom Ventana"
        Me.BtnZoomVentana.Id = 11
        Me.BtnZoomVentana.ImageIndex = 9
        Me.BtnZoomVentana.Name = "BtnZoomVentana"
        Me.BtnZoomVentana.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'BtnZoomMas
        '
        Me.BtnZoomMas.Caption = "Zoom Mas"
        Me.BtnZoomMas.Id = 12
        Me.BtnZoomMas.ImageIndex = 10
        Me.BtnZoomMas.Name = "BtnZoomMas"
        Me.BtnZoomMas.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'BtnZoomMenos
        '
        Me.BtnZoomMenos.Caption = "Zoom Menos"
        Me.BtnZoomMenos.Id = 13
        Me.BtnZoomMenos.ImageIndex = 11
        Me.BtnZoomMenos.Name = "BtnZoomMenos"
        Me.BtnZoomMenos.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'BtnZoomAnterior
        '
        Me.BtnZoomAnterior.Caption = "Zoom Anterior"
        Me.BtnZoomAnterior.Id = 14
        Me.BtnZoomAnterior.ImageIndex = 12
        Me.BtnZoomAnterior.Name = "BtnZoomAnterior"
        Me.BtnZoomAnterior.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'BtnZoomExtender
        '
        Me.BtnZoomExtender.Caption = "Zoom Extender"
        Me.BtnZoomExtender.Id = 15
        Me.BtnZoomExtender.ImageIndex = 13
        Me.BtnZoomExtender.Name = "BtnZoomExtender"
        Me.BtnZoomExtender.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'BtnZoomTodo
        '
        Me.BtnZoomTodo.Caption = "Zoom Todo"
        Me.BtnZoomTodo.Id = 16
        Me.BtnZoomTodo.ImageIndex = 14
        Me.BtnZoomTodo.Name = "BtnZoomTodo"
        Me.BtnZoomTodo.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(20, 20)
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'BarButtonItem2
        '
        Me.BarButtonItem2.Caption = "BarButtonItem2"
        Me.BarButtonItem2.Id = 25
        Me.BarButtonItem2.Name = "BarButtonItem2"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(320, 392)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(112, 24)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "Button1"
        '
        'VDrawPro
        '
        Me.VDrawPro.Enabled = True
        Me.VDrawPro.Location = New System.Drawing.Point(16, 64)
        Me.VDrawPro.Name = "VDrawPro"
        Me.VDrawPro.OcxState = CType(resources.GetObject("VDrawPro.OcxState"), System.Windows.Forms.AxHost.State)
        Me.VDrawPro.Size = New System.Drawing.Size(560, 336)
        Me.VDrawPro.TabIndex = 4
        '
        'BtnAceptar
        '
        Me.BtnAceptar.Location = New System.Drawing.Point(360, 408)
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.TabIndex = 5
        Me.BtnAceptar.Text = "Medir"
        '
        'BtnCancelar
        '
        Me.BtnCancelar.Location = New System.Drawing.Point(464, 408)
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.TabIndex = 6
        Me.BtnCancelar.Text = "Cancelar"
        '
        'BtnCapas
        '
        Me.BtnCapas.Caption = "Capas"
        Me.BtnCapas.Id = 42
        Me.BtnCapas.ImageIndex = 22
        Me.BtnCapas.Name = "BtnCapas"
        '
        'VisorCad
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(592, 437)
        Me.ControlBox = False
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.BtnCancelar, Me.BtnAceptar, Me.VDrawPro, Me.barDockControlLeft, Me.barDockControlRight, Me.barDockControlBottom, Me.barDockControlTop})
        Me.Name = "VisorCad"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Visor CAD"
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemSpinEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MenuOsnap, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MenuZoom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VDrawPro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
