''' <summary>
''' Forwards Form2's closing sender and event args to OpusCad1.NumerosGeneradores_FormClosing.
''' </summary>
Public Class Form2

    Private Sub Form2_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        OpusCad1.NumerosGeneradores_FormClosing(sender, e)
    End Sub

End Class
