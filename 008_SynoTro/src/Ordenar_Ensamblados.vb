''' <summary>
''' Lets the user reorder the controls of an assembly form in a tree view and then writes new order
''' numbers back into DatosControles. Inicializar builds an auxiliary sorted tree from the Controles
''' container, prefixing each node's text with the stored order so that sorting follows the current
''' order. It then clones that tree into TreeEns and strips the prefixes. The up and down buttons
''' move a node among its siblings. Aceptar walks the tree top-down, renumbering controls, and
''' Operacion tells the caller which button closed the form.
''' </summary>
Public Class Ordenar_Ensamblados
    Public Controles As Control
    Dim Nodo As TreeNode
    ''' <summary>
    ''' Running counter shared across Ordena_Arbol recursion; it is only ever increased, by 100 per
    ''' tree node.
    ''' </summary>
    Dim Orden = 0
    ''' <summary>
    ''' Maps each node's Tag (the control Name) back to its control; a duplicate Name makes Add
    ''' throw, which ArmaArbol's handler reports, ending that level of the scan.
    ''' </summary>
    Public DatosOrden As New Collection
    Structure DatosOrdenItems
        Dim control As Control
        Dim Tag As String
    End Structure
    Public ItOrden As DatosOrdenItems
    Dim Tbl As New DataTable
    Public DatosCtrls As New Collection
    Structure DatosCtrlsItems
        Dim control As Control
        Dim Nombre As String
    End Structure
    Public ItCtrls As DatosCtrlsItems
    Dim TreeEnsAux As New TreeView
    ''' <summary>
    ''' Set to "Aceptar" or "Cancelar" just before the form closes, so the caller can tell whether
    ''' DatosControles was renumbered.
    ''' </summary>
    Public Operacion As String

    Private Sub Ordenar_Ensamblados_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Inicializar()

    End Sub
    Public Sub Inicializar()

        '''  *************  Arma el treeview  ************************************

        TreeEnsAux.Sorted = True
        ' When substring reports a backslash, ObtenerNombreMatriz reduces the title, and the
        ' ".ens" extension is dropped so the root shows a bare name.
        If Titulo_De_La_Matriz <> "" Then
            If substring("\", Titulo_De_La_Matriz) Then
                Titulo_De_La_Matriz = ObtenerNombreMatriz(Titulo_De_La_Matriz)
            End If
            Titulo_De_La_Matriz = Titulo_De_La_Matriz.Replace(".ens", "")
        End If
        Dim nodAr As TreeNode = TreeEnsAux.Nodes.Add(Titulo_De_La_Matriz)
        nodAr.ImageIndex = 4
        nodAr.SelectedImageIndex = 4
        ' Nodes are built in the Sorted auxiliary tree so siblings come out ordered by their
        ' zero-padded order prefix; the visible tree receives a clone and only then loses the
        ' prefixes.
        ArmaArbol(Controles, nodAr)
        Nodo = nodAr.Clone
        TreeEns.Nodes.Add(Nodo)
        BorrarOrden(Nodo)
        TreeEns.ExpandAll()

    End Sub
    Private Sub BorrarOrden(ByVal nodo As TreeNode)
        Dim Nodes As TreeNode
        For Each Nodes In nodo.Nodes
            ' Drops the first eight characters of the prefix written in ArmaArbol, e.g. "000300 -
            ' Datos" becomes " Datos"; the root itself is never touched.
            Nodes.Text = Mid(Nodes.Text, 9, Len(Nodes.Text))
            If Nodes.GetNodeCount(False) > 0 Then BorrarOrden(Nodes)
        Next

    End Sub
    Private Sub ArmaArbol(ByVal Ctrl As Control, ByVal nodo As TreeNode)
        Dim C As Control
        Dim nod As New TreeNode
        Dim Ord As Integer
        Dim Mat As String

        Try
            For Each C In Ctrl.Controls
                ' Only these kinds get a node; other controls are numbered later by
                ' Ordena_En_Group under their container's node.
                If C.Tag = "GroupBox" Or C.Tag = "ComboBox" _
                Or C.Tag = "Tree" Or C.Tag = "Button" _
                Or C.Tag = "TabPage" Or C.Tag = "TabControl" Then
                    nod = New TreeNode
                    nod.Text = C.Text
                    If C.Tag = "GroupBox" Then
                        nod.ImageIndex = 1
                        nod.SelectedImageIndex = 1
                    Else
                        nod.ImageIndex = 5
                        nod.SelectedImageIndex = 5
                    End If
                    ItControles = DatosControles(C.Name)
                    Ord = ItControles.Orden
                    nod.Tag = C.Name
                    ' Six-digit padding makes text order match numeric order, e.g. order 300 gives
                    ' "000300 - Datos", which sorts after "000200 - ...".
                    nod.Text = Format(Ord, "000000") & " - " & C.Text
                    nodo.Nodes.Add(nod)
                    ItOrden.Tag = nod.Tag
                    ItOrden.control = C
                    DatosOrden.Add(ItOrden, ItOrden.Tag)
                    ' Only containers recurse, so their children become child nodes.
                    If C.Tag = "GroupBox" Or C.Tag = "TabControl" _
                    Or C.Tag = "TabPage" Then
                        ArmaArbol(C, nod)
                    End If
                End If
            Next
        Catch ex As Exception
            Titulo(1) = "Arma Arbol"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, CInt(MsgBoxStyle.Critical), "ERROR INESPERADO")
        End Try

    End Sub
    Private Sub BtnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancelar.Click
        Tbl.Dispose()
        Operacion = "Cancelar"
        Me.Close()

    End Sub

    Private Sub BtnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAceptar.Click
        Tbl.Dispose()
        ' Must run before Close, renumbering from the root in the order the user left on screen.
        Ordena_Arbol(TreeEns.Nodes(0))
        Operacion = "Aceptar"
        Me.Close()
    End Sub
    ''' <summary>
    ''' Pre-order walk: each node gets the next multiple of 100, its plain controls get the
    ''' following values, then its child nodes continue. Example: first group 100, its controls 101
    ''' and 102, a nested tab page 200. Inner numbering stays below the next node's value only while
    ''' a container holds fewer than 100 such controls.
    ''' </summary>
    Public Sub Ordena_Arbol(ByVal Nod As TreeNode)
        Dim nodo As TreeNode
        Try

            For Each nodo In Nod.Nodes
                Orden += 100
                ItOrden = DatosOrden(nodo.Tag)
                ItControles = DatosControles(ItOrden.control.Name)
                ItControles.Orden = Orden
                ' Replaces the stored entry under the same key with the updated one, so
                ' DatosControles keeps Name lookups working.
                DatosControles.Remove(ItOrden.control.Name)
                DatosControles.Add(ItControles, ItOrden.control.Name)
                Ordena_En_Group(ItOrden.control, Orden)
                If nodo.GetNodeCount(False) > 0 Then Ordena_Arbol(nodo)
            Next
        Catch ex As Exception
            Titulo(1) = "Ordena Arbol"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, CInt(MsgBoxStyle.Critical), "ERROR INESPERADO")
        End Try

    End Sub
    Private Sub Ordena_En_Group(ByVal C As Control, ByVal Ord As Integer)
        Dim Ctrls As Control
        Try
            For Each Ctrls In C.Controls
                ' Containers are skipped because they receive their own value from their tree
                ' node; Puntos and ControlPuntos are left unnumbered.
                If Ctrls.Tag <> "GroupBox" And Ctrls.Tag <> "Puntos" _
                And Ctrls.Tag <> "ControlPuntos" _
                And Ctrls.Tag <> "TabPage" And Ctrls.Tag <> "TabControl" Then
                    ' Ord is a local copy, so the shared Orden counter does not advance here.
                    Ord += 1
                    ItControles = DatosControles(Ctrls.Name)
                    ItControles.Orden = Ord
                    DatosControles.Remove(Ctrls.Name)
                    DatosControles.Add(ItControles, Ctrls.Name)
                End If
            Next
        Catch ex As Exception
            Titulo(1) = "Ordena En Group"
            Titulo(2) = ex.ToString & "   " & Ctrls.Tag
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, CInt(MsgBoxStyle.Critical), "ERROR INESPERADO")
        End Try

    End Sub

    Private Sub TreeEns_AfterCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeEns.AfterCollapse
        ' Image 1 marks an expanded group and image 2 a collapsed one; nodes with other images
        ' keep their icon.
        If e.Node.ImageIndex = 1 Then
            e.Node.ImageIndex = 2
            e.Node.SelectedImageIndex = 2
        End If

    End Sub

    Private Sub TreeEns_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeEns.AfterExpand
        If e.Node.ImageIndex = 2 Then
            e.Node.ImageIndex = 1
            e.Node.SelectedImageIndex = 1
        End If

    End Sub

    Private Sub btnSubir_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSubir.Click

        Try
            Dim selecnodo As TreeNode
            Dim padre As TreeNode
            Dim pos As Integer
            selecnodo = TreeEns.SelectedNode
            If IsNothing(selecnodo) Then
                Beep()
                Exit Sub
            End If
            'No mover nodo raíz
            If selecnodo.Index = 0 Then
                TreeEns.Select()
                Beep()
                Exit Sub
            End If
            padre = selecnodo.Parent
            pos = padre.Nodes.IndexOf(selecnodo) 'Posicion del nodo en el padre
            If pos > 0 Then 'primer nodo no subir
                ' The node is detached with its subtree and reinserted one place earlier.
                selecnodo.Remove() 'elimina nodo seleccionado
                padre.Nodes.Insert(pos - 1, selecnodo) 'nodo creado en posi -1
                TreeEns.SelectedNode = selecnodo
                TreeEns.Select()
            End If
            TreeEns.Select()
            TreeEns.ExpandAll()
        Catch ex As Exception
            Titulo(1) = "BtnSubir Click"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, CInt(MsgBoxStyle.Critical), "ERROR INESPERADO")
        End Try

    End Sub

    Private Sub btnBajar_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBajar.Click
        Try
            Dim selecnodo As TreeNode
            Dim padre As TreeNode
            Dim pos, numhijo As Integer
            selecnodo = TreeEns.SelectedNode
            If IsNothing(selecnodo) Then Exit Sub
            ' For the root, Parent is Nothing, so IndexOf throws and the handler below just beeps.
            padre = selecnodo.Parent
            pos = padre.Nodes.IndexOf(selecnodo) 'Posicion del nodo en el padre
            numhijo = padre.GetNodeCount(False)
            ' Example: with 3 siblings, position 1 moves to 2, while position 2 is already last
            ' and stays.
            If pos < numhijo - 1 Then 'ultimo nodo no bajar
                selecnodo.Remove() 'elimina nodo seleccionado
                padre.Nodes.Insert(pos + 1, selecnodo) 'nodo creado en posi + 1
                TreeEns.SelectedNode = selecnodo
            End If
            TreeEns.Select()
            TreeEns.ExpandAll()
        Catch ex As Exception
            Beep()
            Exit Sub
        End Try

    End Sub


End Class
