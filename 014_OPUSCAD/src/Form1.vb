''' <summary>
''' Opens Form2 modally when Button1 is clicked. Mostrar has an empty body.
''' </summary>
Public Class Form1
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Form2.ShowDialog()
    End Sub

    Public Sub Mostrar()

    End Sub
End Class
