Imports System
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports FoxPro
Imports System.IO
Imports System.Security
Imports System.Security.AccessControl
Imports SynoTro.Variables_Globales

Module ZipUnzip
    ''' <summary>
    ''' Zips Directorio into ArchivoZip, then, when IncluirSub is True, makes one more call per
    ''' immediate subfolder into the same archive. GetDirectories with no search option returns only
    ''' the first level of subfolders.
    ''' </summary>
    Public Sub ZipearDirectorio(ByVal Directorio As String, ByVal ArchivoZip As String, ByVal IncluirSub As Boolean)
        Dim DirectorioPadre As String

        Dim Zippear As New Zip.ZipClass
        Zippear.ZipearDirectorio(Directorio, ArchivoZip)
        If IncluirSub = True Then
            Dim SubDict() As String
            SubDict = System.IO.Directory.GetDirectories(Directorio)
            For Each DirectorioPadre In SubDict
                Zippear.ZipearDirectorio(DirectorioPadre, ArchivoZip)
            Next
        End If
    End Sub

    Public Sub ZipearArchivo(ByVal Origen As String, ByVal ArchivoZip As String)
        Dim Zippear As New Zip.ZipClass
        Zippear.ZipearArchivo(Origen, ArchivoZip)
    End Sub

    ''' <summary>
    ''' Passes fullpath and Sobreescribe through to ZipClass unchanged, as integer flags.
    ''' </summary>
    Public Sub DesZipear(ByVal ArchivoZip As String, ByVal Destino As String, ByVal fullpath As Integer, ByVal Sobreescribe As Integer)
        Dim Zippear As New Zip.ZipClass
        Zippear.DesZipear(ArchivoZip, Destino, fullpath, Sobreescribe)
    End Sub

    ''' <summary>
    ''' Restores works listed in Fuente\Obras.txt, which holds pairs of lines: a work name, then its
    ''' original directory. Each directory is mapped under Fuente, then either copied to destino as
    ''' a new registered work or, after a Yes, copied over the registered folder. The mapped folder
    ''' is then deleted, along with any parent folders it leaves empty.
    ''' </summary>
    Public Sub Mover_Obras(ByVal Fuente As String, ByVal destino As String, ByVal sobreescribe As Integer)
        Dim Path_Hub As String
        Dim Directorio As String
        Dim Directorio_Final As String
        Dim Nombre As String
        Dim Nombre_Matrix As String

        ' Any runtime error jumps to Tratar_ERROR, which shows the error number and description in
        ' a centered message box.
        On Error GoTo Tratar_ERROR
        Dim fso As New Scripting.FileSystemObject
        Path_Hub = Fuente & "\Obras.txt"
        ' Dir returns an empty string when the file is not found, so the sub leaves without doing
        ' anything.
        If Dir(Path_Hub) = "" Then
            Exit Sub
        Else
            'Abro el Archivo de Texto de la Descarga
            Dim retorno As Stream = File.OpenRead(Path_Hub)
            Dim streamReader As StreamReader = New StreamReader(retorno)

            'Leo la Primera Obra Descargada
            Nombre = streamReader.ReadLine
            ' The loop ends at end of file, when ReadLine returns Nothing, or at the first blank
            ' name line.
            While Not IsNothing(Nombre)
                If Nombre = "" Then Exit While
                'Leo el directorio de la Obra Descargada
                Directorio = streamReader.ReadLine
                ' Maps the recorded directory under Fuente. For "C:\Obras\Casa" the root "C:/" has
                ' length 3. Mid then starts at character 3 and keeps "\Obras\Casa", so the
                ' separator is kept and the result is Fuente & "\Obras\Casa".
                Directorio_Final = Fuente & Mid(Directorio, Len(IO.Path.GetPathRoot(Directorio.Replace("\", "/"))), Directorio.Length)
                ' When the work is already registered, Existe_Obra writes its stored directory
                ' into Nombre_Matrix.
                If Existe_Obra(Nombre, Nombre_Matrix) = False Then
                    'Copio la Obra
                    Copiar_Carpeta(Directorio_Final, (destino & Nombre), True)
                    Registrar_Obra(destino, Nombre, destino & Nombre)
                Else
                    If MsgBox("Desea sobreescribir la obra " & Nombre & "?", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "Restaurar Obra") = vbYes Then
                        Copiar_Carpeta(Directorio_Final, Nombre_Matrix, True)
                    End If
                End If
                'Borro la Carpeta Generada
                If Dir(Directorio_Final, FileAttribute.Directory) <> "" Then fso.DeleteFolder(Directorio_Final)
                ' comparo con la carpeta matriz para eliminar las vacias
                Directorio_Final = Directorio_Final.Substring(0, Directorio_Final.Length - ObtenerNombreMatriz(Directorio_Final).Length)
                ' Cuts off the length of ObtenerNombreMatriz's result and then one more character.
                ' For "...\Obras\Casa" with a four-character result, this leaves "...\Obras".
                Directorio_Final = Directorio_Final.Remove(Directorio_Final.Length - 1, 1)
                ' With And, all three tests always run. Climbing stops at the first folder that
                ' still holds files or subfolders, or at Fuente itself.
                While Directory.GetFiles(Directorio_Final).Length = 0 _
                        And Directorio_Final <> Fuente _
                        And Directory.GetDirectories(Directorio_Final).Length = 0

                    fso.DeleteFolder(Directorio_Final)
                    Directorio_Final = Directorio_Final.Substring(0, Directorio_Final.Length - ObtenerNombreMatriz(Directorio_Final).Length)
                    Directorio_Final = Directorio_Final.Remove(Directorio_Final.Length - 1, 1)
                End While

                'Leo la Siguiente Obra.
                Nombre = streamReader.ReadLine
            End While
            streamReader.Close()
        End If

        Exit Sub
Tratar_ERROR:
        Titulo(1) = "Mover_Obras"
        Titulo(2) = CStr(Err.Number) & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        MsgBox(mensaje, MsgBoxStyle.Critical, "Restauración de Matrices con ERROR")
    End Sub

    ''' <summary>
    ''' Extracts the archive into Path\TMP and reads the original root folder from the first line of
    ''' RootDir.txt. That folder is mapped inside TMP the same way as in Mover_Obras, its contents
    ''' are copied to Destino, and TMP is removed.
    ''' </summary>
    Public Sub DesZipear_ConRootDir(ByVal ArchivoZip, ByVal Destino, ByVal Sobreescribe)
        Dim Dir_TMP As String
        Dim path_hub As String
        Dim retorno As Stream
        Dim streamReader As StreamReader
        Dim CopiarDe As String
        Dim fso As New Scripting.FileSystemObject
        Dim Sob As Boolean

        Dir_TMP = Path & "\TMP"
        ' Clears any TMP left by an earlier run, so the extraction starts from an empty folder.
        If Dir(Dir_TMP, FileAttribute.Directory) <> "" Then fso.DeleteFolder(Dir_TMP)

        Dim Zippear As New Zip.ZipClass
        Zippear.DesZipear(ArchivoZip, Dir_TMP, 1, Sobreescribe)

        path_hub = Dir_TMP & "\RootDir.txt"
        retorno = File.OpenRead(path_hub)
        streamReader = New StreamReader(retorno)

        CopiarDe = streamReader.ReadLine
        streamReader.Close()

        ' For "D:\Datos" this gives Dir_TMP & "\Datos".
        CopiarDe = Dir_TMP + Mid(CopiarDe, Len(IO.Path.GetPathRoot(CopiarDe.Replace("\", "/"))), CopiarDe.Length)

        ' Zero means no overwrite; any other value overwrites.
        If Sobreescribe = 0 Then
            Sob = False
        Else
            Sob = True
        End If

        Copiar_Carpeta(CopiarDe, CStr(Destino), Sob)

        Dir_TMP = Path & "\TMP"
        If Dir(Dir_TMP, FileAttribute.Directory) <> "" Then fso.DeleteFolder(Dir_TMP)
    End Sub


    ''' <summary>
    ''' Follows the same pair-of-lines restore as Mover_Obras, but reads from the archive extracted
    ''' into Path\TMP. It does no per-work deletion; the whole TMP folder is removed at the end.
    ''' When Obras.txt is absent, the early exit leaves TMP in place until the next call clears it.
    ''' </summary>
    Public Sub DesZipear_ConObras(ByVal ArchivoZip, ByVal Destino, ByVal Sobreescribe)
        Dim Dir_TMP As String
        Dim path_hub As String
        Dim retorno As Stream
        Dim streamReader As StreamReader
        Dim fso As New Scripting.FileSystemObject
        Dim Sob As Boolean
        Dim Directorio As String
        Dim Nombre As String
        Dim Nombre_Matrix As String

        Dir_TMP = Path & "\TMP"
        If Dir(Dir_TMP, FileAttribute.Directory) <> "" Then fso.DeleteFolder(Dir_TMP)

        Dim Zippear As New Zip.ZipClass
        Zippear.DesZipear(ArchivoZip, Dir_TMP, 1, Sobreescribe)

        path_hub = Dir_TMP & "\Obras.txt"
        If Dir(path_hub) = "" Then
            Exit Sub
        Else
            'Abro el Archivo de Texto de la Descarga
            retorno = File.OpenRead(path_hub)
            streamReader = New StreamReader(retorno)

            'Leo la Primera Obra Descargada
            Nombre = streamReader.ReadLine
            While Not IsNothing(Nombre)
                If Nombre = "" Then Exit While
                'Leo el directorio de la Obra Descargada
                Directorio = streamReader.ReadLine
                Directorio = Dir_TMP & Mid(Directorio, Len(IO.Path.GetPathRoot(Directorio.Replace("\", "/"))), Directorio.Length)
                If Existe_Obra(Nombre, Nombre_Matrix) = False Then
                    'Copio la Obra
                    Copiar_Carpeta(Directorio, Destino & Nombre, True)
                    Registrar_Obra(Destino, Nombre, Destino & Nombre)
                Else
                    If MsgBox("Desea sobreescribir la obra " & Nombre & "?", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "Restaurar Obra") = vbYes Then
                        Copiar_Carpeta(Directorio, Nombre_Matrix, True)
                    End If
                End If
                'Leo la Siguiente Obra.
                Nombre = streamReader.ReadLine
            End While
            streamReader.Close()

            Dir_TMP = Path & "\TMP"
            If Dir(Dir_TMP, FileAttribute.Directory) <> "" Then fso.DeleteFolder(Dir_TMP)
        End If

    End Sub

    ''' <summary>
    ''' Looks up a work by trimmed name in the cucb table through the connection that
    ''' Fox_Conexion_Nueva opens on DirectorioOpus. It returns True and sets directorioCuc only when
    ''' a row is read.
    ''' </summary>
    Private Function Existe_Obra(ByVal Obra As String, ByRef directorioCuc As String) As Boolean
        Dim Connec As OleDbConnection
        Dim Datareader As OleDbDataReader
        Dim consulta As String
        Dim Fox As Boolean

        Fox_Conexion_Nueva(DirectorioOpus, Connec, Estado)

        ' Estado is set by Fox_Conexion_Nueva. False means no connection, so the lookup reports
        ' "not found".
        If Estado = False Then
            MsgBox("No Se Puede Encontrar OPUS CMS", MsgBoxStyle.Critical, "BUSCAR OPUS CMS")
            Return False
        End If

        Fox = True

        consulta = "SELECT Nombre, Directorio FROM cucb WHERE Nombre = ?"
        Dim comando As New OleDbCommand(consulta, Connec)
        ' OleDb binds "?" markers by position, so the parameter name does not affect matching.
        comando.Parameters.AddWithValue("Nombre", Trim(Obra))
        If Connec.State = System.Data.ConnectionState.Closed Then Connec.Open()
        Datareader = comando.ExecuteReader()

        ' For a SELECT, RecordsAffected is -1, so the Read check below is what decides whether a
        ' row matched.
        If Datareader.RecordsAffected = 0 Then
            Return False
        End If

        If Not Datareader.Read() Then
            Return False
        End If
        ' Only the first matching row is used; duplicate names are not checked.
        directorioCuc = Trim(Datareader.Item("Directorio"))

        Return True

    End Function


End Module
