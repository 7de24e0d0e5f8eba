<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form2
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
        Me.components = New System.ComponentModel.Container()
        Me.OpusCad1 = New Global.OPUSCAD.OPUSCad()
        Me.SuspendLayout()
        '
        'OpusCad1
        '
        Me.OpusCad1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OpusCad1.Icon = Nothing
        Me.OpusCad1.Location = New System.Drawing.Point(0, 0)
        Me.OpusCad1.Name = "OpusCad1"
        Me.OpusCad1.Size = New System.Drawing.Size(1188, 595)
        Me.OpusCad1.TabIndex = 0
        '
        'Form2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1188, 595)
        Me.Controls.Add(Me.OpusCad1)
        Me.Name = "Form2"
        Me.Text = "Form2"
        Me.ResumeLayout(False)

    End Sub

    Public WithEvents OpusCad1 As Global.OPUSCAD.OPUSCad
End Class
