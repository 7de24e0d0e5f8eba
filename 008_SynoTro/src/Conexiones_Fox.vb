' Wraps ADO.NET access to two kinds of store: folders of dBase/FoxPro tables opened through the
' VFP and Jet OLE DB providers, and SQL Server Compact .sdf files. Most helpers take ByRef
' connection, reader, DataSet or DataTable variables plus an optional ByRef Estado flag. They fill
' the caller's variables and, on failure, set Estado to False and show the error through the
' shared Titulo array, Centrar_MsgBox and MsgBox instead of raising it. The usual sequence is to
' open with a *Conexion_Nueva helper, check Estado, run readers or fills, then release them with
' Cerrar_DataReader, Cerrar_DataSet or Conexion_Cerrar. On the SQL Compact side,
' VerificaExistenTablas probes CONFIG and HP and rebuilds or creates them through the Reestructura
' and CrearTabla routines.
Imports System.Data.SqlServerCe

Module Conexiones_Fox
    ''' <summary>
    ''' Opens a Visual FoxPro OLE DB connection on Directorio in Share Deny None mode, so other
    ''' connections may keep the same tables open. Conexion is replaced by a new object before the
    ''' Try, so on failure the caller still gets a closed, non-Nothing connection and must check
    ''' Estado. The failure message carries the folder as its third line.
    ''' </summary>
    Public Sub Fox_Conexion_Nueva(ByVal Directorio As String, ByRef Conexion As OleDb.OleDbConnection, Optional ByRef Estado As Boolean = True)
        Conexion = New OleDb.OleDbConnection
        Try
            Conexion.ConnectionString = "Provider=VFPOLEDB.1;Data Source=" & Directorio & ";Mode=Share Deny None;Extended Properties="""";User ID="""";Password="""";Mask Password=False;Cache Authentication=False;Encrypt Password=False;Collating Sequence=MACHINE;DSN="""""
            Conexion.Open()
            ' Set explicitly because callers such as Leer_Formatos_Numericos pass an Estado that
            ' is already False.
            Estado = True
        Catch ex As Exception
            Estado = False
            Titulo(1) = "Conexion Nueva"
            Titulo(2) = ex.ToString
            Titulo(3) = Directorio
            mensaje = Centrar_MsgBox(Titulo, 3)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub
    ''' <summary>
    ''' Same as Fox_Conexion_Nueva except that it requests Mode=Share Exclusive. The error text
    ''' comes from the Err object, and only two Titulo lines are shown.
    ''' </summary>
    Public Sub Fox_Conexion_Nueva_Exclusivo(ByVal Directorio As String, ByRef Conexion As OleDb.OleDbConnection, Optional ByRef Estado As Boolean = True)
        Conexion = New OleDb.OleDbConnection
        Try
            ' After concatenation the option list is identical to the shared opener's, apart from
            ' Mode.
            Conexion.ConnectionString = "Provider=VFPOLEDB.1;Data Source=" & Directorio & ";Mode=Share Exclusive;Extended Properties="""";User ID="""";Password="""";Mask" & " Password=False;Cache Authentication=False;Encrypt Password=False;Collating Sequence=MACHINE;DSN="""""
            Conexion.Open()
            Estado = True
        Catch ex As Exception
            Estado = False
            Titulo(1) = "Conexion Nueva Exclusiva"
            Titulo(2) = Err.Number & ": " & Err.Description
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub
    'Funcion: dBase_Conexion_nueva()
    'Descripcion: Inicia la conexion con el nombre que se pide
    Public Sub dBase_Conexion_Nueva(ByVal Directorio As String, ByRef Conexion As OleDb.OleDbConnection, Optional ByRef Estado As Boolean = True)
        ' Uses the Jet 4.0 provider with the dBASE 5.0 ISAM, so Directorio is a folder whose .dbf
        ' files are addressed as tables. Conexion is replaced before the Try, so it is a closed
        ' object whenever Estado comes back False.
        Conexion = New OleDb.OleDbConnection
        Try
            Conexion.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Directorio & ";Extended Properties=""DBASE 5.0;"";"
            Conexion.Open()
            Estado = True
        Catch ex As Exception
            Estado = False
            Titulo(1) = "Conexion Nueva Dbase"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    'Funcion: JETConexionNueva
    'Descripcion: Crea una nueva conexion a dBase IV
    Public Sub JETConexionNueva(ByRef conexion As OleDb.OleDbConnection, ByVal directorio As String)
        ' Unlike the other openers this one has no Estado flag: on failure the caller only sees
        ' the message box and receives a closed connection. The path is single-quoted inside the
        ' connection string, and the ISAM is dBASE IV rather than 5.0.
        Try
            conexion = New OleDb.OleDbConnection
            conexion.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source='" & directorio & "';Extended Properties=dBASE IV;User ID=Admin;Password=;"
            conexion.Open()
        Catch ex As Exception
            Titulo(1) = "JETConexionNueva"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    ''' <summary>
    ''' Closes and disposes the connection, then clears the caller's variable so later Nothing
    ''' checks see it as released. A Nothing Conexion makes Close throw inside the Try, which leaves
    ''' Estado False; here the message text is only prepared in mensaje.
    ''' </summary>
    Public Sub Conexion_Cerrar(ByRef Conexion As OleDb.OleDbConnection, Optional ByRef Estado As Boolean = True)
        Try
            Conexion.Close()
            Conexion.Dispose()
            Conexion = Nothing
            Estado = True
        Catch ex As Exception
            Estado = False
            Titulo(1) = "Conexion Cerrar"
            Titulo(2) = Err.Number & ": " & Err.Description
            mensaje = Centrar_MsgBox(Titulo, 2)
        End Try
    End Sub
    ''' <summary>
    ''' Runs SqlStmt on the already-open Cn and returns the live reader in Dr. The reader keeps Cn
    ''' busy until it is closed with Cerrar_DataReader. Comportamiento lets CargarObras pass
    ''' CommandBehavior.CloseConnection so that closing the reader also closes Cn. Estado is only
    ''' ever set to False here, never back to True, so callers must start it True. On failure Dr
    ''' keeps whatever value it had, usually Nothing.
    ''' </summary>
    Public Sub Llenar_DataReader(ByRef Dr As OleDb.OleDbDataReader, ByVal Cn As OleDb.OleDbConnection, ByVal SqlStmt As String, Optional ByRef Estado As Boolean = True, Optional ByVal Comportamiento As CommandBehavior = CommandBehavior.Default)
        Dim CmdDR As OleDb.OleDbCommand = New OleDb.OleDbCommand(SqlStmt, Cn)
        Try
            Dr = CmdDR.ExecuteReader(Comportamiento)
            CmdDR.Dispose()
            CmdDR = Nothing
        Catch ex As Exception
            Estado = False
            Titulo(1) = "Llenar DataReader"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub
    ''' <summary>
    ''' Parameterised overload, reached by passing an Object array as the fourth argument. OLE DB
    ''' binds parameters by position, not by name, so every element of Parametros fills the next ?
    ''' placeholder in order. The array length and order must match the placeholders; for example,
    ''' Leer_MD5_Conc passes {MD5} for its single ?.
    ''' </summary>
    Private Sub Llenar_DataReader(ByRef Dr As OleDb.OleDbDataReader, ByVal Cn As OleDb.OleDbConnection, ByVal SqlStmt As String, ByVal Parametros() As Object, ByRef Estado As Boolean)
        Dim CmdDR As OleDb.OleDbCommand = New OleDb.OleDbCommand(SqlStmt, Cn)
        Try
            For Each Valor As Object In Parametros
                CmdDR.Parameters.AddWithValue("?", Valor)
            Next
            Dr = CmdDR.ExecuteReader
            CmdDR.Dispose()
            CmdDR = Nothing
        Catch ex As Exception
            Estado = False
            Titulo(1) = "Llenar DataReader"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub
    ''' <summary>
    ''' Closes the reader and clears the caller's variable; a reader opened with CloseConnection
    ''' also closes its connection here. A Nothing Dr, as left by a failed Llenar_DataReader, throws
    ''' inside the Try, is reported, and sets Estado False.
    ''' </summary>
    Public Sub Cerrar_DataReader(ByRef Dr As OleDb.OleDbDataReader, Optional ByRef Estado As Boolean = True)
        Try
            Dr.Close()
            Dr = Nothing
        Catch ex As Exception
            Estado = False
            Titulo(1) = "Cerrar DataReader"
            Titulo(2) = ex.ToString
            Titulo(3) = "Directorio: " & Recibido_Directorio
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub
    ''' <summary>
    ''' Adds a table named Tabla to Ds and fills it from Sqlstmt through an adapter on Cn. With
    ''' Existe False a new DataSet replaces Ds first; with Existe True the table joins the caller's
    ''' DataSet, so two calls with "A" then "B" leave both tables in one Ds. Reusing a name already
    ''' in Ds makes Tables.Add throw, which is reported with Estado False. Fill opens and then
    ''' closes Cn itself when Cn is closed, and leaves it open when it was already open.
    ''' </summary>
    Public Sub LLenar_DataSet(ByRef Ds As DataSet, ByVal Tabla As String, ByVal Sqlstmt As String, ByVal Cn As OleDb.OleDbConnection, ByRef TBL As DataTable, ByVal Existe As Boolean, Optional ByRef Estado As Boolean = True)
        Dim CmdTbl As OleDb.OleDbCommand
        Dim DaTbl As OleDb.OleDbDataAdapter
        Try
            If Existe = False Then
                Ds = New DataSet
            End If
            TBL = New DataTable
            ' TBL is bound to the table that Tables.Add creates, so the caller's reference and Ds
            ' share the same filled rows.
            TBL = Ds.Tables.Add(Tabla)
            CmdTbl = New OleDb.OleDbCommand(Sqlstmt, Cn)
            DaTbl = New OleDb.OleDbDataAdapter
            DaTbl.SelectCommand = CmdTbl
            DaTbl.Fill(TBL)
            DaTbl.Dispose()
            DaTbl = Nothing
        Catch ex As Exception
            Estado = False
            Titulo(1) = "Llenar DataSet"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub
    ''' <summary>
    ''' Clear empties every table in Ds, so DataTable references the caller kept, such as TBL from
    ''' LLenar_DataSet, become empty too. Ds is ByVal, so setting it to Nothing only affects the
    ''' local copy.
    ''' </summary>
    Public Sub Cerrar_DataSet(ByVal Ds As DataSet, Optional ByRef Estado As Boolean = True)
        Try
            Ds.Clear()
            Ds.Dispose()
            Ds = Nothing
        Catch ex As Exception
            Estado = False
            Titulo(1) = "Cerrar DataSet"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub
    ''' <summary>
    ''' Reads Concepto and Formula for an MD5 key from MD_Conc, with the key bound as a parameter.
    ''' FieldCount counts the selected columns (2 here), not rows. When no row matches, Read returns
    ''' False and the Item reads throw; the Try turns that into Estado False and leaves both outputs
    ''' unchanged. When several rows match, only the first is used.
    ''' </summary>
    Public Sub Leer_MD5_Conc(ByVal MD5 As String, ByRef Concepto As String, ByRef Formula As String, ByVal Cn As OleDb.OleDbConnection, Optional ByRef Estado As Boolean = True)
        Dim SqlStmt As String
        Dim Dr As OleDb.OleDbDataReader
        SqlStmt = "SELECT Concepto, Formula FROM MD_Conc WHERE MD5 = ?"
        Llenar_DataReader(Dr, Cn, SqlStmt, New Object() {MD5}, Estado)
        If Estado = True Then
            If Dr.FieldCount > 0 Then
                Try
                    Dr.Read()
                    Concepto = Dr.Item("concepto")
                    Formula = Dr.Item("formula")
                Catch ex As Exception
                    Estado = False
                End Try
            End If
        End If
        ' Closed directly rather than through Cerrar_DataReader, so a Nothing reader after a
        ' failed query is skipped without a message.
        If Dr IsNot Nothing Then Dr.Close()
    End Sub
    ''' <summary>
    ''' Opens its own FoxPro connection on Directorio and reads DECCAND and DECPRE from the first
    ''' row of the table named Obra followed by C into Cant and Imp. For example, Obra "OB1" reads
    ''' from OB1C. The connection is closed on every path, including when the open failed.
    ''' </summary>
    Public Sub Leer_Formatos_Numericos(ByVal Directorio As String, ByVal Obra As String, ByRef Cant As Integer, ByRef Imp As Integer)
        Dim Cn As OleDb.OleDbConnection
        Dim Dr As OleDb.OleDbDataReader
        Dim Estado As Boolean = False
        Dim sqlstmt As String
        ' Defaults are set before anything can fail, so a failed open or query still returns 2 for
        ' both values.
        Cant = 2
        Imp = 2
        Fox_Conexion_Nueva(Directorio, Cn, Estado)
        If Estado = True Then
            sqlstmt = "SELECT DECCAND,DECPRE FROM '" & Obra & "C'"
            Llenar_DataReader(Dr, Cn, sqlstmt, Estado)
            If Estado = True Then
                If Dr.FieldCount > 0 Then
                    Dr.Read()
                    Cant = Dr.Item("DECCAND")
                    Imp = Dr.Item("DECPRE")
                End If
            End If
            Cerrar_DataReader(Dr)
        End If
        Conexion_Cerrar(Cn)
    End Sub
    ''' <summary>
    ''' Recupera las diferentes obras que se tienen abiertas en Opus Base
    ''' </summary>
    Public Function CargarObras() As OleDb.OleDbDataReader
        Dim cn As OleDb.OleDbConnection
        Dim directorio As String
        Dim Dr As OleDb.OleDbDataReader
        Dim sqlstmt As String
        Dim Estado As Boolean = True
        ' Opens the folder returned by Obtener_Directorio_Opus and lists cucb's nombre and
        ' directorio sorted by nombre. The returned reader owns the connection, so the caller must
        ' close the reader to release it. If the open fails, the query fails as well: two messages
        ' appear, Estado ends False, and the function returns Nothing.
        directorio = Obtener_Directorio_Opus()
        Fox_Conexion_Nueva(directorio, cn, Estado)
        sqlstmt = "SELECT nombre,directorio FROM cucb ORDER BY nombre"
        ' Closing the returned reader also closes cn.
        Llenar_DataReader(Dr, cn, sqlstmt, Estado, CommandBehavior.CloseConnection)
        ' With no reader to own cn it is closed here; on success it has to stay open for the
        ' caller's reader.
        If Not Estado Then cn.Close()
        Return Dr
    End Function
    ''' <summary>
    ''' Creates Nombre_Tabla on cn with a fixed layout of 15 INTEGER, CHAR and MEMO columns, with
    ''' names delimited by backquotes. Column names stay within the ten-character dBase field-name
    ''' limit, which a .dbf header cannot exceed. A failure, such as an existing table, is shown and
    ''' swallowed, and the command is disposed on both paths because Dispose follows the Try.
    ''' </summary>
    Public Sub Crear_Tabla_Nueva(ByRef cn As OleDb.OleDbConnection, ByVal Nombre_Tabla As String)
        Dim Sqlstmt As String
        Dim cmd As OleDb.OleDbCommand
        Sqlstmt = "CREATE TABLE `" & Nombre_Tabla & "`"
        Sqlstmt += "(`Control` INTEGER, `Item` INTEGER, `Prefijo` INTEGER, `Concepto` CHAR(20), `Obra` CHAR(240), `Directorio` MEMO, " & _
                   "`Formula` MEMO, `Formula1` MEMO, `Descripcio` MEMO, `Unidad` CHAR(20),`Comentario` MEMO,`Constantes` MEMO,`DescCorta` MEMO, " & _
                   "`UnidadFor` CHAR(20),`FormatoCo` MEMO)"
        cmd = New OleDb.OleDbCommand
        cmd.Connection = cn
        cmd.CommandText = Sqlstmt
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Titulo(1) = "Crear Tabla Nueva"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
        cmd.Dispose()
    End Sub
    ''' <summary>
    ''' Empties a table by overwriting its .dbf file with the vacio.dbf template from the folder in
    ''' Path, instead of running a DELETE. The target path is cn.DataSource followed directly by the
    ''' table name, so DataSource must end with a separator; for example, "C:\Obra\" and "X" give
    ''' "C:\Obra\X.dbf". The emptied table ends up with whatever structure vacio.dbf has.
    ''' </summary>
    Public Sub Vaciar_Tabla(ByRef cn As OleDb.OleDbConnection, ByVal Nombre_Tabla As String)
        Dim Sqlstmt, directorio As String, _
            cmd As OleDb.OleDbCommand
        On Error GoTo L0
        directorio = cn.DataSource
        System.IO.File.Copy(Path & "\vacio.dbf", directorio & Nombre_Tabla & ".dbf", True)
        Exit Sub
L0:
        Titulo(1) = "Vaciar Tabla"
        Titulo(2) = Err.Number & ": " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")

    End Sub
    Public Sub Vaciar_Tabla_old(ByRef cn As OleDb.OleDbConnection, ByVal Nombre_Tabla As String)
        Dim Sqlstmt As String
        Dim cmd As OleDb.OleDbCommand
        On Error GoTo L0
        ' Only rows with Control >= 0 are removed; rows whose Control is negative or null fail the
        ' comparison and are kept.
        Sqlstmt = "DELETE FROM `" & Nombre_Tabla & "` WHERE Control >= 0"
        cmd = New OleDb.OleDbCommand
        cmd.Connection = cn
        cmd.CommandText = Sqlstmt
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        Exit Sub
L0:
        MsgBox("Vaciar Tabla " & Err.Number & Err.Description)

    End Sub

    ''' <summary>
    ''' Same fill flow as LLenar_DataSet, but TBL is taken straight from Tables.Add and only the
    ''' command is released, after the Try, so it is disposed whether or not Fill succeeded.
    ''' </summary>
    Public Sub LLenar_DataSetMapeo(ByRef Ds As DataSet, ByVal Tabla As String, ByVal Sqlstmt As String, ByVal Cn As OleDb.OleDbConnection, ByRef TBL As DataTable, ByVal Existe As Boolean, Optional ByRef Estado As Boolean = True)
        Dim CmdTbl As OleDb.OleDbCommand
        Dim DaTbl As OleDb.OleDbDataAdapter
        Try
            If Existe = False Then
                Ds = New DataSet
            End If
            TBL = Ds.Tables.Add(Tabla)
            CmdTbl = New OleDb.OleDbCommand(Sqlstmt, Cn)
            DaTbl = New OleDb.OleDbDataAdapter
            DaTbl.SelectCommand = CmdTbl
            DaTbl.Fill(TBL)
        Catch ex As Exception
            Estado = False
            Titulo(1) = "Llenar DataSet Mapeo"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
        ' CmdTbl is still Nothing when Tables.Add threw before the command was created, hence the
        ' check.
        If CmdTbl IsNot Nothing Then CmdTbl.Dispose()
    End Sub

    ''' <summary>
    ''' Fetches Descripcio and Unidad from the table named Obra followed by P, for the row whose
    ''' nombre equals the trimmed Concepto and whose Prefijo matches. Concepto is bound as a ?
    ''' parameter, while the Integer Prefijo is written into the text. For example, Obra "OB1" and
    ''' Prefijo 3 give FROM `OB1P` WHERE nombre = ? AND Prefijo= 3. When no row matches, the Item
    ''' reads throw, which is shown and leaves Estado False.
    ''' </summary>
    Public Sub Buscar_DescripcionUnidad_Insumo(ByVal Concepto As String, ByVal Prefijo As Integer, ByVal Obra As String, ByRef descripcion As String, ByRef Unidad As String, ByVal CnObra As OleDb.OleDbConnection, Optional ByRef Estado As Boolean = True)
        Dim Dr As OleDb.OleDbDataReader
        Dim sqlstmt As String
        Concepto = Concepto.Trim
        sqlstmt = ("SELECT Descripcio,Unidad FROM `" & Obra & "P` WHERE nombre = ?")
        sqlstmt = sqlstmt & " AND Prefijo= " & Prefijo
        Llenar_DataReader(Dr, CnObra, sqlstmt, New Object() {Concepto}, Estado)
        If Estado = True Then
            If Dr.FieldCount > 0 Then
                Try
                    Dr.Read()
                    descripcion = Dr.Item("Descripcio")
                    Unidad = Dr.Item("Unidad")
                Catch ex As Exception
                    Estado = False
                    Titulo(1) = "Buscar Descripcion Unidad Insumo"
                    Titulo(2) = ex.ToString
                    mensaje = Centrar_MsgBox(Titulo, 2)
                    Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
                End Try
            End If
        End If
        ' Called on every path; after a failed query Dr is Nothing, so this shows a second
        ' message.
        Cerrar_DataReader(Dr)
    End Sub
    ''' <summary>
    ''' Sets version to 2000 on every row of the table named Obra followed by c. There is no
    ''' handler, so any failure propagates to the caller.
    ''' </summary>
    Public Sub Cambiar_Version_Opus(ByVal Obra As String, ByRef Cn As OleDb.OleDbConnection)
        Dim CmdCnObra As New OleDb.OleDbCommand
        Dim Sqlstmt As String
        Sqlstmt = "UPDATE '" & Obra & "c' SET version = 2000"
        CmdCnObra.CommandText = Sqlstmt
        CmdCnObra.Connection = Cn
        CmdCnObra.ExecuteNonQuery()
        CmdCnObra.Dispose()
    End Sub
    Public Sub Inicializar_Obra(ByVal Obra As String, ByVal Cn As OleDb.OleDbConnection)
        'En teoria borra toda la obra.
        Dim sqlstmt As String, _
            CmdCnObra As OleDb.OleDbCommand
        ' Empties the P, F and J tables of Obra in that order. The handler at L0 is empty, so the
        ' first failing DELETE silently ends the sequence: a missing F table, for example, leaves
        ' J untouched after P has been emptied.
        On Error GoTo L0
        CmdCnObra = New OleDb.OleDbCommand
        CmdCnObra.Connection = Cn
        sqlstmt = "DELETE FROM `" & Obra & "P`"
        CmdCnObra.CommandText = sqlstmt
        CmdCnObra.ExecuteNonQuery()
        sqlstmt = "DELETE FROM `" & Obra & "F`"
        CmdCnObra.CommandText = sqlstmt
        CmdCnObra.ExecuteNonQuery()
        sqlstmt = "DELETE FROM `" & Obra & "J`"
        CmdCnObra.CommandText = sqlstmt
        CmdCnObra.ExecuteNonQuery()
        CmdCnObra.Dispose()
        Exit Sub
