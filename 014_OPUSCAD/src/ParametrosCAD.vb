''' <summary>
''' Keeps CAD annotation settings (color, font, prefix, layer, scale and decimal places) in public
''' fields, updating each one from its child control and then notifying listeners. Most edits end in
''' LanzarEvento, which raises the general evento unless suspendeEvento is set. Font and scale edits
''' first raise their own cambiaFont or cambioEscala event. A prefix chosen in the combo raises
''' CambioPrefijo and then evento once, with the suspend flag held on in between.
''' </summary>
Public Class ParametrosCAD

    Public ColorTipo As Color
    Public LetraTipo As Font = New Font("Arial", 10)
    Public prefijo As String
    Public capa As String
    Public escala As Double
    Public decimales As Integer = 2

    Public Event evento As EventHandler
    Public Event cambioEscala As EventHandler
    Public Event Etiqueta As EventHandler
    Public Event CambioPrefijo As EventHandler
    Public Event cambiaFont As EventHandler
    ''' <summary>
    ''' One shared EventArgs instance, passed by LanzarEvento and by handlers whose own e parameter
    ''' doesn't shadow it.
    ''' </summary>
    Dim e As EventArgs = New System.EventArgs
    ''' <summary>
    ''' While True, LanzarEvento raises nothing.
    ''' </summary>
    Dim suspendeEvento As Boolean = False

    Private Sub BtnColores_Click(sender As Object, e As EventArgs) Handles BtnColores.Click
        If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            BtnColores.BackColor = ColorDialog1.Color
            BtnColores.Text = ColorDialog1.Color.ToString
            ColorTipo = ColorDialog1.Color
            LanzarEvento()
        End If
    End Sub
    Private Sub BtnLetra_Click(sender As Object, e As EventArgs) Handles BtnLetra.Click
        If FontDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            LetraTipo = FontDialog1.Font
            Me.BtnLetra.Text = FontDialog1.Font.FontFamily.Name
            RaiseEvent cambiaFont(Me, e)
            LanzarEvento()
        End If
    End Sub
    Private Sub TxtPrefijo_KeyUp(sender As Object, e As KeyEventArgs) Handles TxtPrefijo.KeyUp
        ' A typed minus is removed again from just before the caret. The caret is then put
        ' back where the minus was after Text is reset.
        If e.KeyCode = Keys.Subtract Or e.KeyCode = Keys.OemMinus Then
            Dim pos As Integer = Me.TxtPrefijo.SelectionStart
            ' The pos > 0 check keeps Substring from being called with index -1 when the caret is
            ' at the start.
            If pos > 0 AndAlso Me.TxtPrefijo.Text.Substring(pos - 1, 1) = "-" Then
                Me.TxtPrefijo.Text = Me.TxtPrefijo.Text.Remove(pos - 1, 1)
                Me.TxtPrefijo.SelectionStart = pos - 1
            End If
        End If
        ' Concatenating "" turns a Nothing Text into an empty string.
        prefijo = Me.TxtPrefijo.Text & ""
        LanzarEvento()
    End Sub

    Private Sub NumEscala_ValueChanged(sender As Object, e As System.EventArgs) Handles NumEscala.ValueChanged
        escala = CDbl(NumEscala.Value)
        RaiseEvent cambioEscala(Me, e)
        LanzarEvento()
    End Sub
    ''' <summary>
    ''' Sets escala without touching NumEscala and without raising cambioEscala, so the spin box can
    ''' show a different value.
    ''' </summary>
    Public Sub NumEscalaValue(ByVal valor As Decimal)
        escala = CDbl(valor)
        LanzarEvento()
    End Sub


    Private Sub LanzarEvento()
        If suspendeEvento = False Then RaiseEvent evento(Me, e)
    End Sub

    Private Sub NumericUpDownDecimales_ValueChanged(sender As Object, e As System.EventArgs) Handles NumericUpDownDecimales.ValueChanged
        decimales = CInt(NumericUpDownDecimales.Value)
        LanzarEvento()
    End Sub

    Private Sub btnEtiquetas_Click(sender As System.Object, e As System.EventArgs) Handles btnEtiquetas.Click
        RaiseEvent Etiqueta(Me, e)
    End Sub

    Private Sub comboPrefijos_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles comboPrefijos.SelectedIndexChanged
        ' Any LanzarEvento reached from CambioPrefijo handlers, such as control value changes they
        ' cause, is skipped, so listeners get evento exactly once, sent from the combo.
        suspendeEvento = True
        RaiseEvent CambioPrefijo(sender, e)
        RaiseEvent evento(sender, e)
        suspendeEvento = False
    End Sub

    Private Sub TxtCapa_Leave(sender As System.Object, e As System.EventArgs) Handles TxtCapa.Leave
        capa = Me.TxtCapa.Text & ""
        LanzarEvento()
    End Sub

    Private Sub BtnLetra_TextChanged(sender As Object, e As EventArgs) Handles BtnLetra.TextChanged

    End Sub

    Private Sub BtnLetra_EditValueChanged(sender As Object, e As EventArgs) Handles BtnLetra.EditValueChanged

    End Sub

End Class
