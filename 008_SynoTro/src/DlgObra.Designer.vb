<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgObra
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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
        Me.GroupObras = New System.Windows.Forms.GroupBox
        Me.btnCancelar = New DevExpress.XtraEditors.SimpleButton
        Me.TxtDirectorio = New System.Windows.Forms.TextBox
        Me.BtnCrearObra = New DevExpress.XtraEditors.SimpleButton
        Me.TxtObraNueva = New System.Windows.Forms.TextBox
        Me.BtnAbrir = New DevExpress.XtraEditors.SimpleButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.ListaObras = New System.Windows.Forms.ListView
        Me.ColumnaObras = New System.Windows.Forms.ColumnHeader
        Me.GroupObras.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupObras
        '
        Me.GroupObras.Controls.Add(Me.btnCancelar)
        Me.GroupObras.Controls.Add(Me.TxtDirectorio)
        Me.GroupObras.Controls.Add(Me.BtnCrearObra)
        Me.GroupObras.Controls.Add(Me.TxtObraNueva)
        Me.GroupObras.Controls.Add(Me.BtnAbrir)
        Me.GroupObras.Controls.Add(Me.Label2)
        Me.GroupObras.Controls.Add(Me.Label1)
        Me.GroupObras.Controls.Add(Me.ListaObras)
        Me.GroupObras.Location = New System.Drawing.Point(12, 12)
        Me.GroupObras.Name = "GroupObras"
        Me.GroupObras.Size = New System.Drawing.Size(528, 214)
        Me.GroupObras.TabIndex = 25
        Me.GroupObras.TabStop = False
        Me.GroupObras.Text = "Obras"
        '
        'btnCancelar
        '
        Me.btnCancelar.Location = New System.Drawing.Point(426, 80)
        Me.btnCancelar.Name = "btnCancelar"
        Me.btnCancelar.Size = New System.Drawing.Size(96, 23)
        Me.btnCancelar.TabIndex = 29
        Me.btnCancelar.Text = "Cancelar"
        '
        'TxtDirectorio
        '
        Me.TxtDirectorio.Location = New System.Drawing.Point(80, 48)
        Me.TxtDirectorio.Name = "TxtDirectorio"
        Me.TxtDirectorio.Size = New System.Drawing.Size(328, 20)
        Me.TxtDirectorio.TabIndex = 4
        '
        'BtnCrearObra
        '
        Me.BtnCrearObra.Location = New System.Drawing.Point(426, 48)
        Me.BtnCrearObra.Name = "BtnCrearObra"
        Me.BtnCrearObra.Size = New System.Drawing.Size(96, 23)
        Me.BtnCrearObra.TabIndex = 28
        Me.BtnCrearObra.Text = "Crear Obra"
        '
        'TxtObraNueva
        '
        Me.TxtObraNueva.Location = New System.Drawing.Point(80, 16)
        Me.TxtObraNueva.Name = "TxtObraNueva"
        Me.TxtObraNueva.Size = New System.Drawing.Size(328, 20)
        Me.TxtObraNueva.TabIndex = 3
        '
        'BtnAbrir
        '
        Me.BtnAbrir.Location = New System.Drawing.Point(426, 19)
        Me.BtnAbrir.Name = "BtnAbrir"
        Me.BtnAbrir.Size = New System.Drawing.Size(96, 23)
        Me.BtnAbrir.TabIndex = 27
        Me.BtnAbrir.Text = "Enviar a OPUS"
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
        'DlgObra
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(559, 250)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupObras)
        Me.Name = "DlgObra"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Selección de obra"
        Me.GroupObras.ResumeLayout(False)
        Me.GroupObras.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupObras As System.Windows.Forms.GroupBox
    Friend WithEvents TxtDirectorio As System.Windows.Forms.TextBox
    Friend WithEvents TxtObraNueva As System.Windows.Forms.TextBox
    Friend WithEvents BtnCrearObra As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnAbrir As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ListaObras As System.Windows.Forms.ListView
    Friend WithEvents ColumnaObras As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnCancelar As DevExpress.XtraEditors.SimpleButton
End Class
