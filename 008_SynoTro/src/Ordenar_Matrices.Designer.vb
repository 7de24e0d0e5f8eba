Partial Class Ordenar_Matrices
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    Friend WithEvents BtnCancelar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnAceptar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnBajar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnSubir As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TreeEns As System.Windows.Forms.TreeView
    Friend WithEvents imageList2 As System.Windows.Forms.ImageList

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Ordenar_Matrices))
        Me.BtnCancelar = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnAceptar = New DevExpress.XtraEditors.SimpleButton()
        Me.btnBajar = New DevExpress.XtraEditors.SimpleButton()
        Me.btnSubir = New DevExpress.XtraEditors.SimpleButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TreeEns = New System.Windows.Forms.TreeView()
        Me.imageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnCancelar
        '
        Me.BtnCancelar.Location = New System.Drawing.Point(464, 320)
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.TabIndex = 14
        Me.BtnCancelar.Text = "Cancelar"
        '
        'BtnAceptar
        '
        Me.BtnAceptar.Location = New System.Drawing.Point(464, 280)
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.TabIndex = 13
        Me.BtnAceptar.Text = "Aceptar"
        '
        'btnBajar
        '
        Me.btnBajar.Image = CType(resources.GetObject("btnBajar.Image"), System.Drawing.Bitmap)
        Me.btnBajar.Location = New System.Drawing.Point(28, 64)
        Me.btnBajar.Name = "btnBajar"
        Me.btnBajar.Size = New System.Drawing.Size(24, 32)
        Me.btnBajar.TabIndex = 12
        Me.btnBajar.ToolTip = "Bajar"
        '
        'btnSubir
        '
        Me.btnSubir.Image = CType(resources.GetObject("btnSubir.Image"), System.Drawing.Bitmap)
        Me.btnSubir.Location = New System.Drawing.Point(28, 24)
        Me.btnSubir.Name = "btnSubir"
        Me.btnSubir.Size = New System.Drawing.Size(24, 32)
        Me.btnSubir.TabIndex = 11
        Me.btnSubir.ToolTip = "Subir"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnSubir, Me.btnBajar})
        Me.GroupBox1.Location = New System.Drawing.Point(464, 56)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(75, 112)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " Ordenar "
        '
        'TreeEns
        '
        Me.TreeEns.ImageList = Me.imageList2
        Me.TreeEns.Location = New System.Drawing.Point(8, 16)
        Me.TreeEns.Name = "TreeEns"
        Me.TreeEns.Size = New System.Drawing.Size(448, 344)
        Me.TreeEns.TabIndex = 16
        '
        'imageList2
        '
        Me.imageList2.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imageList2.ImageSize = New System.Drawing.Size(16, 16)
        Me.imageList2.ImageStream = CType(resources.GetObject("imageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imageList2.TransparentColor = System.Drawing.Color.Magenta
        '
        'Ordenar_Matrices
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(570, 383)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.TreeEns, Me.GroupBox1, Me.BtnCancelar, Me.BtnAceptar})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Ordenar_Matrices"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " Orden de Generación de la Matriz"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
