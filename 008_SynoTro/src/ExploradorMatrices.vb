' Shows a lazily loaded folder tree in a DevExpress TreeList whose rows carry, in order, full
' path, display name, type, size, attributes and a check state, and lets the user pick a matrix
' folder from it. InitRoot fills the top level, and each folder row that has content is tagged so
' that BeforeExpand loads its subfolders once, on first expansion. Folders ending in .mat that
' hold a Genio.sdf file become leaf rows of type Matriz, while .mat folders without that file are
' left out. Double-clicking a Matriz row or pressing the accept button stores the focused row's
' path in seleccion and raises ExploradorDobleClick. InitPath expands the tree along a relative
' path, and a drag started from a row carries the current selection.
Imports System
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraTreeList
Imports System.IO
Imports System.Windows.Forms

Imports DevExpress.XtraTreeList.Columns
Imports System.Drawing

Public Class ExploradorMatrices


    ''' <summary>
    ''' Returns True when the folder holds at least one file or subfolder, so a folder containing
    ''' only files also counts as expandable; directory exceptions, such as a denied folder,
    ''' propagate to the caller.
    ''' </summary>
    Private Function HasFiles(ByVal path As String) As Boolean
        Dim directories As String() = Directory.GetFiles(path)
        If directories.Length > 0 Then Return True
        directories = Directory.GetDirectories(path)
        If directories.Length > 0 Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Appends one row per subfolder of path under pNode, where Nothing means the top level, each
    ''' with the given check state. EndUnboundLoad sits after the outer Try so the load pair stays
    ''' matched even when listing the folder fails, in which case nothing is added.
    ''' </summary>
    Private Sub InitFolders(ByVal path As String, ByVal pNode As TreeListNode, ByVal check As CheckState)
        treeMatrices.BeginUnboundLoad()
        Try
            ' Forward slashes become backslashes so the .mat test and the Genio.sdf path below
            ' work on one separator style.
            Dim directories As String() = Directory.GetDirectories(path).Select(Function(d) d.Replace("/", "\")).ToArray()
            For Each directory As String In directories
                ' Per-folder Try: a subfolder that throws, for example inside HasFiles, is skipped
                ' and the loop goes on with the rest.
                Try
                    Dim directoryInfo As DirectoryInfo = New DirectoryInfo(directory)
                    If directory.EndsWith(".mat") Then

                        If System.IO.File.Exists(directory & "\Genio.sdf") Then


                            ' Replace drops every .mat occurrence, so a folder C:\Datos\Ventas.mat
                            ' gets the row name Ventas while its FullName stays
                            ' C:\Datos\Ventas.mat.
                            Dim nombreMat As String = (directoryInfo.Name.Replace(".mat", ""))
                            Dim node As TreeListNode = treeMatrices.AppendNode(New Object() {directory, nombreMat, _
                                "Matriz", Nothing, directoryInfo.Attributes, check}, pNode)
                            node.HasChildren = False
                        End If
                    Else
                        Dim node As TreeListNode = treeMatrices.AppendNode(New Object() {directory, directoryInfo.Name, _
                            "Folder", Nothing, directoryInfo.Attributes, check}, pNode)
                        ' Tag True marks a row whose children are not loaded yet; BeforeExpand
                        ' reads and clears it. Folders with no content get no expander.
                        node.HasChildren = HasFiles(directory)
                        If (node.HasChildren) Then
                            node.Tag = True
                        End If
                    End If
                Catch
                End Try

            Next
        Catch
        End Try
        treeMatrices.EndUnboundLoad()
    End Sub
    ''' <summary>
    ''' Adds one File row per file in path, including its size; any listing error ends the method
    ''' silently, keeping whatever rows were already added.
    ''' </summary>
    Private Sub InitFiles(ByVal path As String, ByVal pNode As TreeListNode, ByVal check As CheckState)
        Try
            Dim files As String() = Directory.GetFiles(path)
            Dim file As String
            For Each file In files
                Dim fileInfo As FileInfo = New FileInfo(file)
                Dim node As TreeListNode = Me.treeMatrices.AppendNode(New Object() {file, fileInfo.Name, _
                    "File", fileInfo.Length, fileInfo.Attributes, check}, pNode)
                node.HasChildren = False
            Next file
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Adds one row per logical drive at the top level, always marked expandable and tagged for
    ''' lazy loading, since drives are not probed for content. Their Size and Attributes cells stay
    ''' Nothing.
    ''' </summary>
    Private Sub InitDrives()
        treeMatrices.BeginUnboundLoad()
        Dim pNode As TreeListNode = Nothing
        Try
            Dim drivers As String() = Directory.GetLogicalDrives()
            For Each driver As String In drivers
                Dim node As TreeListNode = treeMatrices.AppendNode(New Object() {driver, driver, _
                    "Logical Driver", Nothing, Nothing, CheckState.Unchecked}, pNode)
                node.HasChildren = True
                node.Tag = True
            Next
        Catch
        End Try
        treeMatrices.EndUnboundLoad()
    End Sub
    ''' <summary>
    ''' Loads the top level from rutaInicio with every row unchecked.
    ''' </summary>
    Public Sub InitRoot(ByVal rutaInicio As String)
        Me.InitFolders(rutaInicio, Nothing, CheckState.Unchecked)
    End Sub
    ''' <summary>
    ''' Loads children only while Tag is set, then clears it so collapsing and re-expanding does not
    ''' append the subfolders a second time. The new children inherit the parent's check state.
    ''' </summary>
    Private Sub treeList1_BeforeExpand(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.BeforeExpandEventArgs) Handles treeMatrices.BeforeExpand
        If Not e.Node.Tag Is Nothing Then
            Dim defCursor As Cursor = Cursor.Current
            Cursor.Current = Cursors.WaitCursor
            Me.InitFolders(e.Node.GetDisplayText("FullName"), e.Node, CType(e.Node.GetValue("Check"), CheckState))
            e.Node.Tag = Nothing
            Cursor.Current = defCursor
        End If
    End Sub

    ''' <summary>
    ''' Folder rows show image 1 when expanded and 0 when collapsed; drive rows and any other type
    ''' fall to image 3.
    ''' </summary>
    Private Sub treeList1_GetSelectImage(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.GetSelectImageEventArgs) Handles treeMatrices.GetSelectImage
        Select Case e.Node.GetDisplayText("Type")
            Case "Folder"
                e.NodeImageIndex = CInt(IIf(e.Node.Expanded, 1, 0))
            Case "File"
                e.NodeImageIndex = 2
            Case "Matriz"
                e.NodeImageIndex = 4
            Case Else
                e.NodeImageIndex = 3
        End Select
    End Sub
    ''' <summary>
    ''' Maps the Check cell to state image 0 for unchecked, 1 for checked and 2 for Indeterminate or
    ''' any other value.
    ''' </summary>
    Private Sub treeList1_GetStateImage(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.GetStateImageEventArgs) Handles treeMatrices.GetStateImage

        Select Case CType(e.Node.GetValue("Check"), CheckState)
            Case CheckState.Unchecked
                e.NodeImageIndex = 0
            Case CheckState.Checked
                e.NodeImageIndex = 1
            Case Else
                e.NodeImageIndex = 2
        End Select
    End Sub
    ''' <summary>
    ''' Enter on a File row hands its path to the shell with the Open verb, ignoring any failure; on
    ''' other rows it toggles expansion, which for unloaded folders also triggers BeforeExpand.
    ''' </summary>
    Private Sub treeList1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles treeMatrices.KeyDown
        If e.KeyData = Keys.Space Then SetCheckedNode(treeMatrices.FocusedNode)
        If e.KeyData = Keys.Enter Then
            If treeMatrices.FocusedNode.GetDisplayText("Type") = "File" Then
                Try
                    Dim process As New Process()
                    process.StartInfo.FileName = treeMatrices.FocusedNode.GetDisplayText("FullName")
                    process.StartInfo.Verb = "Open"
                    process.StartInfo.WindowStyle = ProcessWindowStyle.Normal
                    process.Start()
                Catch
                End Try
            Else
                If treeMatrices.FocusedNode.HasChildren Then
                    treeMatrices.FocusedNode.Expanded = Not treeMatrices.FocusedNode.Expanded
                End If
            End If
        End If
    End Sub

    Private Sub SetCheckedNode(ByVal node As TreeListNode) 'Para los checks
    End Sub
    ''' <summary>
    ''' Writes check into every loaded descendant, depth first; rows that were never loaded are not
    ''' touched.
    ''' </summary>
    Private Sub SetCheckedChildNodes(ByVal node As TreeListNode, ByVal check As CheckState)
        Dim i As Integer
        For i = 0 To node.Nodes.Count - 1
            node.Nodes(i)("Check") = check
            SetCheckedChildNodes(node.Nodes(i), check)
        Next i
    End Sub
    ''' <summary>
    ''' Walks up from node: each ancestor becomes check when all of its children hold check,
    ''' otherwise Indeterminate. Recursion keeps comparing against the same check, not the
    ''' ancestor's new value. Example: setting a row Checked beside an Unchecked sibling makes the
    ''' parent Indeterminate, and the grandparent, now holding an Indeterminate child, becomes
    ''' Indeterminate too.
    ''' </summary>
    Private Sub SetCheckedParentNodes(ByVal node As TreeListNode, ByVal check As CheckState)
        If node.ParentNode IsNot Nothing Then
            Dim b As Boolean = False
            Dim i As Integer
            For i = 0 To node.ParentNode.Nodes.Count - 1
                If Not check.Equals(node.ParentNode.Nodes(i)("Check")) Then
                    b = Not b
                    Exit For
                End If
            Next i
            node.ParentNode("Check") = IIf(b, CheckState.Indeterminate, check)
            SetCheckedParentNodes(node.ParentNode, check)
        End If
    End Sub
    ''' <summary>
    ''' Appends, one per CRLF-ended line, the FullName of every Checked File row under pnode, or
    ''' under the whole tree when pnode is Nothing. Unchecked rows are not descended into, so files
    ''' below them are never listed even if checked; Checked and Indeterminate rows are searched
    ''' recursively.
    ''' </summary>
    Private Sub CheckedItemsInfo(ByVal pnode As TreeListNode, ByRef s As String)
        Dim nodes As TreeListNodes
        If pnode IsNot Nothing Then
            nodes = pnode.Nodes
        Else
            nodes = treeMatrices.Nodes
        End If

        Dim node As TreeListNode
        For Each node In nodes
            Dim ch As CheckState = CType(node.GetValue("Check"), CheckState)
            If Not ch = CheckState.Unchecked Then
                If (ch = CheckState.Checked And node.GetDisplayText("Type") = "File") Then
                    s = s + node.GetDisplayText("FullName") + vbCrLf
                End If
                Me.CheckedItemsInfo(node, s)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Only rows of different type are decided here: a Folder first row gets -1 in ascending and 1
    ''' in descending order, and any other first row gets the opposite. Rows of equal type keep the
    ''' default comparison.
    ''' </summary>
    Private Sub treeList1_CompareNodeValues(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.CompareNodeValuesEventArgs) Handles treeMatrices.CompareNodeValues
        Dim val1 As String = e.Node1.GetDisplayText("Type")
        Dim val2 As String = e.Node2.GetDisplayText("Type")
        If val1 <> val2 Then
            If val1 = "Folder" Then
                e.Result = CInt(IIf(e.SortOrder = SortOrder.Ascending, -1, 1))
            Else
                e.Result = CInt(IIf(e.SortOrder = SortOrder.Ascending, 1, -1))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Preview text is the row's full path.
    ''' </summary>
    Private Sub treeList1_GetPreviewText(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.GetPreviewTextEventArgs) Handles treeMatrices.GetPreviewText
        e.PreviewText = e.Node.GetDisplayText("FullName")
    End Sub

    ''' <summary>
    ''' Accepts whichever row is focused, of any type, unlike the double-click, which only accepts
    ''' Matriz rows.
    ''' </summary>
    Private Sub SimpleButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        If IsNothing(treeMatrices.FocusedNode) Then
            Exit Sub
        End If
        SetMatrizSeleccionada()

    End Sub

    Private Sub treeList1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles treeMatrices.DoubleClick
        If IsNothing(treeMatrices.FocusedNode) Then
            Exit Sub
        End If
        If treeMatrices.FocusedNode.GetDisplayText("Type") = "Matriz" Then

            SetMatrizSeleccionada()
        End If
    End Sub
    ''' <summary>
    ''' Reads FullName from the focused row, so callers must ensure one is focused. The path is
    ''' stored in seleccion before the event is raised and is also passed as its sender, so handlers
    ''' can read it either way.
    ''' </summary>
    Private Sub SetMatrizSeleccionada()
        seleccion = CStr(treeMatrices.FocusedNode.Item("FullName"))
        Dim ar As New System.EventArgs
        RaiseEvent ExploradorDobleClick(seleccion, ar)
    End Sub

    Public Event ExploradorDobleClick As EventHandler


    Dim _directorioMatricesGeneradorasSQL As String
    Public directorioMatricesGeneradorasSQL As String
    ''' <summary>
    ''' Last path chosen through SetMatrizSeleccionada; it keeps its value until the next selection.
    ''' </summary>
    Public seleccion As String

    ''' <summary>
    ''' Expands the tree from the top-level rows along pathBuscar, taken relative to pathInicial.
    ''' </summary>
    Public Sub InitPath(ByVal pathBuscar As String, ByVal pathInicial As String)

        Me.InitPathEfe(pathBuscar, pathInicial, Me.treeMatrices.Nodes)


    End Sub
    ''' <summary>
    ''' Each pass collects the next backslash-separated piece of pathBuscar into s and looks in
    ''' nodos for a row whose FullName equals pathInicial\s, by exact string comparison. On a match
    ''' the row is expanded, which loads its children through BeforeExpand, then focused, and the
    ''' search recurses into its children with the rest of the path. Without a match s grows by the
    ''' next piece. Example: pathInicial C:\M and pathBuscar x\y first try C:\M\x and, failing that,
    ''' C:\M\x\y.
    ''' </summary>
    Public Sub InitPathEfe(ByVal pathBuscar As String, ByVal pathInicial As String, ByVal nodos As DevExpress.XtraTreeList.Nodes.TreeListNodes)
        Dim n As Integer
        Dim s As String

        Try
            ' The trailing backslash makes the last piece end with a separator, which stops the
            ' inner loop.
            pathBuscar = pathBuscar & "\"
            n = 0
            s = ""
            While n < (pathBuscar.Length - 1)
                While pathBuscar(n).ToString <> "\"
                    s = s & pathBuscar(n).ToString
                    n = n + 1
                End While
                Dim pRuta As String = pathInicial & "\" & s
                For Each node As TreeListNode In nodos
                    Dim ruta As String = node.GetDisplayText("FullName")
                    If node.GetDisplayText("FullName") = pRuta Then
                        node.Expanded = True
                        Me.treeMatrices.FocusedNode = node
                        ' The recursive call appends another backslash, so doubled separators are
                        ' folded before the matched piece and its separator are cut from the path.
                        pathBuscar = pathBuscar.Replace("\\", "\")
                        pathBuscar = pathBuscar.Replace(s & "\", "")
                        InitPathEfe(pathBuscar, pRuta, node.Nodes)
                        Exit Sub
                    End If
                Next
                s = s & "\"
                n = n + 1
            End While
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Hit info of the last plain left-button press; MouseMove uses it as the drag origin.
    ''' </summary>
    Private dragStartHitInfo As TreeListHitInfo
    Private Sub TreeList1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles treeMatrices.MouseDown
        If (e.Button = MouseButtons.Left And ModifierKeys = Keys.None) Then
            Dim tree As TreeList = CType(sender, TreeList)
            dragStartHitInfo = tree.GetHitInfo(New Point(e.X, e.Y))
        End If
    End Sub

    ''' <summary>
    ''' A drag starts only when the press landed on a row and the pointer then leaves a DragSize
    ''' rectangle centred on the press point. Example: with a 4 by 4 drag size and a press at (100,
    ''' 50), the rectangle spans x 98 to 101 and y 48 to 51, so moving to (102, 50) starts a Copy
    ''' drag of the current selection.
    ''' </summary>
    Private Sub TreeList1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles treeMatrices.MouseMove
        If e.Button = MouseButtons.Left AndAlso Not IsNothing(Me.dragStartHitInfo) AndAlso Not IsNothing(Me.dragStartHitInfo.Node) Then
            Dim dragSize = System.Windows.Forms.SystemInformation.DragSize
            Dim dragArea As New Rectangle(New Point(CInt((Me.dragStartHitInfo.MousePoint.X - (dragSize.Width / 2))), CInt((Me.dragStartHitInfo.MousePoint.Y - (dragSize.Height / 2)))), dragSize)
            If Not (dragArea.Contains(New Point(e.X, e.Y))) Then
                Dim tree As TreeList = CType(sender, TreeList)
                tree.DoDragDrop(Me.treeMatrices.Selection, DragDropEffects.Copy)
            End If
        End If
    End Sub

End Class
