Imports System.IO
Imports System.Text

''' <summary>
''' Reads and writes a Windows .ini file ([section] and key=value lines) as GetPrivateProfileString and
''' WritePrivateProfileString do: sections and keys match without regard to case, the file is read anew on
''' each call, and a write keeps every other line of the file.
''' </summary>
Public Class INIFile
    Private ReadOnly archivo As String

    Public Sub New(ByVal ruta As String)
        archivo = ruta
    End Sub

    Private Function LeerLineas() As List(Of String)
        If Not File.Exists(archivo) Then Return New List(Of String)
        Return New List(Of String)(File.ReadAllLines(archivo, Encoding.Default))
    End Function

    Private Shared Function EsSeccion(ByVal linea As String, ByVal seccion As String) As Boolean
        Dim t As String = linea.Trim()
        Return t.StartsWith("[") AndAlso t.EndsWith("]") AndAlso
            String.Equals(t.Substring(1, t.Length - 2).Trim(), seccion, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>Index of the key's line inside the section that starts at inicio, or -1; fin gets the section's end.</summary>
    Private Shared Function BuscarClave(ByVal lineas As List(Of String), ByVal inicio As Integer, ByVal clave As String, ByRef fin As Integer) As Integer
        Dim encontrada As Integer = -1
        fin = inicio + 1
        While fin < lineas.Count AndAlso Not lineas(fin).Trim().StartsWith("[")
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
        For i As Integer = 0 To lineas.Count - 1
            If EsSeccion(lineas(i), seccion) Then
                Dim fin As Integer
                Dim k As Integer = BuscarClave(lineas, i, clave, fin)
                If k >= 0 Then
                    Dim valor As String = lineas(k).Substring(lineas(k).IndexOf("="c) + 1).Trim()
                    If valor.Length > 1 AndAlso valor.StartsWith("""") AndAlso valor.EndsWith("""") Then valor = valor.Substring(1, valor.Length - 2)
                    Return If(valor = "", Nothing, valor)
                End If
            End If
        Next
        ' Nothing read (no characters copied) is Nothing, as the callers test it with IsNothing.
        Return If(porDefecto = "", Nothing, porDefecto)
    End Function

    Public Sub WriteString(ByVal seccion As String, ByVal clave As String, ByVal valor As String)
        Dim lineas As List(Of String) = LeerLineas()
        Dim nueva As String = clave & "=" & valor
        Dim i As Integer = lineas.FindIndex(Function(l) EsSeccion(l, seccion))
        If i < 0 Then
            lineas.Add("[" & seccion & "]")
            lineas.Add(nueva)
        Else
            Dim fin As Integer
            Dim k As Integer = BuscarClave(lineas, i, clave, fin)
            If k >= 0 Then
                lineas(k) = nueva
            Else
                While fin - 1 > i AndAlso lineas(fin - 1).Trim() = ""
                    fin -= 1
                End While
                lineas.Insert(fin, nueva)
            End If
        End If
        File.WriteAllLines(archivo, lineas, Encoding.Default)
    End Sub
End Class
