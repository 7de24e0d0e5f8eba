Imports System.Data.SqlServerCe

Module PreciosWeb

    ''' <summary>
    ''' What the prices web service (015's OPUSWebUpdaterUC) answers for the resources named: a row per resource it
    ''' knows (key, description, price), or Nothing when it knows none or can't be reached. The keys go without the
    ''' blanks that pad them in an OPUS table. The country is 1: the program keeps no country or region.
    ''' </summary>
    Friend Function ObtenerPreciosWeb(ByVal listaRecursos() As String) As DataTable
        Return New OPUSWebUpdaterUC.MainClass(listaRecursos.Select(Function(r) r.Trim()).ToArray(), 1, New String() {}, False).Items
    End Function

    ''' <summary>Writes the price and description the prices web service gives for each resource into the template's GenioP.</summary>
    Friend Sub ActualizaPreciosWeb(ByVal listaRecursos() As String)
        Dim precios As DataTable = ObtenerPreciosWeb(listaRecursos)
        If precios Is Nothing Then Exit Sub
        Dim cn As SqlCeConnection
        SqlConexionNueva(DirectorioMatrices & "\" & sqlFileName, cn)
        For Each r As DataRow In precios.Rows
            ActualizaGenioP(cn, CStr(r(0)), CDbl(r(2)), CStr(r(1)))
        Next
        SqlCerrarConexion(cn)
    End Sub

End Module
