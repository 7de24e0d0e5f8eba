<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgSeleccionPlanos
    Inherits DevExpress.XtraEditors.XtraForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim SuperToolTip1 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem1 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem1 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip2 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem2 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem2 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim SuperToolTip3 As DevExpress.Utils.SuperToolTip = New DevExpress.Utils.SuperToolTip()
        Dim ToolTipTitleItem3 As DevExpress.Utils.ToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
        Dim ToolTipItem3 As DevExpress.Utils.ToolTipItem = New DevExpress.Utils.ToolTipItem()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgSeleccionPlanos))
        Me.BarAndDockingController1 = New DevExpress.XtraBars.BarAndDockingController(Me.components)
        Me.barManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.Bar2 = New DevExpress.XtraBars.Bar()
        Me.btnAbrirPlano = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnAgregarPlano = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.btnQuitarPlano = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.BarLargeButtonItem1 = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.gridPlanos = New DevExpress.XtraGrid.GridControl()
        Me.gridviewPlanos = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.repositorBtnSeleccionarPlano = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.repositorBtnBuscarCarpetaReferencia = New DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit()
        Me.GridView2 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.menuPlanos = New DevExpress.XtraBars.PopupMenu(Me.components)
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.barManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridPlanos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridviewPlanos, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repositorBtnSeleccionarPlano, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repositorBtnBuscarCarpetaReferencia, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.menuPlanos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BarAndDockingController1
        '
        Me.BarAndDockingController1.LookAndFeel.SkinName = "Money Twins"
        Me.BarAndDockingController1.LookAndFeel.UseDefaultLookAndFeel = False
        Me.BarAndDockingController1.PaintStyleName = "Skin"
        Me.BarAndDockingController1.PropertiesBar.AllowLinkLighting = False
        Me.BarAndDockingController1.PropertiesBar.DefaultGlyphSize = New System.Drawing.Size(16, 16)
        Me.BarAndDockingController1.PropertiesBar.DefaultLargeGlyphSize = New System.Drawing.Size(32, 32)
        '
        'barManager1
        '
        Me.barManager1.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.Bar2})
        Me.barManager1.Controller = Me.BarAndDockingController1
        Me.barManager1.DockControls.Add(Me.barDockControlTop)
        Me.barManager1.DockControls.Add(Me.barDockControlBottom)
        Me.barManager1.DockControls.Add(Me.barDockControlLeft)
        Me.barManager1.DockControls.Add(Me.barDockControlRight)
        Me.barManager1.Form = Me
        Me.barManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.btnAgregarPlano, Me.btnQuitarPlano, Me.btnAbrirPlano, Me.BarLargeButtonItem1})
        Me.barManager1.MainMenu = Me.Bar2
        Me.barManager1.MaxItemId = 5
        '
        'Bar2
        '
        Me.Bar2.BarName = "Main menu"
        Me.Bar2.DockCol = 0
        Me.Bar2.DockRow = 0
        Me.Bar2.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.Bar2.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnAbrirPlano), New DevExpress.XtraBars.LinkPersistInfo(Me.btnAgregarPlano, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnQuitarPlano), New DevExpress.XtraBars.LinkPersistInfo(Me.BarLargeButtonItem1, True)})
        Me.Bar2.OptionsBar.AllowQuickCustomization = False
        Me.Bar2.OptionsBar.DrawDragBorder = False
        Me.Bar2.OptionsBar.DrawSizeGrip = True
        Me.Bar2.OptionsBar.MultiLine = True
        Me.Bar2.OptionsBar.UseWholeRow = True
        Me.Bar2.Text = "Main menu"
        '
        'btnAbrirPlano
        '
        Me.btnAbrirPlano.Caption = "Abrir plano"
        Me.btnAbrirPlano.Id = 3
        Me.btnAbrirPlano.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A)
        Me.btnAbrirPlano.LargeGlyph = My.Resources.Resource.abrir321
        Me.btnAbrirPlano.Name = "btnAbrirPlano"
        Me.btnAbrirPlano.ShowCaptionOnBar = False
        ToolTipTitleItem1.Text = "Abrir plano (Ctrl + A)"
        ToolTipItem1.LeftIndent = 6
        ToolTipItem1.Text = "Abre el plano seleccionado."
        SuperToolTip1.Items.Add(ToolTipTitleItem1)
        SuperToolTip1.Items.Add(ToolTipItem1)
        Me.btnAbrirPlano.SuperTip = SuperToolTip1
        '
        'btnAgregarPlano
        '
        Me.btnAgregarPlano.Caption = "Agregar plano"
        Me.btnAgregarPlano.Id = 0
        Me.btnAgregarPlano.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Insert)
        Me.btnAgregarPlano.LargeGlyph = My.Resources.Resource.insertar32
        Me.btnAgregarPlano.Name = "btnAgregarPlano"
        Me.btnAgregarPlano.ShowCaptionOnBar = False
        ToolTipTitleItem2.Text = "Insertar plano (Ins)"
        ToolTipItem2.LeftIndent = 6
        ToolTipItem2.Text = "Agregar un plano, indicando la ruta, el nombre y la ubicación del archivo de ref" &
    "erencias."
        SuperToolTip2.Items.Add(ToolTipTitleItem2)
        SuperToolTip2.Items.Add(ToolTipItem2)
        Me.btnAgregarPlano.SuperTip = SuperToolTip2
        '
        'btnQuitarPlano
        '
        Me.btnQuitarPlano.Caption = "Quitar plano"
        Me.btnQuitarPlano.Id = 2
        Me.btnQuitarPlano.ItemShortcut = New DevExpress.XtraBars.BarShortcut(System.Windows.Forms.Keys.Delete)
        Me.btnQuitarPlano.LargeGlyph = My.Resources.Resource.eliminar32
        Me.btnQuitarPlano.Name = "btnQuitarPlano"
        Me.btnQuitarPlano.ShowCaptionOnBar = False
        ToolTipTitleItem3.Text = "Quitar plano (Del)"
        ToolTipItem3.LeftIndent = 6
        ToolTipItem3.Text = "Elimina el plano seleccionado de la aplicación."
        SuperToolTip3.Items.Add(ToolTipTitleItem3)
        SuperToolTip3.Items.Add(ToolTipItem3)
        Me.btnQuitarPlano.SuperTip = SuperToolTip3
        '
        'BarLargeButtonItem1
        '
        Me.BarLargeButtonItem1.Caption = "Ayuda"
        Me.BarLargeButtonItem1.Id = 4
        Me.BarLargeButtonItem1.LargeGlyph = My.Resources.Resource.ayuda321
        Me.BarLargeButtonItem1.Name = "BarLargeButtonItem1"
        Me.BarLargeButtonItem1.ShowCaptionOnBar = False
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Size = New System.Drawing.Size(747, 40)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 271)
        Me.barDockControlBottom.Size = New System.Drawing.Size(747, 0)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 40)
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 231)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(747, 40)
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 231)
        '
        'gridPlanos
        '
        Me.gridPlanos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridPlanos.Location = New System.Drawing.Point(0, 40)
        Me.gridPlanos.LookAndFeel.SkinName = "Money Twins"
        Me.gridPlanos.LookAndFeel.UseDefaultLookAndFeel = False
        Me.gridPlanos.MainView = Me.gridviewPlanos
        Me.gridPlanos.Name = "gridPlanos"
        Me.gridPlanos.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.repositorBtnSeleccionarPlano, Me.repositorBtnBuscarCarpetaReferencia})
        Me.gridPlanos.Size = New System.Drawing.Size(747, 231)
        Me.gridPlanos.TabIndex = 4
        Me.gridPlanos.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gridviewPlanos, Me.GridView2})
        '
        'gridviewPlanos
        '
        Me.gridviewPlanos.ColumnPanelRowHeight = 30
        Me.gridviewPlanos.GridControl = Me.gridPlanos
        Me.gridviewPlanos.Name = "gridviewPlanos"
        Me.gridviewPlanos.OptionsBehavior.AutoSelectAllInEditor = False
        Me.gridviewPlanos.OptionsCustomization.AllowFilter = False
        Me.gridviewPlanos.OptionsCustomization.AllowGroup = False
        Me.gridviewPlanos.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gridviewPlanos.OptionsView.ShowGroupPanel = False
        '
        'repositorBtnSeleccionarPlano
        '
        Me.repositorBtnSeleccionarPlano.AutoHeight = False
        Me.repositorBtnSeleccionarPlano.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.repositorBtnSeleccionarPlano.Name = "repositorBtnSeleccionarPlano"
        '
        'repositorBtnBuscarCarpetaReferencia
        '
        Me.repositorBtnBuscarCarpetaReferencia.AutoHeight = False
        Me.repositorBtnBuscarCarpetaReferencia.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.repositorBtnBuscarCarpetaReferencia.Name = "repositorBtnBuscarCarpetaReferencia"
        '
        'GridView2
        '
        Me.GridView2.GridControl = Me.gridPlanos
        Me.GridView2.Name = "GridView2"
        '
        'menuPlanos
        '
        Me.menuPlanos.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnAbrirPlano), New DevExpress.XtraBars.LinkPersistInfo(Me.btnAgregarPlano, True), New DevExpress.XtraBars.LinkPersistInfo(Me.btnQuitarPlano)})
        Me.menuPlanos.Manager = Me.barManager1
        Me.menuPlanos.Name = "menuPlanos"
        '
        'DlgSeleccionPlanos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(747, 271)
        Me.Controls.Add(Me.gridPlanos)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.LookAndFeel.SkinName = "Office 2013"
        Me.Name = "DlgSeleccionPlanos"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Selección de planos "
        CType(Me.BarAndDockingController1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.barManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridPlanos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridviewPlanos, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repositorBtnSeleccionarPlano, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repositorBtnBuscarCarpetaReferencia, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.menuPlanos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BarAndDockingController1 As DevExpress.XtraBars.BarAndDockingController
    Friend WithEvents barManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents Bar2 As DevExpress.XtraBars.Bar
    Friend WithEvents btnAgregarPlano As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents gridPlanos As DevExpress.XtraGrid.GridControl
    Friend WithEvents gridviewPlanos As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridView2 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents menuPlanos As DevExpress.XtraBars.PopupMenu
    Friend WithEvents repositorBtnSeleccionarPlano As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents repositorBtnBuscarCarpetaReferencia As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    Friend WithEvents btnQuitarPlano As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents btnAbrirPlano As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents BarLargeButtonItem1 As DevExpress.XtraBars.BarLargeButtonItem
End Class
