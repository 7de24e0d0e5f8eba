''' <summary>
''' Lets the user reorder the controls of a container that are tagged ComboBox, Tree, TabPage or
''' TabControl, and writes the new order back into the shared DatosControles collection. On load,
''' Inicializar builds a sorted hidden tree whose node texts start with each control's zero-padded
''' Orden. It copies that tree into the visible TreeEns and strips the number prefixes, so the user
''' sees the nodes in their stored order. The up and down buttons move a node among its siblings. On
''' accept, Ordena_Arbol renumbers the tree nodes in walk order, then Ordenar_Controles gives each
''' other control its container's number plus one; Operacion tells the caller which button closed
''' the form.
''' </summary>
Public Class Ordenar_Matrices

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    ''' <summary>
    ''' Root container whose controls are listed; it must be set before the form loads, because Load
    ''' passes it to ArmaArbol.
    ''' </summary>
    Public Controles As Control
    Dim NodoCopia As TreeNode
    ''' <summary>
    ''' Running counter for Ordena_Arbol; as a form field it is never reset here, so a second pass
    ''' would continue from the last value.
    ''' </summary>
    Dim Orden As Object = 0
    ''' <summary>
    ''' Keyed by control name, so Ordena_Arbol can go from a node's Tag back to its control.
    ''' </summary>
    Public DatosOrden As New Collection
    Public Structure DatosOrdenItems
        Public control As Control
        Public Tag As String
    End Structure
    Public ItOrden As DatosOrdenItems
    Dim Tbl As New DataTable
    Public DatosCtrls As New Collection

    Public Structure DatosCtrlsItems
        Public control As Control
        Public Nombre As String
    End Structure
    Public ItCtrls As DatosCtrlsItems

    Private Sub Ordenar_Ensamblados_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Inicializar()
    End Sub

    Dim TreeEnsAux As New TreeView
    ''' <summary>
    ''' Set to "Aceptar" or "Cancelar" just before the form closes, for the caller to read.
    ''' </summary>
    Public Operacion As String
    Public Sub Inicializar()
        ' With Sorted on, child nodes added under this tree take their place by text, so the
        ' "000300 - " prefixes built in ArmaArbol put siblings in Orden order.
        TreeEnsAux.Sorted = True
        If Titulo_De_La_Matriz <> "" Then
            ' A title holding a backslash is reduced to the matrix name before the ".mat"
            ' extension is dropped.
            If substring("\", Titulo_De_La_Matriz) Then
                Titulo_De_La_Matriz = ObtenerNombreMatriz(Titulo_De_La_Matriz)
            End If
            Titulo_De_La_Matriz = Titulo_De_La_Matriz.Replace(".mat", "")
        End If
        Dim nodo As TreeNode = TreeEnsAux.Nodes.Add(Titulo_De_La_Matriz)
        nodo.ImageIndex = 4
        nodo.SelectedImageIndex = 4
        ArmaArbol(Controles, nodo)
        ' The clone keeps the sorted child order, and it is the copy, not the hidden tree, that
        ' the user edits and Ordena_Arbol later reads.
        NodoCopia = nodo.Clone
        TreeEns.Nodes.Add(NodoCopia)
        BorrarOrden(NodoCopia)
        TreeEns.ExpandAll()
    End Sub

    Private Sub BorrarOrden(ByVal nodo As TreeNode)
        For Each nod As TreeNode In nodo.Nodes
            ' Mid$ from position 9 drops the first eight characters (six digits, a space and a
            ' dash), so "000300 - Datos" becomes " Datos".
            nod.Text = Mid$(nod.Text, 9, Len(nod.Text))
            If nod.GetNodeCount(False) > 0 Then
                BorrarOrden(nod)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds one node per control tagged ComboBox, Tree, TabPage or TabControl, recursing into tabs
    ''' so that their contents become child nodes, and records each control in DatosOrden.
    ''' </summary>
    Private Sub ArmaArbol(ByVal Ctrl As Control, ByVal nodo As TreeNode)
        Dim Ordenar_Matricess As Integer
        Dim nuevoNodo As New TreeNode
        Try
            Dim Ito As Control
            Dim ItControl As DatosControlesItems
            For Each Ito In Ctrl.Controls
                If Ito.Tag = "ComboBox" Or Ito.Tag = "Tree" Or Ito.Tag = "TabPage" Or Ito.Tag = "TabControl" Then
                    ItControl = DatosControles(Ito.Name)
                    nuevoNodo = New TreeNode
                    nuevoNodo.Text = ItControl.NombreUser
                    If Ito.Tag = "GroupBox" Then
                        nuevoNodo.ImageIndex = 1
                        nuevoNodo.SelectedImageIndex = 1
                    Else
                        nuevoNodo.ImageIndex = 5
                        nuevoNodo.SelectedImageIndex = 5
                    End If
                    ItControles = DatosControles(Ito.Name)
                    ' The node text is the stored Orden padded to six digits, e.g. Orden 1200
                    ' gives "001200 - " plus the user name, which sorts after "000300 - ".
                    Ordenar_Matricess = ItControles.Orden
                    nuevoNodo.Tag = Ito.Name
                    nuevoNodo.Text = Format(Ordenar_Matricess, "000000") + " - " + ItControl.NombreUser
                    nodo.Nodes.Add(nuevoNodo)
                    ItOrden.Tag = nuevoNodo.Tag
                    ItOrden.control = Ito
                    ' Collection.Add throws on a key that is already present, which ends this
                    ' level's loop and shows the error box.
                    DatosOrden.Add(ItOrden, ItOrden.Tag)
                    If Ito.Tag = "TabControl" Or Ito.Tag = "TabPage" Then
                        ArmaArbol(Ito, nuevoNodo)
                    End If
                Else
                    ' A GroupBox gets no node of its own; its listed controls are added under the
                    ' same parent node, as if they sat directly in the container.
                    If Ito.Tag = "GroupBox" Then
                        ArmaArbol(Ito, nodo)
                    End If
                End If
            Next
        Catch ex As Exception
            Titulo(1) = "Arma Arbol"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
        End Try
    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As EventArgs) Handles BtnCancelar.Click
        Tbl.Dispose()
        Operacion = "Cancelar"
        Me.Close()
    End Sub

    Private Sub BtnAceptar_Click(sender As Object, e As EventArgs) Handles BtnAceptar.Click
        Tbl.Dispose()
        ' Tree order must be written first, because Ordenar_Controles bases each plain control's
        ' number on its container's freshly assigned Orden.
        Ordena_Arbol(TreeEns.Nodes.Item(0))
        Ordenar_Controles(Controles)
        Operacion = "Aceptar"
        Me.Close()
    End Sub

    ''' <summary>
    ''' Walks the nodes depth first and gives each one the next multiple of 100: a first child gets
    ''' 100, its first child 200, and the next sibling 300.
    ''' </summary>
    Public Sub Ordena_Arbol(ByVal Nod As TreeNode)
        Dim NodoAux As TreeNode
        Try
            For Each NodoAux In Nod.Nodes
                Orden += 100
                ItOrden = DatosOrden.Item(NodoAux.Tag)
                ItControles = DatosControles(ItOrden.control.Name)
                ItControles.Orden = Orden
                ' DatosControles holds structures by value, so the changed copy is stored by
                ' removing the entry and adding it back under the same name key.
                DatosControles.Remove(ItOrden.control.Name)
                DatosControles.Add(ItControles, ItOrden.control.Name)
                If NodoAux.GetNodeCount(False) > 0 Then
                    Ordena_Arbol(NodoAux)
                End If
            Next
        Catch ex As Exception
            Titulo(1) = "Ordena Arbol"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
        End Try
    End Sub

    ''' <summary>
    ''' Gives every plain control the Orden of its container plus one, so it follows the container
    ''' in the sequence; for example, a TabPage at 300 gives its text boxes 301.
    ''' </summary>
    Public Sub Ordenar_Controles(ByRef control As Control)
        On Error GoTo Errores
        Dim Ctl As Control
        Dim Orden As String = 0
        Dim Name As String = control.Name
        ' Panel1 is stored in DatosControles under the key "0", not under its own name.
        If Name = "Panel1" Then
            Name = "0"
        End If
        Dim ItControles As DatosControlesItems
        Dim Iterar As String
        Orden = CType(DatosControles(Name), DatosControlesItems).Orden
        Orden = Orden + 1
        For Each Ctl In control.Controls
            Iterar = Ctl.Name
            ' Controls placed by the tree keep the numbers Ordena_Arbol gave them; Puntos and
            ' ControlPuntos are never renumbered.
            If Ctl.Tag <> "Tree" And Ctl.Tag <> "ComboBox" And Ctl.Tag <> "TabPage" And Ctl.Tag <> "TabControl" And Ctl.Tag <> "Puntos" And Ctl.Tag <> "ControlPuntos" Then
                ItControles = DatosControles(Iterar)
                DatosControles.Remove(Iterar)
                ItControles.Orden = Orden
                DatosControles.Add(ItControles, Iterar)
            End If
            ' A GroupBox is renumbered as a plain control and then recursed into, so in the
            ' TabPage example above a GroupBox at 301 passes 302 to its contents.
            If Ctl.Tag = "GroupBox" Or Ctl.Tag = "TabControl" Or Ctl.Tag = "TabPage" Then
                Ordenar_Controles(Ctl)
            End If
        Next
        Exit Sub
