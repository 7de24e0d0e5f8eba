Module PreciosWeb

    ''' <summary>
    ''' Private, so only code inside this module can call it.
    ''' </summary>
    Private Sub ActualizaPreciosWeb(ByVal listaRecursos() As String)
    End Sub

End Module
