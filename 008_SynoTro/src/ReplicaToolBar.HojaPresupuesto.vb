' Drives the form's budget tree and the option controls that feed it. DeterminaVisibles and
' SqlGenioInicializaConstantes walk nested dropdowns and trees, setting concept visibility and
' quantities or loading constants for each selected item. ImportarConceptos turns rows chosen in a
' dialog into tree rows. The cell handlers validate edits, recompute totals and propagate key
' renames. RecalcularHP computes the totals and unit prices. State is shared through ItControles
' (refreshed by DatosControles before use), ultimoValorNombre (set on focus change, read when a
' name is edited), ultimoIdHP and Lista_Obras.
Imports FoxPro
Imports System.Windows
Imports DevExpress
Imports DevExpress.XtraEditors
Partial Public Class ReplicaToolBar
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Gets the concept list for the control and selected item, then sets visibility and quantity
    ''' for each non-empty concept. A Nothing list ends the call with no changes. ItControles is
    ''' reloaded for the control on every pass, before ActualizaCantidad runs.
    ''' </summary>
    Private Sub ActualizaySeteaCantidades(control As String, item As String, visible As Boolean, enabled As Boolean)
        Dim cantidad As Double
        Dim conceptos() As String = GeneradorMatrices.ObtieneListaGenio(control, item, "Concepto")
        If IsNothing(conceptos) Then Exit Sub
        For Each concepto As String In conceptos
            If concepto <> "" Then
                ItControles = DatosControles(control)
                ' A disabled control keeps the requested visibility but passes quantity 0 instead
                ' of a computed one.
                If enabled = False Then
                    cantidad = 0
                Else
                    cantidad = ActualizaCantidad(control, item, concepto)
                End If
                GeneradorMatrices.SeteaVisible(control, item, concepto, visible, cantidad)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Dispatches on each child's Tag string, so only controls tagged "ComboBox", "Tree" or one of
    ''' the container tags are processed. Controls with any other tag are ignored.
    ''' </summary>
    Public Sub DeterminaVisibles(ctrl As Control)
        Dim control As Control
        Dim Tag As String
        Dim item As String
        Dim IdControl As String
        For Each control In ctrl.Controls
            Select Case control.Tag
                Case "ComboBox"
                    ' SelectedIndex is converted to a String, so index 2 becomes "2", and a combo
                    ' with nothing selected passes "-1".
                    item = CType(control, ComboBox).SelectedIndex
                    IdControl = CType(control, ComboBox).Name
                    ItControles = DatosControles(IdControl)
                    If ItControles.Habilitado <> "True" Then 'Si el control está desbloqueado Determina visibles y actualiza cantidades
                        If ItControles.MultiSelect <> "True" Then
                            ActualizaySeteaCantidades(IdControl, item, True, control.Enabled)
                        Else
                            FiltraComboMultiselect(control)
                        End If
                    End If
                Case "Tree"
                    IdControl = CType(control, Tree).Name
                    ItControles = DatosControles(IdControl)
                    If ItControles.Habilitado <> "True" Then
                        ' Trees with checkboxes are filtered from their first root node Nodes(0),
                        ' so such a tree needs at least one root.
                        If Not CType(control, Tree).TreeView1.CheckBoxes Then
                            ' A tree with no node chosen has no item to update.
                            If Not IsNothing(CType(control, Tree).TreeView1.SelectedNode) Then
                                Dim idElemento As String = CType(control, Tree).TreeView1.SelectedNode.Tag
                                ActualizaySeteaCantidades(IdControl, idElemento, True, control.Enabled)
                            End If
                        Else
                            FiltraTreeMultiselect(IdControl, CType(control, Tree).TreeView1.Nodes(0))
                        End If
                    End If
                ' Recurses into containers so controls nested at any depth are reached.
                Case "GroupBox", "TabControl", "TabPage"
                    DeterminaVisibles(control)

            End Select
        Next

    End Sub

    Public Sub CheckList_SelectedIndexChange(sender As Object, e As EventArgs)
        Dim control As String
        Dim index As Integer
        Dim marcado As Boolean

        On Error GoTo ErrHandler
        ' The handler is detached while the selection is read and attached again before the normal
        ' exit, so it does not run again during the read.
        RemoveHandler CType(sender, CheckedListBox).SelectedIndexChanged, AddressOf CheckList_SelectedIndexChange
        control = ComboMultiSelect.Name & ""
        index = CType(sender, CheckedListBox).SelectedIndex
        ' The CheckState is converted to Boolean, so Unchecked gives False and Checked or
        ' Indeterminate give True.
        marcado = CType(sender, CheckedListBox).GetItemCheckState(index)

        AddHandler CType(sender, CheckedListBox).SelectedIndexChanged, AddressOf CheckList_SelectedIndexChange
        Exit Sub

ErrHandler:
        ' Errors are shown through Centrar_MsgBox, with the method name in Titulo(1) and the error
        ' number and description in Titulo(2).
        Titulo(1) = "CheckList_SelectedIndexChange"
        Titulo(2) = Err.Number & "  " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)

    End Sub

    ''' <summary>
    ''' For each combo or tree, looks up the "Constantes" value of its selected item and loads those
    ''' constants under the control's NombreUser. Containers are searched recursively. On error it
    ''' reports the problem and sets Estado to False.
    ''' </summary>
    Sub SqlGenioInicializaConstantes(Ctrl As Control.ControlCollection)
        Dim posicion As Integer
        Dim IdItem As String
        Dim IdControl As String
        Dim nombreConstantes As String

        On Error GoTo ErrHandler
        For posicion = 0 To Ctrl.Count - 1
            If Ctrl(posicion).Tag = "ComboBox" Or Ctrl(posicion).Tag = "Tree" Then
                If Ctrl(posicion).Tag = "ComboBox" Then 'Si es un checkedlistbox no tiene asociado constantes
                    IdItem = CType(Ctrl(posicion), ComboBox).SelectedIndex
                    IdControl = CType(Ctrl(posicion), ComboBox).Name
                Else
                    If Not IsNothing(CType(Ctrl(posicion), Tree).TreeView1.SelectedNode) Then
                        If Not IsNothing(CType(Ctrl(posicion), Tree).TreeView1.SelectedNode.Tag) Then
                            IdItem = CType(Ctrl(posicion), Tree).TreeView1.SelectedNode.Tag
                            IdControl = CType(Ctrl(posicion), Tree).Name

                        End If
                    End If
                End If
                nombreConstantes = GeneradorMatrices.ObtieneValorGenio(IdControl, IdItem, "Constantes")
                ' Appending "" turns Nothing into an empty string, so both a null and an empty
                ' value skip loading.
                If nombreConstantes & "" <> "" Then
                    ItControles = DatosControles(IdControl)
                    Cargar_Constantes(nombreConstantes, ItControles.NombreUser)
                End If
            End If

            If Ctrl(posicion).Tag = "GroupBox" Or Ctrl(posicion).Tag = "TabControl" Or Ctrl(posicion).Tag = "TabPage" Then
                SqlGenioInicializaConstantes(Ctrl(posicion).Controls)
            End If
        Next

        Exit Sub

