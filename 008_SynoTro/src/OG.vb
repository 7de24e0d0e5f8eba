Imports FoxPro

' In place of OG.dll, the maker's own native writer of OPUS obra tables, which is not here: the calls that
' GeneradorMatrices declared from it, with the same names and arguments, written over the FoxPro tables.
' Every text argument is a Char array that ends with the separator (charSep, or the one given to Inicia/Crea).
' - Inicia(folder, table, sep) opens a folder: ActualizaDatos/ActualizaDatosWideString run their SQL command
'   there, Insert/Asigna/Post write a record of that table; Finaliza closes it and answers 1 when every
'   command and record since Inicia was written, else 0.
' - Crea(folder, "", sep, obra, checaTablas) opens the obra <obra>P/F/J/1/A... in a folder (its P, F and J are
'   made from the OGV templates when missing): InsertEnTabla(c), AsignaEnTabla(field, value, c) and
'   PostEnTabla(c) write a record of table <obra><c>; Existe1/Existe2 answer 1 when a record of the named table
'   has those values; Destruye closes it.
' Values come as text and are stored as the field's type (numbers, dates, logicals, text).
Partial Module GeneradorMatrices

    Private ogSeparador As Char = charSep
    Private ogConexion As OleDbConnection
    Private ogTabla As String
    Private ogConexionObra As OleDbConnection
    Private ogObra As String
    Private ogFallas As Integer
    Private ogRegistros As New Dictionary(Of String, Dictionary(Of String, String))(StringComparer.OrdinalIgnoreCase)

    Public Function Inicia(tblPath() As Char, stbl() As Char, ch As Char) As Integer
        ogSeparador = ch
        ogFallas = 0
        ogTabla = OgTexto(stbl)
        ogConexion = OgAbrir(OgTexto(tblPath), ogConexion)
        Return If(ogConexion Is Nothing, 0, 1)
    End Function

    Public Sub ActualizaDatos(comando() As Char)
        Dim cn As OleDbConnection = If(ogConexion, ogConexionObra)
        Try
            Dim cmd As New OleDbCommand(OgTexto(comando), cn)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ogFallas += 1
        End Try
    End Sub

    Public Sub ActualizaDatosWideString(comando() As Char)
        ActualizaDatos(comando)
    End Sub

    Public Function Finaliza() As Integer
        If Not ogConexion Is Nothing Then ogConexion.Close()
        ogConexion = Nothing
        Return If(ogFallas = 0, 1, 0)
    End Function

    Public Function Existe1(field() As Char, valor() As Char, tabla() As Char) As Integer
        Return OgExiste(OgTexto(tabla), New String() {OgTexto(field)}, New String() {OgTexto(valor)})
    End Function

    Public Function Existe2(field1() As Char, field2() As Char, valor1() As Char, valor2() As Char, tabla() As Char) As Integer
        Return OgExiste(OgTexto(tabla), New String() {OgTexto(field1), OgTexto(field2)}, New String() {OgTexto(valor1), OgTexto(valor2)})
    End Function

    Public Function Crea(ruta() As Char, tblName() As Char, ch As Char, obra() As Char, checaTablas As Integer) As Integer
        ogSeparador = ch
        ogObra = OgTexto(obra)
        Dim carpeta As String = OgTexto(ruta)
        For Each letra As String In {"P", "F", "J"}
            Dim tabla As String = IO.Path.Combine(carpeta, ogObra & letra)
            Dim plantilla As String = IO.Path.Combine(Application.StartupPath, "OGV", "OGV" & letra)
            If Not IO.File.Exists(tabla & ".dbf") AndAlso IO.File.Exists(plantilla & ".dbf") AndAlso IO.Directory.Exists(carpeta) Then
                For Each ext As String In {".dbf", ".fpt", ".cdx"}
                    If IO.File.Exists(plantilla & ext) Then IO.File.Copy(plantilla & ext, tabla & ext)
                Next
            End If
        Next
        ogRegistros.Clear()
        ogConexionObra = OgAbrir(carpeta, ogConexionObra)
        Return If(ogConexionObra Is Nothing, 0, 1)
    End Function

    Public Sub Destruye()
        If Not ogConexionObra Is Nothing Then ogConexionObra.Close()
        ogConexionObra = Nothing
        ogRegistros.Clear()
    End Sub

    Public Sub Insert()
        ogRegistros(ogTabla) = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    End Sub

    Public Sub InsertEnTabla(c As Char)
        ogRegistros(ogObra & c) = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    End Sub

    Public Sub Asigna(campo() As Char, valor() As Char)
        OgAsignar(ogTabla, campo, valor)
    End Sub

    Public Sub AsignaEnTabla(campo() As Char, valor() As Char, c As Char)
        OgAsignar(ogObra & c, campo, valor)
    End Sub

    Public Sub Post()
        OgGrabar(ogConexion, ogTabla)
    End Sub

    Public Sub PostEnTabla(c As Char)
        OgGrabar(ogConexionObra, ogObra & c)
    End Sub

    ' ---- the work behind the calls ----

    ''' <summary>The text of an argument: up to its separator.</summary>
    Private Function OgTexto(ByVal c() As Char) As String
        If c Is Nothing Then Return ""
        Dim s As New String(c)
        Dim fin As Integer = s.IndexOf(ogSeparador)
        If fin < 0 Then fin = s.IndexOf(charSep)
        Return If(fin >= 0, s.Substring(0, fin), s)
    End Function

    Private Function OgAbrir(ByVal carpeta As String, ByVal anterior As OleDbConnection) As OleDbConnection
        If Not anterior Is Nothing Then anterior.Close()
        Try
            Dim cn As New OleDbConnection("Provider=VFPOLEDB.1;Data Source=" & carpeta)
            cn.Open()
            Return cn
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Private Function OgExiste(ByVal tabla As String, ByVal campos() As String, ByVal valores() As String) As Integer
        Try
            Dim cmd As New OleDbCommand("", If(ogConexionObra, ogConexion))
            Dim condicion As New List(Of String)
            For i As Integer = 0 To campos.Length - 1
                condicion.Add(campos(i) & " = ?")
                cmd.Parameters.AddWithValue("@p" & i, valores(i))
            Next
            cmd.CommandText = "SELECT COUNT(*) FROM `" & tabla & "` WHERE " & String.Join(" AND ", condicion)
            Return If(Convert.ToInt32(cmd.ExecuteScalar()) > 0, 1, 0)
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Private Sub OgAsignar(ByVal tabla As String, ByVal campo() As Char, ByVal valor() As Char)
        If Not ogRegistros.ContainsKey(tabla) Then
            ogFallas += 1
            Exit Sub
        End If
        Dim texto As String = OgTexto(valor)
        ogRegistros(tabla)(OgTexto(campo)) = texto
    End Sub

    ''' <summary>Appends the record begun for the table, each value stored as its field's type.</summary>
    Private Sub OgGrabar(ByVal cn As OleDbConnection, ByVal tabla As String)
        Dim registro As Dictionary(Of String, String) = Nothing
        If Not ogRegistros.TryGetValue(tabla, registro) Then
            ogFallas += 1
            Exit Sub
        End If
        ogRegistros.Remove(tabla)
        Try
            Dim tipos As New Dictionary(Of String, Type)(StringComparer.OrdinalIgnoreCase)
            Using rd As OleDbDataReader = New OleDbCommand("SELECT * FROM `" & tabla & "`", cn).ExecuteReader(CommandBehavior.SchemaOnly)
                For i As Integer = 0 To rd.FieldCount - 1
                    tipos(rd.GetName(i)) = rd.GetFieldType(i)
                Next
            End Using
            Dim cmd As New OleDbCommand("", cn)
            Dim campos As New List(Of String)
            For Each par As KeyValuePair(Of String, String) In registro
                If Not tipos.ContainsKey(par.Key) Then
                    ogFallas += 1
                    Continue For
                End If
                campos.Add(par.Key)
                cmd.Parameters.AddWithValue("@" & par.Key, OgValor(par.Value, tipos(par.Key)))
            Next
            cmd.CommandText = "INSERT INTO `" & tabla & "` (" & String.Join(", ", campos) & ") VALUES (" & String.Join(", ", campos.Select(Function(x) "?")) & ")"
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            ogFallas += 1
        End Try
    End Sub

    Private Function OgValor(ByVal texto As String, ByVal tipo As Type) As Object
        Dim s As String = texto.Trim()
        If tipo Is GetType(String) OrElse tipo Is GetType(Byte()) Then Return texto
        If tipo Is GetType(Boolean) Then Return {"T", ".T.", "TRUE", "S", "SI", "Y", "1", "-1"}.Contains(s.ToUpperInvariant())
        If tipo Is GetType(DateTime) Then
            Dim fecha As DateTime
            If DateTime.TryParse(s, fecha) Then Return fecha
            Return DBNull.Value
        End If
        Dim numero As Decimal
        If s.Length = 0 Then Return 0D
        If Decimal.TryParse(s, Globalization.NumberStyles.Float, Globalization.CultureInfo.CurrentCulture, numero) Then Return numero
        If Decimal.TryParse(s, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, numero) Then Return numero
        Return CDec(Val(s))
    End Function

End Module
