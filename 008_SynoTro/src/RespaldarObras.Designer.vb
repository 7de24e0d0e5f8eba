<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RespaldarObras
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents ColObra As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColDirectorio As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ColRespaldar As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents RepositorRespaldar As DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Friend WithEvents btnRespaldar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancelar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblListadeobras As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents GridObras As DevExpress.XtraGrid.GridControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GridObras = New DevExpress.XtraGrid.GridControl()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ColObra = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColDirectorio = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.ColRespaldar = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.RepositorRespaldar = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
        Me.btnRespaldar = New DevExpress.XtraEditors.SimpleButton()
        Me.btnCancelar = New DevExpress.XtraEditors.SimpleButton()
        Me.lblListadeobras = New System.Windows.Forms.Label()
        CType(Me.GridObras, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositorRespaldar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GridObras
        '
        Me.GridObras.Location = New System.Drawing.Point(8, 40)
        Me.GridObras.MainView = Me.GridView1
        Me.GridObras.Name = "GridObras"
        Me.GridObras.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositorRespaldar})
        Me.GridObras.Size = New System.Drawing.Size(450, 192)
        Me.GridObras.TabIndex = 4
        Me.GridObras.Text = "GridControl1"
        '
        'GridView1
        '
        Me.GridView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.ColObra, Me.ColDirectorio, Me.ColRespaldar})
        Me.GridView1.GridControl = Me.GridObras
        Me.GridView1.HorzScrollStep = 30
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsView.ColumnAutoWidth = False
        Me.GridView1.OptionsView.ShowGroupPanel = False
        '
        'ColObra
        '
        Me.ColObra.Caption = "Nombre"
        Me.ColObra.FieldName = "Obra"
        Me.ColObra.Name = "ColObra"
        Me.ColObra.OptionsColumn.AllowSize = True
        Me.ColObra.OptionsColumn.AllowSort = CType(-1, DevExpress.Utils.DefaultBoolean)
        Me.ColObra.OptionsColumn.AllowFocus = True
        Me.ColObra.ShowButtonMode = CType(3, DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum)
        Me.ColObra.VisibleIndex = 0
        Me.ColObra.Width = 114
        '
        'ColDirectorio
        '
        Me.ColDirectorio.Caption = "Ruta"
        Me.ColDirectorio.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.ColDirectorio.FieldName = "Directorio"
        Me.ColDirectorio.Name = "ColDirectorio"
        Me.ColDirectorio.OptionsColumn.AllowSize = True
        Me.ColDirectorio.OptionsColumn.AllowSort = CType(-1, DevExpress.Utils.DefaultBoolean)
        Me.ColDirectorio.OptionsColumn.AllowFocus = True
        Me.ColDirectorio.ShowButtonMode = CType(3, DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum)
        Me.ColDirectorio.VisibleIndex = 1
        Me.ColDirectorio.Width = 259
        '
        'ColRespaldar
        '
        Me.ColRespaldar.Caption = "Respaldar"
        Me.ColRespaldar.ColumnEdit = Me.RepositorRespaldar
        Me.ColRespaldar.FieldName = "Respaldar"
        Me.ColRespaldar.Name = "ColRespaldar"
        Me.ColRespaldar.OptionsColumn.AllowSize = True
        Me.ColRespaldar.OptionsColumn.AllowSort = CType(-1, DevExpress.Utils.DefaultBoolean)
        Me.ColRespaldar.OptionsColumn.AllowFocus = True
        Me.ColRespaldar.VisibleIndex = 2
        Me.ColRespaldar.Width = 63
        '
        'RepositorRespaldar
        '
        Me.RepositorRespaldar.AutoHeight = False
        Me.RepositorRespaldar.Name = "RepositorRespaldar"
        Me.RepositorRespaldar.NullStyle = CType(0, DevExpress.XtraEditors.Controls.StyleIndeterminate)
        '
        'btnRespaldar
        '
        Me.btnRespaldar.Location = New System.Drawing.Point(8, 248)
        Me.btnRespaldar.Name = "btnRespaldar"
        Me.btnRespaldar.Size = New System.Drawing.Size(75, 24)
        Me.btnRespaldar.TabIndex = 5
        Me.btnRespaldar.Text = "Respaldar"
        '
        'btnCancelar
        '
        Me.btnCancelar.Location = New System.Drawing.Point(384, 248)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(75, 24)
        Me.btnCancelar.TabIndex = 6
        Me.btnCancelar.Text = "Cancelar"
        '
        'lblListadeobras
        '
        Me.lblListadeobras.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblListadeobras.Location = New System.Drawing.Point(8, 16)
        Me.lblListadeobras.Name = "lblListadeobras"
        Me.lblListadeobras.TabIndex = 7
        Me.lblListadeobras.Text = "Lista de Obras: "
        '
        'RespaldarObras
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(466, 287)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblListadeobras, Me.btnCancelar, Me.btnRespaldar, Me.GridObras})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RespaldarObras"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Respaldar Obras"
        CType(Me.GridObras, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositorRespaldar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
