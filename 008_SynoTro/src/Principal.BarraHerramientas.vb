' Toolbar handlers of the main form that manage the matrices and folders listed in treeList2:
' creating, renaming, modifying, using, copying, deleting, attaching images, backing up and
' restoring. Creating starts when a button handler sets the shared flags (creandoMatriz, Wizard,
' Ensamblado) and calls the create routine. nodosStateChanged then runs as a temporary
' StateChanged handler on treeList2. When the editor for the new node Nueva closes, it checks the
' typed name, makes the folder, and for files builds the matrix through Crea_Matriz_En_Directorio.
' After each change, SetearBotonesBarra enables or disables the buttons to match the current
' selection.
Imports System.Text
Imports System.Deployment.Application
Imports FoxPro
Imports Microsoft.Win32
Imports System.Xml.Serialization
Imports System.IO
Imports DevExpress.XtraEditors

Partial Public Class Principal
    Inherits System.Windows.Forms.Form

#Region "Variables"
#End Region

    ''' <summary>
    ''' Deletes six fixed bitmap files in the startup folder and the six files named by the
    ''' pathConverter fields, checking each with Exists first. Everything sits in one Try with an
    ''' empty Catch, so if one delete fails, the deletes after it are skipped silently.
    ''' </summary>
    Private Sub BorraTemporales()
        Try
            If System.IO.File.Exists(System.IO.Path.Combine(Application.StartupPath, "SynoTro.bmp")) Then
                System.IO.File.Delete(System.IO.Path.Combine(Application.StartupPath, "SynoTro.bmp"))
            End If
            If System.IO.File.Exists(System.IO.Path.Combine(Application.StartupPath, "SynoTroSub.bmp")) Then
                System.IO.File.Delete(System.IO.Path.Combine(Application.StartupPath, "SynoTroSub.bmp"))
            End If
            If System.IO.File.Exists(System.IO.Path.Combine(Application.StartupPath, "SynoTroN3.bmp")) Then
                System.IO.File.Delete(System.IO.Path.Combine(Application.StartupPath, "SynoTroN3.bmp"))
            End If
            If System.IO.File.Exists(System.IO.Path.Combine(Application.StartupPath, "SynoTroN4.bmp")) Then
                System.IO.File.Delete(System.IO.Path.Combine(Application.StartupPath, "SynoTroN4.bmp"))
            End If
            If System.IO.File.Exists(System.IO.Path.Combine(Application.StartupPath, "SynoTroN5.bmp")) Then
                System.IO.File.Delete(System.IO.Path.Combine(Application.StartupPath, "SynoTroN5.bmp"))
            End If
            If System.IO.File.Exists(System.IO.Path.Combine(Application.StartupPath, "SynoTroN6.bmp")) Then
                System.IO.File.Delete(System.IO.Path.Combine(Application.StartupPath, "SynoTroN6.bmp"))
            End If
            If System.IO.File.Exists(pathConverter) Then
                System.IO.File.Delete(pathConverter)
            End If
            If System.IO.File.Exists(pathConverterSubsidiaria) Then
                System.IO.File.Delete(pathConverterSubsidiaria)
            End If
            If System.IO.File.Exists(pathConverterNivel3) Then
                System.IO.File.Delete(pathConverterNivel3)
            End If
            If System.IO.File.Exists(pathConverterNivel4) Then
                System.IO.File.Delete(pathConverterNivel4)
            End If
            If System.IO.File.Exists(pathConverterNivel5) Then
                System.IO.File.Delete(pathConverterNivel5)
            End If
            If System.IO.File.Exists(pathConverterNivel6) Then
                System.IO.File.Delete(pathConverterNivel6)
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Adds item as a child of every node whose Tag equals padre. The parent gets image 0 and the
    ''' new child gets image 2. If the root's Tag matches, only the root receives the child.
    ''' Otherwise every top-level node is checked, and those that do not match are searched through
    ''' InsertarHijos. Tags are compared with late-bound "=".
    ''' </summary>
    Private Sub InsertarNodo(ByVal item As String, ByVal padre As String, ByRef arbol As TreeView, ByVal NodoTag As String)
        Dim Nodo As TreeNode
        If padre = arbol.Nodes(0).Tag Then
            arbol.Nodes(0).Nodes.Add(item)
            arbol.Nodes(0).LastNode.Tag = NodoTag
            arbol.Nodes(0).ImageIndex = 0
            arbol.Nodes(0).LastNode.ImageIndex = 2
        Else
            For Each Nodo In arbol.Nodes
                If Nodo.Tag = padre Then
                    Nodo.Nodes.Add(item)
                    Nodo.LastNode.Tag = NodoTag
                    Nodo.ImageIndex = 0
                    Nodo.LastNode.ImageIndex = 2
                Else
                    Me.InsertarHijos(item, padre, Nodo, NodoTag)
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Searches depth-first below arbol. A node that matches receives the child and is not searched
    ''' further, because recursion happens only in the Else branch. So a matching node nested inside
    ''' another matching node is never reached.
    ''' </summary>
    Private Overloads Sub InsertarHijos(ByVal item As String, ByVal padre As String, ByRef arbol As TreeNode, ByVal nodotag As String)
        Dim Nodo As TreeNode
        For Each Nodo In arbol.Nodes
            If Nodo.Tag = padre Then
                Nodo.Nodes.Add(item)
                Nodo.LastNode.Tag = nodotag
                Nodo.ImageIndex = 0
                Nodo.LastNode.ImageIndex = 2
            Else
                Me.InsertarHijos(item, padre, Nodo, nodotag)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns False as soon as any character is one of \ / : * ? " &lt; &gt;, and True otherwise,
    ''' including for an empty name. Example: "Obra:2" fails at index 4.
    ''' </summary>
    Private Function ValidoNombreArchivo(ByVal nombre As String) As Boolean
        Dim caracter As Integer
        For caracter = 0 To nombre.Length - 1
            If nombre.Chars(caracter) = "\" Or nombre.Chars(caracter) = "/" Or nombre.Chars(caracter) = ":" Or _
            nombre.Chars(caracter) = "*" Or nombre.Chars(caracter) = "?" Or nombre.Chars(caracter) = """" Or _
            nombre.Chars(caracter) = "<" Or nombre.Chars(caracter) = ">" Then
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Runs while attached to treeList2.StateChanged, and detaches itself once a rename or creation
    ''' succeeds. Outside Editing mode it finishes either a rename (when EditandoNombre is set) or
    ''' the creation of Nueva. In Editing mode it only watches whether the selection has moved away
    ''' from Nueva.
    ''' </summary>
    Private Sub nodosStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If Not treeList2.State = DevExpress.XtraTreeList.TreeListState.Editing Then
            If EditandoNombre Then
                Editar_Nombre_Treelist2()
                EditandoNombre = False
                ' The handler is removed after the editor reopens, so later state changes of the
                ' tree no longer reach this method.
                treeList2.FocusedNode.Nodes.TreeList.ShowEditor()
                RemoveHandler treeList2.StateChanged, AddressOf nodosStateChanged
                IsKeyboardActivation = False
                Exit Sub
            Else
                If Not IsDBNull(Nueva) Then

                    Dim nuevamat As New Matriz
                    ' A "File" node is a matrix and gets its own folder plus a matrix file; any
                    ' other type is a plain folder.
                    If Nueva.GetDisplayText("Type2") = "File" Then
                        Dim full As String
                        Dim Nombre As String
                        Dim NombreDeMatriz As String

                        full = Nueva.GetDisplayText("FullName2")
                        NombreDeMatriz = Variables_Globales.ObtenerNombreMatriz(full)
                        ' Example: if ObtenerNombreMatriz returns "Viga.mat", Nombre is "Viga".
                        ' Typing "Losa" then swaps "Viga" for "Losa" in the full path.
                        Nombre = NombreDeMatriz.Replace(".mat", "")
                        If ValidoNombreArchivo(Nueva.GetDisplayText("Nombre2")) Then
                            ' The folder to be made (the new name with the suffix added below)
                            ' must not exist yet.
                            If Not Directory.Exists(full.Replace(Nombre, Nueva.GetDisplayText("Nombre2")) & IIf(Variables_Globales.Wizard, ".wiz", "") & IIf(Ensamblado, ".ens", "") & IIf(Proyecto, ".pry", "")) Then
                                ' Suffixes are appended in the order .wiz, .ens, .pry, the same
                                ' order as the existence test above, so the path checked is the
                                ' path created. Example: "Losa" with Wizard and Proyecto both set
                                ' gives "...Losa.wiz.pry". FullName2 is rewritten after each step,
                                ' so the node ends with the final path.
                                DirectorioMatrices = full.Replace(Nombre, Nueva.GetDisplayText("Nombre2"))
                                Nueva.SetValue("FullName2", DirectorioMatrices)
                                If Variables_Globales.Wizard Then
                                    DirectorioMatrices = DirectorioMatrices & ".wiz"
                                    Nueva.SetValue("FullName2", DirectorioMatrices)
                                End If
                                If Ensamblado Then
                                    DirectorioMatrices = DirectorioMatrices & ".ens"
                                    Nueva.SetValue("FullName2", DirectorioMatrices)
                                End If
                                If Proyecto Then
                                    DirectorioMatrices = DirectorioMatrices & ".pry"
                                    Nueva.SetValue("FullName2", DirectorioMatrices)
                                End If
                                ' Crea_Matriz_En_Directorio reads DirectorioMatrices, so it must
                                ' be set and the folder must exist before that call. The matrix
                                ' file goes inside the folder as MatrizName, and its display name
                                ' drops ".mat".
                                MkDir(DirectorioMatrices)
                                DescripcionGeneral = ""
                                nuevamat.NombreArchivoBin = DirectorioMatrices & "\" & MatrizName
                                nuevamat.NombreMatriz = MatrizName
                                nuevamat.NombreMatriz = nuevamat.NombreMatriz.Replace(".mat", "")
                                Crea_Matriz_En_Directorio(nuevamat)
                            Else
                                ' On a rejected name, the old name is restored, focus goes back to
                                ' Nueva and the editor reopens. Exit Sub skips the RemoveHandler
                                ' below, so the handler stays attached and checks the name again
                                ' when the editor next closes.
                                MsgBox("Ya existe ese nombre de matriz", MsgBoxStyle.Critical, "Nueva Matriz")
                                Nueva.SetValue("Nombre2", Nombre)
                                IsKeyboardActivation = True
                                Me.treeList2.FocusedNode = Nueva
                                treeList2.FocusedNode.Nodes.TreeList.ShowEditor()
                                Exit Sub
                            End If
                        Else
                            MsgBox("Un nombre de archivo no puede contener ninguno de los siguientes caracteres:" & vbCr & "\/:*?" & Chr(34) & "<>", MsgBoxStyle.Critical, "Nombre Incorrecto")
                            Nueva.SetValue("Nombre2", Nombre)
                            IsKeyboardActivation = True
                            Me.treeList2.FocusedNode = Nueva
                            treeList2.FocusedNode.Nodes.TreeList.ShowEditor()
                            Exit Sub
                        End If

                    Else
                        Dim full As String
                        Dim Nombre As String
                        Dim NombreDeMatriz As String

                        full = Nueva.GetDisplayText("FullName2")
                        NombreDeMatriz = Variables_Globales.ObtenerNombreMatriz(full)
                        ' For folders the whole name is used as Nombre; no ".mat" is stripped.
                        Nombre = NombreDeMatriz

                        If ValidoNombreArchivo(Nueva.GetDisplayText("Nombre2")) Then
                            If Not Directory.Exists(RemplazarNombreVacio(full) & Nueva.GetDisplayText("Nombre2")) Then
                                ' The new folder path is the result of RemplazarNombreVacio on the
                                ' old path, followed by the typed name.
                                Dim NuevoNombre As String = RemplazarNombreVacio(full) & Nueva.GetDisplayText("Nombre2")
                                Nueva.SetValue("FullName2", NuevoNombre)
                                Dim NewNode As DevExpress.XtraTreeList.Nodes.TreeListNode
                                ' BuscarCarpeta receives the old path and NewNode. The node it
                                ' returns is updated in the FullName, Nombre and Type columns, the
                                ' same column set Restaurar_ItemClick reads from treeList1. The
                                ' folder is made only after the tree values are written.
                                BuscarCarpeta(full, NewNode)
                                NewNode.SetValue("FullName", NuevoNombre)
                                NewNode.SetValue("Nombre", Nueva.GetDisplayText("Nombre2"))
                                NewNode.SetValue("Type", "Folder")
                                MkDir(NuevoNombre)
                            Else
                                MsgBox("Ya existe ese nombre de carpeta", MsgBoxStyle.Critical, "Nueva Carpeta")
                                Nueva.SetValue("Nombre2", Nombre)
                                IsKeyboardActivation = True
                                Me.treeList2.FocusedNode = Nueva
                                treeList2.FocusedNode.Nodes.TreeList.ShowEditor()
                                Exit Sub
                            End If
                        Else
                            ' Same recovery as for matrices: the old name is restored and the
                            ' editor reopens with the handler still attached.
                            MsgBox("Un nombre de archivo no puede contener ninguno de los siguientes caracteres:" & vbCr & "\/:*?" & Chr(34) & "<>")
                            Nueva.SetValue("Nombre2", Nombre)
                            IsKeyboardActivation = True
                            Me.treeList2.FocusedNode = Nueva
                            treeList2.FocusedNode.Nodes.TreeList.ShowEditor()
                            Exit Sub
                        End If
                    End If
                    ' Reached only after a successful creation in either branch. The handler
                    ' detaches so ordinary edits of other nodes are not treated as a new node.
                    RemoveHandler treeList2.StateChanged, AddressOf nodosStateChanged
                    IsKeyboardActivation = False
                End If
            End If
        Else
            'Si voy a renombrar desde el evento del treelist, entonces retorno por medio del If
            If EditandoNombre Then
                Exit Sub
            End If
            If Not IsDBNull(Nueva) Then
                ' A differing name on the first selected node means the user moved to another node
                ' while editing. The handler is dropped and focus returns to Nueva, skipping the
                ' button refresh.
                If treeList2.Selection(0).GetDisplayText("Nombre2") <> Nueva.GetDisplayText("Nombre2") Then
                    RemoveHandler treeList2.StateChanged, AddressOf nodosStateChanged
                    IsKeyboardActivation = False
                    Me.treeList2.FocusedNode = Nueva
                    Exit Sub
                End If
            End If
        End If
        ' Reached after a successful creation, or while editing when the selection is still Nueva.
        SetearBotonesBarra()

    End Sub

    ''' <summary>
    ''' Builds the contents of a new matrix folder whose path is already in DirectorioMatrices. The
    ''' order is: serializer setup, mapping table, optional wizard controls, then copying into the
    ''' folder and setting the SQL file path. The insumos table is saved only when creandoMatriz is
    ''' False, so a matrix started from MatrizNueva skips it. creandoMatriz is then cleared. Finally
    ''' the controls table is saved and the matrix file is opened and closed.
    ''' </summary>
    Private Sub Crea_Matriz_En_Directorio(ByRef Matriz As Matriz)

        Dim prueba As New ClaseSerializable

        prueba.main()
        Matriz.Conceptos1.CargarTablaMapeo(Matriz.Conceptos1.TablaMapeo)
        If Wizard Then
            Inserta_Wizard(Matriz)
        End If
        CopiarVacio(DirectorioMatrices)
        sqlFile = DirectorioMatrices + "\" & sqlFileName

        'Aca creo las tablas para la matriz creada
        If creandoMatriz = False Then
            Matriz.Guardar_Tabla_Insumos()
        End If
        creandoMatriz = False
        If Wizard Then
            ' For wizards, the matrix's DtControlesAux replaces the serializer's controls table
            ' before it is saved.
            prueba.DTControles = Matriz.DtControlesAux
        End If

        prueba.GuardarDTControles(DirectorioMatrices, Matriz.NombreMatriz)

        ' OpenWrite creates the file if it does not exist. The writer writes no text, and closing
        ' it also closes the underlying stream.
        Dim Archivo As System.IO.Stream = File.OpenWrite(Matriz.NombreArchivoBin)
        Dim Escritor As New StreamWriter(Archivo, System.Text.Encoding.UTF8)
        Escritor.Close()

    End Sub

    ''' <summary>
    ''' With one node selected, a folder turns off Modificar and Copiar, while a matrix turns on all
    ''' five buttons. With several nodes selected, only Eliminar keeps its state. An empty tree
    ''' disables only Imagen. With nodes present but no selection, nothing changes. Usar is never
    ''' touched here.
    ''' </summary>
    Public Sub SetearBotonesBarra()

        If treeList2.Nodes.Count > 0 Then
            If Not IsNothing(treeList2.Selection(0)) Then
                If Not EsMatriz(treeList2.Selection(0).GetDisplayText("FullName2")) Then
                    Modificar.Enabled = False
                    Eliminar.Enabled = True
                    Copiar.Enabled = False
                    Imagen.Enabled = True
                    CambiarNombre.Enabled = True
                Else
                    Modificar.Enabled = True
                    Eliminar.Enabled = True
                    Copiar.Enabled = True
                    Imagen.Enabled = True
                    CambiarNombre.Enabled = True
                End If
                If treeList2.Selection.Count > 1 Then
                    Modificar.Enabled = False
                    CambiarNombre.Enabled = False
                    Copiar.Enabled = False
                    Imagen.Enabled = False
                End If
            End If
        Else
            Imagen.Enabled = False
        End If
    End Sub

    Private Sub Modificar_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles Modificar.ItemClick
        If Not IsNothing(treeList2.Selection(0)) Then
            Titulo_De_La_Matriz = treeList2.Selection(0).GetDisplayText("FullName2")
            ' Project nodes go to ModificarProyecto; the test uses the literal "pry", whereas
            ' Usar_ItemClick compares against ProyectoExt.
            If treeList2.Selection(0).GetDisplayText("Extension") <> "pry" Then
                ModificarMatriz(treeList2.Selection(0).GetDisplayText("FullName2"))
            Else
                ModificarProyecto(treeList2.Selection(0).GetDisplayText("FullName2"))
            End If
        End If
    End Sub

    Private Sub Eliminar_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles Eliminar.ItemClick
        EliminarMyC()
    End Sub

    Private Sub Usar_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles Usar.ItemClick
        If Not IsNothing(treeList2.Selection(0)) Then
            If treeList2.Selection(0).GetDisplayText("Extension") <> ProyectoExt Then
                UsarMatriz(treeList2.Selection(0).GetDisplayText("FullName2"))
            Else
                UsarProyecto(treeList2.Selection(0).GetDisplayText("FullName2"))
            End If
        End If
    End Sub

    Private Sub MatrizNueva_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MatrizNueva.ItemClick

        ' creandoMatriz makes the later build skip the insumos table. Clearing Wizard and
        ' Ensamblado keeps the .wiz and .ens suffixes and the wizard controls off a plain matrix.
        ' Proyecto is left as it was.
        creandoMatriz = True
        Wizard = False
        Ensamblado = False
        CrearMatriz()

    End Sub

    Private Sub CarpetaNueva_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles CarpetaNueva.ItemClick
        ' "C" asks Crear_Carpeta for a plain folder; the wizard button passes "W".
        Crear_Carpeta("C")
    End Sub

    Private Sub Copiar_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles Copiar.ItemClick
        Try
            If Not IsNothing(treeList2.Selection(0)) Then
                CopiarMatriz(treeList2.Selection(0).GetDisplayText("FullName2"))
            End If

        Catch ex As Exception
            Titulo(1) = "Copiar Matriz"
            ' Inside the Catch, Err holds the caught exception, so its number and description fill
            ' the two centred message lines.
            Titulo(2) = Err.Number & ": " & Err.Description
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
        End Try
    End Sub

    Private Sub BtnWizard_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnWizard.ItemClick
        ' Wizard must be True before Crear_Carpeta so that the new node later gets the .wiz suffix
        ' and the wizard controls. Image 7 is set only if the flag is still True after the call.
        Wizard = True
        Ensamblado = False
        Try
            Crear_Carpeta("W")
            treeList2.FocusedNode.Nodes.TreeList.ShowEditor()
            If Wizard Then
                treeList2.Selection(0).ImageIndex = 7
            End If
        Catch ex As Exception
            Titulo(1) = "Crear Wizard"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
        End Try
    End Sub

    Private Sub Buscar_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles Buscar.ItemClick
        ' Opens the search form as a modal dialog, passing this form and the current execution and
        ' received-work values.
        Dim Buscar As New BuscarMatriz(Me, "", Ejecucion_full, Recibido_Obra)
        Buscar.ShowDialog()
    End Sub

    ''' <summary>
    ''' The node's image is the file IM.sys inside its folder. The forced collection and the Dispose
    ''' release any handle still open on that file, so the delete can succeed. treeList2_Click then
    ''' refreshes the preview. On error, the image is disposed and execution resumes at the
    ''' statement after the one that failed.
    ''' </summary>
    Private Sub EliminarImagen_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles EliminarImagen.ItemClick
        On Error GoTo Err
        Dim FullName As String
        If IsNothing(treeList2.Selection(0)) Then Exit Sub
        FullName = treeList2.Selection(0).GetDisplayText("FullName2")
        GC.Collect()
        GC.WaitForPendingFinalizers()
        If System.IO.File.Exists(FullName & "\IM.sys") Then
            If Not IsNothing(PictureBox2.Image) Then PictureBox2.Image.Dispose()
            System.IO.File.Delete(FullName & "\IM.sys")
            treeList2_Click(sender, e)
        End If
        Exit Sub
Err:

        If Not IsNothing(PictureBox2.Image) Then PictureBox2.Image.Dispose()
        Resume Next
    End Sub

    Private Sub AsignarImagen_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles AsignarImagen.ItemClick

        Try
            ' Only BMP, JPG and GIF files are offered.
            OpenFileDialog1.Filter = "Archivos de Imagen (*.BMP;*.JPG;*.GIF)|*.BMP;*.JPG;*.GIF"
            If OpenFileDialog1.ShowDialog = DialogResult.OK Then
                If OpenFileDialog1.FileName <> "" Then
                    Dim FullName As String
                    FullName = treeList2.Selection(0).GetDisplayText("FullName2")
                    If Not System.IO.File.Exists(FullName & "\IM.sys") Then
                        CopiarArchivo(OpenFileDialog1.FileName, FullName & "\IM.sys")
                    Else
                        ' When IM.sys already exists, the displayed image is disposed first so the
                        ' file can be overwritten. CopiarArchivo copies with overwrite on.
                        If Not IsNothing(PictureBox2.Image) Then PictureBox2.Image.Dispose()
                        CopiarArchivo(OpenFileDialog1.FileName, FullName & "\IM.sys")
                    End If
                    treeList2_Click(sender, e)
                End If
            End If
        Catch ex As Exception
            Titulo(1) = "AsignarImagen_ItemClick"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
        End Try
    End Sub

    Private Sub RespaldarYEnviar_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles RespaldarYEnviar.ItemClick
        Dim View As DevExpress.XtraGrid.Views.Grid.GridView
        ' Respaldar_Obras returns Nothing when there is nothing to back up. The two backup
        ' handlers differ only in the Boolean they pass: True here, False in Respaldar_ItemClick.
        View = Respaldar_Obras()
        If View Is Nothing Then Exit Sub
        Respaldar_Seleccion(True, View)
    End Sub

    Private Sub Respaldar_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles Respaldar.ItemClick
        Dim View As DevExpress.XtraGrid.Views.Grid.GridView
        View = Respaldar_Obras()
        If View Is Nothing Then Exit Sub
        Respaldar_Seleccion(False, View)
    End Sub

    Private Sub Restaurar_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles Restaurar.ItemClick
        Dim Restaurar As New FrmRestaurar
        ' Estado is cleared before the modal dialog opens. If it is True when the dialog closes,
        ' treeList2 is cleared and rebuilt from the folder selected in treeList1.
        Estado = False
        Restaurar.ShowDialog()
        If Estado = True Then
            treeList2.ClearNodes()
            InitFolders(treeList1.Selection(0).GetDisplayText("FullName"), Nothing, treeList2, True)
        End If
    End Sub


    Private Sub Panel2_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel2.Resize
        ' treeList2 fills the panel's height, and its width is the panel's width minus
        ' PictureBox1's width.
        treeList2.Width = Panel2.Width - PictureBox1.Width
        treeList2.Height = Panel2.Height
    End Sub

    ''' <summary>
    ''' Starts a wizard matrix with a single 600x370 TabControl named "1" at (10,10), holding one
    ''' TabPage "2" titled "Bienvenido". The four shared collections are cleared first, so only
    ''' these two entries exist, each keyed by control name. The page is added before the tab
    ''' control goes into Panel1. Controles.main and InsertarControles run last, after both controls
    ''' are in place.
    ''' </summary>
    Private Sub Inserta_Wizard(ByRef matriz As Matriz)
        Dim datosItem As DatosControlesItems
        datosItem = New DatosControlesItems
        Dim tcWiz As New TabControl

        Limpiar_Coleccion(ColeccionPuntos)
        Limpiar_Coleccion(ColeccionPuntos_Padres)
        Limpiar_Coleccion(DatosControles)
        Limpiar_Coleccion(DatosImagenes)

        tcWiz.Name = "1"
        tcWiz.Tag = "TabControl"
        tcWiz.Top = 10
        tcWiz.Left = 10
        tcWiz.Width = 600
        tcWiz.Height = 370
        tcWiz.Appearance = TabAppearance.Normal


        datosItem.Comentario = ""
        datosItem.Max = ""
        datosItem.Min = ""
        datosItem.NombreUser = "Wizard"
        datosItem.Visible = True

        DatosControles.Add(datosItem, tcWiz.Name)

        'Estas dos lineas las unicas instrucciones para asignar eventos al tabcontrol
        matriz.AsignarEventos(tcWiz)

        Dim tp2 As New TabPage

        tp2.Text = "Bienvenido"
        tp2.Tag = "TabPage"
        tp2.Name = "2"

        datosItem.Comentario = ""
        datosItem.Max = ""
        datosItem.Min = ""
        datosItem.NombreUser = tp2.Name
        datosItem.Visible = True

        DatosControles.Add(datosItem, tp2.Name)

        tcWiz.TabPages.Add(tp2)

        matriz.Panel1.Controls.Add(tcWiz)
        matriz.AsignarEventos(tp2)

        matriz.Controles.main()

        matriz.InsertarControles(matriz.Panel1)

    End Sub

    ''' <summary>
    ''' Copies with overwrite on. Error number 57 resumes at Exit Sub, so the copy returns silently.
    ''' Any other error falls through the empty Case Else to the centred error message.
    ''' </summary>
    Private Sub CopiarArchivo(ByVal archivoFuente As String, ByVal archivodestino As String)
        On Error GoTo Err

        System.IO.File.Copy(archivoFuente, archivodestino, True)
        Exit Sub
Err:
        Select Case Err.Number
            Case 57
                Resume Next
            Case Else

        End Select
        Titulo(1) = "Copiar Archivo"
        Titulo(2) = Err.Number & ": " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' Copies every image a matrix uses into Destino. Example: for "...\Viga.mat" the control table
    ''' is "VigaCTL" and the source folder is the path with "Viga.mat" removed. Each non-null Items
    ''' value from rows tagged 'PictureBox' is a file name, copied only if Destino does not already
    ''' have it. Destino is joined directly to the name, so it needs a trailing separator.
    ''' </summary>
    Private Sub CopiarImagenes(ByVal filename As String, ByVal Destino As String)
        On Error GoTo Err
        Dim TablaCtl As String
        Dim campo As String = "Items"
        Dim sql As String
        Dim filenew As String
        Dim Conn As New OleDbConnection
        Dim Conn1 As OleDbConnection
        Dim ds As DataSet
        Dim dt As DataTable
        Dim i As Integer
        Dim NombreImagen As String

        TablaCtl = Variables_Globales.ObtenerNombreMatriz(filename).Replace(".mat", "") & "CTL"
        filenew = filename.Replace(Variables_Globales.ObtenerNombreMatriz(filename), "")
        Fox_Conexion_Nueva(filenew, Conn1)
        sql = "SELECT " & campo & " FROM `" & TablaCtl & "`WHERE tag = 'PictureBox'"
        LLenar_DataSet(ds, "Control", sql, Conn1, dt, False)

        For i = 0 To dt.Rows.Count - 1
            If Not IsDBNull(dt.Rows(i).Item(campo)) Then
                NombreImagen = dt.Rows(i).Item(campo)
                If Not File.Exists(Destino & NombreImagen) Then
                    CopiarArchivo(filenew & NombreImagen, Destino & NombreImagen)
                End If
            End If
        Next
        ' Closes the data set and both connections; Conn is a fresh connection that is never
        ' opened here.
        Cerrar_DataSet(ds)
        Conexion_Cerrar(Conn1)
        Conexion_Cerrar(Conn)
        Exit Sub
Err:
        ' Any error jumps here, skipping the remaining copies and the closing steps above.
        MsgBox("Error en copiar imagenes: " & Err.Number & "  " & Err.Description)
    End Sub
End Class
