Partial Class CopiandoInsumos
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Código generado por el Diseñador de Windows Forms "

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Public WithEvents CI As System.Windows.Forms.Label
    Friend WithEvents Insumo As System.Windows.Forms.Label
    Friend WithEvents Progreso As DevExpress.XtraEditors.ProgressBarControl
    'Requerido por el Diseñador de Windows Forms
    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Se puede modificar utilizando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.CI = New System.Windows.Forms.Label()
        Me.Insumo = New System.Windows.Forms.Label()
        Me.Progreso = New DevExpress.XtraEditors.ProgressBarControl()
        CType(Me.Progreso.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CI
        '
        Me.CI.Location = New System.Drawing.Point(8, 17)
        Me.CI.Name = "CI"
        Me.CI.Size = New System.Drawing.Size(201, 25)
        Me.CI.TabIndex = 0
        Me.CI.Text = "Copiando Insumo:"
        '
        'Insumo
        '
        Me.Insumo.Location = New System.Drawing.Point(5, 48)
        Me.Insumo.Name = "Insumo"
        Me.Insumo.Size = New System.Drawing.Size(96, 25)
        Me.Insumo.TabIndex = 1
        '
        'Progreso
        '
        Me.Progreso.Location = New System.Drawing.Point(8, 48)
        Me.Progreso.Name = "Progreso"
        Me.Progreso.Properties.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(32, Byte), Integer), CType(CType(31, Byte), Integer), CType(CType(53, Byte), Integer))
        Me.Progreso.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
        Me.Progreso.Properties.LookAndFeel.SkinName = "Office 2013"
        Me.Progreso.Properties.ProgressViewStyle = DevExpress.XtraEditors.Controls.ProgressViewStyle.Solid
        Me.Progreso.Size = New System.Drawing.Size(200, 21)
        Me.Progreso.TabIndex = 2
        '
        'CopiandoInsumos
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(221, 77)
        Me.ControlBox = False
        Me.Controls.Add(Me.Progreso)
        Me.Controls.Add(Me.Insumo)
        Me.Controls.Add(Me.CI)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.LookAndFeel.SkinName = "Office 2013"
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.Name = "CopiandoInsumos"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Copiando Recursos"
        CType(Me.Progreso.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
