Partial Class Osnap
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupOsnap As System.Windows.Forms.GroupBox
    Friend WithEvents BtnAceptar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnCancelar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ChkPtosFinales As System.Windows.Forms.CheckBox
    Friend WithEvents ChkPtosMedios As System.Windows.Forms.CheckBox
    Friend WithEvents ChkCentro As System.Windows.Forms.CheckBox
    Friend WithEvents ChkPerpendicular As System.Windows.Forms.CheckBox
    Friend WithEvents ChkCuadrante As System.Windows.Forms.CheckBox
    Friend WithEvents ChkTangente As System.Windows.Forms.CheckBox
    Friend WithEvents ChkInterseccion As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents BtnLimpiar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnTodo As DevExpress.XtraEditors.SimpleButton

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Osnap))
        Me.GroupOsnap = New System.Windows.Forms.GroupBox()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.BtnLimpiar = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnTodo = New DevExpress.XtraEditors.SimpleButton()
        Me.ChkInterseccion = New System.Windows.Forms.CheckBox()
        Me.ChkTangente = New System.Windows.Forms.CheckBox()
        Me.ChkCuadrante = New System.Windows.Forms.CheckBox()
        Me.ChkPerpendicular = New System.Windows.Forms.CheckBox()
        Me.ChkCentro = New System.Windows.Forms.CheckBox()
        Me.ChkPtosMedios = New System.Windows.Forms.CheckBox()
        Me.ChkPtosFinales = New System.Windows.Forms.CheckBox()
        Me.BtnAceptar = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnCancelar = New DevExpress.XtraEditors.SimpleButton()
        Me.GroupOsnap.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupOsnap
        '
        Me.GroupOsnap.Controls.AddRange(New System.Windows.Forms.Control() {Me.PictureBox7, Me.PictureBox6, Me.PictureBox5, Me.PictureBox4, Me.PictureBox3, Me.PictureBox2, Me.PictureBox1, Me.BtnLimpiar, Me.BtnTodo, Me.ChkInterseccion, Me.ChkTangente, Me.ChkCuadrante, Me.ChkPerpendicular, Me.ChkCentro, Me.ChkPtosMedios, Me.ChkPtosFinales})
        Me.GroupOsnap.Location = New System.Drawing.Point(8, 16)
        Me.GroupOsnap.Name = "GroupOsnap"
        Me.GroupOsnap.Size = New System.Drawing.Size(384, 152)
        Me.GroupOsnap.TabIndex = 0
        Me.GroupOsnap.TabStop = False
        Me.GroupOsnap.Text = "Modos OSnap"
        '
        'PictureBox7
        '
        Me.PictureBox7.Image = CType(resources.GetObject("PictureBox7.Image"), System.Drawing.Bitmap)
        Me.PictureBox7.Location = New System.Drawing.Point(8, 56)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(24, 24)
        Me.PictureBox7.TabIndex = 15
        Me.PictureBox7.TabStop = False
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Bitmap)
        Me.PictureBox6.Location = New System.Drawing.Point(8, 88)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(24, 24)
        Me.PictureBox6.TabIndex = 14
        Me.PictureBox6.TabStop = False
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Bitmap)
        Me.PictureBox5.Location = New System.Drawing.Point(144, 24)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(24, 24)
        Me.PictureBox5.TabIndex = 13
        Me.PictureBox5.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Bitmap)
        Me.PictureBox4.Location = New System.Drawing.Point(144, 56)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(24, 24)
        Me.PictureBox4.TabIndex = 12
        Me.PictureBox4.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Bitmap)
        Me.PictureBox3.Location = New System.Drawing.Point(8, 120)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(24, 24)
        Me.PictureBox3.TabIndex = 11
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Bitmap)
        Me.PictureBox2.Location = New System.Drawing.Point(144, 88)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(24, 24)
        Me.PictureBox2.TabIndex = 10
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Bitmap)
        Me.PictureBox1.Location = New System.Drawing.Point(8, 24)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(24, 24)
        Me.PictureBox1.TabIndex = 9
        Me.PictureBox1.TabStop = False
        '
        'BtnLimpiar
        '
        Me.BtnLimpiar.Location = New System.Drawing.Point(288, 56)
        Me.BtnLimpiar.Name = "BtnLimpiar"
        Me.BtnLimpiar.TabIndex = 8
        Me.BtnLimpiar.Text = "Limpiar"
        '
        'BtnTodo
        '
        Me.BtnTodo.Location = New System.Drawing.Point(288, 24)
        Me.BtnTodo.Name = "BtnTodo"
        Me.BtnTodo.TabIndex = 7
        Me.BtnTodo.Text = "Todo"
        '
        'ChkInterseccion
        '
        Me.ChkInterseccion.Location = New System.Drawing.Point(176, 88)
        Me.ChkInterseccion.Name = "ChkInterseccion"
        Me.ChkInterseccion.TabIndex = 6
        Me.ChkInterseccion.Text = "Intersección"
        '
        'ChkTangente
        '
        Me.ChkTangente.Location = New System.Drawing.Point(176, 56)
        Me.ChkTangente.Name = "ChkTangente"
        Me.ChkTangente.TabIndex = 5
        Me.ChkTangente.Text = "Tangente"
        '
        'ChkCuadrante
        '
        Me.ChkCuadrante.Location = New System.Drawing.Point(176, 24)
        Me.ChkCuadrante.Name = "ChkCuadrante"
        Me.ChkCuadrante.TabIndex = 4
        Me.ChkCuadrante.Text = "Cuadrante"
        '
        'ChkPerpendicular
        '
        Me.ChkPerpendicular.Location = New System.Drawing.Point(40, 120)
        Me.ChkPerpendicular.Name = "ChkPerpendicular"
        Me.ChkPerpendicular.TabIndex = 3
        Me.ChkPerpendicular.Text = "Perpendicular"
        '
        'ChkCentro
        '
        Me.ChkCentro.Location = New System.Drawing.Point(40, 88)
        Me.ChkCentro.Name = "ChkCentro"
        Me.ChkCentro.TabIndex = 2
        Me.ChkCentro.Text = "Centro"
        '
        'ChkPtosMedios
        '
        Me.ChkPtosMedios.Location = New System.Drawing.Point(40, 56)
        Me.ChkPtosMedios.Name = "ChkPtosMedios"
        Me.ChkPtosMedios.TabIndex = 1
        Me.ChkPtosMedios.Text = "Punto Medio"
        '
        'ChkPtosFinales
        '
        Me.ChkPtosFinales.Checked = True
        Me.ChkPtosFinales.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkPtosFinales.Location = New System.Drawing.Point(40, 24)
        Me.ChkPtosFinales.Name = "ChkPtosFinales"
        Me.ChkPtosFinales.TabIndex = 0
        Me.ChkPtosFinales.Text = "Punto Final"
        '
        'BtnAceptar
        '
        Me.BtnAceptar.Location = New System.Drawing.Point(216, 184)
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.TabIndex = 1
        Me.BtnAceptar.Text = "Aceptar"
        '
        'BtnCancelar
        '
        Me.BtnCancelar.Location = New System.Drawing.Point(317, 184)
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.TabIndex = 2
        Me.BtnCancelar.Text = "Cancelar"
        '
        'Osnap
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(400, 221)
        Me.ControlBox = False
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.BtnCancelar, Me.BtnAceptar, Me.GroupOsnap})
        Me.Name = "Osnap"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Visor CAD"
        Me.GroupOsnap.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
