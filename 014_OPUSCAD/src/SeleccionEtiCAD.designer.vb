Partial Class SeleccionEtiCAD
    Inherits DevExpress.XtraEditors.XtraForm

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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
    Friend WithEvents GroupMedir As System.Windows.Forms.GroupBox
    Friend WithEvents RadioArea As System.Windows.Forms.RadioButton
    Friend WithEvents RadioLong As System.Windows.Forms.RadioButton
    Friend WithEvents RadioCant As System.Windows.Forms.RadioButton
    Friend WithEvents BtnAceptar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnCancelar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ComboEti As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents btnAyuda As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents CheckCero As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SeleccionEtiCAD))
        Me.ComboEti = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.GroupMedir = New System.Windows.Forms.GroupBox()
        Me.RadioCant = New System.Windows.Forms.RadioButton()
        Me.RadioLong = New System.Windows.Forms.RadioButton()
        Me.RadioArea = New System.Windows.Forms.RadioButton()
        Me.BtnAceptar = New DevExpress.XtraEditors.SimpleButton()
        Me.BtnCancelar = New DevExpress.XtraEditors.SimpleButton()
        Me.CheckCero = New System.Windows.Forms.CheckBox()
        Me.btnAyuda = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.ComboEti.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupMedir.SuspendLayout()
        Me.SuspendLayout()
        '
        'ComboEti
        '
        Me.ComboEti.Location = New System.Drawing.Point(12, 12)
        Me.ComboEti.Name = "ComboEti"
        Me.ComboEti.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ComboEti.Size = New System.Drawing.Size(152, 20)
        Me.ComboEti.TabIndex = 0
        '
        'GroupMedir
        '
        Me.GroupMedir.Controls.Add(Me.RadioCant)
        Me.GroupMedir.Controls.Add(Me.RadioLong)
        Me.GroupMedir.Controls.Add(Me.RadioArea)
        Me.GroupMedir.Location = New System.Drawing.Point(12, 38)
        Me.GroupMedir.Name = "GroupMedir"
        Me.GroupMedir.Size = New System.Drawing.Size(152, 112)
        Me.GroupMedir.TabIndex = 1
        Me.GroupMedir.TabStop = False
        Me.GroupMedir.Text = "Medir"
        '
        'RadioCant
        '
        Me.RadioCant.Location = New System.Drawing.Point(8, 78)
        Me.RadioCant.Name = "RadioCant"
        Me.RadioCant.Size = New System.Drawing.Size(128, 25)
        Me.RadioCant.TabIndex = 2
        Me.RadioCant.Text = "Medir Cantidades"
        '
        'RadioLong
        '
        Me.RadioLong.Checked = True
        Me.RadioLong.Location = New System.Drawing.Point(6, 20)
        Me.RadioLong.Name = "RadioLong"
        Me.RadioLong.Size = New System.Drawing.Size(128, 26)
        Me.RadioLong.TabIndex = 1
        Me.RadioLong.TabStop = True
        Me.RadioLong.Text = "Medir Longitudes"
        '
        'RadioArea
        '
        Me.RadioArea.Location = New System.Drawing.Point(8, 52)
        Me.RadioArea.Name = "RadioArea"
        Me.RadioArea.Size = New System.Drawing.Size(104, 26)
        Me.RadioArea.TabIndex = 0
        Me.RadioArea.Text = "Medir Area"
        '
        'BtnAceptar
        '
        Me.BtnAceptar.Location = New System.Drawing.Point(25, 188)
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.Size = New System.Drawing.Size(53, 25)
        Me.BtnAceptar.TabIndex = 2
        Me.BtnAceptar.Text = "Aceptar"
        '
        'BtnCancelar
        '
        Me.BtnCancelar.Location = New System.Drawing.Point(84, 188)
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.Size = New System.Drawing.Size(51, 25)
        Me.BtnCancelar.TabIndex = 3
        Me.BtnCancelar.Text = "Cancelar"
        '
        'CheckCero
        '
        Me.CheckCero.Checked = True
        Me.CheckCero.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckCero.Location = New System.Drawing.Point(12, 156)
        Me.CheckCero.Name = "CheckCero"
        Me.CheckCero.Size = New System.Drawing.Size(160, 26)
        Me.CheckCero.TabIndex = 4
        Me.CheckCero.Text = "Pasar mediciones en cero"
        '
        'btnAyuda
        '
        Me.btnAyuda.Image = My.Resources.Resource.ayuda161
        Me.btnAyuda.Location = New System.Drawing.Point(141, 188)
        Me.btnAyuda.LookAndFeel.SkinName = "Money Twins"
        Me.btnAyuda.LookAndFeel.UseDefaultLookAndFeel = False
        Me.btnAyuda.Name = "btnAyuda"
        Me.btnAyuda.Size = New System.Drawing.Size(23, 25)
        Me.btnAyuda.TabIndex = 7
        '
        'SeleccionEtiCAD
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(200, 253)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnAyuda)
        Me.Controls.Add(Me.CheckCero)
        Me.Controls.Add(Me.BtnCancelar)
        Me.Controls.Add(Me.BtnAceptar)
        Me.Controls.Add(Me.GroupMedir)
        Me.Controls.Add(Me.ComboEti)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.LookAndFeel.SkinName = "Office 2013"
        Me.Name = "SeleccionEtiCAD"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Seleccion de Etiquetas"
        CType(Me.ComboEti.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupMedir.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
