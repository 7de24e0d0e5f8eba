' Copies, backs up, creates and moves matrix items, which live on disk as folders ending in .mat,
' .wiz, .ens or .pry and appear as nodes in two tree lists. treeList1 holds the folder tree, and
' treeList2 lists the contents of the folder selected in treeList1. CopiarMatriz and Crear_Carpeta
' pick names that do not clash and append nodes to treeList2. Respaldar_Seleccion sends each
' chosen folder through Respaldar_Carpeta into a single zip, along with Obras.txt and RootDir.txt
' written in the temp folder. The drag-drop handlers move or copy folders on disk and then rebuild
' the affected nodes with InitFolders.
Imports DevExpress.XtraTreeList.Nodes
Imports System.IO
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.XtraEditors
Imports FoxPro

Imports DevExpress.XtraTreeList
Imports System.Math
Imports DevExpress.XtraBars
Imports System.Drawing.Bitmap
Imports System.ComponentModel
Imports System.Text
Imports DevExpress.XtraGrid.Views.Base

Partial Public Class Principal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the matrix folder at filename into a folder picked through the save dialog: its files
    ''' first, then each subfolder through Copiar_Carpeta. The new name takes the source's kind, so
    ''' with a .wiz or .ens source a ".mat" in the typed name becomes that suffix. filename must be
    ''' at least four characters long, or the Substring at the suffix test throws.
    ''' </summary>
    Private Sub CopiarMatriz(filename As String)
        treeList2.Columns(3).SortOrder = SortOrder.None
        SaveFileDialog1.Title = "Ingrese el nombre de la matriz"
        SaveFileDialog1.Filter = "Archivos de Matriz (*.mat;*.ens)|*.mat;*.ens"
        SaveFileDialog1.FileName = ""
        If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' Forward slashes become backslashes, so the name arithmetic below can treat every
            ' separator as a backslash.
            SaveFileDialog1.FileName = SaveFileDialog1.FileName.Replace("/", "\")
            Dim nombreMatrizD As String
            Dim dfuente As String
            Dim ddestino As String
            Dim nombreMatrizFuente As String
            Dim nombreSinExt As String
            Dim cont As Integer = 2
            nombreMatrizD = ObtenerNombreMatriz(SaveFileDialog1.FileName)
            If filename.Substring(filename.Length - 4, 4) = ".wiz" Then
                nombreMatrizD = nombreMatrizD.Replace(".mat", ".wiz")
            ElseIf filename.Substring(filename.Length - 4, 4) = ".ens" Then
                nombreMatrizD = nombreMatrizD.Replace(".mat", ".ens")
            End If
            ' Cutting the chosen name from the end of the full path leaves the folder with its
            ' trailing backslash, so ddestino + name rebuilds a full path.
            ddestino = SaveFileDialog1.FileName.Substring(0, SaveFileDialog1.FileName.Length - ObtenerNombreMatriz(SaveFileDialog1.FileName).Length)
            nombreMatrizFuente = ObtenerNombreMatriz(filename)
            ' Removing the source's name from its path leaves the source's parent folder, which is
            ' compared with ddestino further down.
            dfuente = filename.Replace(nombreMatrizFuente, "")
            Dim nombreDestino As String = ddestino + nombreMatrizD
            ' On a clash the name tries "Copiade" first and then "Copia2de", "Copia3de" and so on;
            ' cont starts at 2. Example: if A.mat and CopiadeA.mat both exist, the copy becomes
            ' Copia2deA.mat.
            If Directory.Exists(nombreDestino) Then
                nombreSinExt = nombreMatrizD
                nombreMatrizD = "Copiade" + nombreMatrizD
                Do While Directory.Exists(ddestino + nombreMatrizD) = True
                    nombreMatrizD = "Copia" + CStr(cont) + "de" + nombreSinExt
                    cont = cont + 1
                Loop
            End If
            Dim FileName1 As String
            MkDir(ddestino + nombreMatrizD)
            ' Dir with the Archive attribute also returns files that have no attributes. Each
            ' Dir() with no argument returns the next match, and an empty string ends the loop.
            ' File.Exists keeps only real files.
            FileName1 = Dir(dfuente & nombreMatrizFuente + "\", FileAttribute.Archive)
            Do While FileName1 <> "" ' Start the loop.
                If File.Exists(dfuente & nombreMatrizFuente & "\" & FileName1) Then
                    CopiarArchivo(dfuente & nombreMatrizFuente & "\" & FileName1, ddestino & nombreMatrizD & "\" & FileName1)
                End If
                FileName1 = Dir()
            Loop
            'Copio todas las subcarpetas
            FileName1 = Dir(dfuente + nombreMatrizFuente + "\", FileAttribute.Directory)
            ' With the Directory attribute, Dir also returns plain files, so Directory.Exists
            ' keeps the loop to subfolders.
            Do While FileName1 <> "" ' Start the loop.
                If Directory.Exists(dfuente & nombreMatrizFuente & "\" & FileName1) Then
                    Copiar_Carpeta(dfuente & nombreMatrizFuente & "\" & FileName1, ddestino & nombreMatrizD & "\" & FileName1, True)
                End If
                FileName1 = Dir() ' Get next subdirectory.
            Loop
            ' A node is appended to treeList2 only when the copy lands in the source's own folder;
            ' a copy made anywhere else adds no node.
            If ddestino = dfuente Then
                Dim fullname As String
                Dim ext As String
                Dim NombreTree As String
                fullname = ddestino + nombreMatrizD
                ext = BuscarExt(nombreMatrizD)
                ' The display name drops the kind suffixes, so CopiadeA.mat shows as CopiadeA. The
                ' last Replace removes "pry" wherever it occurs in the name.
                NombreTree = nombreMatrizD.Replace(".mat", "")
                NombreTree = NombreTree.Replace(".wiz", "")
                NombreTree = NombreTree.Replace(".ens", "")
                NombreTree = NombreTree.Replace("pry", "")
                ' Node values follow the order full path, display name, "File", extension code, 0,
                ' which Crear_Carpeta also uses.
                Nueva = treeList2.AppendNode(New Object() {fullname, NombreTree, "File", ext, 0}, CType(Nothing, TreeListNode))
                Nueva.HasChildren = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps the last four characters of a name to an extension code. A name of four characters or
    ''' fewer, or one with an unknown suffix, counts as a folder. Example: "A.mat" gives MatrizExt,
    ''' while ".mat" alone gives CarpetaExt.
    ''' </summary>
    Private Function BuscarExt(nombre As String) As String

        If Not nombre.Length > 4 Then
            Return CarpetaExt
        Else
            If nombre.Substring(nombre.Length - 4) = ".mat" Then
                Return MatrizExt
            ElseIf nombre.Substring(nombre.Length - 4) = ".wiz" Then
                Return WizardExt
            ElseIf nombre.Substring(nombre.Length - 4) = ".ens" Then
                Return EnsambladoExt
            ElseIf nombre.Substring(nombre.Length - 4) = ".pry" Then
                Return ProyectoExt
            Else
                Return CarpetaExt
            End If
        End If

    End Function

    ''' <summary>
    ''' Copies only the top-level files of the sibling folder named with an "IMG" suffix into the
    ''' destination's IMG folder, creating that folder if needed. It does nothing when the source
    ''' has no IMG folder, and it reports any exception in a message box without rethrowing it.
    ''' </summary>
    Private Sub CopiarCarpetaImagenesItems(Dfuente As String, Ddestino As String, NombreMatrizF As String, nombreMatrizD As String)
        Dim dirImagenesI As String
        Dim dirImagenesD As String
        Dim fileName As String
        Try
            dirImagenesI = Dfuente + NombreMatrizF + "IMG"
            dirImagenesD = Ddestino + nombreMatrizD + "IMG"
            If Directory.Exists(dirImagenesI) Then
                If Not Directory.Exists(dirImagenesD) Then
                    MkDir(dirImagenesD)
                End If
                fileName = Dir(dirImagenesI + "\", FileAttribute.Archive)

                Do While fileName <> "" ' Start the loop.
                    If File.Exists(dirImagenesI & "\" & fileName) Then
                        CopiarArchivo(dirImagenesI & "\" & fileName, dirImagenesD & "\" & fileName)
                    End If
                    fileName = Dir()
                Loop

            End If
        Catch ex As Exception
            ' Titulo(1) and Titulo(2) are the two lines that Centrar_MsgBox lays out for the
            ' message box; every error handler here follows this pattern.
            Titulo(1) = "CopiarCarpetaImagenesItems"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    ''' <summary>
    ''' Zips the folder of each selected treeList2 node, then each grid row whose Respaldar column
    ''' is True, all into the one chosen archive. ValidoTodo starts False and only Respaldar_Carpeta
    ''' sets it, so each loop stops at the first failure. If the dialog is cancelled, the code falls
    ''' through to the error message.
    ''' </summary>
    Public Sub Respaldar_Seleccion(Mail As Boolean, Obras As DevExpress.XtraGrid.Views.Grid.GridView)
        Dim DirSel As String
        Dim Ciclo As Integer
        Dim ValidoTodo As Boolean
        Dim Tipo As String
        Dim RootDir As String
        Dim RutaArchivo As String
        SaveFileDialog1.Title = "Ingrese nombre de Archivo de Respaldo"
        SaveFileDialog1.Filter = "Archivo de Respaldo *.zip|*.zip"
        SaveFileDialog1.FileName = ""
        If SaveFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            RutaArchivo = SaveFileDialog1.FileName.Trim
            For Ciclo = 0 To treeList2.Selection.Count - 1
                DirSel = treeList2.Selection(Ciclo).GetDisplayText("FullName2")
                ' Each call overwrites ValidoTodo, so after the loop it reflects the last folder
                ' processed.
                Respaldar_Carpeta(DirSel, RutaArchivo, ValidoTodo)
                Tipo = "carpeta"
                If ValidoTodo = False Then Exit For
            Next
            ' The temp file is written to the temporary folder. Each backed-up row adds two lines: the
            ' Obra name, then its Directorio.
            Dim RutaArchivoTemp As String = IO.Path.GetTempPath() & "Obras.txt"
            Dim myStream As IO.Stream
            ' Obras.txt is created and zipped whenever the dialog is confirmed, and it stays empty
            ' when Obras is Nothing or no row is marked.
            myStream = System.IO.File.Create(RutaArchivoTemp)
            Dim SW1 As New System.IO.StreamWriter(myStream, System.Text.ASCIIEncoding.ASCII)
            If Not IsNothing(Obras) Then
                For j As Integer = 0 To Obras.RowCount - 1
                    If Obras.GetDataRow(j)("Respaldar") = True Then
                        Respaldar_Carpeta(Obras.GetDataRow(j)("Directorio") & "", RutaArchivo, ValidoTodo)
                        SW1.WriteLine(Obras.GetDataRow(j)("Obra") & "")
                        SW1.WriteLine(Obras.GetDataRow(j)("Directorio") & "")
                    End If
                    If ValidoTodo = False Then Exit For
                Next
            End If

            SW1.Close()

            ' The archive path goes to ZipearArchivo without ".zip", the same form
            ' Respaldar_Carpeta passes to the zip helpers.
            ZipearArchivo(RutaArchivoTemp, RutaArchivo.Replace(".zip", ""))
            Kill(RutaArchivoTemp)
        End If

        ' After a successful backup, RootDir.txt is written once more with the parent folder of
        ' the first selected node and added after the per-folder copies written by
        ' Respaldar_Carpeta.
        If ValidoTodo = True Then
            If treeList2.Selection.Count > 0 Then
                DirSel = treeList2.Selection(0).GetDisplayText("FullName2")
                If Obtener_directorio(DirSel, RootDir) Then
                    Dim RutaArchivoTemp As String = IO.Path.GetTempPath() & "RootDir.txt"
                    Dim myStream As IO.Stream
                    myStream = System.IO.File.Create(RutaArchivoTemp)
                    Dim SW1 As New System.IO.StreamWriter(myStream, System.Text.ASCIIEncoding.ASCII)
                    SW1.WriteLine(RootDir)
                    SW1.Close()
                    ZipearArchivo(RutaArchivoTemp, RutaArchivo.Replace(".zip", ""))
                    Kill(RutaArchivoTemp)
                End If
            End If

            ' With Mail True, no confirmation is shown; the zip path goes to Enviar_Mail with an
            ' empty first argument, and focus then returns to the form.
            If Mail = False Then
                Titulo(1) = "El respaldo de la " & Tipo
                Titulo(2) = "ha concluido con éxito"
                mensaje = Centrar_MsgBox(Titulo, 2)
                MsgBox(mensaje, MsgBoxStyle.Information, "Respaldo de " & Tipo)
            Else
                Dim msg As String
                msg = "Adjunto se envía archivo de respaldo de matrices de SynoTro. Para incorporarlas a su sistema debe utilizar la opción " & Chr(34) & "Restaurar" & Chr(34) & " Disponible en SynoTro"
                Enviar_Mail("", "Matrices de SynoTro", msg, RutaArchivo)
                Focus()
            End If
        Else
            Titulo(1) = "El respaldo de la " & Tipo
            Titulo(2) = "ha concluido con error"
            mensaje = Centrar_MsgBox(Titulo, 2)
            MsgBox(mensaje, MsgBoxStyle.Critical, "Respaldo de " & Tipo & " con ERROR")
        End If
    End Sub

    ''' <summary>
    ''' Zips the whole folder into Destino, then adds RootDir.txt holding the folder's own path.
    ''' Estado becomes True only when every step finishes; any runtime error jumps to ErrorCarpeta,
    ''' which sets Estado False without showing a message.
    ''' </summary>
    Private Sub Respaldar_Carpeta(Directorio As String, Destino As String, ByRef Estado As Boolean)
        On Error GoTo ErrorCarpeta
        Dim RutaArchivoTemp As String
        Dim myStream As IO.Stream
        Dim SW1 As System.IO.StreamWriter
        If File.Exists(Destino) Then
        End If
        Destino = Destino.Replace(".zip", "")
        ZipearDirectorio(Directorio, Destino, True)
        'Guardo en el archivo el directorio del Directorio.Ese directorio no se mapea desde el Zip
        RutaArchivoTemp = IO.Path.GetTempPath() & "RootDir.txt"
        myStream = System.IO.File.Create(RutaArchivoTemp)
        SW1 = New System.IO.StreamWriter(myStream, System.Text.ASCIIEncoding.ASCII)
        SW1.WriteLine(Directorio)
        SW1.Close()
        ZipearArchivo(RutaArchivoTemp, Destino)
        Kill(RutaArchivoTemp)
        Estado = True
        Exit Sub
ErrorCarpeta:
        Estado = False
    End Sub

    ''' <summary>
    ''' Zips the files that share the matrix's base path. Example: origen C:\M\A.mat gives
    ''' C:\M\A.dbf, A.FPT, A.mat, ACTL.dbf, ACTL.FPT and A.img, which are always attempted. It also
    ''' adds A.wiz and the folder's Imagenesdinamicas.gif when they exist, the AIMG folder, and the
    ''' images listed in the control table. The first error sets Estado False and skips the
    ''' remaining steps.
    ''' </summary>
    Private Sub Respaldar_matriz(origen As String, Destino As String, ByRef Estado As Boolean)
        On Error GoTo ErrorMatriz
        Dim Archivo As String
        If File.Exists(Destino) Then
        End If
        Destino = Destino.Replace(".zip", "")
        origen = origen.Replace(".mat", "")
        Archivo = origen & ".dbf"
        ZipearArchivo(Archivo, Destino)
        Archivo = origen & ".FPT"
        ZipearArchivo(Archivo, Destino)
        Archivo = origen & ".mat"
        ZipearArchivo(Archivo, Destino)
        Archivo = origen & "CTL.dbf"
        ZipearArchivo(Archivo, Destino)
        Archivo = origen & "CTL.FPT"
        ZipearArchivo(Archivo, Destino)
        Archivo = origen & ".img"
        ZipearArchivo(Archivo, Destino)
        Archivo = origen & ".wiz"
        If File.Exists(Archivo) Then
            ZipearArchivo(Archivo, Destino)
        End If
        ' Cutting the matrix name from the end of origen leaves its folder with the trailing
        ' backslash, so the gif is looked up beside the matrix.
        Archivo = origen.Substring(0, origen.Length - ObtenerNombreMatriz(origen).Length) & "Imagenesdinamicas.gif"
        If File.Exists(Archivo) Then
            ZipearArchivo(Archivo, Destino)
        End If
        Archivo = origen & "IMG" & "\"
        If Directory.Exists(Archivo) Then
            ZipearDirectorio(Archivo, Destino, True)
        End If

        Comprimir_Imagenes(origen, Destino)

        Estado = True
        Exit Sub
ErrorMatriz:
        Estado = False
        Exit Sub
    End Sub

    ''' <summary>
    ''' Reads the Items column of the rows tagged 'PictureBox' in the FoxPro table Matriz &amp;
    ''' "CTL", addressed by full path inside backticks, and zips each named file from the matrix's
    ''' folder. Example: Matriz C:\M\A gives table C:\M\ACTL, and an Items value of foto.jpg gives
    ''' C:\M\foto.jpg. Rows where Items is null are skipped.
    ''' </summary>
    Private Sub Comprimir_Imagenes(Matriz As String, ArchivoZip As String)
        Dim SQL As String
        Dim conn2 As OleDbConnection
        Dim conn As New OleDb.OleDbConnection
        Dim ds As DataSet
        Dim dt As DataTable
        Dim i As Int32
        Dim matrizCTL As String
        Dim archivoImagen As String
        Dim directorio As String
        If Obtener_directorio(Matriz, directorio) Then
            matrizCTL = Matriz & "CTL"
            Fox_Conexion_Nueva(directorio, conn2, True)
            SQL = "SELECT Items FROM `" & matrizCTL & "` WHERE tag = 'PictureBox'"
            LLenar_DataSet(ds, "Control", SQL, conn2, dt, False, True)

            For i = 0 To dt.Rows.Count - 1
                If Not IsDBNull(dt.Rows(i)("Items")) Then
                    archivoImagen = dt.Rows(i)("Items")
                    ZipearArchivo(directorio & "\" & archivoImagen, ArchivoZip)
                End If
            Next
            ' The data set and both connections are closed only on the path where the folder was
            ' found.
            Cerrar_DataSet(ds, True)
            Conexion_Cerrar(conn2, True)
            Conexion_Cerrar(conn, True)
        End If

    End Sub

    ''' <summary>
    ''' Returns the text before the last backslash, without the backslash: C:\M\A.mat gives C:\M. A
    ''' path with no backslash makes LastIndexOf return -1, and Mid rejects the negative length, so
    ''' the function returns False. A Nothing path also returns False.
    ''' </summary>
    Private Function Obtener_directorio(matriz As String, ByRef directorio As String) As Boolean
        On Error GoTo NoPudoObtenerDirectorio
        directorio = Mid(matriz, 1, matriz.LastIndexOf("\"))
        Return True
NoPudoObtenerDirectorio:
        Return False
    End Function


    ''' <summary>
    ''' Adds a node with a free name for a folder ("C"), matrix ("M"), wizard ("W") or assembly
    ''' ("E") at the root of treeList2. A folder node is also added under treeList1's selected node.
    ''' The new node is then selected, focused and stored in NodoMatriz, and the name editor opens.
    ''' This method adds tree nodes only and creates nothing on disk.
    ''' </summary>
    Public Sub Crear_Carpeta(Tipo As String)
        treeList2.Columns(3).SortOrder = SortOrder.None
        Dim NodoPadre As DevExpress.XtraTreeList.Nodes.TreeListNode = Nothing
        Dim ArchivoTemp As String
        Dim NombreNovedad As String = "Nueva Carpeta"
        Dim Numero As Int32 = 1
        Dim Fi As FileInfo
        Dim NombreArchivo As String
        Dim NodoModelo As DevExpress.XtraTreeList.Nodes.TreeListNode
        Try

            Select Case Tipo
                Case "C"
                    NombreArchivo = "Nueva Carpeta"
                Case "M"
                    NombreArchivo = "Matriz.mat"
                    NombreNovedad = "Matriz"
                Case "W"
                    NombreArchivo = "Wizard.wiz"
                    NombreNovedad = "Wizard"
                Case "E"
                    NombreArchivo = "Ensamblado.ens"
                    NombreNovedad = "Ensamblado"
            End Select
            ' Example: if Matriz.mat exists, the loop tries Matriz1.mat and leaves Numero at 2; if
            ' that name is free, the number check further down turns NombreNovedad into "Matriz1",
            ' so the path becomes FullPath\Matriz1.mat.
            Do While Directory.Exists(FullPath & "\" & NombreArchivo)
                NombreArchivo = NombreNovedad & Numero
                If Tipo = "M" Then
                    NombreArchivo = NombreArchivo & ".mat"
                End If
                If Tipo = "W" Then
                    NombreArchivo = NombreArchivo & ".wiz"
                End If
                If Tipo = "E" Then
                    NombreArchivo = NombreArchivo & ".ens"
                End If
                Numero = Numero + 1
            Loop
            'Si Cambié el nombre, le agrego un número a lo que sigue.
            If Numero > 1 Then NombreNovedad = NombreNovedad & (Numero - 1)
            ' The path is rebuilt from NombreNovedad rather than NombreArchivo, with the kind's
            ' suffix added for M, W and E.
            ArchivoTemp = FullPath & "\" & NombreNovedad
            If Tipo = "M" Then
                ArchivoTemp = ArchivoTemp & ".mat"
            End If
            If Tipo = "W" Then
                ArchivoTemp = ArchivoTemp & ".wiz"
            End If
            If Tipo = "E" Then
                ArchivoTemp = ArchivoTemp & ".ens"
            End If
            Select Case Tipo
                Case "C"
                    Nueva = treeList2.AppendNode(New Object() {ArchivoTemp, NombreNovedad, "Folder", CarpetaExt, 0}, NodoPadre)
                    NodoModelo = treeList1.AppendNode(New Object() {ArchivoTemp, NombreNovedad, "Folder", 0}, treeList1.Selection(0))
                Case "M"
                    Nueva = treeList2.AppendNode(New Object() {ArchivoTemp, NombreNovedad, "File", MatrizExt, 0}, NodoPadre)
                Case "W"
                    Nueva = treeList2.AppendNode(New Object() {ArchivoTemp, NombreNovedad, "File", WizardExt, 0}, NodoPadre)
                Case "E"
                    Nueva = treeList2.AppendNode(New Object() {ArchivoTemp, NombreNovedad, "File", EnsambladoExt, 0}, NodoPadre)
                Case "P"
                    Nueva = treeList2.AppendNode(New Object() {ArchivoTemp, NombreNovedad, "File", ProyectoExt, 0}, NodoPadre)

            End Select

            ' HasChildren False keeps the new node from showing an expand button.
            Nueva.HasChildren = False
            If Tipo = "C" Then
                NodoModelo.HasChildren = False
            End If
            IsKeyboardActivation = True
            treeList2.Selection.Clear()
            treeList2.Selection.Add(Nueva)
            treeList2.FocusedNode = Nueva
            NodoMatriz = Nueva
            ' The StateChanged handler is attached before ShowEditor opens the in-place editor on
            ' the focused node, the same sequence Renombrar uses.
            AddHandler treeList2.StateChanged, AddressOf nodosStateChanged
            treeList2.FocusedNode.Nodes.TreeList.ShowEditor()
        Catch ex As Exception
            Titulo(1) = "Crear Matriz"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub
    ''' <summary>
    ''' Checks the last four characters only: .mat, .ens and .pry count, .wiz does not.
    ''' Strings.Right returns the whole string when it is shorter than four characters.
    ''' </summary>
    Public Function EsMatriz(Nombre As String) As Boolean
        Dim mat As Boolean
        mat = (Strings.Right(Nombre, 4) = ".mat") Or (Strings.Right(Nombre, 4) = ".ens") Or (Strings.Right(Nombre, 4) = ".pry")
        Return mat
    End Function
    ''' <summary>
    ''' Removes characters from the end until it reaches a backslash, which it keeps: C:\M\A.mat
    ''' gives C:\M\. Index 0 is never removed, so "abc" with no backslash gives "a".
    ''' </summary>
    Private Function RemplazarNombreVacio(path As String) As String
        Dim pathNuevo As String
        Dim i As Int32
        pathNuevo = path
        i = path.Length() - 1
        Do While i > 0 And path(i) <> "\"
            pathNuevo = pathNuevo.Remove(i, 1)
            i = i - 1
        Loop
        Return pathNuevo
    End Function

    ''' <summary>
    ''' The flags are set before CrearEnsamblado, which reads Wizard and Ensamblado to choose the
    ''' node's image.
    ''' </summary>
    Private Sub BtnEnsamblado_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BtnEnsamblado.ItemClick
        creandoMatriz = True
        Wizard = False
        Ensamblado = True
        CrearEnsamblado()
    End Sub

    ''' <summary>
    ''' Empties the four shared collections, then lets Crear_Carpeta("E") add and select the node.
    ''' Selection(0) is therefore the new node when its image index is set.
    ''' </summary>
    Public Sub CrearEnsamblado()
        Limpiar_Coleccion(ColeccionPuntos)
        Limpiar_Coleccion(ColeccionPuntos_Padres)
        Limpiar_Coleccion(DatosControles)
        Limpiar_Coleccion(DatosImagenes)
        Dim Fi As FileInfo
        Dim NombreArchivo As String
        Dim NodoModelo As DevExpress.XtraTreeList.Nodes.TreeListNode = Nothing
        Try
            Crear_Carpeta("E")
            treeList2.FocusedNode.Nodes.TreeList.ShowEditor()
            ' Image index 7 marks a wizard and 15 an assembly.
            If Wizard = True Then treeList2.Selection(0).ImageIndex = 7
            If Ensamblado = True Then treeList2.Selection(0).ImageIndex = 15
        Catch ex As Exception
            Titulo(1) = "CrearEnsamblado"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
        End Try
    End Sub
    ''' <summary>
    ''' A drop onto treeList2 does nothing; the handler returns at once.
    ''' </summary>
    Private Sub treeList2_DragDrop(sender As Object, e As DragEventArgs) Handles treeList2.DragDrop
        Exit Sub
ErrorFuncion:
        Dim NumeroError As Int32 = Err.Number
        Titulo(1) = "treeList2_DragDrop"
        Titulo(2) = Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub
    ''' <summary>
    ''' Handles two cases. When the drag comes from treeList2 (tree is "Treelist2"), it moves or
    ''' copies that tree's first selected item into the folder of the treeList1 node under the
    ''' cursor and reloads both trees. Otherwise it moves a treeList1 node's folder under the target
    ''' node. Runtime error 91 resumes at the next statement, and any other error is reported.
    ''' </summary>
    Private Sub treeList1_DragDrop(sender As Object, e As DragEventArgs) Handles treeList1.DragDrop
        Dim newPath As String
        Dim hitTest As TreeListHitInfo
        Dim parent As TreeListNode
        Dim dropNode As TreeListNode
        Dim dragNode As TreeListNode
        Dim ext As String
        Dim tempDropNode As TreeListNode
        Dim hitInf As TreeListNode
        On Error GoTo ErroresIn
        If Not IsNothing(PictureBox2.Image) Then PictureBox2.Image.Dispose() : PictureBox2.Image = Nothing

        If tree = "Treelist2" Then
            ' DragEventArgs gives screen coordinates, so PointToClient converts them before the
            ' hit test finds the target node.
            hitTest = treeList1.GetHitInfo(treeList1.PointToClient(New Point(e.X, e.Y)))
            parent = hitTest.Node
            tempDropNode = treeList2.Selection(0)
            dropNode = treeList1.Selection(0)
            treeList1.Selection.Clear()
            ' Making the target the only selection lets the reload below refill treeList2 from the
            ' drop target.
            treeList1.Selection.Add(parent)
            ext = tempDropNode.GetDisplayText("Extension")
            Select Case ext
                Case MatrizExt
                    ext = ".mat"
                Case WizardExt
                    ext = ".wiz"
                Case EnsambladoExt
                    ext = ".ens"
                Case ProyectoExt
                    ext = ""
            End Select
            ' Nombre2 holds the name without its extension, so for .mat and .ens names the suffix mapped
            ' above is added back to build the destination folder name; a .pry name keeps its own (InitFolders
            ' shows it whole), so its kind adds none.
            If EsMatriz(tempDropNode.GetDisplayText("FullName2")) Then
                newPath = parent.GetDisplayText("FullName") & "\" & tempDropNode.GetDisplayText("Nombre2") & ext
            Else
                newPath = parent.GetDisplayText("FullName") & "\" & tempDropNode.GetDisplayText("Nombre2")
            End If
            If Not Directory.Exists(newPath) Then
                ' KeyState 8 is the Ctrl key alone, so a Ctrl-drop copies and any other drop
                ' moves.
                If e.KeyState = 8 Then
                    Copiar_Carpeta(tempDropNode.GetDisplayText("FullName2"), newPath, False)
                Else
                    Directory.Move(tempDropNode.GetDisplayText("FullName2"), newPath)
                End If
            Else
                If e.KeyState = 8 Then
                    Select Case MsgBox("Esta carpeta ya contiene esa carpeta o archivo.Desea copiar la carpeta o archivo de todas formas ?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Eliminar")
                        Case MsgBoxResult.Yes
                            ' When the target exists and the user answers Yes, it is deleted
                            ' recursively before the copy or move; answering No changes nothing on
                            ' disk.
                            Directory.Delete(newPath, True)
                            Copiar_Carpeta(tempDropNode.GetDisplayText("FullName2"), newPath, False)
                    End Select
                Else
                    Select Case MsgBox("Esta carpeta ya contiene esa carpeta o archivo.Desea mover la carpeta o archivo de todas formas ?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Eliminar")
                        Case MsgBoxResult.Yes
                            Directory.Delete(newPath, True)
                            Directory.Move(tempDropNode.GetDisplayText("FullName2"), newPath)
                    End Select
                End If
            End If

            ' treeList2 is refilled from the target folder, then the target's children and the old
            ' selection's children in treeList1 are rebuilt, so both source and target show their
            ' new contents.
            treeList2.ClearNodes()
            InitFolders(treeList1.Selection(0).GetDisplayText("FullName"), Nothing, treeList2, True)

            treeList2.Selection.Clear()
            hitInf = treeList1.Selection(0)
            treeList1.Selection(0).Nodes.Clear()
            InitFolders(hitInf.GetDisplayText("FullName"), hitInf, treeList1, False)
            dropNode.Nodes.Clear()
            InitFolders(dropNode.GetDisplayText("FullName"), dropNode, treeList1, False)

        Else
            hitTest = treeList1.GetHitInfo(treeList1.PointToClient(New Point(e.X, e.Y)))
            parent = hitTest.Node
            dragNode = GetDragNode(e.Data)
            dropNode = dragNode.ParentNode
            ' The new path is built from the node's Nombre column under the target's FullName.
            newPath = parent.GetDisplayText("FullName") & "\" & dragNode.GetDisplayText("Nombre")
            If Not Directory.Exists(newPath) Then
                Directory.Move(dragNode.GetDisplayText("FullName"), newPath)
            Else
                Select Case MsgBox("Esta carpeta ya contiene esa carpeta o archivo.Desea mover la carpeta o archivo de todas formas ?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Eliminar")
                    Case MsgBoxResult.Yes
                        Directory.Delete(newPath, True)
                        Directory.Move(dragNode.GetDisplayText("FullName"), newPath)
                    Case MsgBoxResult.No
                End Select
            End If
            ' The dragged node keeps its place in the tree; only its FullName value changes to the
            ' new path.
            dragNode.SetValue("FullName", newPath)

        End If
        If Not IsNothing(PictureBox2.Image) Then PictureBox2.Image.Dispose() : PictureBox2.Image = Nothing
        ' Ascending order on the fourth column is restored here, after CopiarMatriz and
        ' Crear_Carpeta turned it off.
        treeList2.Columns(3).SortOrder = SortOrder.Ascending
        Exit Sub
ErroresIn:
        Select Case Err.Number
            ' Error 91 is the runtime's "object variable not set"; Resume Next skips the failing
            ' statement and carries on with the next.
            Case 91
                Resume Next
        End Select
        Titulo(1) = "treeList1_DragDrop"
        Titulo(2) = Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    Private Sub treeList1_DragEnter(sender As Object, e As DragEventArgs) Handles treeList1.DragEnter
        ' The Move effect is always offered; whether the drop copies or moves is decided later
        ' from KeyState.
        e.Effect = DragDropEffects.Move
    End Sub
    Private Sub CambiarNombre_ItemClick(sender As Object, e As ItemClickEventArgs) Handles CambiarNombre.ItemClick
        Renombrar()
    End Sub
    ''' <summary>
    ''' Runs only when treeList2 has nodes; it then opens the in-place editor on the focused node
    ''' after setting the flags the state handler reads.
    ''' </summary>
    Private Sub Renombrar()
        If treeList2.Nodes.Count > 0 Then
            EditandoNombre = True
            IsKeyboardActivation = True
            AddHandler treeList2.StateChanged, AddressOf nodosStateChanged
            treeList2.FocusedNode.Nodes.TreeList.ShowEditor()

        End If
    End Sub

End Class
