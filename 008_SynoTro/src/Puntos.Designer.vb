<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Puntos
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents P1 As System.Windows.Forms.PictureBox
    Friend WithEvents P2 As System.Windows.Forms.PictureBox
    Friend WithEvents P3 As System.Windows.Forms.PictureBox
    Friend WithEvents P4 As System.Windows.Forms.PictureBox
    Friend WithEvents P5 As System.Windows.Forms.PictureBox
    Friend WithEvents P6 As System.Windows.Forms.PictureBox
    Friend WithEvents P7 As System.Windows.Forms.PictureBox
    Friend WithEvents P8 As System.Windows.Forms.PictureBox
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenu

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Puntos))
        Me.P1 = New System.Windows.Forms.PictureBox()
        Me.P2 = New System.Windows.Forms.PictureBox()
        Me.P3 = New System.Windows.Forms.PictureBox()
        Me.P4 = New System.Windows.Forms.PictureBox()
        Me.P5 = New System.Windows.Forms.PictureBox()
        Me.P6 = New System.Windows.Forms.PictureBox()
        Me.P7 = New System.Windows.Forms.PictureBox()
        Me.P8 = New System.Windows.Forms.PictureBox()
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenu()
        CType(Me.P1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.P2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.P3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.P4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.P5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.P6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.P7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.P8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'P1
        '
        Me.P1.Cursor = System.Windows.Forms.Cursors.SizeNWSE
        Me.P1.Image = CType(resources.GetObject("P1.Image"), System.Drawing.Image)
        Me.P1.Location = New System.Drawing.Point(0, 0)
        Me.P1.Name = "P1"
        Me.P1.Size = New System.Drawing.Size(5, 5)
        Me.P1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.P1.TabIndex = 8
        Me.P1.TabStop = False
        Me.P1.Tag = "P"
        '
        'P2
        '
        Me.P2.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.P2.Image = CType(resources.GetObject("P2.Image"), System.Drawing.Image)
        Me.P2.Location = New System.Drawing.Point(48, 0)
        Me.P2.Name = "P2"
        Me.P2.Size = New System.Drawing.Size(5, 5)
        Me.P2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.P2.TabIndex = 9
        Me.P2.TabStop = False
        Me.P2.Tag = "P"
        '
        'P3
        '
        Me.P3.Cursor = System.Windows.Forms.Cursors.SizeNESW
        Me.P3.Image = CType(resources.GetObject("P3.Image"), System.Drawing.Image)
        Me.P3.Location = New System.Drawing.Point(104, 0)
        Me.P3.Name = "P3"
        Me.P3.Size = New System.Drawing.Size(5, 5)
        Me.P3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.P3.TabIndex = 10
        Me.P3.TabStop = False
        Me.P3.Tag = "P"
        '
        'P4
        '
        Me.P4.Cursor = System.Windows.Forms.Cursors.SizeWE
        Me.P4.Image = CType(resources.GetObject("P4.Image"), System.Drawing.Image)
        Me.P4.Location = New System.Drawing.Point(0, 40)
        Me.P4.Name = "P4"
        Me.P4.Size = New System.Drawing.Size(5, 5)
        Me.P4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.P4.TabIndex = 11
        Me.P4.TabStop = False
        Me.P4.Tag = "P"
        '
        'P5
        '
        Me.P5.Cursor = System.Windows.Forms.Cursors.SizeWE
        Me.P5.Image = CType(resources.GetObject("P5.Image"), System.Drawing.Image)
        Me.P5.Location = New System.Drawing.Point(104, 40)
        Me.P5.Name = "P5"
        Me.P5.Size = New System.Drawing.Size(5, 5)
        Me.P5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.P5.TabIndex = 12
        Me.P5.TabStop = False
        Me.P5.Tag = "P"
        '
        'P6
        '
        Me.P6.Cursor = System.Windows.Forms.Cursors.SizeNESW
        Me.P6.Image = CType(resources.GetObject("P6.Image"), System.Drawing.Image)
        Me.P6.Location = New System.Drawing.Point(0, 80)
        Me.P6.Name = "P6"
        Me.P6.Size = New System.Drawing.Size(5, 5)
        Me.P6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.P6.TabIndex = 13
        Me.P6.TabStop = False
        Me.P6.Tag = "P"
        '
        'P7
        '
        Me.P7.Cursor = System.Windows.Forms.Cursors.SizeNS
        Me.P7.Image = CType(resources.GetObject("P7.Image"), System.Drawing.Image)
        Me.P7.Location = New System.Drawing.Point(56, 80)
        Me.P7.Name = "P7"
        Me.P7.Size = New System.Drawing.Size(5, 5)
        Me.P7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.P7.TabIndex = 14
        Me.P7.TabStop = False
        Me.P7.Tag = "P"
        '
        'P8
        '
        Me.P8.Cursor = System.Windows.Forms.Cursors.SizeNWSE
        Me.P8.Image = CType(resources.GetObject("P8.Image"), System.Drawing.Image)
        Me.P8.Location = New System.Drawing.Point(104, 80)
        Me.P8.Name = "P8"
        Me.P8.Size = New System.Drawing.Size(5, 5)
        Me.P8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.P8.TabIndex = 15
        Me.P8.TabStop = False
        Me.P8.Tag = "P"
        '
        'Puntos
        '
        Me.BackColor = System.Drawing.Color.Gray
        Me.ContextMenu = Me.ContextMenu1
        Me.Controls.Add(Me.P8)
        Me.Controls.Add(Me.P7)
        Me.Controls.Add(Me.P6)
        Me.Controls.Add(Me.P5)
        Me.Controls.Add(Me.P4)
        Me.Controls.Add(Me.P3)
        Me.Controls.Add(Me.P2)
        Me.Controls.Add(Me.P1)
        Me.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Name = "Puntos"
        Me.Size = New System.Drawing.Size(108, 89)
        Me.Tag = "ControlPuntos"
        CType(Me.P1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.P2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.P3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.P4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.P5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.P6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.P7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.P8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