Errores:
        ' Error 5 resumes at the next statement so that one bad entry does not stop the walk;
        ' other errors show a message and end the method.
        Select Case Err.Number
            Case 5
                Resume Next
        End Select
        Titulo(1) = "Ordenar_Controles"
        Titulo(2) = Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
    End Sub

    Private Sub Ordena_En_Group(ByVal C As Control, ByVal Ord As Integer)
        Dim Ctrl As Control
        Try
            For Each Ctrl In C.Controls
                If Ctrl.Tag <> "Puntos" And Ctrl.Tag <> "ControlPuntos" And Ctrl.Tag <> "TabPage" And Ctrl.Tag <> "TabControl" Then
                    Ord = Ord + 1
                    ItControles = DatosControles(Ctrl.Name)
                    ItControles.Orden = Ord
                    DatosControles.Remove(Ctrl.Name)
                    DatosControles.Add(ItControles, Ctrl.Name)
                End If
            Next
        Catch ex As Exception
            Titulo(1) = "Ordena En Group"
            Titulo(2) = ex.ToString & "   " & Ctrl.Tag
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
        End Try
    End Sub

    Private Sub TreeEns_AfterCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeEns.AfterCollapse
        ' Swaps image 1 and 2 as a node closes or opens; nodes with other image indices are left
        ' alone.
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

    Private Sub btnSubir_Click_1(sender As Object, e As EventArgs) Handles btnSubir.Click
        Try
            Dim SelectedNode As TreeNode = TreeEns.SelectedNode
            If IsNothing(SelectedNode) Then
                Beep()
                Exit Sub
            ElseIf SelectedNode.Index = 0 Then
                TreeEns.Select()
                Beep()
                Exit Sub
            End If
            Dim ParentNode As TreeNode = SelectedNode.Parent
            Dim x As Integer
            x = ParentNode.Nodes.IndexOf(SelectedNode)
            ' The node is taken out and put back one place earlier under the same parent, then
            ' reselected so repeated clicks keep moving it.
            If x > 0 Then
                SelectedNode.Remove()
                ParentNode.Nodes.Insert(x - 1, SelectedNode)
                TreeEns.SelectedNode = SelectedNode
                TreeEns.Select()
            End If
            TreeEns.Select()
            TreeEns.ExpandAll()

        Catch ex As Exception
            Titulo(1) = "BtnSubir Click"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
        End Try
    End Sub

    Private Sub btnBajar_Click_1(sender As Object, e As EventArgs) Handles btnBajar.Click
        Try
            Dim SelectedNode As TreeNode = TreeEns.SelectedNode
            If IsNothing(SelectedNode) Then
                Exit Sub
            End If
            ' The root has no parent, so pressing down on it throws; the catch below only beeps.
            Dim ParentNode As TreeNode = SelectedNode.Parent
            Dim x As Integer
            Dim count As Integer
            x = ParentNode.Nodes.IndexOf(SelectedNode)
            count = ParentNode.GetNodeCount(False)
            If x < count Then
                SelectedNode.Remove()
                ParentNode.Nodes.Insert(x + 1, SelectedNode)
                TreeEns.SelectedNode = SelectedNode
            End If
            TreeEns.Select()
            TreeEns.ExpandAll()
        Catch ex As Exception
            Beep()
        End Try
    End Sub

End Class
