''' <summary>
''' Lets the user build a description by appending each chosen combo item in brackets to the text
''' box, then records which button closed the form in Operacion so the caller can read it
''' afterwards.
''' </summary>
Public Class Descripcion

    ''' <summary>
    ''' Stays Nothing unless one of the two buttons closed the form.
    ''' </summary>
    Public Operacion As String

    Private Sub RepositoryItemComboBox2_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RepositoryItemComboBox2.SelectedValueChanged
        ' An index of -1 means no item is selected, so nothing is appended. Each pick adds to the
        ' existing text rather than replacing it.
        If (CType(sender, DevExpress.XtraEditors.ComboBoxEdit).SelectedIndex <> -1) Then
            txtDescripcion.Text = txtDescripcion.Text + "[" + CType(sender, DevExpress.XtraEditors.ComboBoxEdit).SelectedItem + "]"
        End If
    End Sub

    Private Sub btnAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        Operacion = "Aceptar"
        Me.Close()
    End Sub

    Private Sub btnCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancelar.Click
        Operacion = "Cancelar"
        Me.Close()
    End Sub

End Class
