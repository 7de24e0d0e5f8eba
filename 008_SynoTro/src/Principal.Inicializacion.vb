' Builds and drives the two-pane folder browser of the Principal form and its startup sequence.
' InitDrives fills treeList1 with one root node per logical drive. Expanding a node fires
' treeList1_BeforeExpand, which loads its subfolders once through InitFolders, and focusing a node
' refills treeList2 with that folder's contents. init and InitPlayer read the start folder from
' Config.Ini, walk its path one segment at a time, expanding and focusing the matching nodes, then
' seed Estados(0) for the navigation history. Inicializar parses the comma-separated command line
' to choose the run mode, InicializaLoad opens a hidden Excel workbook that later steps use, and
' FormClosed quits it.
Imports System.Globalization
Imports DevExpress.XtraTreeList
Imports System.Drawing
Imports DevExpress.Utils.Drawing
Imports System.IO
Imports System.Reflection
Imports DevExpress.XtraEditors.ViewInfo
Imports DevExpress.Utils.Drawing.Helpers
Imports DevExpress.XtraTreeList.DragDrop
Imports DevExpress.XtraTreeList.Nodes
Imports System.Data
Imports System.Runtime.InteropServices
Imports DevExpress.XtraPrinting
Imports System.Drawing.Printing
Imports DevExpress.XtraBars
Imports System.Data.SqlServerCe
Partial Public Class Principal
    Inherits System.Windows.Forms.Form

    ''' <summary>The Win32 drive type code (0 unknown … 6 RAM disk), which DriveInfo.DriveType gives with the same numbers;
    ''' a root that is no drive gives 1 (no root directory), as kernel32 does.</summary>
    Public Shared Function GetDriveType(ByRef nDrive As String) As Integer
        ' Only an exact name match counts, so "C:" without its trailing backslash is not found and
        ' gives 1.
        Dim raiz As String = nDrive.Replace("\", IO.Path.DirectorySeparatorChar)
        Dim unidad As IO.DriveInfo = IO.DriveInfo.GetDrives().FirstOrDefault(Function(d) d.Name = raiz)
        Return If(unidad Is Nothing, 1, unidad.DriveType)
    End Function

    Private Sub SetDefaultCursor()
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Move and Copy load icons embedded in the assembly under the shown resource names, and None
    ''' shows the No cursor; any other effect, such as Link or Scroll, leaves the current cursor
    ''' unchanged.
    ''' </summary>
    Private Sub SetDragCursor(e As DragDropEffects)
        If e = DragDropEffects.Move Then
            Me.Cursor = New Cursor(Assembly.GetExecutingAssembly.GetManifestResourceStream("TreeListDragDrop.move.ico"))
        End If
        If e = DragDropEffects.Copy Then
            Me.Cursor = New Cursor(Assembly.GetExecutingAssembly.GetManifestResourceStream("TreeListDragDrop.copy.ico"))
        End If
        If e = DragDropEffects.None Then
            Me.Cursor = System.Windows.Forms.Cursors.No
        End If
    End Sub

    Private Function GetDragNode( _
    ByVal data As System.Windows.Forms.IDataObject) As TreeListNode

        ' Returns the node stored in the drag data under the TreeListNode type, or Nothing when
        ' the data holds none.
        Return CType(data.GetData(GetType(TreeListNode)), TreeListNode)
    End Function

    ''' <summary>
    ''' Opens the browser at the start folder: the INICIO/Path key of Config.Ini, or
    ''' Path\Componentes\Matrices when that key is empty. The first pass finds the drive root and
    ''' the second descends one folder per segment through CrearNodos, so treeList1 ends focused on
    ''' the deepest matched folder.
    ''' </summary>
    Private Sub init()

        Dim directorio As String = Path & "\Componentes\Matrices"
        Dim ini As New iniFile(Application.StartupPath & "\Config.Ini")

        ' The value assigned above is always overwritten here; the ini default "" sends the code
        ' to the fallback below.
        directorio = ini.GetString("INICIO", "Path", "")

        If directorio = "" Then
            directorio = Path.Replace("/", "\") & "\Componentes\Matrices"
        End If

        ' The added backslash ends the last segment so every inner scan stops at a separator, e.g.
        ' "C:\Prog\Matrices" becomes "C:\Prog\Matrices\".
        directorio = directorio & "\"
        Dim carpeta As String = ""
        Dim i As Integer = 0
        Dim nodo, nuevoNodo As TreeListNode
        Dim CarpetaAbierta As String

        ' carpeta is never reset, so it grows into a path prefix. With "C:\Prog\Matrices\" the
        ' first segment gives "C:\", which matches the drive node "C:\", and Exit While leaves
        ' both loops with i on that separator and nodo still holding the drive.
        While i < directorio.Length - 1

            While Not directorio.Chars(i).ToString = "\"
                carpeta = carpeta & directorio.Chars(i).ToString
                i = i + 1
            End While
            If i < directorio.Length - 1 Then carpeta = carpeta & "\"   'para que cuando son 2 puntos "..\" no lo agregue
            For Each nodo In treeList1.Nodes
                If nodo.GetDisplayText("FullName") = carpeta Or nodo.GetDisplayText("FullName") & "\" = carpeta Then
                    InitFolders(nodo.GetDisplayText("FullName"), Nothing, treeList2, True)
                    ' Expanding fires treeList1_BeforeExpand, which loads the drive's subfolders
                    ' so that CrearNodos can find them in the second pass.
                    nodo.Expanded = True
                    Exit While
                End If
            Next

            i = i + 1

        End While

        ' Skips the separator the first pass stopped on; in the example i goes from 2 to 3 and
        ' CarpetaAbierta starts as "C:\".
        i = i + 1
        CarpetaAbierta = carpeta

        ' Each turn adds one segment, e.g. "C:\Prog" and then "C:\Prog\Matrices", asks CrearNodos
        ' for that child of nodo, and then moves nodo down to it.
        While i < directorio.Length - 1

            While Not directorio.Chars(i).ToString = "\"  'este loop es para abrir igualmente el resto del path
                CarpetaAbierta = CarpetaAbierta & directorio.Chars(i).ToString
                i = i + 1
                ' Stops a segment that runs to the end of the string before Chars reads past it.
                If i > directorio.Length - 1 Then
                    Exit While
                End If
            End While
            CrearNodos(CarpetaAbierta, nodo, nuevoNodo)
            CarpetaAbierta = CarpetaAbierta & "\"
            nodo = nuevoNodo

            i = i + 1

        End While

        ' The start folder as its node names it, without the backslash added to end the scan.
        FullPath = directorio.Substring(0, directorio.Length - 1)
        treeList2.Columns(3).SortOrder = System.Windows.Forms.SortOrder.Ascending

        ' Seeds position 0 of the Estados history, which treeList1_Click extends through
        ' Agregar_Estado, and makes it current.
        Estados(0) = FullPath
        EstadoActual = 0

    End Sub

    ''' <summary>
    ''' Uses the same two-pass walk as init, but on a path made relative by removing
    ''' StartupPath\Componentes\Matrices\. Root nodes are compared after the same removal. The EBook
    ''' value is overwritten by the ini read, and the fallback is Path\Componentes\Matrices.
    ''' </summary>
    Private Sub InitPlayer()
        Dim directorio As String = Path & "\EBook"
        Dim ini As New iniFile(Application.StartupPath & "\Config.Ini")

        directorio = ini.GetString("INICIO", "Path", "")
        If directorio = "" Then
            directorio = Path & "\Componentes\Matrices"
        End If

        directorio = directorio.Replace(Application.StartupPath & "\Componentes\Matrices\", "")

        directorio = directorio & "\"
        Dim carpeta As String = ""
        Dim i As Integer = 0
        Dim nodo, nuevoNodo As TreeListNode
        Dim CarpetaAbierta As String

        While i < directorio.Length - 1

            While Not directorio.Chars(i).ToString = "\"
                carpeta = carpeta & directorio.Chars(i).ToString
                i = i + 1
            End While
            ' Unlike init, the backslash is always added, and a root matches only when its
            ' stripped FullName plus "\" equals carpeta.
            carpeta = carpeta & "\"
            For Each nodo In treeList1.Nodes
                Dim full As String = nodo.GetDisplayText("FullName").Replace(Application.StartupPath & "\Componentes\Matrices\", "")
                If full & "\" = carpeta Then
                    InitFolders(nodo.GetDisplayText("FullName"), Nothing, treeList2, True)
                    nodo.Expanded = True
                    Exit While
                End If
            Next

            i = i + 1

        End While

        i = i + 1
        CarpetaAbierta = carpeta

        While i < directorio.Length - 1

            While Not directorio.Chars(i).ToString = "\"  'este loop es para abrir igualmente el resto del path
                CarpetaAbierta = CarpetaAbierta & directorio.Chars(i).ToString
                i = i + 1
                If i > directorio.Length - 1 Then
                    Exit While
                End If
            End While
            CrearNodos(CarpetaAbierta, nodo, nuevoNodo)
            CarpetaAbierta = CarpetaAbierta & "\"
            nodo = nuevoNodo

            i = i + 1

        End While

        ' Here FullPath and Estados(0) keep the trailing backslash, which init removes.
        FullPath = directorio
        treeList2.Columns(3).SortOrder = System.Windows.Forms.SortOrder.Ascending

        Estados(0) = directorio
        EstadoActual = 0

    End Sub

    ''' <summary>
    ''' Searches only the direct children of nodo for the one whose FullName equals n. On a match it
    ''' fills treeList2, expands the node (loading its children for the next call) and focuses it,
    ''' which also fires treeList1_FocusedNodeChanged; it then returns the node in nodonuevo. With
    ''' no match nodonuevo keeps its prior value, so the caller stays on the same node. Any
    ''' exception, such as one from a Nothing nodo, is swallowed.
    ''' </summary>
    Private Sub CrearNodos(ByVal n As String, ByVal nodo As TreeListNode, ByRef nodonuevo As TreeListNode)

        Try
            For Each node As TreeListNode In nodo.Nodes
                If node.GetDisplayText("FullName") = n Then
                    InitFolders(node.GetDisplayText("FullName"), Nothing, treeList2, True)
                    node.Expanded = True
                    nodonuevo = node
                    treeList1.FocusedNode = node
                    Exit Sub
                End If
            Next

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Adds one root node per logical drive. The drive string fills both the FullName and the
    ''' Nombre values, so treeList1_GetSelectImage can look the drive up by its display name.
    ''' </summary>
    Private Sub InitDrives()
        treeList1.BeginUnboundLoad()
        Dim nodo, nuevo_nodo As TreeListNode
        nuevo_nodo = Nothing
        Try
            Dim DriveArray() As String = Directory.GetLogicalDrives().Select(Function(d) d.Replace("/", "\")).ToArray()
            Dim Drive As String
            For Each Drive In DriveArray
                ' Passing Nothing as the parent makes each drive a root node; the type "Logical
                ' Driver" is the value that GetSelectImage tests.
                nodo = treeList1.AppendNode(New Object() {Drive, Drive, "Logical Driver", Nothing, Nothing, CheckState.Unchecked}, nuevo_nodo)
                ' HasChildren shows the expand button before anything is loaded, and Tag True
                ' marks the node as not yet filled for treeList1_BeforeExpand.
                nodo.HasChildren = True
                nodo.Tag = True
                nodo.ImageIndex = 5
                nodo.SelectImageIndex = 5
            Next
        Catch
        End Try
        ' Sits outside the Try, so the unbound load is ended even when listing the drives fails.
        treeList1.EndUnboundLoad()
    End Sub

    Private Sub InitFiles(ByVal path As String, ByVal pNode As TreeListNode, ByVal tree As TreeList)


    End Sub

    ''' <summary>
    ''' Appends one node per subfolder of path under pNode, where Nothing means root level. The
    ''' value arrays follow each tree's column layout: six values for treeList2, including the type
    ''' from BuscarExt, and five for treeList1.
    ''' </summary>
    Private Sub InitFolders(ByVal path As String, ByVal pNode As TreeListNode, ByVal tree As TreeList, ByVal Mostrararchivos As Boolean)

        ' With No_Diskete set, the A:\ drive is not read at all and no unbound load is begun.
        If No_Diskete And path = "A:\" Then
            Return
        End If
        tree.BeginUnboundLoad()
        Dim nodo As TreeListNode
        Try

            Dim dInfo As DirectoryInfo
            Dim folder, folderP, ext As String
            ' In name order, as Windows lists a folder (Linux lists it in no order).
            Dim Paths() As String = System.IO.Directory.GetDirectories(path).Select(Function(d) d.Replace("/", "\").Replace("\\", "\")).OrderBy(Function(d) d, StringComparer.OrdinalIgnoreCase).ToArray()
            ' Slashes become backslashes and doubled separators collapse, so FullName values
            ' compare equal to the prefixes built by init and CrearNodos.
            For Each folderP In Paths
                ' An error on one folder, such as HasFiles being denied access, skips only that
                ' folder.
                Try
                    dInfo = New DirectoryInfo(folderP)
                    folder = dInfo.Name
                    ext = folder
                    ' Folders that EsMatriz accepts appear only in treeList2; treeList1 shows only
                    ' the others.
                    If Not EsMatriz(folderP) Or tree.Name = "treeList2" Then
                        If EsMatriz(folderP) Then
                            ' Replace drops these texts anywhere in the name, not only at its end,
                            ' so "Muros.mat" shows as "Muros". ext keeps the unchanged name for
                            ' BuscarExt.
                            folder = folder.Replace(".mat", "")
                            folder = folder.Replace(".wiz", "")
                            folder = folder.Replace(".ens", "")
                        End If
                        If tree.Name = "treeList2" Then
                            Dim TipoArchivo As String = BuscarExt(ext)
                            nodo = tree.AppendNode(New Object() {folderP, folder, "Folder", TipoArchivo, Nothing, dInfo.Attributes}, pNode)
                        Else
                            nodo = tree.AppendNode(New Object() {folderP, folder, "Folder", Nothing, dInfo.Attributes}, pNode)
                        End If
                        ' HasFiles decides whether the expand button shows, and Tag True makes the
                        ' first expansion load the children through treeList1_BeforeExpand.
                        nodo.HasChildren = HasFiles(folderP)
                        If nodo.HasChildren Then nodo.Tag = True
                    End If
                Catch
                End Try
            Next
        Catch ex As Exception
            ' Only a failure to list path itself reaches here, and it is shown as a critical
            ' message.
            Titulo(1) = "InitFolders"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")

        End Try
        If Mostrararchivos Then
            InitFiles(path, pNode, tree)
        End If
        ' Reached on every path except the No_Diskete return, so it pairs with BeginUnboundLoad.
        tree.EndUnboundLoad()

    End Sub

    ''' <summary>
    ''' Returns True when the folder holds at least one file or subfolder; an empty folder gives
    ''' False. Exceptions from unreadable folders pass to the caller.
    ''' </summary>
    Private Function HasFiles(ByVal path As String) As Boolean
        Dim files() As String
        files = System.IO.Directory.GetFiles(path)
        If files.Length > 0 Then
            Return True
        End If
        files = System.IO.Directory.GetDirectories(path)
        If files.Length > 0 Then
            Return True
        End If
        Return False
    End Function


    ''' <summary>
    ''' Quits the hidden Excel opened by InicializaLoad, calls CierraChip unless planet is set, then
    ''' saves the form's layout through Guardar_FormatoMain.
    ''' </summary>
    Private Sub Principal_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        utilsEvalXls.QuitXls()

        If Not planet Then
            CierraChip()
        End If

        Guardar_FormatoMain(Me)
    End Sub

    Private Sub CopiarMsi()
        ' Overwrite is True, so an existing file at rutaDalmeLorMsi is replaced.
        File.Copy(rutaDalmeLorMsiDll, rutaDalmeLorMsi, True)
    End Sub

    Private Sub DesinstalaMsi()
        ' Shell starts msiexec without waiting, so this returns before the uninstall ends; /x
        ' uninstalls the package and /passive shows only a progress bar.
        Shell("msiexec /x """ + rutaDalmeLorMsi + """ /passive")
    End Sub

    Private Sub InstalaMsi()
        ' /i installs the package, also unattended and without waiting.
        Shell("msiexec /i """ + rutaDalmeLorMsi + """ /passive")
    End Sub

    Private Sub ReInstalaMsi()
        ' Runs the same command as InstalaMsi.
        Shell("msiexec /i """ + rutaDalmeLorMsi + """ /passive")
    End Sub

    ''' <summary>
    ''' Sets excel2007Instalado by starting Excel through COM and reading its Version; a version of
    ''' 12 or higher, or 0, counts as installed. FechaHora is taken before CreateObject, so the loop
    ''' below kills only Excel processes started from then on and leaves instances opened earlier
    ''' running.
    ''' </summary>
    Private Sub VerificaExcel2007Instalado()
        Dim excel As Object
        Dim FechaHora As DateTime = Now()
        Dim procesos() As Process
        Dim proces As Process

        Try
            excel = CreateObject("Excel.Application")


            If Err.Number <> 0 Then
                excel2007Instalado = False
            Else
                Dim version As Integer = excel.Version
                excel2007Instalado = version >= 12 Or version = 0

            End If
        Catch ex As Exception
            Dim version As Integer = excel.Version
            excel2007Instalado = version >= 12 Or version = 0


        End Try

        excel = Nothing
        '------------------------------------un acto desesperado por matar el proceso del excel que queda abierto 15-3
        procesos = Process.GetProcessesByName("Excel")
        For Each proces In procesos ' puede suceder que haya quedado instanciado un proceso Excel de una corrida anterior de nuestra app
            If proces.StartTime >= FechaHora Then
                proces.Kill()
            End If
        Next
    End Sub


    ''' <summary>
    ''' Opens the evaluation workbook in a hidden Excel through UtilXls. Without Excel the form
    ''' closes, unless it is in eBook mode, and nothing else runs. Otherwise it sets up the
    ''' navigation buttons and custom drawing (skipped when planet is set), gets DirectorioOpus and
    ''' calls DeterminaConfReg. It copies UtilXls's culture values when malConfRegional is set.
    ''' </summary>
    Private Sub InicializaLoad()
        utilsEvalXls = New UtilXls
        utilsEvalXls.OpenHideXls(pathExcelEval)

        If Not tieneExcel Then
            If Not eBook Then
                Close()
            End If
            Exit Sub
        End If

        If Not planet Then
            Atras.Enabled = False
            Adelante.Enabled = False
            SetearBotonesBarra()
            AddHandler treeList2.CustomDrawNodeCell, AddressOf treeList2_CustomDrawNodeCell
            AddHandler treeList1.CustomDrawNodeCell, AddressOf treeList1_CustomDrawNodeCell
        End If

        ' Estado is set here and checked after DeterminaConfReg, so a False from the calls in
        ' between stops the remaining setup.
        Estado = True

        DirectorioOpus = Obtener_Directorio_Opus()

        directorioMatricesGeneradorasSQL = Application.StartupPath
        DeterminaConfReg()

        If Not Estado Then
            Exit Sub
        End If

        Wizard = False

        If utilsEvalXls.malConfRegional Then
            cambioCultureInfo = True
            oldCultureInfo = utilsEvalXls.OldCulture
            MsoLanguageIDUI = utilsEvalXls.MsoLanguageIDUI
        End If

    End Sub

    ''' <summary>
    ''' Splits Command() at commas into ArgArray(1) and ArgArray(2), uppercased and trimmed, and
    ''' returns how many arguments it found, from 0 to 2. qc is True while inside an argument; a
    ''' comma ends it, and runs of commas add no empty arguments. ArgArray must already hold index
    ''' 2, and characters are appended to whatever those slots already contain.
    ''' </summary>
    Public Function Obtener_Linea_Comando() As Integer

        Dim i As Integer = 0
        Dim qc As Boolean = False
        Dim Linea_Comando As String = Command()
        Dim caracter As Char
        Dim longitud As Integer = Len(Linea_Comando)
        Dim elemento As Integer
        For elemento = 1 To longitud
            caracter = UCase(Mid(Linea_Comando, elemento, 1))
            If caracter <> "," Then
                If Not qc Then
                    ' A third argument stops the scan, so anything after the second argument is
                    ' ignored.
                    If i = 2 Then
                        Exit For
                    End If

                    i = i + 1

                    qc = True
                End If
                ArgArray(i) = ArgArray(i) & caracter
            Else
                qc = False
            End If

        Next

        ' e.g. "obra1, C:\Obras\X" gives i = 2, ArgArray(1) "OBRA1" and, after the trim,
        ' ArgArray(2) "C:\OBRAS\X"; index 0 is never filled.
        ReDim Preserve ArgArray(i)
        For elemento = 1 To i
            ArgArray(elemento) = UCase(Trim(ArgArray(elemento)))
        Next

        Return i

    End Function

    ''' <summary>
    ''' Decides the run mode from the command line. Exactly two arguments means a project run,
    ''' unless the first is EBOOK, which hides the form and runs GenioEbook on the second argument.
    ''' Any other count, or a project that Obra_existente rejects, leaves design mode.
    ''' </summary>
    Public Sub Inicializar()

        Try
            If Not planet Then
                AsignaHandleChip(Me.Handle, 2, 0)
            End If
        Catch ex As Exception
            MsgBox("ñññ problema en asignar handle: " + ex.ToString)
        End Try

        Try
            ' Deleting a missing file is not an error, and other failures are ignored too.
            System.IO.File.Delete(Path & "\Concepto.gen")
        Catch ex As Exception
        End Try

        eBook = False

        Dim nro_parametros As Integer = Obtener_Linea_Comando()
        Ejecucion_full = nro_parametros = 2

        If Ejecucion_full Then
            Recibido_Obra = ArgArray(1)
            Recibido_Directorio = ArgArray(2)
            If Recibido_Obra = "EBOOK" Then
                eBook = True
                Me.Visible = False
            Else
                ' Falls back to design mode, with no obra, when the project file is missing.
                Ejecucion_full = Obra_existente(ArgArray(1), ArgArray(2))
                desdeOpus = Ejecucion_full
                If Not Ejecucion_full Then Recibido_Obra = "" : Recibido_Directorio = ""
            End If
        End If
        If Ejecucion_full Then
            ' ArgArray(2) is already uppercased, so the title shows the directory in capitals.
            Me.Text = "SYNOTRO - " & ArgArray(2)
        Else
            Me.Text = "SYNOTRO - Ejecución Externa a OPUS CMS"
        End If

        ' eBook runs skip reading the numeric formats; when Obra_existente rejects the project,
        ' the directory was cleared above, so this is skipped as well.
        If Recibido_Directorio <> "" And Not eBook Then
            Leer_Formatos_Numericos(Recibido_Directorio, Recibido_Obra, Decimales_Cantidad, Decimales_Precio)
        End If

        If eBook Then
            Try
                GenioEbook(Recibido_Directorio)
                ' When tieneExcel is False, QuitXls is not called.
                If Not tieneExcel Then Exit Sub

                utilsEvalXls.QuitXls()

            Catch ex As Exception

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Runs the eBook path: the same startup as the form's load through InicializaLoad, then the
    ''' Excel version check, then UsarMatriz on the folder passed as the second argument, with the
    ''' progress window hidden and desdeOpus cleared.
    ''' </summary>
    Private Sub GenioEbook(ByVal matrizRecibida As String)


        InicializaLoad()
        If Not tieneExcel Then Exit Sub


        VerificaExcel2007Instalado()

        desdeOpus = False
        muestraAvance.Hide()

        UsarMatriz(matrizRecibida)

    End Sub

    ''' <summary>
    ''' Returns True only when Dir finds directorio and that directory holds the file Obra &amp;
    ''' "P.dbf"; e.g. OBRA1 in C:\OBRAS\X needs C:\OBRAS\X\OBRA1P.dbf. Either failure shows a
    ''' warning (style 48, exclamation with OK) saying the program will run in design mode, and
    ''' returns False.
    ''' </summary>
    Private Function Obra_existente(ByVal Obra As String, ByVal directorio As String) As Boolean

        Dim archivo As String
        Obra_existente = False
        Dim path As String = Dir(directorio, FileAttribute.Directory)
        If path <> "" Then
            archivo = directorio & "\" & Obra & "P.dbf"

            Obra_existente = Dir(archivo) <> ""

            If Not Obra_existente Then
                Titulo(1) = "No existe el archivo"
                Titulo(2) = archivo
                Titulo(3) = "SynoTro se ejecutará en modo Diseño"
                mensaje = Centrar_MsgBox(Titulo, 3)
                MsgBox(mensaje, 48 + 0, "Datos de la Obra Incorrectos")
            End If
        Else
            Titulo(1) = "No existe el directorio"
            Titulo(2) = directorio
            Titulo(3) = "SynoTro se ejecutará en modo Diseño"
            mensaje = Centrar_MsgBox(Titulo, 3)
            MsgBox(mensaje, 48 + 0, "Datos de la Obra Incorrectos")
        End If
    End Function

    ''' <summary>
    ''' Maps the GetDriveType code of Path to an image index and a Spanish description; "C:\" on a
    ''' fixed disk gives code 3, so image 3 and "Disco Duro Local". Codes outside 0–6 leave both
    ''' ByRef values untouched.
    ''' </summary>
    Public Sub Obtener_datos_Unidad(ByVal Path As String, ByRef Desc As String, ByRef imagen As Integer)

        Select Case GetDriveType(Path)
            Case 0, 1
                imagen = 3
                Desc = "Dispositivo No Disponible"
            Case Is = 2
                imagen = 3
                Desc = "Disco Removible"
            Case Is = 3
                imagen = 3
                Desc = "Disco Duro Local"
            Case Is = 4
                imagen = 5
                Desc = "Unidad de Red"
            Case Is = 5
                imagen = 2
                Desc = "Unidad de CD/DVD"
            Case Is = 6
                imagen = 3
                Desc = "Disco RAM"
        End Select
    End Sub

    ''' <summary>
    ''' A non-Nothing Tag means the children have not been loaded yet. They are loaded once and the
    ''' Tag is cleared, so later expansions do not append duplicates. The toolbar buttons are
    ''' refreshed on every expansion.
    ''' </summary>
    Private Sub treeList1_BeforeExpand(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.BeforeExpandEventArgs) Handles treeList1.BeforeExpand
        If Not e.Node.Tag Is Nothing Then
            Dim curCursor As Cursor
            curCursor = Cursor.Current
            Cursor.Current = Cursors.WaitCursor
            InitFolders(e.Node.GetDisplayText("FullName"), e.Node, treeList1, False)
            e.Node.Tag = Nothing
            Cursor.Current = curCursor
        End If
        SetearBotonesBarra()
    End Sub

    Private Sub treeList1_GetSelectImage(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.GetSelectImageEventArgs) Handles treeList1.GetSelectImage
        Dim Desc As String
        Dim ImageIndex As Long
        ' Folders show image 0 when expanded and 1 when collapsed; drives use the image that
        ' Obtener_datos_Unidad picks for the drive name in Nombre; unknown types use 3.
        If e.Node.GetDisplayText("Type") = "Folder" Then
            e.NodeImageIndex = IIf(e.Node.Expanded, 0, 1)
        ElseIf e.Node.GetDisplayText("Type") = "File" Then
            e.NodeImageIndex = 14
        ElseIf e.Node.GetDisplayText("Type") = "Logical Driver" Then
            Obtener_datos_Unidad(e.Node.GetDisplayText("Nombre"), Desc, ImageIndex)
            e.NodeImageIndex = ImageIndex
        Else
            e.NodeImageIndex = 3
        End If
    End Sub

    Private Sub treeList1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles treeList1.KeyDown
        ' Enter opens a file node with its associated program, and failures such as a missing
        ' association are ignored; on other nodes Enter toggles expansion when the node has
        ' children.
        If e.KeyData = Keys.Enter Then
            If treeList1.FocusedNode.GetDisplayText("Type") = "File" Then
                Try
                    Dim proceso As New Process
                    proceso.StartInfo.FileName = treeList1.FocusedNode.GetDisplayText("FullName")
                    proceso.StartInfo.Verb = "Open"
                    proceso.StartInfo.WindowStyle = ProcessWindowStyle.Normal
                    proceso.Start()
                Catch
                End Try
            Else
                If treeList1.FocusedNode.HasChildren Then
                    treeList1.FocusedNode.Expanded = Not treeList1.FocusedNode.Expanded
                End If
            End If
        End If
    End Sub

    Private Sub treeList1_FocusedNodeChanged(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.FocusedNodeChangedEventArgs) Handles treeList1.FocusedNodeChanged
        ' treeList2 is cleared first, so losing focus leaves it empty; otherwise it shows the
        ' newly focused folder's contents.
        treeList2.Nodes.Clear()
        If IsNothing(e.Node) Then Exit Sub
        InitFolders(e.Node.GetDisplayText("FullName"), Nothing, treeList2, True)
    End Sub

    ''' <summary>
    ''' Only the first selected node is read. With no selection the exception is swallowed after
    ''' nodoAnterior has already been set. The status count covers only treeList2's top-level nodes,
    ''' which treeList1_FocusedNodeChanged fills.
    ''' </summary>
    Private Sub treeList1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles treeList1.Click
        Try
            nodoAnterior = FullPath
            FullPath = treeList1.Selection(0).GetDisplayText("FullName")
            lblNombreCarpeta.Text = treeList1.Selection(0).GetDisplayText("Nombre")
            lblNombreSubCarpeta.Text = ""
            PictureBox2.Visible = False
            StatusBarPanel1.Text = treeList2.Nodes.Count & "  Objetos"
            treeList2.Columns(3).SortOrder = System.Windows.Forms.SortOrder.Ascending
            Agregar_Estado(FullPath)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Attached in InicializaLoad only when planet is False. For the focused node it paints the
    ''' cell background, then a highlight box only as wide as the text plus one pixel, then the text
    ''' in the highlight colour; Handled stops the default drawing. Other nodes are drawn normally.
    ''' </summary>
    Private Sub treeList1_CustomDrawNodeCell(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.CustomDrawNodeCellEventArgs)
        Dim tree As TreeList = CType(sender, TreeList)
        If e.Node Is tree.FocusedNode Then
            e.Graphics.FillRectangle(System.Drawing.SystemBrushes.ControlLightLight, e.Bounds)
            Dim rect As New Rectangle(e.EditViewInfo.ContentRect.Left, e.EditViewInfo.ContentRect.Top, Convert.ToInt32(e.Graphics.MeasureString(e.CellText, e.Appearance.Font).Width + 1), e.EditViewInfo.ContentRect.Height)
            e.Graphics.FillRectangle(System.Drawing.SystemBrushes.Highlight, rect)
            e.Graphics.DrawString(e.CellText, e.Appearance.Font, System.Drawing.SystemBrushes.HighlightText, rect.X, rect.Y)
            e.Handled = True
        End If
    End Sub

End Class
