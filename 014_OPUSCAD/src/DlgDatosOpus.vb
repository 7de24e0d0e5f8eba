''' <summary>
''' Declares DlgDatosOpus, whose handler for ListBoxControl1 selection changes has an empty body.
''' </summary>
Public Class DlgDatosOpus
    Private Sub ListBoxControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBoxControl1.SelectedIndexChanged

    End Sub
End Class
