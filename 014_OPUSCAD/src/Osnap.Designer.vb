<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Osnap
    Inherits DevExpress.XtraEditors.XtraForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Osnap))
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
        Me.btnAyuda = New DevExpress.XtraEditors.SimpleButton()
        Me.GroupOsnap.SuspendLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupOsnap
        '
        Me.GroupOsnap.Controls.Add(Me.PictureBox7)
        Me.GroupOsnap.Controls.Add(Me.PictureBox6)
        Me.GroupOsnap.Controls.Add(Me.PictureBox5)
        Me.GroupOsnap.Controls.Add(Me.PictureBox4)
        Me.GroupOsnap.Controls.Add(Me.PictureBox3)
        Me.GroupOsnap.Controls.Add(Me.PictureBox2)
        Me.GroupOsnap.Controls.Add(Me.PictureBox1)
        Me.GroupOsnap.Controls.Add(Me.BtnLimpiar)
        Me.GroupOsnap.Controls.Add(Me.BtnTodo)
        Me.GroupOsnap.Controls.Add(Me.ChkInterseccion)
        Me.GroupOsnap.Controls.Add(Me.ChkTangente)
        Me.GroupOsnap.Controls.Add(Me.ChkCuadrante)
        Me.GroupOsnap.Controls.Add(Me.ChkPerpendicular)
        Me.GroupOsnap.Controls.Add(Me.ChkCentro)
        Me.GroupOsnap.Controls.Add(Me.ChkPtosMedios)
        Me.GroupOsnap.Controls.Add(Me.ChkPtosFinales)
        Me.GroupOsnap.Location = New System.Drawing.Point(4, 3)
        Me.GroupOsnap.Name = "GroupOsnap"
        Me.GroupOsnap.Size = New System.Drawing.Size(384, 164)
        Me.GroupOsnap.TabIndex = 0
        Me.GroupOsnap.TabStop = False
        Me.GroupOsnap.Text = "Modos OSnap"
        '
        'PictureBox7
        '
        Me.PictureBox7.Image = CType(resources.GetObject("PictureBox7.Image"), System.Drawing.Image)
        Me.PictureBox7.Location = New System.Drawing.Point(8, 60)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(24, 26)
        Me.PictureBox7.TabIndex = 15
        Me.PictureBox7.TabStop = False
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(8, 95)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(24, 26)
        Me.PictureBox6.TabIndex = 14
        Me.PictureBox6.TabStop = False
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
        Me.PictureBox5.Location = New System.Drawing.Point(144, 26)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(24, 26)
        Me.PictureBox5.TabIndex = 13
        Me.PictureBox5.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(144, 60)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(24, 26)
        Me.PictureBox4.TabIndex = 12
        Me.PictureBox4.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(8, 129)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(24, 26)
        Me.PictureBox3.TabIndex = 11
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(144, 95)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(24, 26)
        Me.PictureBox2.TabIndex = 10
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(8, 26)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(24, 26)
        Me.PictureBox1.TabIndex = 9
        Me.PictureBox1.TabStop = False
        '
        'BtnLimpiar
        '
        Me.BtnLimpiar.Location = New System.Drawing.Point(288, 60)
        Me.BtnLimpiar.Name = "BtnLimpiar"
        Me.BtnLimpiar.Size = New System.Drawing.Size(75, 23)
        Me.BtnLimpiar.TabIndex = 8
        Me.BtnLimpiar.Text = "Limpiar"
        '
        'BtnTodo
        '
        Me.BtnTodo.Location = New System.Drawing.Point(288, 26)
        Me.BtnTodo.Name = "BtnTodo"
        Me.BtnTodo.Size = New System.Drawing.Size(75, 23)
        Me.BtnTodo.TabIndex = 7
        Me.BtnTodo.Text = "Todo"
        '
        'ChkInterseccion
        '
        Me.ChkInterseccion.Location = New System.Drawing.Point(176, 95)
        Me.ChkInterseccion.Name = "ChkInterseccion"
        Me.ChkInterseccion.Size = New System.Drawing.Size(104, 26)
        Me.ChkInterseccion.TabIndex = 6
        Me.ChkInterseccion.Text = "Intersección"
        '
        'ChkTangente
        '
        Me.ChkTangente.Location = New System.Drawing.Point(176, 60)
        Me.ChkTangente.Name = "ChkTangente"
        Me.ChkTangente.Size = New System.Drawing.Size(104, 26)
        Me.ChkTangente.TabIndex = 5
        Me.ChkTangente.Text = "Tangente"
        '
        'ChkCuadrante
        '
        Me.ChkCuadrante.Location = New System.Drawing.Point(176, 26)
        Me.ChkCuadrante.Name = "ChkCuadrante"
        Me.ChkCuadrante.Size = New System.Drawing.Size(104, 26)
        Me.ChkCuadrante.TabIndex = 4
        Me.ChkCuadrante.Text = "Cuadrante"
        '
        'ChkPerpendicular
        '
        Me.ChkPerpendicular.Location = New System.Drawing.Point(40, 129)
        Me.ChkPerpendicular.Name = "ChkPerpendicular"
        Me.ChkPerpendicular.Size = New System.Drawing.Size(104, 26)
        Me.ChkPerpendicular.TabIndex = 3
        Me.ChkPerpendicular.Text = "Perpendicular"
        '
        'ChkCentro
        '
        Me.ChkCentro.Location = New System.Drawing.Point(40, 95)
        Me.ChkCentro.Name = "ChkCentro"
        Me.ChkCentro.Size = New System.Drawing.Size(104, 26)
        Me.ChkCentro.TabIndex = 2
        Me.ChkCentro.Text = "Centro"
        '
        'ChkPtosMedios
        '
        Me.ChkPtosMedios.Location = New System.Drawing.Point(40, 60)
        Me.ChkPtosMedios.Name = "ChkPtosMedios"
        Me.ChkPtosMedios.Size = New System.Drawing.Size(104, 26)
        Me.ChkPtosMedios.TabIndex = 1
        Me.ChkPtosMedios.Text = "Punto Medio"
        '
        'ChkPtosFinales
        '
        Me.ChkPtosFinales.Checked = True
        Me.ChkPtosFinales.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkPtosFinales.Location = New System.Drawing.Point(40, 26)
        Me.ChkPtosFinales.Name = "ChkPtosFinales"
        Me.ChkPtosFinales.Size = New System.Drawing.Size(104, 26)
        Me.ChkPtosFinales.TabIndex = 0
        Me.ChkPtosFinales.Text = "Punto Final"
        '
        'BtnAceptar
        '
        Me.BtnAceptar.Location = New System.Drawing.Point(202, 173)
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.Size = New System.Drawing.Size(75, 23)
        Me.BtnAceptar.TabIndex = 1
        Me.BtnAceptar.Text = "Aceptar"
        '
        'BtnCancelar
        '
        Me.BtnCancelar.Location = New System.Drawing.Point(283, 173)
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.Size = New System.Drawing.Size(75, 23)
        Me.BtnCancelar.TabIndex = 2
        Me.BtnCancelar.Text = "Cancelar"
        '
        'btnAyuda
        '
        Me.btnAyuda.Image = CType(My.Resources.Resource.ayuda161, System.Drawing.Image)
        Me.btnAyuda.Location = New System.Drawing.Point(364, 173)
        Me.btnAyuda.Name = "btnAyuda"
        Me.btnAyuda.Size = New System.Drawing.Size(23, 23)
        Me.btnAyuda.TabIndex = 7
        '
        'Osnap
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(401, 209)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnAyuda)
        Me.Controls.Add(Me.BtnCancelar)
        Me.Controls.Add(Me.BtnAceptar)
        Me.Controls.Add(Me.GroupOsnap)
        Me.LookAndFeel.SkinName = "Office 2013"
        Me.Name = "Osnap"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Osnap"
        Me.GroupOsnap.ResumeLayout(False)
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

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
    Friend WithEvents btnAyuda As DevExpress.XtraEditors.SimpleButton
End Class
