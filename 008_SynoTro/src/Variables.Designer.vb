Partial Public Class Variables
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If

        End If

        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()

        Me.gridControl1 = New DevExpress.XtraGrid.GridControl()
        Me.gridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.colVariable = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.colControl = New DevExpress.XtraGrid.Columns.GridColumn()
        Me.repositoryItemComboBox1 = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.btnAceptar = New DevExpress.XtraEditors.SimpleButton()
        Me.btnCancelar = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.gridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.repositoryItemComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gridControl1
        '
        Me.gridControl1.BackColor = System.Drawing.SystemColors.Control
        Me.gridControl1.EmbeddedNavigator.Buttons.CancelEdit.Visible = False
        Me.gridControl1.EmbeddedNavigator.Buttons.Edit.Visible = False
        Me.gridControl1.EmbeddedNavigator.Buttons.EndEdit.Visible = False
        Me.gridControl1.EmbeddedNavigator.ShowToolTips = False
        Me.gridControl1.MainView = Me.gridView1
        Me.gridControl1.Name = "gridControl1"
        Me.gridControl1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.repositoryItemComboBox1})
        Me.gridControl1.Size = New System.Drawing.Size(216, 184)
        Me.gridControl1.TabIndex = 4
        Me.gridControl1.Text = "gridControl1"
        '
        'gridView1
        '
        Me.gridView1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.gridView1.Columns.AddRange(New DevExpress.XtraGrid.Columns.GridColumn() {Me.colVariable, Me.colControl})
        Me.gridView1.GridControl = Me.gridControl1
        Me.gridView1.GroupPanelText = ""
        Me.gridView1.HorzScrollStep = 30
        Me.gridView1.Name = "gridView1"
        Me.gridView1.OptionsView.ColumnAutoWidth = False
        Me.gridView1.OptionsView.ShowGroupPanel = False
        Me.gridView1.OptionsView.ShowHorzLines = False
        Me.gridView1.PreviewFieldName = "Description"
        '
        'colVariable
        '
        Me.colVariable.Caption = "Variable"
        Me.colVariable.FieldName = "Variable"
        Me.colVariable.Name = "colVariable"
        Me.colVariable.OptionsColumn.AllowMove = True
        Me.colVariable.OptionsColumn.AllowGroup = True
        Me.colVariable.OptionsColumn.AllowFocus = True
        Me.colVariable.VisibleIndex = 0
        Me.colVariable.Width = 100
        '
        'colControl
        '
        Me.colControl.Caption = "Control"
        Me.colControl.ColumnEdit = Me.repositoryItemComboBox1
        Me.colControl.FieldName = "Control"
        Me.colControl.Name = "colControl"
        Me.colControl.OptionsColumn.AllowMove = True
        Me.colControl.OptionsColumn.AllowGroup = True
        Me.colControl.OptionsColumn.AllowFocus = True
        Me.colControl.VisibleIndex = 1
        Me.colControl.Width = 100
        '
        'repositoryItemComboBox1
        '
        Me.repositoryItemComboBox1.AutoHeight = False
        Me.repositoryItemComboBox1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.repositoryItemComboBox1.Name = "repositoryItemComboBox1"
        Me.CargarRepositorCombo()
        '
        'btnAceptar
        '
        Me.btnAceptar.Location = New System.Drawing.Point(16, 200)
        Me.btnAceptar.Name = "btnAceptar"
        Me.btnAceptar.TabIndex = 5
        Me.btnAceptar.Text = "Aceptar"
        '
        'btnCancelar
        '
        Me.btnCancelar.Location = New System.Drawing.Point(120, 200)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.TabIndex = 6
        Me.btnCancelar.Text = "Cancelar"
        '
        'Variables
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(224, 237)
        Me.ControlBox = False
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnCancelar, Me.btnAceptar, Me.gridControl1})
        Me.MaximizeBox = False
        Me.Name = "Variables"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Variables"
        CType(Me.gridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.repositoryItemComboBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents gridControl1 As DevExpress.XtraGrid.GridControl
    Friend WithEvents gridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents colVariable As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colControl As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents repositoryItemComboBox1 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Friend WithEvents btnAceptar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancelar As DevExpress.XtraEditors.SimpleButton
End Class
