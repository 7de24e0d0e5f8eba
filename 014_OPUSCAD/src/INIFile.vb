Imports System.IO
Imports System.Text

''' <summary>
''' A .ini file of [SECTION] and KEY=value lines, read and written like the Windows profile functions:
''' section and key names match in any case, the file is read again on each call, and a write keeps every
''' other line as it was.
''' </summary>
Public Class INIFile

    Private ReadOnly ruta As String

    Public Sub New(ByVal ruta As String)
        Me.ruta = ruta
    End Sub

    Private Function LeerLineas() As List(Of String)
        If File.Exists(ruta) Then Return New List(Of String)(File.ReadAllLines(ruta, Encoding.Default))
        Return New List(Of String)
    End Function

    ''' <summary>Index of the line "[seccion]", or -1.</summary>
    Private Shared Function BuscarSeccion(ByVal lineas As List(Of String), ByVal seccion As String) As Integer
        Return lineas.FindIndex(Function(l) String.Equals(l.Trim(), "[" & seccion & "]", StringComparison.OrdinalIgnoreCase))
    End Function

    ''' <summary>Index of the key's line in the section that starts at inicio, or -1; fin is the section's end.</summary>
    Private Shared Function BuscarClave(ByVal lineas As List(Of String), ByVal inicio As Integer, ByVal clave As String, ByRef fin As Integer) As Integer
        fin = inicio + 1
        Dim encontrada As Integer = -1
        While fin < lineas.Count AndAlso Not lineas(fin).TrimStart().StartsWith("[")
            Dim igual As Integer = lineas(fin).IndexOf("="c)
            If encontrada < 0 AndAlso igual > 0 AndAlso String.Equals(lineas(fin).Substring(0, igual).Trim(), clave, StringComparison.OrdinalIgnoreCase) Then
                encontrada = fin
            End If
            fin += 1
        End While
        Return encontrada
    End Function

    Public Function GetString(ByVal seccion As String, ByVal clave As String, ByVal porDefecto As String) As String
        Dim lineas As List(Of String) = LeerLineas()
        Dim inicio As Integer = BuscarSeccion(lineas, seccion)
        If inicio < 0 Then Return porDefecto
        Dim fin As Integer
        Dim linea As Integer = BuscarClave(lineas, inicio, clave, fin)
        If linea < 0 Then Return porDefecto
        Return lineas(linea).Substring(lineas(linea).IndexOf("="c) + 1).Trim()
    End Function

    Public Sub WriteString(ByVal seccion As String, ByVal clave As String, ByVal valor As String)
        Dim lineas As List(Of String) = LeerLineas()
        Dim inicio As Integer = BuscarSeccion(lineas, seccion)
        If inicio < 0 Then
            lineas.Add("[" & seccion & "]")
            lineas.Add(clave & "=" & valor)
        Else
            Dim fin As Integer
            Dim linea As Integer = BuscarClave(lineas, inicio, clave, fin)
            If linea >= 0 Then
                lineas(linea) = clave & "=" & valor
            Else
                lineas.Insert(fin, clave & "=" & valor)
            End If
        End If
        File.WriteAllLines(ruta, lineas, Encoding.Default)
    End Sub

End Class
