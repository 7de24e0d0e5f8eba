<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CeldaExcel
  Inherits System.Windows.Forms.Form

  'Form reemplaza a Dispose para limpiar la lista de componentes.
  <System.Diagnostics.DebuggerNonUserCode()> _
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

  Friend WithEvents ComboHojas As System.Windows.Forms.ComboBox
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TxtResultado As System.Windows.Forms.TextBox
    Friend WithEvents GroupCelda As System.Windows.Forms.GroupBox
    Friend WithEvents BtnAceptar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnCancelar As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BtnAgregarCelda As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cbxCeldas As Windows.Forms.ComboBox
    Friend WithEvents Button1 As Windows.Forms.Button

  'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
  'Se puede modificar usando el Diseñador de Windows Forms.  
  'No lo modifique con el editor de código.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
        Me.TxtResultado = New System.Windows.Forms.TextBox
        Me.GroupCelda = New System.Windows.Forms.GroupBox
        Me.cbxCeldas = New System.Windows.Forms.ComboBox
        Me.BtnAgregarCelda = New DevExpress.XtraEditors.SimpleButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.ComboHojas = New System.Windows.Forms.ComboBox
        Me.BtnAceptar = New DevExpress.XtraEditors.SimpleButton
        Me.BtnCancelar = New DevExpress.XtraEditors.SimpleButton
        Me.GroupCelda.SuspendLayout()
        Me.SuspendLayout()
        '
        'TxtResultado
        '
        Me.TxtResultado.Location = New System.Drawing.Point(8, 152)
        Me.TxtResultado.Multiline = True
        Me.TxtResultado.Name = "TxtResultado"
        Me.TxtResultado.Size = New System.Drawing.Size(208, 56)
        Me.TxtResultado.TabIndex = 2
        Me.TxtResultado.Text = ""
        '
        'GroupCelda
        '
        Me.GroupCelda.Controls.Add(Me.cbxCeldas)
        Me.GroupCelda.Controls.Add(Me.BtnAgregarCelda)
        Me.GroupCelda.Controls.Add(Me.Label2)
        Me.GroupCelda.Controls.Add(Me.Label1)
        Me.GroupCelda.Controls.Add(Me.ComboHojas)
        Me.GroupCelda.Location = New System.Drawing.Point(8, 8)
        Me.GroupCelda.Name = "GroupCelda"
        Me.GroupCelda.Size = New System.Drawing.Size(216, 136)
        Me.GroupCelda.TabIndex = 4
        Me.GroupCelda.TabStop = False
        Me.GroupCelda.Text = "Celda a Capturar"
        '
        'cbxCeldas
        '
        Me.cbxCeldas.Location = New System.Drawing.Point(80, 56)
        Me.cbxCeldas.Name = "cbxCeldas"
        Me.cbxCeldas.Size = New System.Drawing.Size(128, 21)
        Me.cbxCeldas.TabIndex = 8
        '
        'BtnAgregarCelda
        '
        Me.BtnAgregarCelda.Location = New System.Drawing.Point(8, 96)
        Me.BtnAgregarCelda.Name = "BtnAgregarCelda"
        Me.BtnAgregarCelda.Size = New System.Drawing.Size(200, 23)
        Me.BtnAgregarCelda.TabIndex = 7
        Me.BtnAgregarCelda.Text = "Agregar Celda"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 23)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Celda"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 23)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Hoja"
        '
        'ComboHojas
        '
        Me.ComboHojas.Location = New System.Drawing.Point(80, 24)
        Me.ComboHojas.Name = "ComboHojas"
        Me.ComboHojas.Size = New System.Drawing.Size(128, 21)
        Me.ComboHojas.TabIndex = 0
        '
        'BtnAceptar
        '
        Me.BtnAceptar.Location = New System.Drawing.Point(8, 224)
        Me.BtnAceptar.Name = "BtnAceptar"
        Me.BtnAceptar.TabIndex = 5
        Me.BtnAceptar.Text = "Aceptar"
        '
        'BtnCancelar
        '
        Me.BtnCancelar.Location = New System.Drawing.Point(144, 224)
        Me.BtnCancelar.Name = "BtnCancelar"
        Me.BtnCancelar.TabIndex = 6
        Me.BtnCancelar.Text = "Cancelar"
        '
        'CeldaExcel
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(232, 261)
        Me.ControlBox = False
        Me.Controls.Add(Me.BtnCancelar)
        Me.Controls.Add(Me.BtnAceptar)
        Me.Controls.Add(Me.GroupCelda)
        Me.Controls.Add(Me.TxtResultado)
        Me.Name = "CeldaExcel"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Editor de Celdas"
        Me.GroupCelda.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
