Option Explicit On
Option Strict On

Partial Class SeleccionEtiCAD
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms. 
    'No lo modifique con el editor de código.
    Friend WithEvents GroupMedir As System.Windows.Forms.GroupBox
    Friend WithEvents RadioArea As System.Windows.Forms.RadioButton
    Friend WithEvents RadioLong As System.Windows.Forms.RadioButton
    Friend WithEvents RadioCant As System.Windows.Forms.RadioButton
    Friend WithEvents BtnAceptar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnCancelar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ComboEti As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents CheckCero As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.ComboEti = New DevExpress.XtraEditors.ComboBoxEdit
        Me.GroupMedir = New System.Windows.Forms.GroupBox
        Me.RadioCant = New System.Windows.Forms.RadioButton
        Me.RadioLong = New System.Windows.Forms.RadioButton
        Me.RadioArea = New System.Windows.Forms.RadioButton
        Me.BtnAceptar = New DevExpress.XtraEditors.SimpleButton
        Me.BtnCancelar = New DevExpress.XtraEditors.SimpleButton
        Me.CheckCero = New System.Windows.Forms.CheckBox
        CType(Me.ComboEti.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupMedir.SuspendLayout()
        Me.SuspendLayout()
        '
        'ComboEti
        '
        Me.ComboEti.Location = New System.Drawing.Point(28, 11)
        Me.ComboEti.Name = "ComboEti"
        Me.ComboEti.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ComboEti.Size = New System.Drawing.Size(152, 22)
        Me.ComboEti.TabIndex = 0
        '
        'GroupMedir
        '
        Me.GroupMedir.Controls.AddRange(New System.Windows.Forms.Control() {Me.RadioCant, Me.RadioLong, Me.RadioArea})
        Me.GroupMedir.Location = New System.Drawing.Point(28, 51)
        Me.GroupMedir.Name = "GroupMedir"
        Me.GroupMedir.Size = New System.Drawing.Size(152, 104)
        Me.GroupMedir.TabIndex = 1
        Me.GroupMedir.TabStop = False
        Me.GroupMedir.Text = "Medir"
        '
        'RadioCant
        '
        Me.RadioCant.Location = New System.Drawing.Point(8, 72)
        Me.RadioCant.Name = "RadioCant"
        Me.RadioCant.Size = New System.Drawing.Size(128, 24)
        Me.RadioCant.TabIndex = 2
        Me.RadioCant.Text = "Medir Cantidades"
        '
        'RadioLong
        '
        Me.RadioLong.Checked = True
        Me.RadioLong.Location = New System.Drawing.Point(8, 24)
        Me.RadioLong.Name = "RadioLong"
        Me.RadioLong.Size = New System.Drawing.Size(128, 24)
        Me.RadioLong.TabIndex = 1
        Me.RadioLong.TabStop = True
        Me.RadioLong.Text = "Medir Longitudes"
        '
        'RadioArea
        '
        Me.RadioArea.Location = New System.Drawing.Point(8, 48)
        Me.RadioArea.Name = "RadioArea"
        Me.RadioArea.TabIndex = 0
        Me.RadioArea.Text = "Medir Area"
        '
        'BtnAceptar
        '
        Me.BtnAceptar.Location = New System.Drawing.Point(28, 208)
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.Size = New System.Drawing.Size(64, 23)
        Me.BtnAceptar.TabIndex = 2
        Me.BtnAceptar.Text = "Aceptar"
        '
        'BtnCancelar
        '
        Me.BtnCancelar.Location = New System.Drawing.Point(116, 208)
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.Size = New System.Drawing.Size(64, 23)
        Me.BtnCancelar.TabIndex = 3
        Me.BtnCancelar.Text = "Cancelar"
        '
        'CheckCero
        '
        Me.CheckCero.Checked = True
        Me.CheckCero.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckCero.Location = New System.Drawing.Point(32, 168)
        Me.CheckCero.Name = "CheckCero"
        Me.CheckCero.Size = New System.Drawing.Size(160, 24)
        Me.CheckCero.TabIndex = 4
        Me.CheckCero.Text = "Pasar mediciones en cero"
        '
        'SeleccionEtiCAD
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(208, 245)
        Me.ControlBox = False
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.CheckCero, Me.BtnCancelar, Me.BtnAceptar, Me.GroupMedir, Me.ComboEti})
        Me.Name = "SeleccionEtiCAD"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Seleccion de Etiquetas"
        CType(Me.ComboEti.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupMedir.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