ErrHandler:
        MsgBox("SqlGenioInicializaConstantes: " & vbCr & Err.Number & " " & Err.Description, MsgBoxStyle.Critical, "ERROR INESPERADO")
        Estado = False
    End Sub

    Private Sub MatrizEnsamblado(sender As Object, e As EventArgs)

        ' Opens the pending matrix once and then clears matrizSub, so later calls do nothing until
        ' it is set again.
        If matrizSub & "" <> "" Then AbrirMatriz(matrizSub)
        matrizSub = ""

    End Sub

    Private Sub btnGuardarHP_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnGuardarHP.ItemClick
        GuardarHP(arbolHP)
    End Sub


    Private Sub btnImportarConceptos_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImportarConceptos.ItemClick
        If Not IsNothing(arbolHP.FocusedNode) Then
            If arbolHP.FocusedNode.Item("Nombre") & "" <> "" Then
                ' A result of 7 is MsgBoxResult.No, so declining keeps the existing concept and
                ' cancels the import.
                If MsgBox("El renglón ya tiene un concepto asociado, ¿Desea reemplazarlo?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "SynoTro") = 7 Then Exit Sub
            End If
        End If
        ImportarConceptos()


    End Sub

    Private Sub ArmaListaObras() 'Arma lista con nombres de obras y obra
        Dim RsAgapito = CargarObras()
        ' Column 0 holds the name and column 1 the directory. The third column allowed by the
        ' bound 2 is never filled.
        ReDim Lista_Obras(0 To RsAgapito.RecordsAffected - 1, 2)
        Dim i As Integer = 0

        Do While RsAgapito.Read
            Lista_Obras(i, 0) = RsAgapito("nombre")
            Lista_Obras(i, 1) = RsAgapito("directorio")
            i = i + 1
        Loop
        Cerrar_DataReader(RsAgapito, True)
    End Sub
    ''' <summary>
    ''' Compares trimmed names and returns the directory of the first match. When nothing matches,
    ''' the function ends without a Return and yields Nothing.
    ''' </summary>
    Private Function Busqueda(Obra As String) As String
        For i As Integer = 0 To UBound(Lista_Obras)
            If Lista_Obras(i, 0).Trim = Obra.Trim Then
                Return Lista_Obras(i, 1)

            End If
        Next

    End Function
    ''' <summary>
    ''' Needs a focused row. It opens the selection dialog modally with an emptied mapping table,
    ''' then writes the chosen rows into the tree.
    ''' </summary>
    Private Sub ImportarConceptos()

        If IsNothing(arbolHP.FocusedNode) Then
            MsgBox("Debe seleccionar un renglón", vbOKOnly Or vbExclamation, "SynoTro")
            Exit Sub
        End If

        Dim formRef As New Seleccion_Conceptos
        formRef.CargaLocal = True
        formRef.TablaSeleccionMapeo.Rows.Clear()
        formRef.formPadre = "ReplicaToolbar"

        formRef.ShowDialog()
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim claveHP As String
        Dim descripcion As String
        Dim unidad As String
        Dim item As String
        Dim obra As String
        Dim dirObra As String
        If formRef.TablaSeleccionMapeo.Rows.Count > 0 Then
            ' Rows are read from last to first. The first row read fills the focused row, and each
            ' later one is written after InsertarNodoHermano adds a sibling. With three rows, row
            ' 2 fills the focused node, then rows 1 and 0 each get a new sibling.
            For i = (formRef.TablaSeleccionMapeo.Rows.Count - 1) To 0 Step -1

                If j > 0 Then
                    InsertarNodoHermano(arbolHP)
                End If

                claveHP = formRef.TablaSeleccionMapeo.Rows(i).Item("Nombre") & ""
                descripcion = formRef.TablaSeleccionMapeo.Rows(i).Item("Descripcion") & ""
                unidad = formRef.TablaSeleccionMapeo.Rows(i).Item("Unidad") & ""
                ' The value is parsed as Double and stored back as a String, so an empty Item
                ' throws a FormatException.
                item = Convert.ToDouble(formRef.TablaSeleccionMapeo.Rows(i).Item("Item") & "")
                obra = formRef.TablaSeleccionMapeo.Rows(i).Item("Obra") & ""
                dirObra = formRef.TablaSeleccionMapeo.Rows(i).Item("DirObra") & ""
                ArmaNodo(arbolHP, claveHP, descripcion, unidad, item, obra, dirObra)
                j = j + 1
            Next



        End If

    End Sub
    Private Sub txtDirObra_KeyUp(sender As Object, e As KeyEventArgs) Handles txtDirObra.KeyUp
        ' On Tab, builds the path from the work name and selects it so it can be typed over. For
        ' example, work "Torre" becomes DirectorioOpus & "\Obras\Torre".
        If e.KeyCode = Keys.Tab Then
            txtDirObra.Text = DirectorioOpus & "\Obras\" & txtObra.Text
            txtDirObra.SelectAll()
        End If
    End Sub

    Public Sub HP_FocusedNodeChanged(sender As Object, e As DevExpress.XtraTreeList.FocusedNodeChangedEventArgs)
        ' Saves the name before any edit, because HP_CellValueChanged uses it to restore a
        ' duplicate key or to rename matrix tables.
        ultimoValorNombre = e.Node.Item("Nombre") & ""

        ' The breakdown is refreshed only while the second panel is showing.
        If Not contenedorHP.Panel2Collapsed Then
            Desglosar(arbolHP)
        End If
    End Sub

    Public Sub HP_CellValueChanged(sender As Object, e As DevExpress.XtraTreeList.CellValueChangedEventArgs)

        If e.Column.FieldName = "Cantidad" Or e.Column.FieldName = "Precio" Then
            ' DBNull is replaced by 0 before multiplying. Cantidad 3 with a null Precio gives
            ' Precio 0 and Total 0.
            If IsDBNull(e.Node.Item("Cantidad")) Then e.Node.Item("Cantidad") = 0
            If IsDBNull(e.Node.Item("Precio")) Then e.Node.Item("Precio") = 0
            e.Node.Item("Total") = e.Node.Item("Cantidad") * e.Node.Item("Precio")
        Else
            If e.Column.FieldName = "Nombre" Then
                ' Duplicate keys are checked only on leaf rows. Parent rows may repeat names.
                If e.Node.Nodes.Count = 0 Then
                    If VerificaExisteClave(e.Value, e.Node.Item("Id")) Then
                        ' The handler is detached so that writing back the old name does not
                        ' trigger this check again.
                        RemoveHandler arbolHP.CellValueChanged, AddressOf HP_CellValueChanged
                        MsgBox("Ya existe la clave " & e.Value & " para una matriz asociada.", MsgBoxStyle.Exclamation, "SynoTro")
                        e.Node.Item("Nombre") = ultimoValorNombre
                        AddHandler arbolHP.CellValueChanged, AddressOf HP_CellValueChanged

                        Exit Sub
                    End If

                    ' Renaming a row flagged as a matrix also renames the key in its external
                    ' tables.
                    If e.Node.Item("EsMatriz") & "" = "1" Then
                        ActualizaClaves(ultimoValorNombre, e.Value, e.Node.Item("Id"))
                    End If
                End If
            Else
                If e.Column.FieldName = "Id" Then

                    ' Keeps ultimoIdHP at the largest Id seen in edits.
                    If e.Node.Item("Id") > ultimoIdHP Then
                        ultimoIdHP = e.Node.Item("Id")
                    End If
                Else

                    ' Dimension cells must be numeric or blank. "abc" is cleared after a warning,
                    ' "" is left alone and "2.5" is kept.
                    If e.Column.FieldName = "Largo" Or e.Column.FieldName = "Alto" Or
                       e.Column.FieldName = "Ancho" Or e.Column.FieldName = "Piezas" Then
                        If Not IsNumeric(e.Value & "") Then
                            If e.Value & "" <> "" Then
                                MsgBox("Valor incorrecto", vbExclamation, "SynoTro")
                                e.Node.Item(e.Column) = String.Empty
                            End If

                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Renames a key in the two tables of the matrix under DirectorioMatrices\SUB. Id 12, for
    ''' example, gives tables MSC12P and MSC12F.
    ''' </summary>
    Private Sub ActualizaClaves(oldKey As String, newKey As String, idTabla As String)
        Const prefijoExt As String = "MSC"
        Dim MatrizP As String = DirectorioMatrices & "\SUB"
        Dim tablaExt As String = prefijoExt & idTabla & "P"
        Dim tablaExtF As String = prefijoExt & idTabla & "F"
        Dim conn As OleDbConnection
        Dim adapterFox As New OleDbDataAdapter
        Dim command As New OleDbCommand
        Fox_Conexion_Nueva(MatrizP, conn, True)
        adapterFox.UpdateCommand = command
        command.Connection = conn
        ' OleDb binds the ? placeholders by position, so the new key must be added first (SET) and
        ' the old key second (WHERE).
        command.Parameters.AddWithValue("@nuevo", newKey & "")
        command.Parameters.AddWithValue("@anterior", oldKey & "")
        command.CommandText = "UPDATE " & tablaExt & " SET Nombre = ? WHERE (Nombre = ?)"
        command.ExecuteNonQuery()
        command.CommandText = "UPDATE " & tablaExtF & " SET Nombre = ? WHERE (Nombre = ?)"
        command.ExecuteNonQuery()
        conn.Close()

    End Sub
    Private Function VerificaExisteClave(clave As String, id As Integer) As Boolean

        ' Delegates to HP.VerificaExisteClave, passing this form's tree.
        Return HP.VerificaExisteClave(arbolHP, clave, id)

    End Function

    Private Sub btnInsertarMismoNivelHP_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnInsertarMismoNivelHP.ItemClick
        InsertarNodoHermano(arbolHP)
    End Sub

    Private Sub btnInsertarSiguienteNivelHP_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnInsertarSiguienteNivelHP.ItemClick
        InsertarNodoHijo(arbolHP)
    End Sub

    Private Sub btnEliminarRenglonHP_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnEliminarRenglonHP.ItemClick
        BorrarNodo(arbolHP)
    End Sub

    Private Sub btnRecalcular_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnRecalcular.ItemClick
        RecalcularHP()
    End Sub
    ''' <summary>
    ''' Generators are computed first, then the tree total. Surcharges turn that total into the sale
    ''' price, and the unit amount is the total divided by VolPriNum. For example, a total of 1000
    ''' with VolPriNum 4 gives 250. Both results are then shown in the text boxes and stored in the
    ''' configuration.
    ''' </summary>
    Private Sub RecalcularHP()
        Numeros_Generadores()
        precioDeVentaEnsamblado = 0
        importePorUnidadEnsamblado = 0
        totalHPEnsamblado = Recalcular(arbolHP, btnGenreadores.Checked)
        AplicaPorcentajesSobrecosto(totalHPEnsamblado, precioDeVentaEnsamblado)
        ' When VolPri is blank or VolPriNum is zero, VolPriNum is set to 1 before
        ' DeterminaVolPriNum runs.
        If VolPri & "" = "" Or VolPriNum = 0 Then
            VolPriNum = 1
        End If
        DeterminaVolPriNum(Me)
        importePorUnidadEnsamblado = totalHPEnsamblado / VolPriNum
        ActualizaTextosPrecios(totalHPEnsamblado, importePorUnidadEnsamblado, precioDeVentaEnsamblado)
        ActualizaPreciosEnConfig(totalHPEnsamblado, importePorUnidadEnsamblado, precioDeVentaEnsamblado)
    End Sub

    Private Sub btnDesasociarMatriz_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnDesasociarMatriz.ItemClick
        DesasociarMatriz(arbolHP)
    End Sub
    ''' <summary>
    ''' Formats every top-level row and its descendants. Rows at Nivel 2 are collapsed and all
    ''' others expanded.
    ''' </summary>
    Private Sub RecorridoArbol()
        Dim nodo As DevExpress.XtraTreeList.Nodes.TreeListNode

        For i As Integer = 0 To arbolHP.Nodes.Count - 1
            nodo = arbolHP.Nodes(i)
            FormatearNodo(nodo)
            If nodo.Nodes.Count > 0 Then
                RecorridoArbol(nodo)
            End If
            ' Expansion is set after the children are handled, so it overrides the Expanded = True
            ' that FormatearNodo applied.
            If nodo.Item("Nivel") = 2 Then
                nodo.Expanded = False
            Else
                nodo.Expanded = True
            End If
        Next
    End Sub
    Private Sub RecorridoArbol(nodo As DevExpress.XtraTreeList.Nodes.TreeListNode)
        Dim nodoHijo As DevExpress.XtraTreeList.Nodes.TreeListNode
        For i As Integer = 0 To nodo.Nodes.Count - 1
            nodoHijo = nodo.Nodes(i)

            FormatearNodo(nodoHijo)


            If nodoHijo.Nodes.Count > 0 Then
                RecorridoArbol(nodoHijo)

            End If
            If nodoHijo.Item("Nivel") = 2 Then
                nodoHijo.Expanded = False
            Else
                nodoHijo.Expanded = True
            End If
        Next

    End Sub

    ''' <summary>
    ''' Fills blanks with Precio 0 and Cantidad 1. A blank Total is computed from those raw values
    ''' before formatting. The values are then formatted to the configured decimals, without
    ''' parentheses for negatives and without digit grouping. With Decimales_Precio 2, a blank price
    ''' becomes 0.00, shown with the culture's decimal separator.
    ''' </summary>
    Private Sub FormatearNodo(nodo As DevExpress.XtraTreeList.Nodes.TreeListNode)
        nodo.Expanded = True
        If nodo.Item("Precio") & "" = "" Then
            nodo.Item("Precio") = 0
        End If
        If nodo.Item("Cantidad") & "" = "" Then
            nodo.Item("Cantidad") = 1
        End If
        If nodo.Item("Total") & "" = "" Then
            nodo.Item("Total") = nodo.Item("Precio") * nodo.Item("Cantidad")
        End If
        nodo.Item("Precio") = FormatNumber(nodo.Item("Precio"), Decimales_Precio, TriState.UseDefault, TriState.False, TriState.False)
        nodo.Item("Total") = FormatNumber(nodo.Item("Total"), Decimales_Precio, TriState.UseDefault, TriState.False, TriState.False)
        nodo.Item("Cantidad") = FormatNumber(nodo.Item("Cantidad"), Decimales_Cantidad, TriState.UseDefault, TriState.False, TriState.False)
    End Sub

End Class
