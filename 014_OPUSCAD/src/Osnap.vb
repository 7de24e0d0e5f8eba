''' <summary>
''' Dialog where the user picks object snap modes with checkboxes and packs the choices into the bit
''' mask d. Accept sets Orden to True and fills d before closing. Cancel sets Orden to False and
''' closes without touching d, so a caller should check Orden before trusting d.
''' </summary>
Public Class Osnap
    Public Orden As Boolean
    Public d As Integer 'Indica la variable de modo de OSnap
    Private Sub Osnap_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles MyBase.HelpRequested
    End Sub
    Private Sub BtnTodo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnTodo.Click
        ChkCentro.Checked = True
        ChkCuadrante.Checked = True
        ChkInterseccion.Checked = True
        ChkPerpendicular.Checked = True
        ChkPtosFinales.Checked = True
        ChkPtosMedios.Checked = True
        ChkTangente.Checked = True
    End Sub
    Private Sub BtnLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLimpiar.Click
        ChkCentro.Checked = False
        ChkCuadrante.Checked = False
        ChkInterseccion.Checked = False
        ChkPerpendicular.Checked = False
        ChkPtosFinales.Checked = False
        ChkPtosMedios.Checked = False
        ChkTangente.Checked = False
    End Sub
    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click
        Orden = True
        ' Orden and d are both set before Close, so they are already final when the caller reads
        ' them.
        Determina_OSnap() 'Mete el valor de las opciones Osnap en la variable d
        Me.Close()
    End Sub
    Private Sub BtnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancelar.Click
        ' d keeps whatever value it had from an earlier accept.
        Orden = False
        Me.Close()
    End Sub

    Private Sub Determina_OSnap()
        ' Each checkbox adds its own power of two, so choices combine without overlap: end points,
        ' center and tangent give 1+4+512=517.
        d = 0
        'Guarda la variable de los modos de Osnap permitidos
        If ChkPtosFinales.Checked Then d = d + 1
        If ChkPtosMedios.Checked Then d = d + 2
        If ChkCentro.Checked Then d = d + 4

        If ChkPerpendicular.Checked Then d = d + 16

        If ChkCuadrante.Checked Then d = d + 256
        If ChkTangente.Checked Then d = d + 512
        If ChkInterseccion.Checked Then d = d + 1024

    End Sub

    Private Sub btnAyuda_Click(sender As Object, e As EventArgs) Handles btnAyuda.Click
    End Sub
End Class
