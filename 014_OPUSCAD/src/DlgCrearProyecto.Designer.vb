<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgCrearProyecto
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgCrearProyecto))
        Me.lblProyecto = New DevExpress.XtraEditors.LabelControl()
        Me.lblDirectorio = New DevExpress.XtraEditors.LabelControl()
        Me.lblFecha = New DevExpress.XtraEditors.LabelControl()
        Me.lblNotas = New DevExpress.XtraEditors.LabelControl()
        Me.btnEditDirectorio = New DevExpress.XtraEditors.ButtonEdit()
        Me.txtProyecto = New DevExpress.XtraEditors.TextEdit()
        Me.dataEditFecha = New DevExpress.XtraEditors.DateEdit()
        Me.MemoEdit1 = New DevExpress.XtraEditors.MemoEdit()
        Me.groupProyecto = New DevExpress.XtraEditors.GroupControl()
        Me.brtnCrearProyecto = New DevExpress.XtraEditors.SimpleButton()
        Me.btnCerrar = New DevExpress.XtraEditors.SimpleButton()
        Me.btnAyuda = New DevExpress.XtraEditors.SimpleButton()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        CType(Me.btnEditDirectorio.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtProyecto.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dataEditFecha.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dataEditFecha.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MemoEdit1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.groupProyecto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupProyecto.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblProyecto
        '
        Me.lblProyecto.Location = New System.Drawing.Point(18, 32)
        Me.lblProyecto.Name = "lblProyecto"
        Me.lblProyecto.Size = New System.Drawing.Size(47, 13)
        Me.lblProyecto.TabIndex = 10
        Me.lblProyecto.Text = "Proyecto:"
        '
        'lblDirectorio
        '
        Me.lblDirectorio.Location = New System.Drawing.Point(15, 59)
        Me.lblDirectorio.Name = "lblDirectorio"
        Me.lblDirectorio.Size = New System.Drawing.Size(50, 13)
        Me.lblDirectorio.TabIndex = 11
        Me.lblDirectorio.Text = "Directorio:"
        '
        'lblFecha
        '
        Me.lblFecha.Location = New System.Drawing.Point(15, 86)
        Me.lblFecha.Name = "lblFecha"
        Me.lblFecha.Size = New System.Drawing.Size(91, 13)
        Me.lblFecha.TabIndex = 12
        Me.lblFecha.Text = "Fecha de creación:"
        '
        'lblNotas
        '
        Me.lblNotas.Location = New System.Drawing.Point(15, 112)
        Me.lblNotas.Name = "lblNotas"
        Me.lblNotas.Size = New System.Drawing.Size(32, 13)
        Me.lblNotas.TabIndex = 14
        Me.lblNotas.Text = "Notas:"
        '
        'btnEditDirectorio
        '
        Me.btnEditDirectorio.Location = New System.Drawing.Point(112, 56)
        Me.btnEditDirectorio.Name = "btnEditDirectorio"
        Me.btnEditDirectorio.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.btnEditDirectorio.Size = New System.Drawing.Size(352, 20)
        Me.btnEditDirectorio.TabIndex = 1
        '
        'txtProyecto
        '
        Me.txtProyecto.Location = New System.Drawing.Point(112, 29)
        Me.txtProyecto.Name = "txtProyecto"
        Me.txtProyecto.Size = New System.Drawing.Size(352, 20)
        Me.txtProyecto.TabIndex = 0
        '
        'dataEditFecha
        '
        Me.dataEditFecha.EditValue = Nothing
        Me.dataEditFecha.Location = New System.Drawing.Point(113, 83)
        Me.dataEditFecha.Name = "dataEditFecha"
        Me.dataEditFecha.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.dataEditFecha.Properties.VistaTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.dataEditFecha.Size = New System.Drawing.Size(351, 20)
        Me.dataEditFecha.TabIndex = 2
        '
        'MemoEdit1
        '
        Me.MemoEdit1.Location = New System.Drawing.Point(112, 110)
        Me.MemoEdit1.Name = "MemoEdit1"
        Me.MemoEdit1.Size = New System.Drawing.Size(352, 141)
        Me.MemoEdit1.TabIndex = 3
        '
        'groupProyecto
        '
        Me.groupProyecto.Controls.Add(Me.MemoEdit1)
        Me.groupProyecto.Controls.Add(Me.lblProyecto)
        Me.groupProyecto.Controls.Add(Me.dataEditFecha)
        Me.groupProyecto.Controls.Add(Me.lblDirectorio)
        Me.groupProyecto.Controls.Add(Me.txtProyecto)
        Me.groupProyecto.Controls.Add(Me.lblFecha)
        Me.groupProyecto.Controls.Add(Me.btnEditDirectorio)
        Me.groupProyecto.Controls.Add(Me.lblNotas)
        Me.groupProyecto.Location = New System.Drawing.Point(11, 12)
        Me.groupProyecto.Name = "groupProyecto"
        Me.groupProyecto.Size = New System.Drawing.Size(493, 269)
        Me.groupProyecto.TabIndex = 0
        Me.groupProyecto.Text = "Datos del proyecto"
        '
        'brtnCrearProyecto
        '
        Me.brtnCrearProyecto.Location = New System.Drawing.Point(319, 287)
        Me.brtnCrearProyecto.Name = "brtnCrearProyecto"
        Me.brtnCrearProyecto.Size = New System.Drawing.Size(75, 23)
        Me.brtnCrearProyecto.TabIndex = 4
        Me.brtnCrearProyecto.Text = "Crear"
        '
        'btnCerrar
        '
        Me.btnCerrar.DialogResult = System.Windows.Forms.DialogResult.No
        Me.btnCerrar.Location = New System.Drawing.Point(400, 287)
        Me.btnCerrar.Name = "btnCerrar"
        Me.btnCerrar.Size = New System.Drawing.Size(75, 23)
        Me.btnCerrar.TabIndex = 5
        Me.btnCerrar.Text = "Cancelar"
        '
        'btnAyuda
        '
        Me.btnAyuda.Image = My.Resources.Resource.ayuda161
        Me.btnAyuda.ImageIndex = 0
        Me.btnAyuda.Location = New System.Drawing.Point(481, 287)
        Me.btnAyuda.Name = "btnAyuda"
        Me.btnAyuda.Size = New System.Drawing.Size(23, 23)
        Me.btnAyuda.TabIndex = 6
        '
        'DlgCrearProyecto
        '
        Me.AcceptButton = Me.brtnCrearProyecto
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCerrar
        Me.ClientSize = New System.Drawing.Size(514, 318)
        Me.Controls.Add(Me.btnAyuda)
        Me.Controls.Add(Me.btnCerrar)
        Me.Controls.Add(Me.brtnCrearProyecto)
        Me.Controls.Add(Me.groupProyecto)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.LookAndFeel.SkinName = "Office 2013"
        Me.Name = "DlgCrearProyecto"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Crear proyecto OPUS CAD"
        CType(Me.btnEditDirectorio.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtProyecto.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dataEditFecha.Properties.VistaTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dataEditFecha.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MemoEdit1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.groupProyecto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupProyecto.ResumeLayout(False)
        Me.groupProyecto.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblProyecto As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblDirectorio As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblFecha As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblNotas As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnEditDirectorio As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents txtProyecto As DevExpress.XtraEditors.TextEdit
    Friend WithEvents dataEditFecha As DevExpress.XtraEditors.DateEdit
    Friend WithEvents MemoEdit1 As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents groupProyecto As DevExpress.XtraEditors.GroupControl
    Friend WithEvents brtnCrearProyecto As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCerrar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnAyuda As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
End Class
