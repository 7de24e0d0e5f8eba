''' <summary>
''' The "Acerca de" box of the main window and the designer: the program's name, version, description and
''' copyright, taken from the program's assembly (also when a host started it).
''' </summary>
Public Class AcercaDe
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblTitulo As Label
    Friend WithEvents lblVersion As Label
    Friend WithEvents lblDescripcion As Label
    Friend WithEvents lblCopyright As Label
    Friend WithEvents btnAceptar As Button

    Public Sub New()
        InitializeComponent()
        With New ApplicationServices.AssemblyInfo(GetType(AcercaDe).Assembly)
            Me.Text = "Acerca de " & .Title
            lblTitulo.Text = .ProductName
            lblVersion.Text = "Versión " & .Version.ToString()
            lblDescripcion.Text = .Description
            lblCopyright.Text = .Copyright
        End With
    End Sub

    Private Sub InitializeComponent()
        lblTitulo = New Label With {.Location = New Point(12, 12), .Size = New Size(360, 24), .Font = New Font(Font.FontFamily, 12, FontStyle.Bold)}
        lblVersion = New Label With {.Location = New Point(12, 42), .Size = New Size(360, 18)}
        lblDescripcion = New Label With {.Location = New Point(12, 66), .Size = New Size(360, 36)}
        lblCopyright = New Label With {.Location = New Point(12, 106), .Size = New Size(360, 18)}
        btnAceptar = New Button With {.Text = "Aceptar", .Location = New Point(297, 134), .Size = New Size(75, 25), .DialogResult = DialogResult.OK}
        Me.Controls.AddRange(New Control() {lblTitulo, lblVersion, lblDescripcion, lblCopyright, btnAceptar})
        Me.AcceptButton = btnAceptar
        Me.CancelButton = btnAceptar
        Me.ClientSize = New Size(384, 170)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
    End Sub
End Class
