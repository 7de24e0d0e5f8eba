' Handles the file-browser tree list of the main form (treeList2). A click, an arrow key or a
' right-click picks a node and refreshes the preview picture and the toolbar buttons. A
' double-click or Enter either opens a matrix or project, or moves into a folder by reloading the
' list. The preview comes from an IM.sys file in the node's folder or, through MostrarImagen, from
' a path stored in a .img file, with Gen.sys in the startup folder as the fallback. Icons are
' chosen per node from its type, its ending and a protection marker file. The key handlers set
' flags (TeclaCtrl, Teclaf2, IsKeyboardActivation) that the click and editor events read, and
' BuscarCarpeta/BuscarSubCarpeta find a node in treeList1 by its full path.
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports System.IO
Imports DevExpress.XtraNavBar
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraBars
Imports SpreadsheetGear
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors

Partial Public Class Principal
    Inherits System.Windows.Forms.Form

    Private Sub treeList2_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles treeList2.DoubleClick
        'abre subproyectos o muestra el diseño de las matrices
        Dim FullPath As String
        Dim imgpath As String
        ' Only nodes that EsMatriz accepts are opened: those with the ProyectoExt extension open
        ' as a project, and any other matrix node shows its design.
        If EsMatriz(treeList2.Selection.Item(0).GetDisplayText("FullName2")) Then
            If Not IsDBNull(treeList2.Selection.Item(0)) Then
                If treeList2.Selection.Item(0).GetDisplayText("Extension") <> ProyectoExt Then
                    'muestra el diseño de la matriz
                    UsarMatriz(treeList2.Selection.Item(0).GetDisplayText("FullName2"))
                Else
                    UsarProyecto(treeList2.Selection.Item(0).GetDisplayText("FullName2"))
                End If
            End If
        Else
            FullPath = treeList2.Selection.Item(0).GetDisplayText("FullName2")
            ' The local FullPath shadows the form member, so Me.FullPath still holds its value
            ' from before this navigation, and nodoAnterior keeps it.
            nodoAnterior = Me.FullPath
            Me.treeList2.Nodes.Clear()
            InitFolders(FullPath, Nothing, treeList2, True)
            ' After the reload, the list is sorted ascending by the fourth column (index 3).
            Me.treeList2.Columns.Item(3).SortOrder = SortOrder.Ascending

            ' This passes the form member Me.FullPath, not the local path that was just opened.
            Call Agregar_Estado(Me.FullPath)
        End If
        ' Runs after both branches, so the toolbar matches whatever was opened or loaded.
        SetearBotonesBarra()
        'muestra la imagen
        If IsNothing(treeList2.Selection(0)) = False Then
            ' Only non-file nodes get a preview here. If IM.sys is missing, the picture box keeps
            ' its previous image.
            If Not treeList2.Selection(0).GetDisplayText("Type2") = "File" Then
                imgpath = treeList2.Selection(0).GetDisplayText("FullName2") & "\IM.sys"   'ruta de las imagenes
                If File.Exists(imgpath) Then
                    PictureBox2.Image = Image.FromFile(imgpath.Replace("\", IO.Path.DirectorySeparatorChar))
                    PictureBox2.SizeMode = PictureBoxSizeMode.StretchImage
                    PictureBox2.Visible = True
                End If
            End If
        End If


    End Sub
    'muestra la imagen correspondiente a la ultima carpeta modificada
    Private Sub MostrarImagen(path As String, ByRef Imagen As PictureBox)
        Dim fIm As Stream
        Dim sr As StreamReader
        Dim imgpath As String
        Try

            ' Example with MatrizName "X.mat": "C:\M" becomes "C:\M\X.mat", then "C:\M\X", then
            ' "C:\M\X.img". The cut always drops the last four characters, whatever they are.
            path = path & "\" & MatrizName
            path = Mid(path, 1, path.Length - 4) 'quita la extension .mat
            path = path & ".img"
            ' The .img path is stored on the picture box before the open, so it is set even when
            ' loading fails.
            Imagen.AccessibleDescription = path
            fIm = System.IO.File.OpenRead(path)
            sr = New StreamReader(fIm)
            ' Only the first line of the .img file is used.
            imgpath = sr.ReadLine()
            sr.Close()
            'esto es para remplazar Impairs en la ruta en caso que no se haya editado el archivo
            Dim nombre As String = ObtenerNombreMatriz(path)
            ' String.Replace is case-sensitive and replaces every occurrence of the name,
            ' including any inside folder names of the path.
            imgpath = path.Replace(nombre, imgpath)
            Imagen.Image = System.Drawing.Image.FromFile(imgpath)
            Imagen.SizeMode = PictureBoxSizeMode.StretchImage
            Imagen.Visible = True
        Catch ex As Exception
            imgpath = IO.Path.Combine(Application.StartupPath, "Gen.sys")
            Imagen.Image = System.Drawing.Image.FromFile(imgpath)
            Imagen.SizeMode = PictureBoxSizeMode.StretchImage
            Imagen.Visible = True
        End Try

    End Sub

#Region " metodos de carga de la grilla "

    ''' <summary>
    ''' Depth-first search below node for the child whose FullName equals path exactly, as a
    ''' case-sensitive compare. Children whose FullName is longer than path are skipped, and only
    ''' those whose FullName begins path are searched further. On a hit, salir becomes True so each
    ''' recursion level returns at once. With no hit, pnode and salir stay unchanged. Example: for
    ''' path "C:\A\B\C", child "C:\A\B" is searched and child "C:\A\Z" is skipped.
    ''' </summary>
    Private Sub BuscarSubCarpeta(ByVal path As String, ByVal node As TreeListNode, ByRef pnode As TreeListNode, ByRef salir As Boolean)
        Dim subNode As TreeListNode
        For Each subNode In node.Nodes
            If (subNode.GetDisplayText("FullName") = path) Then
                pnode = subNode
                salir = True
                Return
            End If
            If (subNode.GetDisplayText("FullName").Length > path.Length) Then
                Continue For
            End If
            ' This is a plain text prefix test, so "C:\A" also matches path "C:\AB\C" and is
            ' searched without a hit.
            If (path.Substring(0, subNode.GetDisplayText("FullName").Length) = subNode.GetDisplayText("FullName")) Then
                If (subNode.HasChildren) Then
                    If (Not subNode.Expanded) Then
                        ' Expanding before recursing leaves every node on the way to the match
                        ' open and visible.
                        subNode.Expanded = True
                    End If
                    BuscarSubCarpeta(path, subNode, pnode, salir)
                    If (salir = True) Then
                        Return
                    End If
                End If
            End If

        Next
    End Sub

    ''' <summary>
    ''' Same search, starting from the root nodes of treeList1 rather than treeList2. Root nodes are
    ''' not expanded here, only deeper ones by BuscarSubCarpeta, and each root gets a fresh salir
    ''' flag.
    ''' </summary>
    Private Sub BuscarCarpeta(ByVal path As String, ByRef pnode As TreeListNode)

        Dim subNode As TreeListNode
        For Each subNode In treeList1.Nodes
            If (subNode.GetDisplayText("FullName") = path) Then
                pnode = subNode
                Return
            End If
            If (subNode.GetDisplayText("FullName").Length > path.Length) Then
                Continue For
            End If

            If (path.Substring(0, subNode.GetDisplayText("FullName").Length) = subNode.GetDisplayText("FullName")) Then
                If (subNode.HasChildren) Then
                    If (Not subNode.Expanded) Then
                    End If
                    Dim salir As Boolean = False
                    BuscarSubCarpeta(path, subNode, pnode, salir)
                    If (salir = True) Then
                        Return
                    End If
                End If
            End If
        Next

    End Sub


    ''' <summary>
    ''' Plain folders get index 12 whether expanded or not. Matrix folders and files ending in .mat
    ''' or .ens get a protected or unprotected index, other endings get 7, and any other Type2 gets
    ''' 3.
    ''' </summary>
    Private Sub treeList2_GetSelectImage(sender As Object, e As GetSelectImageEventArgs) Handles treeList2.GetSelectImage
        Try
            If e.Node.GetDisplayText("Type2") = "Folder" Then
                'carpeta
                If Not EsMatriz(e.Node.GetDisplayText("FullName2")) Then
                    e.NodeImageIndex = IIf(e.Node.Expanded = True, 12, 12)
                Else
                    ' Strings.Right returns the last four characters, compared case-sensitively,
                    ' so ".MAT" falls to Case Else.
                    Select Case Strings.Right(e.Node.GetDisplayText("FullName2"), 4)
                        Case ".mat"
                            'la carpeta es una matriz, averiguar si esta bloqueada
                            e.NodeImageIndex = VerificaSiEsProtegida(e.Node.GetDisplayText("FullName2"), "mat")
                        Case ".ens"
                            'la carpeta es un ensamblado, averiguar si esta bloqueado
                            e.NodeImageIndex = VerificaSiEsProtegida(e.Node.GetDisplayText("FullName2"), "ens")
                        Case Else
                            e.NodeImageIndex = 7
                    End Select

                End If
            ElseIf e.Node.GetDisplayText("Type2") = "File" Then
                'archivo
                Select Case Strings.Right(e.Node.GetDisplayText("FullName2"), 4)
                    Case ".mat"
                        'la carpeta es una matriz, averiguar si esta bloqueada
                        e.NodeImageIndex = VerificaSiEsProtegida(e.Node.GetDisplayText("FullName2"), "mat")
                    Case ".ens"
                        'la carpeta es un ensamblado, averiguar si esta bloqueado
                        e.NodeImageIndex = VerificaSiEsProtegida(e.Node.GetDisplayText("FullName2"), "ens")
                    Case Else
                        e.NodeImageIndex = 7
                End Select
            Else
                e.NodeImageIndex = 3
            End If

        Catch ex As Exception
            ' An error shows a critical box with the handler name and the exception text, and the
            ' node keeps whatever index was already set.
            Titulo(1) = "treeList2_GetSelectImage"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub


    ' verifica si el archivo o matriz está protegido y devuelve el icono que le corresponde
    Private Function VerificaSiEsProtegida(ByVal ruta As String, ByVal tipo As String) As Integer
        If File.Exists(ruta & fileMatrizProtegida) Then
            If tipo = "mat" Then
                Return 21
            End If
            Return 22
        Else
            If tipo = "mat" Then
                Return 14
            End If
            Return 15
        End If
    End Function

    ''' <summary>
    ''' The editor opens only if IsKeyboardActivation was set beforehand. The flag is reset on every
    ''' attempt, so each activation allows one edit and a mouse click starts none.
    ''' </summary>
    Private Sub treeList2_ShowingEditor(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles treeList2.ShowingEditor
        e.Cancel = Not IsKeyboardActivation
        IsKeyboardActivation = False
    End Sub

    Private Sub treeList2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles treeList2.Click

        ' A right-click without Ctrl narrows the selection to the focused node. With Ctrl held
        ' (TeclaCtrl from KeyDown), the multi-selection is kept.
        If MouseButtons = Windows.Forms.MouseButtons.Right And TeclaCtrl = False Then
            treeList2.Selection.Clear()
            treeList2.Selection.Add(treeList2.FocusedNode)
        End If

        Dim imgpath As String
        ' Preview order: IM.sys in the node's folder, then Genio.img there through MostrarImagen,
        ' then MostrarImagen for any node whose Extension is not CarpetaExt. Only plain folders
        ' with neither file hide the picture.
        If IsNothing(treeList2.Selection(0)) = False Then
            imgpath = treeList2.Selection(0).GetDisplayText("FullName2") & "\IM.sys"   'ruta de las imagenes
            If File.Exists(imgpath) Then
                PictureBox2.Image = Image.FromFile(imgpath.Replace("\", IO.Path.DirectorySeparatorChar))
                PictureBox2.SizeMode = PictureBoxSizeMode.StretchImage
                PictureBox2.Visible = True
            ElseIf File.Exists(treeList2.Selection(0).GetDisplayText("FullName2") & "\Genio.img") = True Then
                MostrarImagen(treeList2.Selection(0).GetDisplayText("FullName2"), PictureBox2)
            ElseIf treeList2.Selection(0).GetDisplayText("Extension") <> CarpetaExt Then
                MostrarImagen(imgpath, PictureBox2)
            Else
                PictureBox2.Visible = False
            End If
        End If
        SetearBotonesBarra()
        If IsNothing(treeList2.FocusedNode) Then Exit Sub

        ' Usar is only ever enabled here, after SetearBotonesBarra has set the bar for the
        ' selection.
        If treeList2.FocusedNode.GetDisplayText("Extension") = EnsambladoExt Then
            Usar.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' A node counts as selected when any selected node has the same Nombre2 text, so nodes with
    ''' equal names match each other. An empty selection gives False.
    ''' </summary>
    Private Function PerteneceSeleccion(ByVal nodo As TreeListNode) As Boolean
        Dim i As Integer
        For i = 0 To treeList2.Selection.Count - 1
            If nodo.GetDisplayText("Nombre2") = treeList2.Selection.Item(i).GetDisplayText("Nombre2") Then
                Return True
            End If
        Next
        Return False

    End Function

    Private Sub treeList2_CustomDrawNodeCell(sender As Object, e As CustomDrawNodeCellEventArgs)

    End Sub

    Private Sub treeList2_KeyDown(sender As Object, e As KeyEventArgs) Handles treeList2.KeyDown
        ' KeyData includes modifiers, so the Delete and Enter tests match only the bare keys.
        ' e.Control is true for any key pressed with Ctrl held.
        If e.KeyData = Keys.Delete Then
            Teclaf2 = True
        End If
        If e.Control Then
            TeclaCtrl = True
        End If
        If e.KeyData = Keys.Enter Then
            ' Enter reuses the double-click handler, passing the key arguments as plain EventArgs.
            treeList2_DoubleClick(sender, e)
        End If

    End Sub

    Private Sub treeList2_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles treeList2.MouseDown
        On Error GoTo L1
        Dim s As String

        ' A right-click moves focus to the node under the pointer and reruns the click handler, so
        ' selection, preview and toolbar follow as for a left click. This happens only when the
        ' focused node actually changes.
        If e.Button = MouseButtons.Right Then
            Dim objPoint As New Point(e.X, e.Y)
            If treeList2.FocusedNode Is Nothing Then
                treeList2.FocusedNode = treeList2.GetHitInfo(objPoint).Node
                treeList2_Click(sender, e)
            Else
                s = CStr(treeList2.FocusedNode.Id)
                If s <> treeList2.GetHitInfo(objPoint).Node.Id Then
                    treeList2.FocusedNode = treeList2.GetHitInfo(objPoint).Node
                    treeList2_Click(sender, e)
                End If
            End If
        End If
        Exit Sub
' Error 91 (object reference not set) occurs when no node lies under the pointer, and Resume Next
' continues with the following statement. Any other error just ends the handler with no message.
L1:
        If Err.Number = 91 Then
            s = ""
            Resume Next
        End If
    End Sub

    Private Sub treeList2_KeyUp(sender As Object, e As KeyEventArgs) Handles treeList2.KeyUp
        ' Releasing any key clears TeclaCtrl. Up or Down reruns the click handler, so keyboard
        ' navigation refreshes the preview and the buttons.
        TeclaCtrl = False
        If e.KeyData = Keys.Down Or e.KeyData = Keys.Up Then
            treeList2_Click(sender, e)
        End If

    End Sub

#End Region

End Class
