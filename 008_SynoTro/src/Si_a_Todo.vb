''' <summary>
''' Records which of four buttons closed the form: each click handler sets Orden to a code from 1 to
''' 4 and then closes, so a caller reads Orden once the form has closed.
''' </summary>
Public Class Si_a_Todo
    ''' <summary>
    ''' Stays 0 if the form is closed without any of the four buttons being clicked.
    ''' </summary>
    Public Orden As Integer

    Private Sub BtnSi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSi.Click
        Orden = 1
        Me.Close()
    End Sub

    Private Sub BtnNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNo.Click
        Orden = 2
        Me.Close()
    End Sub

    Private Sub BtnSiTodo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSiTodo.Click
        Orden = 3
        Me.Close()
    End Sub

    Private Sub BtnNoTodo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNoTodo.Click
        Orden = 4
        Me.Close()
    End Sub

End Class
