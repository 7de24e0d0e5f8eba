Public Class RespaldarObras

    ''' <summary>
    ''' Stays Nothing if the dialog is closed other than by its two buttons.
    ''' </summary>
    Public Operacion As String

    Public Sub Inicializar(ByRef tbl As DataTable)

        ' These names must match the grid's FieldName values; calling this twice on one table
        ' throws a duplicate-column error.
        tbl.Columns.Add("Obra", GetType(String))
        tbl.Columns.Add("Directorio", GetType(String))
        tbl.Columns.Add("Respaldar", GetType(Boolean))

    End Sub

    Public Sub Cargar_Obras(ByVal Directorio As String, ByVal NombreMatriz As String, ByRef TblCtl As DataTable)

        On Error GoTo err_

        Dim CnCtl As System.Data.SqlServerCe.SqlCeConnection
        Dim DsCtl As DataSet
        Dim Sql As String

        ' The template's resources, with the obras they come from, are in its Genio table, kept in its database.
        SqlConexionNueva(Directorio & "\" & NombreMatriz, CnCtl)

        Sql = "SELECT Obra ,Directorio FROM Genio"

        SqlLLenarDataSet(DsCtl, "Control", Sql, CnCtl, TblCtl, False)

        ' The filled table is the caller's (TblCtl): its data set isn't cleared here.
        SqlCerrarConexion(CnCtl)

        Exit Sub
err_:
        ' Error 5 skips only the failing statement and carries on; any other error is reported, the
        ' connection closed and the load ends.
        If Err.Number = 5 Then Resume Next
        MsgBox("err Cargar_Obras: " & Err.Number & "  " & Err.Description)
        SqlCerrarConexion(CnCtl)

    End Sub

    Public Function Pertenece(ByVal obra As String, ByVal tabla As DataTable) As Boolean

        Dim i As Integer

        For i = 0 To tabla.Rows.Count - 1
            If Trim(tabla.Rows.Item(i).Item(0) & "") = obra.Trim Then
                Return True
            End If
        Next

        Return False

    End Function

    Private Sub btnRespaldar_Click(sender As Object, e As EventArgs) Handles btnRespaldar.Click
        Operacion = "Respaldar"
        Me.Close()
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        Operacion = "Cancelar"
        Me.Close()
    End Sub
End Class
