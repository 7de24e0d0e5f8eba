' Helper routines for the application: they make a preview GIF from an AVI's first frame with a
' fallback image, copy a folder tree recursively, trim the process working set, and spell-check
' text through Word automation. Every spell-check variant follows the same sequence. It starts
' Word, puts the text into a document, runs CheckSpelling so the user can accept corrections,
' reads the text back, closes without saving and quits. On failure, most variants fill the shared
' Titulo array, build the text with Centrar_MsgBox, show it, and call Cerrar_Word to quit the Word
' instance. Several variants pass text through the system clipboard and replace whatever it held
' before.
Imports System.Runtime.InteropServices
Module UtilidadesVarias
    ''' <summary>
    ''' Calling this Windows API with -1 for both minimum and maximum asks the system to trim the
    ''' working set, removing as many pages as it can from the process's physical memory.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="SetProcessWorkingSetSize", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Function SetProcessWorkingSetSize(ByVal procHandle As IntPtr, ByVal min As Integer, ByVal max As Integer) As Boolean
    End Function

    Public Sub Generar_Imagen_Desde_AVI(ByVal ArchivoAvi As String, ByRef ArchivoGif As String)
        On Error GoTo Procesar_Error

        ' The whole path is upper-cased so that ".AVI" matches whatever case the input used, for
        ' example "c:\v\clip.avi" becomes "C:\V\CLIP.gif". The caller receives this name even when
        ' the error path runs.
        ArchivoGif = UCase(ArchivoAvi).Replace(".AVI", ".gif")
        Dim Video As New AviFile.FileAVI(ArchivoAvi)
        Video.GetFrame(0).Save(ArchivoGif)

        Exit Sub
Procesar_Error:
        ' si no se pudo generar la imagen se usa la imagen por defecto
        If Dir(ArchivoGif, FileAttribute.Normal) = "" Then
            FileCopy(Variables_Globales.Path & "\ImgVideo.gif", ArchivoGif)
        End If
    End Sub
    ''' <summary>
    ''' Copies recursively and returns without doing anything if Fuente does not exist. Destino is
    ''' given without a trailing backslash, because each extracted name already starts with one.
    ''' When Sobre is False, existing destination files are kept.
    ''' </summary>
    Public Sub Copiar_Carpeta(ByVal Fuente As String, ByVal Destino As String, ByVal Sobre As Boolean)
        If IO.Directory.Exists(Fuente) Then
            '  agregamos la ruta destino a archivar la copia.
            If Not IO.Directory.Exists(Destino) Then
                IO.Directory.CreateDirectory(Destino)
            End If

            ' copiamos los archivos y carpetas 
            Dim Archivos() As String = IO.Directory.GetFiles(Fuente).Select(Function(d) d.Replace("/", "\").Replace("\\", "\")).ToArray()
            Dim Carpetas() As String
            Dim Archivo, ArchivoDestino, CarpetaFuente, CarpetaDestino As String

            ' primero archivos
            For Each Archivo In Archivos
                ' Mid is 1-based and LastIndexOf is 0-based, so the extracted part includes the
                ' backslash. For "C:\src\a.txt", LastIndexOf gives 6, Mid from 7 gives "\a.txt",
                ' and Destino "D:\dst" becomes "D:\dst\a.txt".
                ArchivoDestino = Destino & Mid(Archivo, Archivo.LastIndexOf("\") + 1, Archivo.Length)

                ' si no existe o le damos permiso para sobre escribir...
                If Not IO.File.Exists(ArchivoDestino) Or Sobre = True Then
                    FileCopy(Archivo, ArchivoDestino)
                End If
            Next

            ' luego, todo el contenido de la carpeta
            Carpetas = IO.Directory.GetDirectories(Fuente).Select(Function(d) d.Replace("/", "\").Replace("\\", "\")).ToArray()
            For Each CarpetaFuente In Carpetas
                ' As with files, this gives "\sub" for "C:\src\sub", and the recursion then
                ' targets Destino & "\sub".
                CarpetaDestino = Mid(CarpetaFuente, CarpetaFuente.LastIndexOf("\") + 1, CarpetaFuente.Length)
                Copiar_Carpeta(CarpetaFuente, Destino & CarpetaDestino, Sobre)
            Next
        End If
    End Sub
    Public Sub ClearMemory()

        ' Error en la obtencion de los datos
        Try

            '   Solicita el proceso actual
            Dim proceso As Process = Process.GetCurrentProcess()

            '   Resetea el contador de memoria (kernel32 only exists on Windows)
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then SetProcessWorkingSetSize(proceso.Handle, -1, -1)

        Catch ex As Exception
            ' Errors are reported through the shared Titulo array, with entries 1 and 2 filled in
            ' and passed with the count 2 to Centrar_MsgBox, which produces the text for the
            ' message box.
            Titulo(1) = "Clear Memory"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub
    ''' <summary>
    ''' Resultado is assigned only after a successful run, so it stays unchanged when Texto is
    ''' empty, when the fixed document is missing, or when an error occurs.
    ''' </summary>
    Public Sub CorrectorOrtografico1(ByVal Texto As String, ByRef Resultado As String)
        On Error GoTo Procesar_Error

        If Texto = "" Then Exit Sub

        Dim objword As Word._Application
        Dim ArchivoDoc As String = "c:\a.doc"
        If Not IO.File.Exists(ArchivoDoc) Then Exit Sub
        objword = New Word.ApplicationClass

        Dim strtexto As String
        ' Selecting the whole document before TypeText makes the typed text replace the document's
        ' contents.
        objword.Documents.Open(ArchivoDoc)
        objword.ActiveDocument.Select()
        objword.Selection.TypeText(Texto)
        objword.ActiveDocument.CheckSpelling()
        objword.Visible = False
        objword.ActiveDocument.Select()
        strtexto = objword.Selection.Text
        ' Closing without saving leaves the document on disk untouched for the next call.
        objword.Documents.Close(SaveChanges:=False)
        objword.Quit()
        objword = Nothing
        Resultado = strtexto

        Exit Sub
Procesar_Error:
        Titulo(1) = "Corrección Ortográfica"
        Titulo(2) = Err.Number & "    " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        ' objword may still be Nothing if the error happened before Word started, and Cerrar_Word
        ' checks for that.
        Cerrar_Word(objword)
    End Sub
    ''' <summary>
    ''' Word is visible in this variant. TxtSalida is written only if the clipboard holds text after
    ''' the copy.
    ''' </summary>
    Public Sub CorrectorOrtografico(ByVal TxtEntrada As RichTextBox, ByRef TxtSalida As RichTextBox)
        On Error GoTo Procesar_Error


        Dim objword As Word.Application
        Dim objdoc As Word.Document
        Dim objSel As Word.Selection
        Dim strtexto As String

        If TxtEntrada.Text = "" Then Exit Sub

        objword = New Word.Application

        objword.Visible = True
        objdoc = objword.Documents.Add()
        ' The input goes to Word through the clipboard as plain text and overwrites the user's
        ' clipboard.
        Clipboard.SetDataObject(TxtEntrada.Text)
        objdoc.Content.Paste()
        objdoc.Activate()
        objdoc.CheckSpelling()

        objdoc.Content.Copy()
        Dim dataObj As IDataObject = Clipboard.GetDataObject
        If dataObj.GetDataPresent(DataFormats.Text) Then
            TxtSalida.Text = dataObj.GetData(DataFormats.Text)
        End If
        objdoc.Close(SaveChanges:=False)

        objword.Quit()

        Exit Sub
Procesar_Error:
        Titulo(1) = "Corrección Ortográfica"
        Titulo(2) = Err.Number & "    " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        Cerrar_Word(objword)

    End Sub
    Public Sub CorrectorOrtografico_Backup(ByVal Texto As String, ByRef Resultado As String)
        On Error GoTo Procesar_Error

        If Texto = "" Then Exit Sub
        Dim objword As Word.Application = New Word.ApplicationClass
        With objword
            .Visible = False
        End With

        Dim mydoc As Word.Document = objword.Documents.Add()

        Dim r As Word.Range = mydoc.Range()

        r.Text = Texto
        mydoc.Activate()
        mydoc.CheckSpelling()
        ' A document range always ends with Word's final paragraph mark, so CR and LF are trimmed
        ' from both ends. For example, "hola" read back as "hola\r" becomes "hola".
        Dim sep As Char() = {vbCr(0), vbLf(0)}
        Resultado = mydoc.Range.Text.Trim(sep)

        mydoc.Close(SaveChanges:=False)
        objword.Quit()
        Exit Sub

Procesar_Error:
        Titulo(1) = "Corrección Ortográfica"
        Titulo(2) = Err.Number & "    " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        Cerrar_Word(objword)
    End Sub
    ''' <summary>
    ''' Declares user32 FindWindow, which looks up a top-level window by class name or title and
    ''' returns its handle as an Integer, or 0 when no match is found.
    ''' </summary>
    Public Class MyApi
        <DllImport("user32.dll", EntryPoint:="FindWindow")>
        Public Shared Function FindWindow(ByVal strClassName As String, ByVal strWindowName As String) As Integer
        End Function
    End Class
    ''' <summary>
    ''' This variant has no error handling, so any COM or clipboard failure propagates to the caller
    ''' and leaves the Word instance running.
    ''' </summary>
    Public Sub CorrectorOrtografico2(ByVal TxtEntrada As RichTextBox, ByRef TxtSalida As RichTextBox)
        'Inicia la Aplicación de Word
        Dim AppWord As Word.Application = New Word.ApplicationClass

        'Crea el Documento de Word con su correspondiente selección
        Dim wDocs As Word.Documents = AppWord.Documents
        wDocs.Add()
        ' Selecting all text changes the input box's selection as a side effect. Passing False
        ' means the clipboard data is not kept after the application exits.
        TxtEntrada.SelectAll()
        Clipboard.SetDataObject(TxtEntrada.SelectedText, False)
        AppWord.Selection.Paste()

        'Inicia la corrección
        AppWord.ActiveDocument.CheckSpelling()

        'No se necesita mostrar la App
        AppWord.Visible = False

        'Selecciona todo el texto del Documento
        AppWord.ActiveDocument.Select()
        'Copiarlo a el Portapapeles
        AppWord.Selection.Copy()

        'para Pegarlo en el TextBox solo se usa el método de la Clase de Portapapeles
        Dim A As IDataObject = Clipboard.GetDataObject
        If A.GetDataPresent(DataFormats.Text) Then TxtSalida.Text = A.GetData(DataFormats.Text)
        'Cierra los Documentos 
        AppWord.ActiveDocument.Close(SaveChanges:=False)
        'Cierra la Aplicación
        AppWord.Quit()
        AppWord = Nothing
    End Sub
    ''' <summary>
    ''' Word is late-bound through Object. objword starts as Nothing so that the Catch blocks can
    ''' always pass it to Cerrar_Word.
    ''' </summary>
    Public Sub CorrectorOrtografico3(ByVal TxtEntrada As RichTextBox, ByRef TxtSalida As RichTextBox)
        Dim objword As Object = Nothing
        Try
            If TxtEntrada.Text = "" Then Exit Sub

            ' objword is declared as Object, so the Word members used below are resolved at run time.
            objword = New Word.ApplicationClass
            Dim objDoc As Object
            Dim dataObj As IDataObject

            objDoc = objword.Documents.Add()

            With objword
                .Visible = False
                ' The value 0 is Word's normal window state. Top = -3000 then places the window
                ' above the visible screen area.
                .WindowState = 0
                .Top = -3000

            End With

            Clipboard.SetDataObject(TxtEntrada.Text)
            With objDoc
                .Content.Paste()
                .Activate()
                .CheckSpelling()
                .Content.Copy()

                dataObj = Clipboard.GetDataObject
                If dataObj.GetDataPresent(DataFormats.Text) Then
                    TxtSalida.Text = dataObj.GetData(DataFormats.Text)
                End If

                ' Marking the document as saved stops Close from prompting about unsaved changes.
                .Saved = True
                .Close()
            End With


            objword.Quit()

        Catch ex As COMException
            Cerrar_Word(objword)
            MessageBox.Show("Microsoft Word must be installed for Spell/Grammar Check to run.", "Spell Checker")
        Catch ex As Exception
            Cerrar_Word(objword)
            MessageBox.Show("An error has occured.", "Spell Checker")
        End Try

    End Sub
    ''' <summary>
    ''' Quits Word without saving and swallows every error, because it runs in error paths where
    ''' Word may already be gone or may never have started.
    ''' </summary>
    Private Sub Cerrar_Word(ByVal objword As Object)
        Try
            If objword IsNot Nothing Then objword.Quit(SaveChanges:=False)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Walks Cad1 one character at a time and builds a word until a separator appears, then passes
    ''' the word to substring with Cad2 and clears it. For "ab, c", the comma at index 2 passes
    ''' "ab", and the space at index 3 passes an empty word.
    ''' </summary>
    Private Sub Reemplaza_Texto(ByVal Cad1 As String, ByVal Cad2 As String, ByRef Resultado As String)
        Dim longitud, i As Integer
        Dim carac As String
        longitud = Cad1.Length
        i = 0
        carac = ""
        While i < longitud
            If Not Ch_Sep(Cad1, i) Then
                carac = carac & Cad1(i)
            Else
                If Not substring(carac, Cad2) Then
                End If
                carac = ""
            End If
            i = i + 1
        End While
    End Sub
    ''' <summary>
    ''' Only space, period, comma, semicolon, colon and apostrophe count as separators, so tabs and
    ''' line breaks stay inside words. The caller must keep i below the string's length.
    ''' </summary>
    Private Function Ch_Sep(ByVal Cadena As String, ByVal i As Integer) As Boolean
        'utiliado para detectar fin de palabra
        If Cadena(i) = " " Or Cadena(i) = "." Or Cadena(i) = "," Or Cadena(i) = ";" Or Cadena(i) = ":" Or Cadena(i) = "'" Then Return True Else Return False
    End Function
    ''' <summary>
    ''' This variant is the same as CorrectorOrtografico except that it sends the box's RTF string
    ''' instead of its plain text.
    ''' </summary>
    Public Sub CorrectorOrtografico4(ByVal TxtEntrada As RichTextBox, ByRef TxtSalida As RichTextBox)
        On Error GoTo Procesar_Error


        Dim objword As Word.Application
        Dim objdoc As Word.Document
        Dim objSel As Word.Selection
        Dim strtexto As String

        If TxtEntrada.Text = "" Then Exit Sub

        objword = New Word.Application

        objword.Visible = True
        objdoc = objword.Documents.Add()
        ' Writes the input box's content as an RTF file named a.rtf in the user's temporary folder
        ' and replaces any earlier copy.
        TxtEntrada.SaveFile(IO.Path.Combine(IO.Path.GetTempPath(), "a.rtf"))
        Clipboard.SetDataObject(TxtEntrada.Rtf)
        objdoc.Content.PasteAndFormat(Word.WdRecoveryType.wdFormatOriginalFormatting)
        objdoc.Activate()
        objdoc.CheckSpelling()

        objdoc.Content.Copy()
        Dim dataObj As IDataObject = Clipboard.GetDataObject
        ' The result is read back as plain text, so any formatting in Word does not reach
        ' TxtSalida.
        If dataObj.GetDataPresent(DataFormats.Text) Then
            TxtSalida.Text = dataObj.GetData(DataFormats.Text)
        End If
        objdoc.Close(SaveChanges:=False)

        objword.Quit()

        Exit Sub
Procesar_Error:
        Titulo(1) = "Corrección Ortográfica"
        Titulo(2) = Err.Number & "    " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        Cerrar_Word(objword)

    End Sub
End Module
