''' <summary>
''' Lets the caller read from Orden which button closed the form: each button stores "Aceptar" or
''' "Cancelar", then closes.
''' </summary>
Public Class OpcionesCopiado
    Public Orden As String
    Private Sub BtnAceptar_Click(sender As Object, e As EventArgs) Handles BtnAceptar.Click
        Orden = "Aceptar"
        Me.Close()
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As EventArgs) Handles BtnCancelar.Click
        Orden = "Cancelar"
        Me.Close()
    End Sub
End Class
