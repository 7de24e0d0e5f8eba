Imports System.Data.SqlServerCe

''' <summary>
''' SQL Server Compact helpers for the OPUS CAD project file (.poc): create the database, open and close a
''' connection, run a statement, read with a data reader and create a table from its column list.
''' </summary>
Module Conexiones

    ''' <summary>Password that DlgCrearProyecto gives the project databases it creates.</summary>
    Private Const ClaveProyecto As String = "<database-password>"

    ''' <summary>Creates an empty, encrypted database file.</summary>
    Public Sub SqlCrearBaseDeDatos(ByVal archivo As String, ByVal password As String)
        Dim engine As New SqlCeEngine(String.Format("Data Source={0};Encrypt Database=True;Password='{1}';Persist Security Info=False", archivo, password))
        engine.CreateDatabase()
    End Sub

    ''' <summary>
    ''' Opens the database with the projects' password; a file that will not open so is tried once more
    ''' without one. Estado tells whether the connection is open.
    ''' </summary>
    Public Sub SqlConexionNueva(ByVal archivo As String, ByRef Conexion As SqlCeConnection, Optional ByRef Estado As Boolean = True)
        Conexion = New SqlCeConnection()
        Try
            Conexion.ConnectionString = String.Format("Data Source={0};Encrypt Database=True;Password='{1}';Persist Security Info=False", archivo, ClaveProyecto)
            Conexion.Open()
            Estado = True
        Catch ex As Exception
            Try
                Conexion.ConnectionString = String.Format("Data Source={0};Persist Security Info=False", archivo)
                Conexion.Open()
                Estado = True
            Catch exc As Exception
                Estado = False
                MsgBox("Conexion SQL Nueva" & vbCrLf & archivo & vbCrLf & exc.Message, MsgBoxStyle.Critical, "OPUS CAD")
            End Try
        End Try
    End Sub

    Public Sub SqlCerrarConexion(ByVal conexion As SqlCeConnection)
        conexion.Close()
    End Sub

    ''' <summary>With showMessage False a failure is only reported through Estado.</summary>
    Public Sub SqlLlenarDataReader(ByRef Dr As SqlCeDataReader, ByVal Cn As SqlCeConnection, ByVal SqlStmt As String, Optional ByRef Estado As Boolean = True, Optional ByVal showMessage As Boolean = True)
        Dim CmdDR As SqlCeCommand = New SqlCeCommand(SqlStmt, Cn)
        Try
            Dr = CmdDR.ExecuteReader
            CmdDR.Dispose()
            CmdDR = Nothing
        Catch ex As Exception
            Estado = False
            If showMessage Then
                MsgBox("Llenar DataReader SQL" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "OPUS CAD")
            End If
        End Try
    End Sub

    ''' <summary>Runs a statement that returns no rows; a failure reaches the caller.</summary>
    Public Sub ExecuteNonQuery(ByVal sql As String, ByVal conexion As SqlCeConnection)
        Using cmd As New SqlCeCommand(sql, conexion)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>CREATE TABLE name (field, field, ...) from the field definitions given.</summary>
    Public Sub SqlCrearTabla(conexion As SqlCeConnection, tableName As String, listFields As List(Of String))
        Try
            Dim field As String
            Dim sqlstmt As String = String.Format("CREATE TABLE {0} (", tableName)
            For Each field In listFields
                sqlstmt &= field & ","
            Next
            sqlstmt = sqlstmt.Substring(0, sqlstmt.Length - 1) & ")"
            Dim cmd As New SqlCeCommand(sqlstmt, conexion)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

End Module
