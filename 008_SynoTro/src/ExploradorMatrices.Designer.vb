<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExploradorMatrices
    Inherits System.Windows.Forms.UserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExploradorMatrices))
        Me.treeMatrices = New DevExpress.XtraTreeList.TreeList()
        Me.colFullName = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colName = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colType = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colSize = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.colAttributes = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.listaImagenesExplorador = New System.Windows.Forms.ImageList(Me.components)
        Me.btnAceptar = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.treeMatrices, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'treeMatrices
        '
        Me.treeMatrices.AllowDrop = True
        Me.treeMatrices.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.treeMatrices.OptionsBehavior.MoveOnEdit = True
        Me.treeMatrices.OptionsBehavior.ShowToolTips = True
        Me.treeMatrices.ColumnPanelRowHeight = 30
        Me.treeMatrices.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.colFullName, Me.colName, Me.colType, Me.colSize, Me.colAttributes})
        Me.treeMatrices.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treeMatrices.Location = New System.Drawing.Point(0, 0)
        Me.treeMatrices.OptionsMenu.EnableColumnMenu = True
        Me.treeMatrices.Name = "treeMatrices"
        Me.treeMatrices.SelectImageList = Me.listaImagenesExplorador
        Me.treeMatrices.Size = New System.Drawing.Size(672, 639)
        Me.treeMatrices.TabIndex = 5
        Me.treeMatrices.OptionsView.AutoCalcPreviewLineCount = True
        Me.treeMatrices.OptionsView.AutoWidth = True
        Me.treeMatrices.OptionsView.ShowButtons = True
        Me.treeMatrices.OptionsView.ShowColumns = True
        Me.treeMatrices.OptionsView.ShowRoot = True
        Me.treeMatrices.OptionsView.ShowFocusedFrame = True
        '
        'colFullName
        '
        Me.colFullName.Caption = "Nombre"
        Me.colFullName.FieldName = "FullName"
        Me.colFullName.Name = "colFullName"
        Me.colFullName.Width = 20
        '
        'colName
        '
        Me.colName.AllNodesSummary = True
        Me.colName.Caption = "Nombre"
        Me.colName.FieldName = "Name"
        Me.colName.Name = "colName"
        Me.colName.SummaryFooter = DevExpress.XtraTreeList.SummaryItemType.Count
        Me.colName.SummaryFooterStrFormat = "Files and Folders ({0})"
        Me.colName.VisibleIndex = 0
        Me.colName.Width = 250
        '
        'colType
        '
        Me.colType.Caption = "Tipo"
        Me.colType.FieldName = "Type"
        Me.colType.Name = "colType"
        '
        'colSize
        '
        Me.colSize.Caption = "Tamaño(Bytes)"
        Me.colSize.FieldName = "Size"
        Me.colSize.Name = "colSize"
        '
        'colAttributes
        '
        Me.colAttributes.Caption = "Atributos"
        Me.colAttributes.FieldName = "Attributes"
        Me.colAttributes.Name = "colAttributes"
        '
        'listaImagenesExplorador
        '
        Me.listaImagenesExplorador.ImageStream = CType(resources.GetObject("listaImagenesExplorador.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.listaImagenesExplorador.TransparentColor = System.Drawing.Color.Magenta
        Me.listaImagenesExplorador.Images.SetKeyName(0, "")
        Me.listaImagenesExplorador.Images.SetKeyName(1, "")
        Me.listaImagenesExplorador.Images.SetKeyName(2, "")
        Me.listaImagenesExplorador.Images.SetKeyName(3, "")
        Me.listaImagenesExplorador.Images.SetKeyName(4, "Matriz.gif")
        '
        'btnAceptar
        '
        Me.btnAceptar.Location = New System.Drawing.Point(572, 389)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.Size = New System.Drawing.Size(75, 23)
        Me.btnAceptar.TabIndex = 10
        Me.btnAceptar.Text = "Aceptar"
        '
        'ExploradorMatrices
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnAceptar)
        Me.Controls.Add(Me.treeMatrices)
        Me.Name = "ExploradorMatrices"
        Me.Size = New System.Drawing.Size(672, 639)
        CType(Me.treeMatrices, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

End Sub

    Friend WithEvents treeMatrices As DevExpress.XtraTreeList.TreeList
    Friend WithEvents colFullName As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colName As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colType As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colSize As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents colAttributes As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents btnAceptar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents listaImagenesExplorador As System.Windows.Forms.ImageList
End Class
