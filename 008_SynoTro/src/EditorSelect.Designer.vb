<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditorSelect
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents gridControl1 As DevExpress.XtraGrid.GridControl
    Friend WithEvents gridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents colPrimera As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colEntonces As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colTercera As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents txtCondicion As System.Windows.Forms.TextBox
    Friend WithEvents txtElse As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents barManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents Bar3 As DevExpress.XtraBars.Bar
    Friend WithEvents btnAgregarOpcion As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarDockControl1 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents PopupMenu2 As DevExpress.XtraBars.PopupMenu
    Friend WithEvents btnAceptar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancelar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnEliminarOpcion As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents Bar1 As DevExpress.XtraBars.Bar
    Friend WithEvents cbxvariables As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemComboBox1 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents cbxConstantes As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemComboBox2 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents PopupMenu1 As DevExpress.XtraBars.PopupMenu
    Friend WithEvents RepositorSELECT As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents btnSelect As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Bar2 As DevExpress.XtraBars.Bar
    Friend WithEvents btnTo As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnBarra As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnMayor As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnMayorIgual As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnMenor As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnMenorIgual As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents Bar4 As DevExpress.XtraBars.Bar
    Friend WithEvents RepositoryItemComboBox3 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents BarEditItem2 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents RepositoryItemComboBox4 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents BarEditvariables As DevExpress.XtraBars.BarEditItem
    Friend WithEvents BarEditvarItem As DevExpress.XtraBars.BarEditItem
    Friend WithEvents Bar5 As DevExpress.XtraBars.Bar
    Friend WithEvents BtnAgregarCondicion As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BtnEliminarCondicion As DevExpress.XtraBars.BarButtonItem

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.txtCondicion = New System.Windows.Forms.TextBox()
        Me.txtElse = New System.Windows.Forms.TextBox()
        Me.gridControl1 = New DevExpress.XtraGrid.GridControl()
        Me.gridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.colPrimera = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colEntonces = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colTercera = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositorSELECT = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.barManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.PopupMenu1 = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.cbxvariables = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemComboBox1 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.cbxConstantes = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemComboBox2 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.PopupMenu2 = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.btnAgregarOpcion = New DevExpress.XtraBars.BarButtonItem()
        Me.btnEliminarOpcion = New DevExpress.XtraBars.BarButtonItem()
        Me.Bar3 = New DevExpress.XtraBars.Bar()
        Me.Bar1 = New DevExpress.XtraBars.Bar()
        Me.Bar2 = New DevExpress.XtraBars.Bar()
        Me.btnTo = New DevExpress.XtraBars.BarButtonItem()
        Me.btnBarra = New DevExpress.XtraBars.BarButtonItem()
        Me.btnMayor = New DevExpress.XtraBars.BarButtonItem()
        Me.btnMayorIgual = New DevExpress.XtraBars.BarButtonItem()
        Me.btnMenor = New DevExpress.XtraBars.BarButtonItem()
        Me.btnMenorIgual = New DevExpress.XtraBars.BarButtonItem()
        Me.Bar4 = New DevExpress.XtraBars.Bar()
        Me.BarEditvariables = New DevExpress.XtraBars.BarEditItem()
        Me.BarEditvarItem = New DevExpress.XtraBars.BarEditItem()
        Me.Bar5 = New DevExpress.XtraBars.Bar()
        Me.BtnAgregarCondicion = New DevExpress.XtraBars.BarButtonItem()
        Me.BtnEliminarCondicion = New DevExpress.XtraBars.BarButtonItem()
        Me.BarDockControl1 = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.BarEditItem2 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.RepositoryItemComboBox3 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.RepositoryItemComboBox4 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.btnAceptar = New DevExpress.XtraEditors.SimpleButton()
        Me.btnCancelar = New DevExpress.XtraEditors.SimpleButton()
        Me.btnSelect = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.gridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositorSELECT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.barManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupMenu2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtCondicion
        '
        Me.txtCondicion.Location = New System.Drawing.Point(16, 72)
        Me.txtCondicion.Name = "txtCondicion"
        Me.barManager1.SetPopupContextMenu(Me.txtCondicion, Me.PopupMenu1)
        Me.txtCondicion.Size = New System.Drawing.Size(336, 20)
        Me.txtCondicion.TabIndex = 0
        '
        'txtElse
        '
        Me.txtElse.Location = New System.Drawing.Point(16, 312)
        Me.txtElse.Name = "txtElse"
        Me.txtElse.Size = New System.Drawing.Size(304, 20)
        Me.txtElse.TabIndex = 1
        '
        'gridControl1
        '
        Me.gridControl1.EmbeddedNavigator.Buttons.CancelEdit.Visible = False
        Me.gridControl1.EmbeddedNavigator.Buttons.Edit.Visible = False
        Me.gridControl1.EmbeddedNavigator.Buttons.EndEdit.Visible = False
        Me.gridControl1.EmbeddedNavigator.Name = ""
        Me.gridControl1.EmbeddedNavigator.ShowToolTips = False
        Me.gridControl1.Location = New System.Drawing.Point(16, 112)
        Me.gridControl1.MainView = Me.gridView1
        Me.gridControl1.Name = "gridControl1"
        Me.gridControl1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositorSELECT})
        Me.gridControl1.Size = New System.Drawing.Size(336, 176)
        Me.gridControl1.TabIndex = 4
        Me.gridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gridView1})
        '
        'gridView1
        '
        Me.gridView1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.gridView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colPrimera, Me.colEntonces, Me.colTercera})
        Me.gridView1.GridControl = Me.gridControl1
        Me.gridView1.HorzScrollStep = 30
        Me.gridView1.Name = "gridView1"
        Me.gridView1.OptionsView.ColumnAutoWidth = False
        Me.gridView1.OptionsView.ShowGroupPanel = False
        Me.gridView1.OptionsView.ShowHorzLines = False
        Me.gridView1.PreviewFieldName = "Description"
        '
        'colPrimera
        '
        Me.colPrimera.Caption = "Si cumple condición"
        Me.colPrimera.FieldName = "Primera"
        Me.colPrimera.Name = "colPrimera"
        Me.colPrimera.OptionsColumn.AllowSize = False
        Me.colPrimera.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.colPrimera.OptionsFilter.AllowFilter = False
        Me.colPrimera.Visible = True
        Me.colPrimera.VisibleIndex = 0
        Me.colPrimera.Width = 158
        '
        'colEntonces
        '
        Me.colEntonces.Caption = "Entonces"
        Me.colEntonces.FieldName = "Entonces"
        Me.colEntonces.Name = "colEntonces"
        Me.colEntonces.OptionsColumn.AllowSize = False
        Me.colEntonces.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.colEntonces.OptionsFilter.AllowFilter = False
        Me.colEntonces.Width = 20
        '
        'colTercera
        '
        Me.colTercera.Caption = "Entonces"
        Me.colTercera.ColumnEdit = Me.RepositorSELECT
        Me.colTercera.FieldName = "Tercera"
        Me.colTercera.Name = "colTercera"
        Me.colTercera.OptionsColumn.AllowSize = False
        Me.colTercera.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.colTercera.OptionsFilter.AllowFilter = False
        Me.colTercera.Visible = True
        Me.colTercera.VisibleIndex = 1
        Me.colTercera.Width = 158
        '
        'RepositorSELECT
        '
        Me.RepositorSELECT.AutoHeight = False
        Me.RepositorSELECT.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.RepositorSELECT.Name = "RepositorSELECT"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(184, 16)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Variables para la condición :"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 296)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 16)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "De lo contrario :"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 96)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 16)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Condiciones :"
        '
        'barManager1
        '
        Me.barManager1.AllowCustomization = False
        Me.barManager1.AllowMoveBarOnToolbar = False
        Me.barManager1.AllowQuickCustomization = False
        Me.barManager1.AllowShowToolbarsPopup = False
        Me.barManager1.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.Bar3, Me.Bar1, Me.Bar2, Me.Bar4, Me.Bar5})
        Me.barManager1.Categories.AddRange(New DevExpress.XtraBars.BarManagerCategory() {New DevExpress.XtraBars.BarManagerCategory("Built-in Menus", New System.Guid("6d73aa02-063b-40ae-90bc-b4e297d3fda3")), New DevExpress.XtraBars.BarManagerCategory("File", New System.Guid("8081e35f-2462-429e-8bde-e2b057fede88")), New DevExpress.XtraBars.BarManagerCategory("Edit", New System.Guid("5dbc1db5-e2aa-4074-9e00-8cfdf96c8874")), New DevExpress.XtraBars.BarManagerCategory("Standard", New System.Guid("68785440-0f37-41ba-b3ce-d4449840633c")), New DevExpress.XtraBars.BarManagerCategory("View", New System.Guid("24709f65-b7d6-48d8-abde-28452b21ce65")), New DevExpress.XtraBars.BarManagerCategory("Window", New System.Guid("1d7df329-cc52-4613-9402-c3016f5e0f99")), New DevExpress.XtraBars.BarManagerCategory("Status", New System.Guid("bfa341c2-f527-4c8b-a51e-6eb8a20fd97c")), New DevExpress.XtraBars.BarManagerCategory("Layouts", New System.Guid("7caa7b61-ba4f-4bb0-b110-694ff505daf1")), New DevExpress.XtraBars.BarManagerCategory("PainStyles", New System.Guid("8b30649e-f2d7-40ce-97c3-252f48a948fb"))})
        Me.barManager1.DockControls.Add(Me.BarDockControl1)
        Me.barManager1.DockControls.Add(Me.barDockControlBottom)
        Me.barManager1.DockControls.Add(Me.barDockControlLeft)
        Me.barManager1.DockControls.Add(Me.barDockControlRight)
        Me.barManager1.Form = Me
        Me.barManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.btnAgregarOpcion, Me.btnEliminarOpcion, Me.cbxvariables, Me.cbxConstantes, Me.btnTo, Me.btnBarra, Me.btnMayor, Me.btnMayorIgual, Me.btnMenor, Me.btnMenorIgual, Me.BarEditvariables, Me.BarEditItem2, Me.BarEditvarItem, Me.BtnAgregarCondicion, Me.BtnEliminarCondicion})
        Me.barManager1.MainMenu = Me.Bar3
        Me.barManager1.MaxItemId = 112
        Me.barManager1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemComboBox1, Me.RepositoryItemComboBox2, Me.RepositoryItemComboBox3, Me.RepositoryItemTextEdit1, Me.RepositoryItemComboBox4})
        '
        'PopupMenu1
        '
        Me.PopupMenu1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.cbxvariables), New DevExpress.XtraBars.LinkPersistInfo(Me.cbxConstantes)})
        Me.PopupMenu1.Manager = Me.barManager1
        Me.PopupMenu1.MenuAppearance.SideStrip.BackColor = System.Drawing.Color.Gainsboro
        Me.PopupMenu1.MenuAppearance.SideStrip.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.PopupMenu1.MenuAppearance.SideStrip.Options.UseBackColor = True
        Me.PopupMenu1.Name = "PopupMenu1"
        '
        'cbxvariables
        '
        Me.cbxvariables.Edit = Me.RepositoryItemComboBox1
        Me.cbxvariables.EditValue = "Parámetros"
        Me.cbxvariables.Id = 99
        Me.cbxvariables.Name = "cbxvariables"
        Me.cbxvariables.Width = 100
        '
        'RepositoryItemComboBox1
        '
        Me.RepositoryItemComboBox1.AutoHeight = False
        Me.RepositoryItemComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox1.Name = "RepositoryItemComboBox1"
        '
        'cbxConstantes
        '
        Me.cbxConstantes.Edit = Me.RepositoryItemComboBox2
        Me.cbxConstantes.EditValue = "Variables"
        Me.cbxConstantes.Id = 100
        Me.cbxConstantes.Name = "cbxConstantes"
        Me.cbxConstantes.Width = 100
        '
        'RepositoryItemComboBox2
        '
        Me.RepositoryItemComboBox2.AutoHeight = False
        Me.RepositoryItemComboBox2.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox2.Name = "RepositoryItemComboBox2"
        '
        'PopupMenu2
        '
        Me.PopupMenu2.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnAgregarOpcion), New DevExpress.XtraBars.LinkPersistInfo(Me.btnEliminarOpcion)})
        Me.PopupMenu2.Manager = Me.barManager1
        Me.PopupMenu2.MenuAppearance.SideStrip.BackColor = System.Drawing.Color.Gainsboro
        Me.PopupMenu2.MenuAppearance.SideStrip.BackColor2 = System.Drawing.Color.WhiteSmoke
        Me.PopupMenu2.MenuAppearance.SideStrip.Options.UseBackColor = True
        Me.PopupMenu2.Name = "PopupMenu2"
        '
        'btnAgregarOpcion
        '
        Me.btnAgregarOpcion.Caption = "Agregar condición"
        Me.btnAgregarOpcion.Hint = "Agregar Opción"
        Me.btnAgregarOpcion.Id = 96
        Me.btnAgregarOpcion.Name = "btnAgregarOpcion"
        '
        'btnEliminarOpcion
        '
        Me.btnEliminarOpcion.Caption = "Eliminar condición"
        Me.btnEliminarOpcion.Id = 97
        Me.btnEliminarOpcion.Name = "btnEliminarOpcion"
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
        Me.Bar3.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnAgregarOpcion, DevExpress.XtraBars.BarItemPaintStyle.Standard), New DevExpress.XtraBars.LinkPersistInfo(Me.btnEliminarOpcion)})
        Me.Bar3.OptionsBar.AllowQuickCustomization = False
        Me.Bar3.OptionsBar.MultiLine = True
        Me.Bar3.Text = "View"
        Me.Bar3.Visible = False
        '
        'Bar1
        '
        Me.Bar1.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Bar1.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Bar1.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Bar1.Appearance.Options.UseBackColor = True
        Me.Bar1.BarName = "Custom 2"
        Me.Bar1.DockCol = 2
        Me.Bar1.DockRow = 0
        Me.Bar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.Bar1.FloatLocation = New System.Drawing.Point(313, 145)
        Me.Bar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.Width, Me.cbxvariables, "", False, True, True, 87), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.Width, Me.cbxConstantes, "", False, True, True, 86)})
        Me.Bar1.Text = "Custom 2"
        Me.Bar1.Visible = False
        '
        'Bar2
        '
        Me.Bar2.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Bar2.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Bar2.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Bar2.Appearance.Options.UseBackColor = True
        Me.Bar2.BarName = "Custom 3"
        Me.Bar2.DockCol = 3
        Me.Bar2.DockRow = 0
        Me.Bar2.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.Bar2.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnTo), New DevExpress.XtraBars.LinkPersistInfo(Me.btnBarra), New DevExpress.XtraBars.LinkPersistInfo(Me.btnMayor), New DevExpress.XtraBars.LinkPersistInfo(Me.btnMayorIgual), New DevExpress.XtraBars.LinkPersistInfo(Me.btnMenor), New DevExpress.XtraBars.LinkPersistInfo(Me.btnMenorIgual)})
        Me.Bar2.Text = "Custom 3"
        '
        'btnTo
        '
        Me.btnTo.Caption = "Hasta"
        Me.btnTo.Id = 101
        Me.btnTo.Name = "btnTo"
        '
        'btnBarra
        '
        Me.btnBarra.Caption = "|"
        Me.btnBarra.Id = 102
        Me.btnBarra.Name = "btnBarra"
        '
        'btnMayor
        '
        Me.btnMayor.Caption = ">"
        Me.btnMayor.Id = 103
        Me.btnMayor.Name = "btnMayor"
        '
        'btnMayorIgual
        '
        Me.btnMayorIgual.Caption = ">="
        Me.btnMayorIgual.Id = 104
        Me.btnMayorIgual.Name = "btnMayorIgual"
        '
        'btnMenor
        '
        Me.btnMenor.Caption = "<"
        Me.btnMenor.Id = 105
        Me.btnMenor.Name = "btnMenor"
        '
        'btnMenorIgual
        '
        Me.btnMenorIgual.Caption = "<="
        Me.btnMenorIgual.Id = 106
        Me.btnMenorIgual.Name = "btnMenorIgual"
        '
        'Bar4
        '
        Me.Bar4.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Bar4.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Bar4.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Bar4.Appearance.Options.UseBackColor = True
        Me.Bar4.BarName = "Custom 4"
        Me.Bar4.DockCol = 1
        Me.Bar4.DockRow = 0
        Me.Bar4.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.Bar4.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.Width, Me.BarEditvariables, "", False, True, True, 97), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.Width, Me.BarEditvarItem, "", False, True, True, 86)})
        Me.Bar4.Text = "Custom 4"
        '
        'BarEditvariables
        '
        Me.BarEditvariables.Caption = "BarEditItem1"
        Me.BarEditvariables.Edit = Me.RepositoryItemComboBox1
        Me.BarEditvariables.EditValue = "Parámetros"
        Me.BarEditvariables.Id = 107
        Me.BarEditvariables.Name = "BarEditvariables"
        '
        'BarEditvarItem
        '
        Me.BarEditvarItem.Caption = "BarEditItem3"
        Me.BarEditvarItem.Edit = Me.RepositoryItemComboBox2
        Me.BarEditvarItem.EditValue = "Variables"
        Me.BarEditvarItem.Id = 109
        Me.BarEditvarItem.Name = "BarEditvarItem"
        '
        'Bar5
        '
        Me.Bar5.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Bar5.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Bar5.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Bar5.Appearance.Options.UseBackColor = True
        Me.Bar5.BarName = "Custom 5"
        Me.Bar5.DockCol = 0
        Me.Bar5.DockRow = 1
        Me.Bar5.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.Bar5.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BtnAgregarCondicion), New DevExpress.XtraBars.LinkPersistInfo(Me.BtnEliminarCondicion)})
        Me.Bar5.Text = "Custom 5"
        '
        'BtnAgregarCondicion
        '
        Me.BtnAgregarCondicion.Caption = "Agregar condición"
        Me.BtnAgregarCondicion.Id = 110
        Me.BtnAgregarCondicion.Name = "BtnAgregarCondicion"
        '
        'BtnEliminarCondicion
        '
        Me.BtnEliminarCondicion.Caption = "Eliminar condición"
        Me.BtnEliminarCondicion.Id = 111
        Me.BtnEliminarCondicion.Name = "BtnEliminarCondicion"
        '
        'BarDockControl1
        '
        Me.BarDockControl1.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.BarDockControl1.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.BarDockControl1.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.BarDockControl1.Appearance.Options.UseBackColor = True
        '
        'BarEditItem2
        '
        Me.BarEditItem2.Caption = "BarEditItem2"
        Me.BarEditItem2.Edit = Me.RepositoryItemTextEdit1
        Me.BarEditItem2.Id = 108
        Me.BarEditItem2.Name = "BarEditItem2"
        '
        'RepositoryItemTextEdit1
        '
        Me.RepositoryItemTextEdit1.AutoHeight = False
        Me.RepositoryItemTextEdit1.Name = "RepositoryItemTextEdit1"
        '
        'RepositoryItemComboBox3
        '
        Me.RepositoryItemComboBox3.AutoHeight = False
        Me.RepositoryItemComboBox3.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox3.Name = "RepositoryItemComboBox3"
        '
        'RepositoryItemComboBox4
        '
        Me.RepositoryItemComboBox4.AutoHeight = False
        Me.RepositoryItemComboBox4.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox4.Name = "RepositoryItemComboBox4"
        '
        'btnAceptar
        '
        Me.btnAceptar.Location = New System.Drawing.Point(184, 344)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(75, 23)
        Me.btnAceptar.TabIndex = 8
        Me.btnAceptar.Text = "Aceptar"
        '
        'btnCancelar
        '
        Me.btnCancelar.Location = New System.Drawing.Point(277, 344)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(75, 23)
        Me.btnCancelar.TabIndex = 9
        Me.btnCancelar.Text = "Cancelar"
        '
        'btnSelect
        '
        Me.btnSelect.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelect.Appearance.Options.UseFont = True
        Me.btnSelect.Location = New System.Drawing.Point(328, 312)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(24, 23)
        Me.btnSelect.TabIndex = 11
        Me.btnSelect.Text = "..."
        '
        'EditorSelect
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(362, 384)
        Me.Controls.Add(Me.btnSelect)
        Me.Controls.Add(Me.btnCancelar)
        Me.Controls.Add(Me.btnAceptar)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtElse)
        Me.Controls.Add(Me.txtCondicion)
        Me.Controls.Add(Me.gridControl1)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.BarDockControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EditorSelect"
        Me.Text = "Condicionantes"
        CType(Me.gridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositorSELECT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.barManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupMenu2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
