' Validates sheet-and-cell references written as {Hoja$Celda}. Verifica_Formula_Excel splits the
' token with Obtener_Hoja_y_Celda, checks the cell address with Es_Celda against the A1 to IV65536
' grid, then looks for the sheet in an array of names supplied by the caller. Errors are shown
' through the shared Titulo array, Centrar_MsgBox and a message box, and set the shared Estado
' flag to False.
Imports Microsoft.Office.Interop


Module UtilidadesExcel
    Public WithEvents m_Excel As Excel.Application

    ''' <summary>
    ''' Copies row 1 of a two-dimensional array with one-based indexes into a zero-based string
    ''' array, so element (1, i) lands at index i - 1. Missing values become empty strings, and the
    ''' result has 11 slots.
    ''' </summary>
    Private Function ConvertToStringArray(ByVal values As Array) As String()

        ' create a new string array
        Dim theArray(0 To 10) As String

        ' Increment through the array and get values
        For i = 1 To values.Length
            If IsNothing(values.GetValue(1, i)) Then
                theArray(i - 1) = ""
            Else
                theArray(i - 1) = CStr(values.GetValue(1, i)).ToString
            End If
        Next i
        Return theArray
    End Function
    Public Function Obtener_Nombre_Hojas_Excel(ByRef Hojas() As String)

        MsgBox("Obtener_Nombre_Hojas_Excel")

        Try

        Catch Mierror As Exception

            Titulo(1) = "Obtener Nombre Hojas Excel"
            Titulo(2) = Mierror.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
            Estado = False

        End Try

    End Function
    Public Function Es_Celda(ByVal Celda As String, Optional Show_Msg As Boolean = True) As Boolean

        Dim Nombre_Celda As String
        Dim temp As String
        Dim columnas, filas As String
        Dim Celda_Correcta As Boolean = True

        Try

            ' The first character must be a letter; an empty string gives "", which sorts below
            ' "A" and is rejected.
            temp = UCase(Left(Celda, 1))
            If temp < "A" Or temp > "Z" Then
                Celda_Correcta = False
            Else
                ' A second character that is a letter means a two-letter column. A digit means the
                ' row starts there. Anything else, including nothing at all for input such as "A",
                ' rejects the cell.
                columnas = UCase(Mid(Celda, 2, 1))
                If (columnas >= "A" And columnas <= "Z") Or (columnas >= "0" And columnas <= "9") Then
                    If (columnas >= "A" And columnas <= "Z") Then
                        filas = Mid(Celda, 3, Celda.Length)
                        If temp > "I" Or (temp = "I" And columnas > "V") Then
                            Celda_Correcta = False
                        End If
                    Else
                        filas = Mid(Celda, 2, Celda.Length)
                    End If
                    If Celda_Correcta Then
                        If Not IsNumeric(filas) Then
                            Celda_Correcta = False
                        Else
                            ' filas is compared with numbers, so it is converted to a number
                            ' first. "A0" fails the lower bound, "A1.5" fails the Int test and
                            ' "A65537" fails the upper bound.
                            If filas < 1 Or filas > 65536 Or filas <> Int(filas) Then
                                Celda_Correcta = False
                            End If
                        End If
                    End If
                Else
                    Celda_Correcta = False
                End If
            End If
            If Celda_Correcta = False And Show_Msg Then
                Titulo(1) = "La celda " & Celda & " es inválida"
                mensaje = Centrar_MsgBox(Titulo, 1)
                Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "Verificando Celda")
            End If

            Es_Celda = Celda_Correcta

        Catch Mierror As Exception

            Titulo(1) = "Obtener Nombre Hojas Excel"
            Titulo(2) = Mierror.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
            Estado = False

        End Try

    End Function
    Public Function Obtener_Hoja_y_Celda(ByVal Token As String, ByRef Hoja As String, ByRef Celda As String)

        Dim pos As Integer
        Dim Cadena_Excel As String

        Try

            Token = Token.Replace("{", "")
            Token = Token.Replace("}", "")
            ' IndexOf is zero-based and Mid is one-based. For "Hoja1$A1", pos is 5, so Mid(Token,
            ' 1, 5) gives "Hoja1" and pos + 2 = 7 skips the "$" to give "A1". Without a "$", Hoja
            ' and Celda keep the values the caller passed in.
            pos = Token.IndexOf("$")
            If pos <> -1 Then
                Hoja = Mid(Token, 1, pos)
                Celda = Mid(Token, pos + 2, Token.Length())
            End If

        Catch Mierror As Exception

            Titulo(1) = "Obtener Hoja y Celda"
            Titulo(2) = Mierror.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
            Estado = False

        End Try

    End Function
    Function Verifica_Formula_Excel(Token As String, Hojas As String()) As Boolean
        ' Verifica que la hoja y la celda sean válidas 
        ' El formato valido {Hoja$Celda} ej {Hoja1$A1}
        ' Hoja - debe existir
        ' Celda - debe contener una fila entre A1 y IV65536

        Dim Celda As String         ' Celda asociada al token {Hoja$Celda}
        Dim Hoja As String          ' Hoja asociada al token {Hoja$Celda}
        Dim i As Integer

        ' Inicialmente está mal
        Verifica_Formula_Excel = False

        ' Obtengo la hoja y celda asociada
        Obtener_Hoja_y_Celda(Token, Hoja, Celda)


        ' Show_Msg is False, so an invalid cell just returns False without a dialog. The sheet
        ' search starts at index 1 and compares against the uppercased name, so Hojas must hold
        ' uppercase names from index 1 onward.
        If Es_Celda(Celda, False) Then
            ' Verifico que la hoja exista
            For i = 1 To Hojas.GetUpperBound(0)
                ' Comparo la hoja con el arreglo de hojas 
                If Hojas(i) = UCase(Hoja) Then
                    ' Ok la hoja y la celda son válidas
                    Verifica_Formula_Excel = True
                    Exit For
                End If
            Next
        End If

    End Function
    Public Sub Obtener_Celdas_Por_Hoja(ByVal Hoja As Integer, ByRef Celdas As String())

    End Sub

End Module
