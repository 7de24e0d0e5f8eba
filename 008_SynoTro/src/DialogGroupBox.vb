''' <summary>
''' Dialog whose two buttons record the choice in operacion, "Aceptar" or "Cancelar", and then close
''' the form, so the caller can read the outcome after it returns.
''' </summary>
Public Class DialogGroupBox

    Public operacion As String

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "CONTROLES BASICOS"
    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        operacion = "Aceptar"
        Me.Close()
    End Sub

    Private Sub btnCancelar_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        operacion = "Cancelar"
        Me.Close()
    End Sub


#End Region


End Class   'DialogGroupBox
