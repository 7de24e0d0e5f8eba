''' <summary>
''' Stores the colour and font picked through dialogs and passes changes on to the parent VisorCad
''' form, which each handler casts to, so this control only works while hosted in that form. Picking
''' a colour updates the button, sends the colour to the parent, checks layers and redraws. The font
''' is kept only in this control.
''' </summary>
Public Class ParametrosCAD
    Public ColorTipo As Color
    Public LetraTipo As Font

    Private Sub BtnColores_Click(sender As Object, e As EventArgs) Handles BtnColores.Click
        Dim Resp As Integer = ColorDialog1.ShowDialog
        ' A result of 1 equals DialogResult.OK, so cancelling changes nothing.
        If Resp = 1 Then
            BtnColores.BackColor = ColorDialog1.Color
            BtnColores.Text = ColorDialog1.Color.ToString
            ColorTipo = ColorDialog1.Color
            ' The parent's colour must be set before VerificaCapas runs, and the redraw comes last
            ' so it shows the result.
            DirectCast(Me.ParentForm, VisorCad).ColorTipo = BtnColores.BackColor
            DirectCast(Me.ParentForm, VisorCad).VerificaCapas()
            DirectCast(Me.ParentForm, VisorCad).VDrawPro.Redraw()
        End If
    End Sub

    Private Sub BtnLetra_Click(sender As Object, e As EventArgs) Handles BtnLetra.Click
        If FontDialog1.ShowDialog() = DialogResult.OK Then
            LetraTipo = FontDialog1.Font
            BtnLetra.Text = FontDialog1.Font.ToString
        End If
    End Sub

    Private Sub TxtPrefijo_KeyUp(sender As Object, e As KeyEventArgs) Handles TxtPrefijo.KeyUp
        If e.KeyCode = Keys.Subtract Or e.KeyCode = Keys.OemMinus Then
            ' Strips the character before the caret, taken to be the minus just typed; END moves the caret
            ' back to the end.
            Dim Pos As Integer = TxtPrefijo.SelectionStart
            If Pos > 0 Then TxtPrefijo.Text = TxtPrefijo.Text.Remove(Pos - 1, 1)
            System.Windows.Forms.SendKeys.Send("{END}")
        End If
    End Sub

    Private Sub NumEscala_ValueChanged(sender As Object, e As EventArgs) Handles NumEscala.ValueChanged
        ' Any failure while rescaling is ignored, and the numeric control keeps its new value.
        Try
            DirectCast(Me.ParentForm, VisorCad).Cambia_Escala()
        Catch
        End Try
    End Sub

    Private Sub AxVectorDrawProperties1_AfterPropertyChange(PropertyName As String, ByRef Value As Object)
        DirectCast(Me.ParentForm, VisorCad).VDrawPro.Redraw()
    End Sub

End Class
