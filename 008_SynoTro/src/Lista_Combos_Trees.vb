''' <summary>
''' Dialog form whose Orden field becomes "Aceptar" only when the accept button closes it; cancel
''' leaves Orden unchanged for the caller to check.
''' </summary>
Public Class Lista_Combos_Trees


    Public Orden As String

    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click
        Orden = "Aceptar"
        Me.Close()
    End Sub

    Private Sub BtnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancelar.Click
        Me.Close()
    End Sub
End Class
