Imports FoxPro
Imports System.Data.SqlServerCe
Imports Microsoft.VisualBasic.Strings
Module Seguridad

    ''' <summary>
    ''' Message stored as the password whenever the matrix is reset to unprotected, by
    ''' VerificaPassword, EstaProtegida and DesprotegerMatriz.
    ''' </summary>
    Public mensajeDefault = "DALMELOR"
    ''' <summary>
    ''' Key passed to every EncryptStr and UnEncryptStr call in this module, so anything stored with
    ''' it can only be read back with the same value.
    ''' </summary>
    Public keyDefault As String = "<ENCRYPTION_KEY>"
    Public Const stringProtected As String = "PROTECTED"
    Public Const stringUnprotected As String = "UNPROTECTED"
    ''' <summary>
    ''' Set by VerificaPassword and read by ProtegerMatriz to open the dialog in change mode rather
    ''' than new mode.
    ''' </summary>
    Public isProtected As Boolean = False
    Public isProtectedAux As Boolean = False

    ''' <summary>
    ''' Shifts each character code by the matching key character plus 64. For example, 'A' (65) with
    ''' key 'B' (66) gives 65+66+64=195, which becomes Chr(195). An empty key returns the message
    ''' unchanged.
    ''' </summary>
    Public Function EncryptStr(ByVal mensaje As String, ByVal key As String) As String
        Dim c1 As Integer
        Dim c2 As Integer
        Dim posicion As Integer
        Dim secreto As String

        If Len(key) > 0 Then
            secreto = ""
            For posicion = 1 To Len(mensaje)
                c1 = Asc(Mid(mensaje, posicion, 1))
                ' Past the end of the key, the index is posicion Mod Len(key) + 1. With a
                ' 3-character key, positions 4, 5, 6 and 7 use key characters 2, 3, 1 and 2.
                ' UnEncryptStr repeats the same sequence.
                If posicion > Len(key) Then
                    c2 = Asc(Mid(key, posicion Mod Len(key) + 1, 1))
                Else
                    c2 = Asc(Mid(key, posicion, 1))
                End If
                c1 = c1 + c2 + 64
                ' Wraps by 255 rather than 256, so a sum of 330 becomes 75. UnEncryptStr undoes
                ' this by adding 255.
                If c1 > 255 Then
                    c1 = c1 - 255
                End If
                ' to avoid Chr(0)
                If c1 = 0 Then
                    c1 = 1
                End If
                secreto = secreto + Chr(c1)
            Next posicion
        Else
            'no password, no encryption
            secreto = mensaje
        End If
        Return secreto
    End Function
    ''' <summary>
    ''' Inverse of EncryptStr. It subtracts the same key character and 64, so it only restores the
    ''' text when given the key used to encrypt. For example, 195-66-64=65 gives 'A'.
    ''' </summary>
    Public Function UnEncryptStr(ByVal mensaje As String, ByVal key As String) As String
        Dim c1 As Integer
        Dim c2 As Integer
        Dim posicion As Integer
        Dim secreto As String

        If Len(key) > 0 Then
            secreto = ""
            For posicion = 1 To Len(mensaje)
                c1 = Asc(Mid(mensaje, posicion, 1))
                If posicion > Len(key) Then
                    c2 = Asc(Mid(key, posicion Mod Len(key) + 1, 1))
                Else
                    c2 = Asc(Mid(key, posicion, 1))
                End If
                c1 = c1 - c2 - 64
                ' Undoes the wrap in EncryptStr. For example, 200 with key 'B' was stored as 75,
                ' and 75-66-64=-55, then 255-55=200.
                If Math.Sign(c1) = -1 Then
                    c1 = 255 + c1
                End If
                secreto = secreto + Chr(c1)
            Next posicion
        Else
            secreto = mensaje
        End If
        Return secreto
    End Function
    ''' <summary>
    ''' Emits each character of tipo followed by three filler letters, so the result is four times
    ''' as long. The filler seeds depend only on the index, 5, 7 and 13 for i=0, so the same tipo
    ''' always yields the same string.
    ''' </summary>
    Public Function ConstruyeCadenaTipoMatriz(ByVal tipo As String)
        Dim i As Integer
        Dim cadena As String

        cadena = ""
        For i = 0 To tipo.Length() - 1
            cadena = cadena + tipo(i)
            cadena = cadena & CaracterAleatorio(i + 5)
            cadena = cadena & CaracterAleatorio(i * 13 + 7)
            cadena = cadena & CaracterAleatorio(i * 17 + 13)
        Next

        Return cadena
    End Function
    Private Function CaracterAleatorio(ByVal semilla As Integer) As Char
        ' Random.Next excludes its upper bound, so the letters range from 'A' to 'Y'.
        Return Convert.ToChar(NumeroAleatorio(65, 90, semilla))
    End Function
    Private Function NumeroAleatorio(ByVal min As Integer, ByVal max As Integer, ByVal semilla As Integer)
        Dim aleatorio As Random

        ' A new generator with a fixed seed returns the same number for the same seed on every
        ' call.
        aleatorio = New Random(semilla)

        Return aleatorio.Next(min, max)
    End Function

    ''' <summary>
    ''' Concatenating with "" treats Nothing like an empty string. The stored CALCULO flag must be
    ''' "S" when EstaProtegida reports protected and "N" otherwise. Any other value sets
    ''' matrizCorrupta.
    ''' </summary>
    Public Sub VerificaPassword(ByVal passwordEncriptado As String, ByVal calculo As String)
        'Unless, if passwordEncriptado is an empty string --> CreaPassword al inicio

        If passwordEncriptado & "" = "" Then
            CreaPassword(mensajeDefault, keyDefault, stringUnprotected)
        End If

        If EstaProtegida() Then
            If calculo <> "S" Then
                matrizCorrupta = True
            Else
                matrizCorrupta = False
            End If
            isProtected = True
        Else
            If calculo <> "N" Then
                matrizCorrupta = True
            Else
                matrizCorrupta = False
            End If
            isProtected = False
        End If
    End Sub
    ''' <summary>
    ''' Stores the encrypted mensaje in GENIOCTL.HABILITADO for NAME = 0. It then writes CONFIG.TIPO
    ''' as the encryption of tipo followed by mensaje, which lets EstaProtegida recover the tipo
    ''' prefix, plus the S/N flag in CALCULO.
    ''' </summary>
    Public Sub CreaPassword(ByVal mensaje As String, ByVal key As String, ByVal tipo As String)
        Dim sqlConex As SqlCeConnection
        ' Errors are only shown in a message box and not rethrown, so callers carry on as if the
        ' write succeeded.
        Try
            Dim ruta As String = DirectorioMatrices & "\" & sqlFileName
            SqlConexionNueva(ruta, sqlConex, True)

            Dim sqlComm As SqlCeCommand = New SqlCeCommand()
            Dim sqlQ As String
            Dim encrypted As String = EncryptStr(mensaje, key)
            Dim esprotegida As String

            sqlQ = "UPDATE GENIOCTL SET HABILITADO = @habilitado WHERE NAME = 0"

            sqlComm.CommandText = sqlQ
            sqlComm.Parameters.AddWithValue("@habilitado", encrypted)
            sqlComm.Connection = sqlConex
            sqlComm.ExecuteNonQuery()
            ' A fresh command is used so the @habilitado parameter does not carry into the second
            ' update.
            sqlComm = New SqlCeCommand()

            If tipo = stringProtected Then
                esprotegida = "S"
            Else
                esprotegida = "N"
            End If
            ' No WHERE clause, so every CONFIG row gets the same TIPO and CALCULO.
            sqlQ = "UPDATE CONFIG SET TIPO = @tipo, CALCULO = @calculo"

            sqlComm.CommandText = sqlQ
            sqlComm.Parameters.AddWithValue("@tipo", EncryptStr(tipo & mensaje, key))
            sqlComm.Parameters.AddWithValue("@calculo", esprotegida)
            sqlComm.Connection = sqlConex
            sqlComm.ExecuteNonQuery()
            sqlComm.Dispose()

        Catch ex As Exception
            MsgBox(ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Reads only the first CONFIG row. "UNPROTECTED" does not start with "PROTECTED", so the
    ''' prefix test tells the two apart, and CALCULO must also be "S". With no rows, it writes the
    ''' default unprotected record and reports unprotected.
    ''' </summary>
    Private Function EstaProtegida() As Boolean
        Dim sqlConex As SqlCeConnection
        Dim datareadorSQL As SqlCeDataReader
        Dim sqlQ As String
        Dim ruta As String = DirectorioMatrices & "\" & sqlFileName

        SqlConexionNueva(ruta, sqlConex, True)

        sqlQ = "SELECT TIPO,CALCULO FROM CONFIG"
        SqlLlenarDataReader(datareadorSQL, sqlConex, sqlQ, True, True)

        If datareadorSQL.Read() Then
            Dim passwordConTipoAnterior As String
            passwordConTipoAnterior = UnEncryptStr(datareadorSQL("Tipo") & "", keyDefault)
            Return ((passwordConTipoAnterior.StartsWith(stringProtected)) And ((datareadorSQL("Calculo") & "") = "S"))
        Else
            CreaPassword(mensajeDefault, keyDefault, stringUnprotected)
            Return False
        End If
    End Function
    Public Function VerificaPermisosDiseño(handle As IntPtr) As Boolean

        ' 90000 ms is 90 seconds.
        timerDiseño.Interval = 90000
        timerDiseño.Start()
        Return VerificaLicenciamiento(1, 3)

    End Function
    ''' <summary>
    ''' When planet is true, no check is made. Otherwise a result of 0 from ExisteChip is the only
    ''' success.
    ''' </summary>
    Public Function VerificaLicenciamiento(iVeces As Integer, iModulo As Integer) As Boolean
        If Not planet Then
            Dim resultadoLicencia As Integer

            resultadoLicencia = ExisteChip(iVeces, iModulo)

            If resultadoLicencia <> 0 Then
                Return False
            Else
                Return True
            End If
        Else
            Return True
        End If


    End Function
    ''' <summary>
    ''' The Proteger dialog reports acceptance by setting Orden to "Aceptar". Only then is the new
    ''' password stored as protected and the marker file created.
    ''' </summary>
    Public Sub ProtegerMatriz(frm As Control, iModulo As Integer)
        If Not VerificaLicenciamiento(2, iModulo) Then
            MsgBox("No se encuentra la llave de diseño", MsgBoxStyle.Exclamation, "SynoTro")
        Else
            Dim proteccion As Proteger
            proteccion = New Proteger
            If isProtected Then
                proteccion.Orden = "Cambiar"
            Else
                proteccion.Orden = "Nuevo"
            End If
            proteccion.ShowDialog(frm)
            If proteccion.Orden = "Aceptar" Then
                CreaPassword(proteccion.nuevoPassword, keyDefault, stringProtected)
                ' File.Create returns an open stream, and disposing it leaves an empty file that
                ' is not held open.
                System.IO.File.Create(DirectorioMatrices & fileMatrizProtegida).Dispose()
            End If
        End If
    End Sub
    ''' <summary>
    ''' On acceptance, it restores the default message as unprotected and removes the marker file
    ''' created by ProtegerMatriz.
    ''' </summary>
    Public Sub DesprotegerMatriz(frm As Control, iModulo As Integer)
        If Not VerificaLicenciamiento(2, iModulo) Then
            MsgBox("No se encuentra la llave de diseño", MsgBoxStyle.Exclamation, "SynoTro")
        Else

            Dim proteccion As New Proteger

            proteccion.Orden = "Clear"
            proteccion.ShowDialog(frm)
            If proteccion.Orden = "Aceptar" Then
                CreaPassword(mensajeDefault, keyDefault, stringUnprotected)
                System.IO.File.Delete(DirectorioMatrices & fileMatrizProtegida)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reverses what CreaPassword writes into HABILITADO, because both use keyDefault.
    ''' </summary>
    Public Function ObtienePasswordMatriz(cryptPassword As String)
        Return UnEncryptStr(cryptPassword, keyDefault)
    End Function
End Module
