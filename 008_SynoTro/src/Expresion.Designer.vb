<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Expresion
    Inherits DevExpress.XtraEditors.XtraForm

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

    Friend WithEvents lblExpresion As System.Windows.Forms.Label
    Friend WithEvents txtExpresion As System.Windows.Forms.TextBox
    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents Bar1 As DevExpress.XtraBars.Bar
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarraSumar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarraRestar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarraMult As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarraDiv As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarraParIz As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarraParDer As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarraVariables As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemComboBox1 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents DefaultBarAndDockingController1 As DevExpress.XtraBars.DefaultBarAndDockingController
    Friend WithEvents popupContainerControl1 As DevExpress.XtraEditors.PopupContainerControl
    Friend WithEvents gridControl1 As DevExpress.XtraGrid.GridControl
    Friend WithEvents gridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents colNombre As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colUnidad As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colComentario As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colFormula As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents BarEditItem1 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemPopupContainerEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit
    Friend WithEvents BarraGuardarFormula As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents BarraVarFormulas As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositorFormulas As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents btnSELECT As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnSig As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnAnt As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents TextConcepto As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents TextDescripción As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents Bar3 As DevExpress.XtraBars.Bar
    Friend WithEvents BarraExcel As DevExpress.XtraBars.Bar
    Friend WithEvents BarEditHoja As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositorHojas As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents BtnAgregarCelda As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BtnAbrirExcel As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarEditItem2 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents repositorCeldas As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents Celdas As DevExpress.XtraBars.BarEditItem
    Friend WithEvents btnSeleccionarCelda As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarraCeldaExcel As DevExpress.XtraBars.Bar
    Friend WithEvents Bar2 As DevExpress.XtraBars.Bar
    Friend WithEvents BarCheckItem1 As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents btnColorComentario As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnFuenteComentario As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents txtFormatoCo As System.Windows.Forms.TextBox
    Friend WithEvents BtnCorrector As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ComboRedondear As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemComboBox2 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents txtComentario As System.Windows.Forms.RichTextBox
    Friend WithEvents lblComentario As System.Windows.Forms.Label
    Friend WithEvents txtUnidad As System.Windows.Forms.TextBox
    Friend WithEvents lblUnidad As System.Windows.Forms.Label
    Friend WithEvents btnAceptar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancelar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnVerificar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LblRecurso As System.Windows.Forms.Label
    Friend WithEvents BtnAnterior As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnSiguiente As DevExpress.XtraEditors.SimpleButton
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Expresion))
        Me.lblExpresion = New System.Windows.Forms.Label()
        Me.txtExpresion = New System.Windows.Forms.TextBox()
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.Bar1 = New DevExpress.XtraBars.Bar()
        Me.BarraSumar = New DevExpress.XtraBars.BarButtonItem()
        Me.BarraRestar = New DevExpress.XtraBars.BarButtonItem()
        Me.BarraMult = New DevExpress.XtraBars.BarButtonItem()
        Me.BarraDiv = New DevExpress.XtraBars.BarButtonItem()
        Me.BarraParIz = New DevExpress.XtraBars.BarButtonItem()
        Me.BarraParDer = New DevExpress.XtraBars.BarButtonItem()
        Me.btnSELECT = New DevExpress.XtraBars.BarButtonItem()
        Me.ComboRedondear = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemComboBox2 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.BarraVariables = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemComboBox1 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.BarEditItem1 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemPopupContainerEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit()
        Me.popupContainerControl1 = New DevExpress.XtraEditors.PopupContainerControl()
        Me.gridControl1 = New DevExpress.XtraGrid.GridControl()
        Me.gridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.colNombre = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colUnidad = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colComentario = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colFormula = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.BarraVarFormulas = New DevExpress.XtraBars.BarEditItem()
        Me.RepositorFormulas = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.Bar3 = New DevExpress.XtraBars.Bar()
        Me.btnAnt = New DevExpress.XtraBars.BarButtonItem()
        Me.btnSig = New DevExpress.XtraBars.BarButtonItem()
        Me.TextConcepto = New DevExpress.XtraBars.BarStaticItem()
        Me.TextDescripción = New DevExpress.XtraBars.BarStaticItem()
        Me.BarraExcel = New DevExpress.XtraBars.Bar()
        Me.Celdas = New DevExpress.XtraBars.BarEditItem()
        Me.repositorCeldas = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.BtnAgregarCelda = New DevExpress.XtraBars.BarButtonItem()
        Me.BarraCeldaExcel = New DevExpress.XtraBars.Bar()
        Me.BtnAbrirExcel = New DevExpress.XtraBars.BarButtonItem()
        Me.btnSeleccionarCelda = New DevExpress.XtraBars.BarButtonItem()
        Me.Bar2 = New DevExpress.XtraBars.Bar()
        Me.btnFuenteComentario = New DevExpress.XtraBars.BarButtonItem()
        Me.btnColorComentario = New DevExpress.XtraBars.BarButtonItem()
        Me.BtnCorrector = New DevExpress.XtraBars.BarButtonItem()
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.BarraGuardarFormula = New DevExpress.XtraBars.BarButtonItem()
        Me.BarEditHoja = New DevExpress.XtraBars.BarEditItem()
        Me.RepositorHojas = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.BarEditItem2 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.BarCheckItem1 = New DevExpress.XtraBars.BarCheckItem()
        Me.DefaultBarAndDockingController1 = New DevExpress.XtraBars.DefaultBarAndDockingController(Me.components)
        Me.txtFormatoCo = New System.Windows.Forms.TextBox()
        Me.txtComentario = New System.Windows.Forms.RichTextBox()
        Me.lblComentario = New System.Windows.Forms.Label()
        Me.txtUnidad = New System.Windows.Forms.TextBox()
        Me.lblUnidad = New System.Windows.Forms.Label()
        Me.btnAceptar = New DevExpress.XtraEditors.SimpleButton()
        Me.btnCancelar = New DevExpress.XtraEditors.SimpleButton()
        Me.btnVerificar = New DevExpress.XtraEditors.SimpleButton()
        Me.LblRecurso = New System.Windows.Forms.Label()
        Me.BtnAnterior = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnSiguiente = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemPopupContainerEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.popupContainerControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.popupContainerControl1.SuspendLayout()
        CType(Me.gridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositorFormulas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repositorCeldas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositorHojas, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DefaultBarAndDockingController1.Controller, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblExpresion
        '
        Me.lblExpresion.Location = New System.Drawing.Point(12, 108)
        Me.lblExpresion.Name = "lblExpresion"
        Me.lblExpresion.Size = New System.Drawing.Size(100, 17)
        Me.lblExpresion.TabIndex = 8
        Me.lblExpresion.Text = "Fórmula"
        '
        'txtExpresion
        '
        Me.txtExpresion.Location = New System.Drawing.Point(5, 128)
        Me.txtExpresion.Multiline = True
        Me.txtExpresion.Name = "txtExpresion"
        Me.txtExpresion.Size = New System.Drawing.Size(619, 61)
        Me.txtExpresion.TabIndex = 7
        '
        'BarManager1
        '
        Me.BarManager1.AllowCustomization = False
        Me.BarManager1.AllowQuickCustomization = False
        Me.BarManager1.AllowShowToolbarsPopup = False
        Me.BarManager1.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.Bar1, Me.Bar3, Me.BarraExcel, Me.BarraCeldaExcel, Me.Bar2})
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.Form = Me
        Me.BarManager1.Images = Me.ImageList1
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BarraSumar, Me.BarraRestar, Me.BarraMult, Me.BarraDiv, Me.BarraParIz, Me.BarraParDer, Me.BarraVariables, Me.BarEditItem1, Me.BarraGuardarFormula, Me.BarraVarFormulas, Me.btnSELECT, Me.btnSig, Me.btnAnt, Me.TextConcepto, Me.TextDescripción, Me.BarEditHoja, Me.BtnAgregarCelda, Me.BtnAbrirExcel, Me.BarEditItem2, Me.Celdas, Me.btnSeleccionarCelda, Me.BarCheckItem1, Me.btnColorComentario, Me.btnFuenteComentario, Me.BtnCorrector, Me.ComboRedondear})
        Me.BarManager1.MainMenu = Me.Bar1
        Me.BarManager1.MaxItemId = 44
        Me.BarManager1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemComboBox1, Me.RepositoryItemPopupContainerEdit2, Me.RepositorFormulas, Me.RepositorHojas, Me.RepositoryItemTextEdit1, Me.repositorCeldas, Me.RepositoryItemComboBox2})
        Me.BarManager1.ShowFullMenus = True
        '
        'Bar1
        '
        Me.Bar1.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Bar1.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Bar1.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Bar1.Appearance.Options.UseBackColor = True
        Me.Bar1.BarName = "Herramientas"
        Me.Bar1.DockCol = 0
        Me.Bar1.DockRow = 0
        Me.Bar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.Bar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarraSumar, True), New DevExpress.XtraBars.LinkPersistInfo(Me.BarraRestar), New DevExpress.XtraBars.LinkPersistInfo(Me.BarraMult), New DevExpress.XtraBars.LinkPersistInfo(Me.BarraDiv), New DevExpress.XtraBars.LinkPersistInfo(Me.BarraParIz), New DevExpress.XtraBars.LinkPersistInfo(Me.BarraParDer), New DevExpress.XtraBars.LinkPersistInfo(Me.btnSELECT, True), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.Width, Me.ComboRedondear, "", False, True, True, 88), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.Width, Me.BarraVariables, "", True, True, True, 92), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.Width, Me.BarEditItem1, "", True, True, True, 98), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.Width, Me.BarraVarFormulas, "", False, True, True, 87)})
        Me.Bar1.OptionsBar.AllowQuickCustomization = False
        Me.Bar1.OptionsBar.MultiLine = True
        Me.Bar1.OptionsBar.UseWholeRow = True
        Me.Bar1.Text = "Custom 1"
        '
        'BarraSumar
        '
        Me.BarraSumar.Caption = "+"
        Me.BarraSumar.Hint = "Sumar"
        Me.BarraSumar.Id = 9
        Me.BarraSumar.Name = "BarraSumar"
        '
        'BarraRestar
        '
        Me.BarraRestar.Caption = "-"
        Me.BarraRestar.Hint = "Restar"
        Me.BarraRestar.Id = 10
        Me.BarraRestar.Name = "BarraRestar"
        '
        'BarraMult
        '
        Me.BarraMult.Caption = "*"
        Me.BarraMult.Hint = "Multiplicar"
        Me.BarraMult.Id = 11
        Me.BarraMult.Name = "BarraMult"
        '
        'BarraDiv
        '
        Me.BarraDiv.Caption = "/"
        Me.BarraDiv.Hint = "Dividir"
        Me.BarraDiv.Id = 12
        Me.BarraDiv.Name = "BarraDiv"
        '
        'BarraParIz
        '
        Me.BarraParIz.Caption = "("
        Me.BarraParIz.Hint = "Abrir paréntesis"
        Me.BarraParIz.Id = 13
        Me.BarraParIz.Name = "BarraParIz"
        '
        'BarraParDer
        '
        Me.BarraParDer.Caption = ")"
        Me.BarraParDer.Hint = "Cerrar paréntesis"
        Me.BarraParDer.Id = 14
        Me.BarraParDer.Name = "BarraParDer"
        '
        'btnSELECT
        '
        Me.btnSELECT.Caption = "CONDICIONANTES"
        Me.btnSELECT.Hint = "Fórmulas con condicionantes"
        Me.btnSELECT.Id = 22
        Me.btnSELECT.Name = "btnSELECT"
        '
        'ComboRedondear
        '
        Me.ComboRedondear.Caption = "REDONDEAR"
        Me.ComboRedondear.Edit = Me.RepositoryItemComboBox2
        Me.ComboRedondear.Hint = "Redondear"
        Me.ComboRedondear.Id = 43
        Me.ComboRedondear.Name = "ComboRedondear"
        '
        'RepositoryItemComboBox2
        '
        Me.RepositoryItemComboBox2.AutoHeight = False
        Me.RepositoryItemComboBox2.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox2.Items.AddRange(New Object() {"REDONDEAR", "REDONDEAR.MAS", "REDONDEAR.MENOS"})
        Me.RepositoryItemComboBox2.Name = "RepositoryItemComboBox2"
        '
        'BarraVariables
        '
        Me.BarraVariables.Caption = "Variables"
        Me.BarraVariables.Edit = Me.RepositoryItemComboBox1
        Me.BarraVariables.Hint = "Parámetros"
        Me.BarraVariables.Id = 15
        Me.BarraVariables.Name = "BarraVariables"
        '
        'RepositoryItemComboBox1
        '
        Me.RepositoryItemComboBox1.AutoHeight = False
        Me.RepositoryItemComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemComboBox1.Name = "RepositoryItemComboBox1"
        '
        'BarEditItem1
        '
        Me.BarEditItem1.Caption = "Formulas"
        Me.BarEditItem1.Edit = Me.RepositoryItemPopupContainerEdit2
        Me.BarEditItem1.Hint = "Formulas"
        Me.BarEditItem1.Id = 18
        Me.BarEditItem1.Name = "BarEditItem1"
        Me.BarEditItem1.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'RepositoryItemPopupContainerEdit2
        '
        Me.RepositoryItemPopupContainerEdit2.AutoHeight = False
        Me.RepositoryItemPopupContainerEdit2.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositoryItemPopupContainerEdit2.CloseOnLostFocus = False
        Me.RepositoryItemPopupContainerEdit2.CloseOnOuterMouseClick = False
        Me.RepositoryItemPopupContainerEdit2.Name = "RepositoryItemPopupContainerEdit2"
        Me.RepositoryItemPopupContainerEdit2.PopupControl = Me.popupContainerControl1
        Me.RepositoryItemPopupContainerEdit2.ShowDropDown = DevExpress.XtraEditors.Controls.ShowDropDown.Never
        '
        'popupContainerControl1
        '
        Me.popupContainerControl1.Controls.Add(Me.gridControl1)
        Me.popupContainerControl1.Location = New System.Drawing.Point(490, 95)
        Me.popupContainerControl1.Name = "popupContainerControl1"
        Me.popupContainerControl1.Size = New System.Drawing.Size(56, 26)
        Me.popupContainerControl1.TabIndex = 18
        '
        'gridControl1
        '
        Me.gridControl1.EmbeddedNavigator.Buttons.CancelEdit.Visible = False
        Me.gridControl1.EmbeddedNavigator.Buttons.Edit.Visible = False
        Me.gridControl1.EmbeddedNavigator.Buttons.EndEdit.Visible = False
        Me.gridControl1.EmbeddedNavigator.Name = ""
        Me.gridControl1.EmbeddedNavigator.ShowToolTips = False
        Me.gridControl1.Location = New System.Drawing.Point(224, 0)
        Me.gridControl1.MainView = Me.gridView1
        Me.gridControl1.Name = "gridControl1"
        Me.gridControl1.Size = New System.Drawing.Size(376, 198)
        Me.gridControl1.TabIndex = 4
        Me.gridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gridView1})
        '
        'gridView1
        '
        Me.gridView1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.gridView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colNombre, Me.colUnidad, Me.colComentario, Me.colFormula})
        Me.gridView1.GridControl = Me.gridControl1
        Me.gridView1.HorzScrollStep = 30
        Me.gridView1.Name = "gridView1"
        Me.gridView1.OptionsView.ColumnAutoWidth = False
        Me.gridView1.OptionsView.ShowGroupPanel = False
        Me.gridView1.OptionsView.ShowHorzLines = False
        Me.gridView1.PreviewFieldName = "Description"
        '
        'colNombre
        '
        Me.colNombre.Caption = "Nombre"
        Me.colNombre.FieldName = "Nombre"
        Me.colNombre.Name = "colNombre"
        Me.colNombre.OptionsColumn.AllowSize = False
        Me.colNombre.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.colNombre.OptionsFilter.AllowFilter = False
        Me.colNombre.Visible = True
        Me.colNombre.VisibleIndex = 0
        Me.colNombre.Width = 100
        '
        'colUnidad
        '
        Me.colUnidad.Caption = "Unidad"
        Me.colUnidad.FieldName = "Unidad"
        Me.colUnidad.Name = "colUnidad"
        Me.colUnidad.OptionsColumn.AllowSize = False
        Me.colUnidad.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.colUnidad.OptionsFilter.AllowFilter = False
        Me.colUnidad.Visible = True
        Me.colUnidad.VisibleIndex = 1
        Me.colUnidad.Width = 50
        '
        'colComentario
        '
        Me.colComentario.Caption = "Comentario"
        Me.colComentario.FieldName = "Comentario"
        Me.colComentario.Name = "colComentario"
        Me.colComentario.OptionsColumn.AllowSize = False
        Me.colComentario.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.colComentario.OptionsFilter.AllowFilter = False
        Me.colComentario.Visible = True
        Me.colComentario.VisibleIndex = 2
        Me.colComentario.Width = 120
        '
        'colFormula
        '
        Me.colFormula.Caption = "Formula"
        Me.colFormula.FieldName = "Formula"
        Me.colFormula.Name = "colFormula"
        Me.colFormula.OptionsColumn.AllowSize = False
        Me.colFormula.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.[False]
        Me.colFormula.OptionsFilter.AllowFilter = False
        Me.colFormula.Visible = True
        Me.colFormula.VisibleIndex = 3
        Me.colFormula.Width = 100
        '
        'BarraVarFormulas
        '
        Me.BarraVarFormulas.Caption = "Constantes"
        Me.BarraVarFormulas.Edit = Me.RepositorFormulas
        Me.BarraVarFormulas.Hint = "Variables"
        Me.BarraVarFormulas.Id = 21
        Me.BarraVarFormulas.Name = "BarraVarFormulas"
        '
        'RepositorFormulas
        '
        Me.RepositorFormulas.AutoHeight = False
        Me.RepositorFormulas.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositorFormulas.Name = "RepositorFormulas"
        '
        'Bar3
        '
        Me.Bar3.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.Bar3.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.Bar3.Appearance.ForeColor = System.Drawing.Color.Gray
        Me.Bar3.Appearance.Options.UseBackColor = True
        Me.Bar3.Appearance.Options.UseFont = True
        Me.Bar3.Appearance.Options.UseForeColor = True
        Me.Bar3.BarName = "Custom 3"
        Me.Bar3.DockCol = 0
        Me.Bar3.DockRow = 2
        Me.Bar3.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.Bar3.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnAnt), New DevExpress.XtraBars.LinkPersistInfo(Me.btnSig), New DevExpress.XtraBars.LinkPersistInfo(Me.TextConcepto), New DevExpress.XtraBars.LinkPersistInfo(Me.TextDescripción)})
        Me.Bar3.OptionsBar.AllowQuickCustomization = False
        Me.Bar3.OptionsBar.UseWholeRow = True
        Me.Bar3.Text = "Custom 3"
        '
        'btnAnt
        '
        Me.btnAnt.Border = DevExpress.XtraEditors.Controls.BorderStyles.Office2003
        Me.btnAnt.Caption = "<-"
        Me.btnAnt.Id = 26
        Me.btnAnt.Name = "btnAnt"
        '
        'btnSig
        '
        Me.btnSig.Border = DevExpress.XtraEditors.Controls.BorderStyles.Office2003
        Me.btnSig.Caption = "->"
        Me.btnSig.Id = 25
        Me.btnSig.Name = "btnSig"
        '
        'TextConcepto
        '
        Me.TextConcepto.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.TextConcepto.Caption = "Concepto: "
        Me.TextConcepto.Id = 27
        Me.TextConcepto.Name = "TextConcepto"
        Me.TextConcepto.TextAlignment = System.Drawing.StringAlignment.Near
        '
        'TextDescripción
        '
        Me.TextDescripción.Border = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.TextDescripción.Caption = "Descripción:"
        Me.TextDescripción.Id = 28
        Me.TextDescripción.Name = "TextDescripción"
        Me.TextDescripción.TextAlignment = System.Drawing.StringAlignment.Near
        '
        'BarraExcel
        '
        Me.BarraExcel.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.BarraExcel.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.BarraExcel.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.BarraExcel.Appearance.Options.UseBackColor = True
        Me.BarraExcel.BarName = "Custom 4"
        Me.BarraExcel.DockCol = 2
        Me.BarraExcel.DockRow = 1
        Me.BarraExcel.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.BarraExcel.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(CType((DevExpress.XtraBars.BarLinkUserDefines.Width Or DevExpress.XtraBars.BarLinkUserDefines.PaintStyle), DevExpress.XtraBars.BarLinkUserDefines), Me.Celdas, "", False, True, True, 63, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(Me.BtnAgregarCelda)})
        Me.BarraExcel.Offset = 229
        Me.BarraExcel.Text = "Barra Excel"
        Me.BarraExcel.Visible = False
        '
        'Celdas
        '
        Me.Celdas.Caption = "Celdas"
        Me.Celdas.Edit = Me.repositorCeldas
        Me.Celdas.Id = 35
        Me.Celdas.Name = "Celdas"
        '
        'repositorCeldas
        '
        Me.repositorCeldas.AutoHeight = False
        Me.repositorCeldas.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.repositorCeldas.Name = "repositorCeldas"
        '
        'BtnAgregarCelda
        '
        Me.BtnAgregarCelda.Caption = "Agregar Celda"
        Me.BtnAgregarCelda.Id = 32
        Me.BtnAgregarCelda.Name = "BtnAgregarCelda"
        '
        'BarraCeldaExcel
        '
        Me.BarraCeldaExcel.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.BarraCeldaExcel.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.BarraCeldaExcel.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.BarraCeldaExcel.Appearance.Options.UseBackColor = True
        Me.BarraCeldaExcel.BarName = "Custom 5"
        Me.BarraCeldaExcel.DockCol = 1
        Me.BarraCeldaExcel.DockRow = 1
        Me.BarraCeldaExcel.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.BarraCeldaExcel.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BtnAbrirExcel), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnSeleccionarCelda, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph)})
        Me.BarraCeldaExcel.Text = "Custom 5"
        '
        'BtnAbrirExcel
        '
        Me.BtnAbrirExcel.Caption = "Abrir Excel"
        Me.BtnAbrirExcel.Id = 33
        Me.BtnAbrirExcel.ImageIndex = 1
        Me.BtnAbrirExcel.Name = "BtnAbrirExcel"
        '
        'btnSeleccionarCelda
        '
        Me.btnSeleccionarCelda.Caption = "Seleccionar Celda"
        Me.btnSeleccionarCelda.Id = 38
        Me.btnSeleccionarCelda.ImageIndex = 2
        Me.btnSeleccionarCelda.Name = "btnSeleccionarCelda"
        '
        'Bar2
        '
        Me.Bar2.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.Bar2.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.Bar2.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.Bar2.Appearance.Options.UseBackColor = True
        Me.Bar2.BarName = "Custom 6"
        Me.Bar2.DockCol = 0
        Me.Bar2.DockRow = 1
        Me.Bar2.DockStyle = DevExpress.XtraBars.BarDockStyle.Top
        Me.Bar2.FloatLocation = New System.Drawing.Point(211, 210)
        Me.Bar2.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.btnFuenteComentario), New DevExpress.XtraBars.LinkPersistInfo(Me.btnColorComentario), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BtnCorrector, DevExpress.XtraBars.BarItemPaintStyle.Standard)})
        Me.Bar2.Text = "Custom 6"
        '
        'btnFuenteComentario
        '
        Me.btnFuenteComentario.Caption = "FuenteComentario"
        Me.btnFuenteComentario.Hint = "Fuente Comentario"
        Me.btnFuenteComentario.Id = 41
        Me.btnFuenteComentario.ImageIndex = 3
        Me.btnFuenteComentario.Name = "btnFuenteComentario"
        '
        'btnColorComentario
        '
        Me.btnColorComentario.Caption = "ColorComentario"
        Me.btnColorComentario.Id = 40
        Me.btnColorComentario.ImageIndex = 4
        Me.btnColorComentario.Name = "btnColorComentario"
        '
        'BtnCorrector
        '
        Me.BtnCorrector.Caption = "BtnCorrector"
        Me.BtnCorrector.Id = 42
        Me.BtnCorrector.ImageIndex = 5
        Me.BtnCorrector.Name = "BtnCorrector"
        Me.BtnCorrector.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'barDockControlTop
        '
        Me.barDockControlTop.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(235, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.barDockControlTop.Appearance.BackColor2 = System.Drawing.Color.FromArgb(CType(CType(129, Byte), Integer), CType(CType(169, Byte), Integer), CType(CType(226, Byte), Integer))
        Me.barDockControlTop.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        Me.barDockControlTop.Appearance.Options.UseBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        Me.ImageList1.Images.SetKeyName(4, "")
        Me.ImageList1.Images.SetKeyName(5, "")
        Me.ImageList1.Images.SetKeyName(6, "")
        Me.ImageList1.Images.SetKeyName(7, "")
        Me.ImageList1.Images.SetKeyName(8, "flechaabajo16.ico")
        Me.ImageList1.Images.SetKeyName(9, "flechaarriba16.ico")
        '
        'BarraGuardarFormula
        '
        Me.BarraGuardarFormula.Caption = "Guardar"
        Me.BarraGuardarFormula.Hint = "Guardar Formula"
        Me.BarraGuardarFormula.Id = 20
        Me.BarraGuardarFormula.ImageIndex = 0
        Me.BarraGuardarFormula.Name = "BarraGuardarFormula"
        '
        'BarEditHoja
        '
        Me.BarEditHoja.Caption = "Hojas"
        Me.BarEditHoja.Edit = Me.RepositorHojas
        Me.BarEditHoja.Id = 30
        Me.BarEditHoja.Name = "BarEditHoja"
        '
        'RepositorHojas
        '
        Me.RepositorHojas.AutoHeight = False
        Me.RepositorHojas.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RepositorHojas.Name = "RepositorHojas"
        '
        'BarEditItem2
        '
        Me.BarEditItem2.Caption = "BarEditItem2"
        Me.BarEditItem2.Edit = Me.RepositoryItemTextEdit1
        Me.BarEditItem2.Id = 34
        Me.BarEditItem2.Name = "BarEditItem2"
        '
        'RepositoryItemTextEdit1
        '
        Me.RepositoryItemTextEdit1.AutoHeight = False
        Me.RepositoryItemTextEdit1.Name = "RepositoryItemTextEdit1"
        '
        'BarCheckItem1
        '
        Me.BarCheckItem1.Hint = "Fuente"
        Me.BarCheckItem1.Id = 39
        Me.BarCheckItem1.ImageIndex = 3
        Me.BarCheckItem1.Name = "BarCheckItem1"
        '
        'DefaultBarAndDockingController1
        '
        Me.DefaultBarAndDockingController1.Controller.AppearancesBar.MainMenu.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DefaultBarAndDockingController1.Controller.AppearancesBar.MainMenu.Options.UseBackColor = True
        Me.DefaultBarAndDockingController1.Controller.LookAndFeel.SkinName = "Money Twins"
        Me.DefaultBarAndDockingController1.Controller.LookAndFeel.UseDefaultLookAndFeel = False
        Me.DefaultBarAndDockingController1.Controller.PaintStyleName = "Skin"
        '
        'txtFormatoCo
        '
        Me.txtFormatoCo.Location = New System.Drawing.Point(571, 101)
        Me.txtFormatoCo.Name = "txtFormatoCo"
        Me.txtFormatoCo.Size = New System.Drawing.Size(32, 20)
        Me.txtFormatoCo.TabIndex = 23
        Me.txtFormatoCo.Visible = False
        '
        'txtComentario
        '
        Me.txtComentario.Location = New System.Drawing.Point(5, 212)
        Me.txtComentario.Name = "txtComentario"
        Me.txtComentario.Size = New System.Drawing.Size(619, 101)
        Me.txtComentario.TabIndex = 24
        Me.txtComentario.Text = ""
        '
        'lblComentario
        '
        Me.lblComentario.Location = New System.Drawing.Point(8, 192)
        Me.lblComentario.Name = "lblComentario"
        Me.lblComentario.Size = New System.Drawing.Size(152, 17)
        Me.lblComentario.TabIndex = 19
        Me.lblComentario.Text = "Comentario"
        '
        'txtUnidad
        '
        Me.txtUnidad.Location = New System.Drawing.Point(68, 319)
        Me.txtUnidad.Name = "txtUnidad"
        Me.txtUnidad.Size = New System.Drawing.Size(72, 20)
        Me.txtUnidad.TabIndex = 22
        '
        'lblUnidad
        '
        Me.lblUnidad.Location = New System.Drawing.Point(15, 322)
        Me.lblUnidad.Name = "lblUnidad"
        Me.lblUnidad.Size = New System.Drawing.Size(47, 17)
        Me.lblUnidad.TabIndex = 21
        Me.lblUnidad.Text = "Unidad"
        '
        'btnAceptar
        '
        Me.btnAceptar.Location = New System.Drawing.Point(490, 319)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(64, 26)
        Me.btnAceptar.TabIndex = 10
        Me.btnAceptar.Text = "Aceptar"
        '
        'btnCancelar
        '
        Me.btnCancelar.Location = New System.Drawing.Point(560, 319)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(64, 26)
        Me.btnCancelar.TabIndex = 12
        Me.btnCancelar.Text = "Cancelar"
        '
        'btnVerificar
        '
        Me.btnVerificar.Location = New System.Drawing.Point(420, 319)
        Me.btnVerificar.Name = "btnVerificar"
        Me.btnVerificar.Size = New System.Drawing.Size(64, 26)
        Me.btnVerificar.TabIndex = 11
        Me.btnVerificar.Text = "Verificar"
        '
        'LblRecurso
        '
        Me.LblRecurso.Location = New System.Drawing.Point(65, 108)
        Me.LblRecurso.Name = "LblRecurso"
        Me.LblRecurso.Size = New System.Drawing.Size(456, 17)
        Me.LblRecurso.TabIndex = 25
        Me.LblRecurso.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblRecurso.Visible = False
        '
        'BtnAnterior
        '
        Me.BtnAnterior.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.BtnAnterior.ImageAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.BtnAnterior.ImageIndex = 9
        Me.BtnAnterior.ImageList = Me.ImageList1
        Me.BtnAnterior.Location = New System.Drawing.Point(560, 30)
        Me.BtnAnterior.LookAndFeel.SkinName = "Money Twins"
        Me.BtnAnterior.LookAndFeel.UseDefaultLookAndFeel = False
        Me.BtnAnterior.Name = "BtnAnterior"
        Me.BtnAnterior.Size = New System.Drawing.Size(22, 22)
        Me.BtnAnterior.TabIndex = 26
        Me.BtnAnterior.Text = "SimpleButton1"
        Me.BtnAnterior.Visible = False
        '
        'BtnSiguiente
        '
        Me.BtnSiguiente.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.BtnSiguiente.ImageAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.BtnSiguiente.ImageIndex = 8
        Me.BtnSiguiente.ImageList = Me.ImageList1
        Me.BtnSiguiente.Location = New System.Drawing.Point(580, 30)
        Me.BtnSiguiente.LookAndFeel.SkinName = "Money Twins"
        Me.BtnSiguiente.LookAndFeel.UseDefaultLookAndFeel = False
        Me.BtnSiguiente.Name = "BtnSiguiente"
        Me.BtnSiguiente.Size = New System.Drawing.Size(22, 22)
        Me.BtnSiguiente.TabIndex = 27
        Me.BtnSiguiente.Text = "SimpleButton1"
        Me.BtnSiguiente.Visible = False
        '
        'Expresion
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(630, 350)
        Me.Controls.Add(Me.BtnSiguiente)
        Me.Controls.Add(Me.BtnAnterior)
        Me.Controls.Add(Me.txtFormatoCo)
        Me.Controls.Add(Me.lblExpresion)
        Me.Controls.Add(Me.popupContainerControl1)
        Me.Controls.Add(Me.txtExpresion)
        Me.Controls.Add(Me.lblComentario)
        Me.Controls.Add(Me.txtComentario)
        Me.Controls.Add(Me.lblUnidad)
        Me.Controls.Add(Me.btnCancelar)
        Me.Controls.Add(Me.btnAceptar)
        Me.Controls.Add(Me.btnVerificar)
        Me.Controls.Add(Me.txtUnidad)
        Me.Controls.Add(Me.LblRecurso)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.LookAndFeel.SkinName = "Money Twins"
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Expresion"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " Generador de Fórmulas"
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemComboBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemPopupContainerEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.popupContainerControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.popupContainerControl1.ResumeLayout(False)
        CType(Me.gridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositorFormulas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repositorCeldas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositorHojas, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DefaultBarAndDockingController1.Controller, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