L0:

    End Sub
    Public Sub Drop_Tabla(ByRef cn As OleDb.OleDbConnection, ByVal Nombre_Tabla As String)
        Dim Sqlstmt As String
        Dim cmd As OleDb.OleDbCommand
        On Error GoTo L0
        ' Failures such as a missing table are shown through the handler at L0 and not raised.
        Sqlstmt = "DROP TABLE `" & Nombre_Tabla & "`"
        cmd = New OleDb.OleDbCommand
        cmd.Connection = cn
        cmd.CommandText = Sqlstmt
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        Exit Sub
L0:
        Titulo(1) = "Drop Table"
        Titulo(2) = Err.Number & ": " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' Deletes the rows of table Obra whose NOMBRE equals Clave, with Clave bound as the single ?
    ''' parameter. The DELETE is set as the adapter's SelectCommand, so it is Fill that executes it
    ''' against Cn.
    ''' </summary>
    Public Sub Eliminar_Registro(ByVal Obra As String, ByVal Clave As String, ByVal Tabla As DataTable, ByVal Cn As OleDb.OleDbConnection)
        Dim DaObra As OleDb.OleDbDataAdapter
        Dim CmdObra As OleDb.OleDbCommand
        Dim Sqlstmt As String
        DaObra = New OleDb.OleDbDataAdapter
        CmdObra = New OleDb.OleDbCommand
        Try
            Sqlstmt = "DELETE FROM `" & Obra & "` WHERE NOMBRE = ?"
            CmdObra.Connection = Cn
            CmdObra.CommandText = Sqlstmt
            CmdObra.Parameters.AddWithValue("?", Clave)
            DaObra.SelectCommand = CmdObra
            DaObra.Fill(Tabla)
            DaObra.Update(Tabla)
        Catch ex As Exception
            Titulo(1) = "Eliminar Registro"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
            Estado = False
        End Try
    End Sub
    Public Sub Obtener_Formulas_Opus()
        Dim conn As OleDb.OleDbConnection, _
            DATASETS As DataSet, _
            Directorio As String, _
            selectCm As String
        conn = New OleDb.OleDbConnection
        Try
            ' Loads nombre, unidad, comentario and formula from MedTip in the registry folder over
            ' a Jet dBASE connection into the shared MedTip table. Disposing DATASETS afterwards
            ' does not clear its tables, so MedTip keeps its rows.
            Directorio = Obtener_Directorio_Opus()
            selectCm = "SELECT nombre, unidad, comentario, formula from MedTip"
            dBase_Conexion_Nueva(Directorio, conn, Estado)
            LLenar_DataSet(DATASETS, "MedTip", selectCm, conn, MedTip, False)
            conn.Close()
            DATASETS.Dispose()
        Catch ex As Exception
            Titulo(1) = "Obtener Formulas Opus"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub
    ''' <summary>
    ''' Sends the FoxPro PACK command for Genio.dbf, which rewrites the file without the records
    ''' flagged as deleted. The literal True passed for Estado discards the result of the open, so a
    ''' failed open surfaces as an exception from ExecuteNonQuery and is handled by the Catch.
    ''' </summary>
    Public Sub Compactar(ByVal Directorio As String)
        Dim conn As New OleDb.OleDbConnection
        Try
            Dim Cmd As OleDb.OleDbCommand
            Fox_Conexion_Nueva(Directorio, conn, True)
            Cmd = New OleDb.OleDbCommand("Pack Genio.dbf ", conn)
            Cmd.ExecuteNonQuery()
            conn.Close()
        Catch ex As Exception
            conn.Close()
            Titulo(1) = "Compactar"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub
    ''' <summary>
    ''' Looks up descripcio, prefijo and unidad for concepto in the table named obra followed by P,
    ''' over its own connection on directorio. encontre is cleared first and only set once Read
    ''' finds a row, so for a missing concept the ByRef outputs stay untouched and encontre stays
    ''' False.
    ''' </summary>
    Public Sub ObtieneConceptoDeObra(ByVal obra As String, ByVal directorio As String, ByVal concepto As String, ByRef descripcion As String, ByRef prefijo As Integer, ByRef unidad As String, ByRef encontre As Boolean)
        encontre = False
        Dim conn As OleDb.OleDbConnection
        Fox_Conexion_Nueva(directorio, conn, Estado)
        ' Returns with encontre False when the folder cannot be opened.
        If Not Estado Then
            Return
        End If

        Dim sqlstmt As String
        Dim dr As OleDb.OleDbDataReader

        sqlstmt = "SELECT descripcio, prefijo, unidad FROM `" & obra & "P` WHERE nombre = ?"
        Llenar_DataReader(dr, conn, sqlstmt, New Object() {concepto}, Estado)
        If Estado AndAlso dr.Read() Then
            descripcion = dr.Item("descripcio")
            prefijo = dr.Item("prefijo")
            unidad = dr.Item("unidad")
            encontre = True
        End If

        Conexion_Cerrar(conn)
    End Sub

    ''' <summary>
    ''' Opens a SQL Server Compact file as an encrypted database with a fixed password. If the first
    ''' Open fails with a database format error, the file is upgraded in place using the encrypted
    ''' string; if that upgrade fails, it is upgraded and reopened without encryption. Any other
    ''' first failure is retried with a plain connection string that has no password. Only a failure
    ''' of the second Open is shown, with the file name as the third line, and sets Estado False.
    ''' </summary>
    Public Sub SqlConexionNueva(ByVal archivo As String, ByRef Conexion As SqlCeConnection, Optional ByRef Estado As Boolean = True)
        Conexion = New SqlCeConnection()
        Try
            Conexion.ConnectionString = String.Format("Data Source={0};Encrypt Database=True;Password='{1}';Persist Security Info=False", archivo, "<DATABASE_PASSWORD>")
            Conexion.Open()
            Estado = True
        Catch ex As Exception
            Try
                ' The type is compared exactly, so a subclass of
                ' SqlCeInvalidDatabaseFormatException takes the plain-retry branch.
                If ex.GetType() Is GetType(SqlCeInvalidDatabaseFormatException) Then
                    Try
                        Dim engine As New SqlCeEngine(Conexion.ConnectionString)
                        engine.Upgrade()
                    Catch exc As Exception
                        Dim engine As New SqlCeEngine(String.Format("Data Source={0};Persist Security Info=False", archivo))
                        engine.Upgrade()
                        Conexion.ConnectionString = String.Format("Data Source={0};Persist Security Info=False", archivo)
                    End Try
                Else
                    Conexion.ConnectionString = String.Format("Data Source={0};Persist Security Info=False", archivo)
                End If
                Conexion.Open()
                Estado = True
            Catch exc As Exception
                Estado = False
                Titulo(1) = "Conexion SQL Nueva"
                Titulo(2) = exc.ToString
                Titulo(3) = archivo
                mensaje = Centrar_MsgBox(Titulo, 3)
                Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Same open, upgrade and retry chain as the overload above, but with the caller's password.
    ''' Every fallback connection string carries no password.
    ''' </summary>
    Public Sub SqlConexionNueva(ByVal archivo As String, ByVal password As String, ByRef Conexion As SqlCeConnection, Optional ByRef Estado As Boolean = True)
        Conexion = New SqlCeConnection()
        Try
            Conexion.ConnectionString = String.Format("Data Source={0};Encrypt Database=True;Password='{1}';Persist Security Info=False", archivo, password)
            Conexion.Open()
            Estado = True
        Catch ex As Exception
            Try
                If ex.GetType() Is GetType(SqlCeInvalidDatabaseFormatException) Then
                    Try
                        Dim engine As New SqlCeEngine(Conexion.ConnectionString)
                        engine.Upgrade()
                    Catch exc As Exception
                        Dim engine As New SqlCeEngine(String.Format("Data Source={0};Persist Security Info=False", archivo))
                        engine.Upgrade()
                        Conexion.ConnectionString = String.Format("Data Source={0};Persist Security Info=False", archivo)
                    End Try
                Else
                    Conexion.ConnectionString = String.Format("Data Source={0};Persist Security Info=False", archivo)
                End If
                Conexion.Open()
                Estado = True
            Catch exc As Exception
                Estado = False
                Titulo(1) = "Conexion SQL Nueva"
                Titulo(2) = exc.ToString
                Titulo(3) = archivo
                mensaje = Centrar_MsgBox(Titulo, 3)
                Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Closes without disposing, so the same object can be opened again later.
    ''' </summary>
    Public Sub SqlCerrarConexion(ByVal conexion As SqlCeConnection)
        conexion.Close()
    End Sub

    ''' <summary>
    ''' SQL Compact counterpart of LLenar_DataSet, with a showMessage flag. When showMessage is
    ''' False a failure is reported only through Estado, which VerificaExistenTablas uses to probe
    ''' for a table without showing anything.
    ''' </summary>
    Public Sub SqlLLenarDataSet(ByRef Ds As DataSet, ByVal Tabla As String, ByVal Sqlstmt As String, ByVal Cn As SqlCeConnection,
                             ByRef TBL As DataTable, ByVal Existe As Boolean, Optional ByRef Estado As Boolean = True, Optional ByVal showMessage As Boolean = True)
        Dim CmdTbl As SqlCeCommand
        Dim DaTbl As SqlCeDataAdapter
        Try
            If Existe = False Then
                Ds = New DataSet
            End If
            TBL = New DataTable
            TBL = Ds.Tables.Add(Tabla)
            CmdTbl = New SqlCeCommand(Sqlstmt, Cn)
            DaTbl = New SqlCeDataAdapter
            DaTbl.SelectCommand = CmdTbl
            DaTbl.Fill(TBL)
            DaTbl.Dispose()
            DaTbl = Nothing
        Catch ex As Exception
            Estado = False
            Titulo(1) = "Llenar DataSet SQL"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            If showMessage Then
                Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns the live reader for SqlStmt on Cn. With showMessage False a failure only sets Estado
    ''' False; Estado is never set back to True here.
    ''' </summary>
    Public Sub SqlLlenarDataReader(ByRef Dr As SqlCeDataReader, ByVal Cn As SqlCeConnection, ByVal SqlStmt As String, Optional ByRef Estado As Boolean = True, Optional ByVal showMessage As Boolean = True)
        Dim CmdDR As SqlCeCommand = New SqlCeCommand(SqlStmt, Cn)
        Try
            Dr = CmdDR.ExecuteReader
            CmdDR.Dispose()
            CmdDR = Nothing
        Catch ex As Exception
            Estado = False
            If showMessage Then
                Titulo(1) = "Llenar DataReader SQL"
                Titulo(2) = ex.ToString
                mensaje = Centrar_MsgBox(Titulo, 2)
                Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same contract as Cerrar_DataReader, for SQL Compact readers; a Nothing Dr is reported and
    ''' sets Estado False.
    ''' </summary>
    Public Sub SqlCerrarDataReader(ByRef Dr As SqlCeDataReader, Optional ByRef Estado As Boolean = True)
        Try
            Dr.Close()
            Dr = Nothing
        Catch ex As Exception
            Estado = False
            Titulo(1) = "Cerrar DataReader SQL"
            Titulo(2) = ex.ToString
            Titulo(3) = "Directorio: " & Recibido_Directorio
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    ''' <summary>
    ''' Writes the pending changes of tabla back to tblName. The table is placed in a temporary
    ''' DataSet so Update can find it by the name tblName, which must match the table's own name,
    ''' for example Config. A DataTable can belong to only one DataSet, so callers detach it from
    ''' its fill DataSet first. Removing it afterwards hands it back detached for further use.
    ''' </summary>
    Public Sub SqlGuardarTabla(tabla As DataTable, tblName As String, conexion As SqlCeConnection)
        Try
            Dim ds As New DataSet
            ds.Tables.Add(tabla)
            Dim sqlstmt As String = String.Format("SELECT * FROM {0}", tblName)
            Dim da As New SqlCeDataAdapter(sqlstmt, conexion)
            ' Must exist before Update: it generates the INSERT, UPDATE and DELETE commands from
            ' the SELECT * schema, and row updates and deletes depend on the table's primary key.
            Dim cb As New SqlCeCommandBuilder(da)
            da.Update(ds, tblName)
            ds.Tables.Remove(tabla)
            ds.Dispose()
        Catch ex As Exception

            Titulo(1) = "SqlGuardarTabla"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    ''' <summary>
    ''' SQL Compact counterpart of LLenar_DataSetMapeo; the command is released after the Try on
    ''' every path, and a Nothing CmdTbl is skipped.
    ''' </summary>
    Public Sub SQL_LLenar_DataSetMapeo(ByRef Ds As DataSet, ByVal Tabla As String, ByVal Sqlstmt As String,
                                       ByVal Cn As SqlCeConnection, ByRef TBL As DataTable, ByVal Existe As Boolean,
                                       Optional ByRef Estado As Boolean = True)
        Dim CmdTbl As SqlCeCommand
        Dim DaTbl As SqlCeDataAdapter
        Try
            If Existe = False Then
                Ds = New DataSet
            End If
            TBL = Ds.Tables.Add(Tabla)
            CmdTbl = New SqlCeCommand(Sqlstmt, Cn)
            DaTbl = New SqlCeDataAdapter
            DaTbl.SelectCommand = CmdTbl
            DaTbl.Fill(TBL)
        Catch ex As Exception
            Estado = False
            Titulo(1) = "SQL Llenar DataSet Mapeo"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
        If CmdTbl IsNot Nothing Then CmdTbl.Dispose()
    End Sub

    ''' <summary>
    ''' Copies the template Vacio.SDF from the program folder to directorioDestino under the shared
    ''' sqlFileName, overwriting any file there. When the template does not exist yet, it is first
    ''' built from Vacio.sql.
    ''' </summary>
    Public Sub CopiarVacio(directorioDestino As String)
        If Not System.IO.File.Exists(System.Windows.Forms.Application.StartupPath & "\Vacio.SDF") Then CrearVacio(System.Windows.Forms.Application.StartupPath & "\Vacio.SDF")
        System.IO.File.Copy(System.Windows.Forms.Application.StartupPath & "\Vacio.SDF", directorioDestino & "\" & sqlFileName, True)
    End Sub

    ''' <summary>
    ''' Borra el contenido de una tabla
    ''' </summary>
    Public Sub SqlDeleteTable(ByRef cn As SqlCeConnection, ByVal Nombre_Tabla As String)
        Dim Sqlstmt As String
        Dim cmd As SqlCeCommand
        ' Errors are shown through the handler at L0 and not raised; the name is inserted without
        ' delimiters.
        On Error GoTo L0
        Sqlstmt = "DELETE FROM " & Nombre_Tabla
        cmd = New SqlCeCommand()
        cmd.Connection = cn
        cmd.CommandText = Sqlstmt
        cmd.ExecuteNonQuery()
        cmd.Dispose()
        Exit Sub
L0:
        Titulo(1) = "Delete Table"
        Titulo(2) = Err.Number & ": " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' Checks CONFIG and, only when Ensamblado is set, HP in archivo. Each table is probed with a
    ''' silent SqlLLenarDataSet; a failed probe is turned into an exception so the Catch creates the
    ''' table. A CONFIG with fewer than 10 columns, or an HP with fewer than 19 columns or a text
    ''' Id, is rebuilt in the current layout with its data kept.
    ''' </summary>
    Public Sub VerificaExistenTablas(archivo As String)
        Dim cn As SqlCeConnection
        Dim sqlstmt As String
        Dim TBLConfig As DataTable
        Dim TblHP As DataTable
        Dim Ds As DataSet
        Dim estado As Boolean = True

        SqlConexionNueva(archivo, cn)
        sqlstmt = "SELECT * FROM CONFIG"
        Try
            SqlLLenarDataSet(Ds, "Config", sqlstmt, cn, TBLConfig, False, estado, False)
            If Not estado Then
                ' Turns a silent fill failure, such as a missing table, into the Catch below that
                ' creates CONFIG with its default row.
                Throw New InvalidOperationException("CONFIG")
            End If
            ' Detaching the table leaves TBLConfig standalone, so it can still be read after Ds is
            ' disposed.
            Ds.Tables.Remove("Config")
            Ds.Dispose()
            ' 10 is the number of columns CrearTablaConfig defines, so any older, narrower CONFIG
            ' is rebuilt.
            If TBLConfig.Columns.Count < 10 Then
                ReestructuraConfig(TBLConfig, cn)
            End If
            If TBLConfig.Rows.Count > 0 Then
                If TBLConfig.Rows(0)("Id") = Nothing Then
                End If
            End If
        Catch ex As Exception
            CrearTablaConfig(cn)
        End Try
        If Ensamblado Then
            sqlstmt = "SELECT * FROM HP"
            estado = True
            Try
                SqlLLenarDataSet(Ds, "Hp", sqlstmt, cn, TblHP, False, estado, False)
                If Not estado Then
                    Throw New InvalidOperationException("HP")
                End If
                Ds.Tables.Remove("Hp")
                Ds.Dispose()
                ' 19 is the number of columns CrearTablaHp defines.
                If TblHP.Columns.Count < 19 Then
                    ReestructuraHP(TblHP, cn)
                End If
                ' A text Id is rebuilt into the int key layout. Both checks read the same
                ' in-memory TblHP, so a short table with a text Id is rebuilt twice from the same
                ' rows.
                If TblHP.Columns("Id").DataType.Name = "String" Then
                    ReestructuraHP(TblHP, cn)
                End If
            Catch ex As Exception
                CrearTablaHp(cn)
            End Try
        End If


        SqlCerrarConexion(cn)
    End Sub

    ''' <summary>
    ''' Rebuilds CONFIG in the current layout from the old first row in tblOrigen, forces Calculo
    ''' from isProtected, and saves. It then passes a non-empty RutaHoja to utilsXls.InsertaXlsEnBD
    ''' and hands Tipo and Calculo to VerificaPassword.
    ''' </summary>
    Private Sub ReestructuraConfig(tblOrigen As DataTable, conexion As SqlCeConnection)
        Dim i As Integer
        Try
            ' The old CONFIG is dropped before anything is copied. If any later step throws, the
            ' error is shown and only the default row from CrearTablaConfig remains.
            SqlDropTable(conexion, "CONFIG")
            CrearTablaConfig(conexion)
            Dim tbl As New DataTable
            Dim ds As DataSet
            Dim sqlstmt As String = "SELECT * FROM CONFIG"
            Dim estado As Boolean = True
            ' Reading back the freshly created CONFIG gives tbl the new schema plus the single
            ' default row, so Rows(0) exists for the copy below.
            SqlLLenarDataSet(ds, "Config", sqlstmt, conexion, tbl, False, estado, True)
            ' Detached so that SqlGuardarTabla can add tbl to its own DataSet.
            ds.Tables.Remove("Config")
            ' Values are copied by column position, so the old columns must be a leading prefix of
            ' the new layout in the same order. If tblOrigen has no rows, the default row is kept.
            If tblOrigen.Rows.Count > 0 AndAlso tblOrigen.Rows(0)("Id") <> Nothing Then
                For i = 0 To tblOrigen.Columns.Count - 1
                    tbl.Rows(0)(i) = tblOrigen.Rows(0)(i)
                Next
            End If

            ' Calculo always ends as "S" or "N" from isProtected, whatever value was copied from
            ' the old row.
            If isProtected Then
                tbl.Rows(0)("Calculo") = "S"
            Else
                tbl.Rows(0)("Calculo") = "N"
            End If
            ' Row 0 was loaded and then modified, so saving issues an UPDATE of that row rather
            ' than an INSERT.
            SqlGuardarTabla(tbl, "Config", conexion)

            ' Concatenating "" turns a DBNull RutaHoja into an empty string before the comparison.
            If tbl.Rows(0)("RutaHoja") & "" <> "" Then
                utilsXls.InsertaXlsEnBD(tbl.Rows(0)("RutaHoja") & "")
            End If
            VerificaPassword(tbl.Rows(0)("Tipo"), tbl.Rows(0)("Calculo"))
        Catch ex As Exception
            Titulo(1) = "Reestructura Config"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds HP in the current layout: after it is recreated, each old row is copied into a new
    ''' row by column position, and the rows are inserted through SqlGuardarTabla. Positions must
    ''' line up. For example, old column 6 lands in Id, which the new layout declares int, so a text
    ''' Id must hold values that convert to integers.
    ''' </summary>
    Public Sub ReestructuraHP(tblOrigen As DataTable, conexion As SqlCeConnection)
        Dim i As Integer
        Dim j As Integer
        Try
            ' HP is dropped and recreated before the old rows are copied back. A failure while
            ' copying is shown, and can leave HP empty.
            SqlDropTable(conexion, "HP")
            CrearTablaHp(conexion)
            Dim tbl As New DataTable
            Dim ds As DataSet
            Dim sqlstmt As String = "SELECT * FROM HP"
            Dim estado As Boolean = True
            ' tbl receives the new, empty HP schema to copy into.
            SqlLLenarDataSet(ds, "Hp", sqlstmt, conexion, tbl, False, estado, True)
            ds.Tables.Remove("Hp")
            For i = 0 To tblOrigen.Rows.Count - 1
                Dim dr As DataRow = tbl.NewRow
                For j = 0 To tblOrigen.Columns.Count - 1
                    dr(j) = tblOrigen.Rows(i)(j)
                Next
                ' New rows are in the Added state, so the save sends one INSERT per old row.
                tbl.Rows.Add(dr)
            Next
            SqlGuardarTabla(tbl, "Hp", conexion)
        Catch ex As Exception
            Titulo(1) = "Reestructura HP"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    ''' <summary>
    ''' There is no handler, so a failure propagates to the Reestructura caller's Catch before the
    ''' table is recreated.
    ''' </summary>
    Private Sub SqlDropTable(conexion As SqlCeConnection, tableName As String)
        Dim sqlstmt As String = "DROP TABLE " & tableName
        Dim cmd As New SqlCeCommand
        cmd.Connection = conexion
        cmd.CommandText = sqlstmt
        cmd.ExecuteNonQuery()
        cmd.Dispose()
    End Sub

    ''' <summary>
    ''' Creates CONFIG with an identity Id and inserts one default row: empty texts, zero amounts,
    ''' Calculo "N", today's date from Date2SQL, and a null Hoja. It then calls CreaPassword with
    ''' mensajeDefault, keyDefault and "UNPROTECTED".
    ''' </summary>
    Public Sub CrearTablaConfig(conexion As SqlCeConnection)
        Try
            Dim columnas As New List(Of String)
            columnas.Add("Id int identity(1,1) PRIMARY KEY")
            columnas.Add("Hoja Image ")
            columnas.Add("RutaHoja nvarchar(4000) ")
            columnas.Add("Tipo nvarchar(100) ")
            columnas.Add("CostoDirecto float ")
            columnas.Add("ImportePorUnidad float ")
            columnas.Add("PrecioVenta float ")
            columnas.Add("Length bigint ")
            columnas.Add("Calculo nvarchar(1) ")
            columnas.Add("FechaActualizacion datetime ")
            SqlCrearTabla(conexion, "CONFIG", columnas)
            ' The date goes in as a quoted yyyymmdd literal from Date2SQL, an unseparated form SQL
            ' Server parses without depending on language settings.
            Dim sqlstmt As String = String.Format("INSERT INTO CONFIG (RUTAHOJA, TIPO, COSTODIRECTO, IMPORTEPORUNIDAD, PRECIOVENTA, LENGTH, CALCULO, FECHAACTUALIZACION) VALUES ('','',0,0,0,0,'N','{0}')", Date2SQL(DateTime.Now))
            Dim cmd As New SqlCeCommand(sqlstmt, conexion)
            cmd.ExecuteNonQuery()
            cmd.Dispose()

            CreaPassword(mensajeDefault, keyDefault, "UNPROTECTED")
        Catch ex As Exception
            MsgBox("Crear tablaGenio config: " & ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a yyyymmdd string by zero-padding month and day to two digits; for example, month 3
    ''' and day 7 append "03" and "07" after the year. The result has eight characters only for
    ''' four-digit years.
    ''' </summary>
    Public Function Date2SQL(fecha As Date) As String
        Dim SQL As String = fecha.Year
        If fecha.Month >= 10 Then
            SQL &= fecha.Month
        Else
            SQL &= "0" & fecha.Month
        End If
        If fecha.Day >= 10 Then
            SQL &= fecha.Day
        Else
            SQL &= "0" & fecha.Day
        End If
        Return SQL
    End Function

    ''' <summary>
    ''' Public entry point that reads the current CONFIG itself and then rebuilds it through the
    ''' private overload. Disposing Ds does not clear tablaOrigen, which is all the overload reads.
    ''' </summary>
    Public Sub ReestructuraConfig(conexion As SqlCeConnection)
        Dim tablaOrigen As DataTable

        Dim sqlstmt As String = "SELECT * FROM CONFIG"
        Dim estado As Boolean = True
        Dim Ds As DataSet
        SqlLLenarDataSet(Ds, "Config", sqlstmt, conexion, tablaOrigen, False, estado, True)
        Ds.Dispose()
        ReestructuraConfig(tablaOrigen, conexion)
    End Sub

    ''' <summary>
    ''' Creates HP with 19 columns in a fixed order. ReestructuraHP copies old rows by position, so
    ''' inserting or reordering columns here changes where old values land. Id is an int primary key
    ''' without identity, so every inserted row must supply its own Id.
    ''' </summary>
    Public Sub CrearTablaHp(conexion As SqlCeConnection)
        Dim columnas As New List(Of String)
        columnas.Add("Descripcion nvarchar(4000) ")
        columnas.Add("Precio float ")
        columnas.Add("Cantidad float ")
        columnas.Add("Formula nvarchar(4000) ")
        columnas.Add("Matriz nvarchar(100) ")
        columnas.Add("PathMatriz nvarchar(4000) ")
        columnas.Add("Id int PRIMARY KEY")
        columnas.Add("IdPadre int ")
        columnas.Add("EsMatriz int ")
        columnas.Add("Nombre nvarchar(100) ")
        columnas.Add("Total float ")
        columnas.Add("Tipo int ")
        columnas.Add("Unidad nvarchar(20) ")
        columnas.Add("Nivel int ")
        columnas.Add("Posicion int ")
        columnas.Add("Largo nvarchar(20) ")
        columnas.Add("Alto nvarchar(20) ")
        columnas.Add("Ancho nvarchar(20) ")
        columnas.Add("Piezas nvarchar(20) ")
        SqlCrearTabla(conexion, "HP", columnas)
    End Sub

    ''' <summary>
    ''' Makes the empty template database from Vacio.sql, shipped beside the program.
    ''' </summary>
    Private Sub CrearVacio(archivo As String)
        Dim cn As SqlCeConnection
        ' The new file is created without encryption; the literal True passed to SqlConexionNueva
        ' discards the open result.
        Dim motor As New SqlCeEngine("Data Source=" & archivo)
        motor.CreateDatabase()
        SqlConexionNueva(archivo, cn, True)
        ' The script is split on every semicolon, so a semicolon inside a string literal or a
        ' comment would cut a statement in two.
        For Each sentencia As String In System.IO.File.ReadAllText(System.Windows.Forms.Application.StartupPath & "\Vacio.sql").Split(";"c)
            ' Only lines whose first non-blank characters are -- are dropped; a -- that follows
            ' code on the same line is kept.
            Dim lineas = sentencia.Split(vbLf).Where(Function(l) Not l.TrimStart().StartsWith("--"))
            ' Skips blank pieces, such as the one that follows the script's final semicolon.
            If String.Join(vbLf, lineas).Trim() <> "" Then
                Dim cmd As New SqlCeCommand(String.Join(vbLf, lineas), cn)
                cmd.ExecuteNonQuery()
                cmd.Dispose()
            End If
        Next
        SqlCerrarConexion(cn)
    End Sub

    ''' <summary>
    ''' The OPUS install folder, as OPUS records it in the registry: "Ruta" of OPUSCMS, else of OPUSAEC10; "" when
    ''' neither is there.
    ''' </summary>
    Public Function Obtener_Directorio_Opus() As String
        Dim clave As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\JalreRex\OPUSCMS")
        If clave Is Nothing Then clave = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\JalreRex\OPUSAEC10")
        If clave Is Nothing Then Return ""
        Return clave.GetValue("Ruta").ToString()
    End Function

    ''' <summary>
    ''' Joins the column definitions into CREATE TABLE name (def1,def2,...) and replaces the
    ''' trailing comma with the closing parenthesis. For example, "A int" and "B float" on table T
    ''' give CREATE TABLE T (A int,B float). Errors, including an existing table, are shown and
    ''' swallowed, so callers carry on. An empty list instead yields "CREATE TABLE T )", which the
    ''' engine rejects.
    ''' </summary>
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
