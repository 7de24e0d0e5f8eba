''' <summary>
''' Asks the user to accept or cancel, and reports the choice in Orden: accepting sets True,
''' cancelling sets False, and both close the form. Closing any other way leaves Orden False on a
''' new instance. The help handlers do nothing.
''' </summary>
Public Class SeleccionEtiCAD
    Public Orden As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click
        Me.Orden = True
        Me.Close()
    End Sub

    Private Sub BtnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancelar.Click
        Me.Orden = False
        Me.Close()
    End Sub

    Private Sub btnAyuda_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAyuda.Click

    End Sub

    Private Sub SeleccionEtiCAD_HelpRequested(ByVal sender As System.Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles MyBase.HelpRequested

    End Sub
End Class
