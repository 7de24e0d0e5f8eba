Imports System.IO
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraTreeList.Nodes.Operations

Module HP
    Dim x As TreeListNodesIterator
    Public Event AbreMatriz As EventHandler
    ''' <summary>
    ''' Counter behind the "TEMP*n" keys that GuardaRegistro1 and GuardaRegistro1ConSql give rows
    ''' with an empty Nombre. EnviarEnsambladoOPUS resets it to 0, so each export numbers from
    ''' TEMP*1.
    ''' </summary>
    Private clavesTemp As Integer = 0
    ''' <summary>
    ''' Connection to the SUB folder under DirectorioMatrices. EnviarEnsambladoOPUS opens it after
    ''' the folder is rebuilt from templates, passes it down the tree traversal, and closes it when
    ''' the export ends. UnionRecursos also queries through it.
    ''' </summary>
    Private conexionSub As OleDb.OleDbConnection
    Private directorioSub As String
    ''' <summary>
    ''' These module-level tables are filled by LLenar_DataSet and UnionRecursos. DataAdapter.Fill
    ''' adds rows to a table that already holds rows, so repeated fills accumulate instead of
    ''' replacing.
    ''' </summary>
    Private tblSUBP As New DataTable
    Private tblSUBF As New DataTable
    Private tblSUBJ As New DataTable
    Private dsSUB As New DataSet
    ''' <summary>
    ''' GuardaInsumoAsociado compares this with the resource's project name to decide whether
    ''' conexionConcepto has to be opened again.
    ''' </summary>
    Private ultimaObraConcepto As String = ""
    ''' <summary>
    ''' Connection to the project that holds linked resources. It is kept between calls so that the
    ''' recursive calls of GuardaInsumoAsociado can reuse it.
    ''' </summary>
    Private conexionConcepto As OleDb.OleDbConnection
    ''' <summary>
    ''' Declared WithEvents so the Handles clause on ToolTipController1_GetActiveObjectInfo is
    ''' wired. CrearHP attaches it to the tree.
    ''' </summary>
    Friend WithEvents ToolTipController1 As New ToolTipController
    ''' <summary>
    ''' One progress window shared by every Recalcular call. It is hidden rather than closed, so it
    ''' can be shown again on the next recalculation.
    ''' </summary>
    Dim showRecalculo As New CopiandoInsumos
    ''' <summary>
    ''' Running Pre_Id for exported rows, held as a string. Adding 10 uses late-bound numeric
    ''' addition ("0" + 10 gives 10, which is stored back as "10"), so rows get 0, 10, 20… in
    ''' traversal order.
    ''' </summary>
    Private idEnsamblado As String = CStr(0)
    ''' <summary>
    ''' Builds the columns and editors, wires the handlers, sets the behaviour options and then
    ''' binds the data. The columns must exist before CargaDataSource binds the table, and the
    ''' Posicion sort is applied only after binding.
    ''' </summary>
    Public Sub CrearHP(ByRef arbol As TreeList)

        Dim colNombre As New TreeListColumn
        Dim colDescripcion As New TreeListColumn
        Dim colUnidad As New TreeListColumn
        Dim colPrecio As New TreeListColumn
        Dim colCantidad As New TreeListColumn
        Dim colTotal As New TreeListColumn
        Dim colMatriz As New TreeListColumn
        Dim colFormula As New TreeListColumn
        Dim colPathMatriz As New TreeListColumn
        Dim colId As New TreeListColumn
        Dim colIdPadre As New TreeListColumn
        Dim colEsMatriz As New TreeListColumn
        Dim colTipo As New TreeListColumn
        Dim colNivel As New TreeListColumn
        Dim colPosicion As New TreeListColumn
        Dim colLargo As New TreeListColumn
        Dim colAlto As New TreeListColumn
        Dim colAncho As New TreeListColumn
        Dim colPiezas As New TreeListColumn

        ' The button editor on the Matriz column opens the matrix picker. The plain text editor is
        ' registered with the tree but is not assigned to any column here.
        Dim btnAbreMatriz As New RepositoryItemButtonEdit
        Dim btnAbre As New RepositoryItemTextEdit
        btnAbreMatriz.AutoHeight = False
        btnAbreMatriz.Name = "repositorMatriz"

        ' Clicks on the Matriz cell button go to repositorMatriz_ButtonClick, which checks the row
        ' before any association is made.
        AddHandler btnAbreMatriz.ButtonClick, AddressOf repositorMatriz_ButtonClick

        'Crea columnas
        CrearColumna(colNombre, "colNombre", "Nombre", "Clave", 0)
        ' The last argument is the VisibleIndex; -1 keeps a column bound but hidden. Its field can
        ' still be read and written through node.Item, and MuestraColumnasAuxiliares and
        ' MuestraColumnasGeneradoras reveal some of these columns later.
        CrearColumna(colDescripcion, "colDescripcion", "Descripcion", "Descripción", 1)
        CrearColumna(colUnidad, "colUnidad", "Unidad", "Unidad", 2)
        CrearColumna(colCantidad, "colCantidad", "Cantidad", "Cantidad", 3)
        CrearColumna(colPrecio, "colPrecio", "Precio", "Precio", 4)
        CrearColumna(colTotal, "colTotal", "Total", "Total", 5)
        CrearColumna(colMatriz, "colMatriz", "Matriz", "Matriz", 6)
        CrearColumna(colFormula, "colFormula", "Formula", "Fórmula", 7)
        ' PathMatriz holds the matrix path relative to rutaInicioMatricesEbook (see
        ' AsociarMatriz), or the folder of a linked project (see ArmaNodo).
        CrearColumna(colPathMatriz, "colPathMatriz", "PathMatriz", "PathMatriz", -1)
        CrearColumna(colId, "colId", "Id", "ID", 1)
        CrearColumna(colIdPadre, "colIdPadre", "IdPadre", "ID Padre", -1)
        CrearColumna(colEsMatriz, "colEsMatriz", "EsMatriz", "Es Matriz", -1)
        CrearColumna(colTipo, "colTipo", "Tipo", "Tipo", -1)
        CrearColumna(colNivel, "colNivel", "Nivel", "Nivel", -1)
        CrearColumna(colPosicion, "colPosicion", "Posicion", "Posición", -1)
        CrearColumna(colLargo, "colLargo", "Largo", "Largo", -1)
        CrearColumna(colAlto, "colAlto", "Alto", "Alto", -1)
        CrearColumna(colAncho, "colAncho", "Ancho", "Ancho", -1)
        CrearColumna(colPiezas, "colPiezas", "Piezas", "Piezas", -1)

        ' Gives the Matriz cells the button editor so that a click raises the ButtonClick handler
        ' above.
        colMatriz.ColumnEdit = btnAbreMatriz

        colId.Format.FormatType = DevExpress.Utils.FormatType.Numeric
        colIdPadre.Format.FormatType = DevExpress.Utils.FormatType.Numeric
        ' The tree builds its hierarchy by matching IDPADRE to ID. The insert methods therefore
        ' write both fields on every new row, so that the same hierarchy is rebuilt when the saved
        ' table is loaded again.
        arbol.KeyFieldName = "ID"
        arbol.ParentFieldName = "IDPADRE"

        'Asocia repostoriteFormula
        Dim btnFormula As New RepositoryItemButtonEdit
        AddHandler btnFormula.ButtonClick, AddressOf repositorFormula_ButtonClick
        ' The Fórmula column gets its button only when a workbook is associated; otherwise the
        ' column is hidden, because formulas refer to workbook cells.
        If tieneExcelAsociado Then
            colFormula.ColumnEdit = btnFormula
        Else
            colFormula.Visible = False
        End If

        arbol.Columns.AddRange({colNombre, colDescripcion, colUnidad, colCantidad, colPrecio, colTotal, colMatriz, colFormula, colPathMatriz, colId, colIdPadre, colEsMatriz, _
                                     colTipo, colNivel, colPosicion, colLargo, colAlto, colAncho, colPiezas})

        arbol.RepositoryItems.AddRange(New RepositoryItem() {btnAbreMatriz, btnFormula, btnAbre})
        colFormula.ColumnEdit = btnFormula
        btnAbre.AutoHeight = False
        btnAbre.Name = "RepositorAbrirMatriz"

        ' Keyboard shortcuts: Insert adds a child, Ctrl+Insert adds a sibling, Ctrl+Delete deletes
        ' the focused row, and Ctrl+Shift+F1 shows the auxiliary columns.
        AddHandler arbol.KeyDown, AddressOf HP_KeyDown
        arbol.ColumnPanelRowHeight = 30
        arbol.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        arbol.TreeLineStyle = LineStyle.None
        arbol.OptionsBehavior.Editable = True
        arbol.OptionsBehavior.MoveOnEdit = True
        arbol.OptionsBehavior.ExpandNodeOnDrag = True
        arbol.OptionsBehavior.ShowToolTips = True
        arbol.OptionsBehavior.ResizeNodes = True
        arbol.OptionsBehavior.AutoSelectAllInEditor = True
        ' Together with ExpandNodeOnDrag, this lets rows be reparented by dragging. The MoverNodo
        ' methods then adjust Posicion, IdPadre and Nivel.
        arbol.OptionsBehavior.AutoChangeParent = True
        arbol.OptionsBehavior.CloseEditorOnLostFocus = True
        arbol.OptionsBehavior.KeepSelectedOnClick = True
        arbol.OptionsBehavior.SmartMouseHover = True

        'Carga datos
        CargaDataSource(arbol)

        ' Siblings are shown in ascending Posicion order. RenumeraPosiciones turns this sort off
        ' and back on around its own writes.
        arbol.Columns("Posicion").SortOrder = SortOrder.Ascending

        colCantidad.Format.FormatType = DevExpress.Utils.FormatType.Numeric
        ' Cantidad is displayed with four decimals. Precio and Total use the "c" currency format
        ' of the current culture.
        colCantidad.Format.FormatString = ("0.0000")
        colPrecio.Format.FormatType = DevExpress.Utils.FormatType.Numeric
        colPrecio.Format.FormatString = ("c")
        colTotal.Format.FormatType = DevExpress.Utils.FormatType.Numeric
        colTotal.Format.FormatString = ("c")

        arbol.OptionsMenu.EnableColumnMenu = False
        arbol.OptionsMenu.EnableFooterMenu = False

        ' A named appearance object is used for the tooltips that
        ' ToolTipController1_GetActiveObjectInfo supplies for description cells.
        ToolTipController1.Style = New DevExpress.Utils.AppearanceObject("ToolTip style")
        arbol.ToolTipController = ToolTipController1

    End Sub
    ''' <summary>
    ''' Sets the name, bound field, header caption and position of a column. ByRef is not required,
    ''' because TreeListColumn is a reference type.
    ''' </summary>
    Private Sub CrearColumna(ByRef columna As TreeListColumn, nombre As String, fieldName As String, caption As String, visibleIndex As Integer)
        columna.Name = nombre
        columna.FieldName = fieldName
        columna.Caption = caption
        columna.VisibleIndex = visibleIndex
    End Sub
    ''' <summary>
    ''' Runs when the Matriz cell button is clicked. It checks the focused row in arbolHP, then acts
    ''' on the tree that owns the editor (the editor's Parent).
    ''' </summary>
    Private Sub repositorMatriz_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs)
        If IsNothing(arbolHP.FocusedNode) Then Exit Sub
        ' Appending "" turns DBNull into "", so the comparison does not throw. A row whose
        ' EsMatriz is "0" is linked to a project resource (set by ArmaNodo), and the button does
        ' nothing for it.
        If arbolHP.FocusedNode.Item("EsMatriz") & "" = "0" Then Exit Sub
        ' Only leaf rows may receive a matrix; rows with children are groupings and are refused
        ' with a message.
        If CType(CType(sender, DevExpress.XtraEditors.ButtonEdit).Parent, TreeList).FocusedNode.Nodes.Count = 0 Then
            AbrirMatriz(CType(CType(sender, DevExpress.XtraEditors.ButtonEdit).Parent, TreeList))
        Else
            MsgBox("No se puede asociar una matriz a un agrupador.", MsgBoxStyle.Critical, "SynoTro")
        End If
    End Sub
    ''' <summary>
    ''' Key handler added to the tree in CrearHP. The sender is the tree itself, which the insert
    ''' and delete methods receive as their TreeList argument.
    ''' </summary>
    Private Sub HP_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        With e
            Select Case .KeyCode
                Case Keys.Insert
                    If .Control Then
                        InsertarNodoHermano(sender)
                    Else
                        InsertarNodoHijo(sender)
                    End If
                Case Keys.ControlKey & Keys.Insert
                    InsertarNodoHermano(sender)
                ' A plain Delete does nothing, so the Ctrl modifier is required and cell text is
                ' not lost by accident.
                Case Keys.Delete
                    If .Control Then
                        BorrarNodo(sender)
                    End If
                Case Keys.ControlKey & Keys.Delete
                    BorrarNodo(sender)
                ' The auxiliary columns are shown only with both Ctrl and Shift held; no key
                ' combination here hides them again.
                Case Keys.F1
                    If .Control = True Then
                        If .Shift Then
                            MuestraColumnasAuxiliares(sender)
                        End If
                    End If
                Case Else
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Adds a child under the focused row, or a root row when nothing is focused. It takes the next
    ''' Id from the shared ultimoIdHP counter, marks the parent as a grouping (Tipo 1), and sets
    ''' Nivel to the one-based depth. The row's Posicion is then set by DeterminaPosicion, so that
    ''' the new child sorts first and its siblings are renumbered.
    ''' </summary>
    Public Sub InsertarNodoHijo(arbol As TreeList)
        Dim nuevoNodo As TreeListNode
        Dim nodoAux As TreeListNode = arbol.FocusedNode
        Dim padreNuevo As TreeListNode

        ' AppendNode with Nothing as data adds an empty row to the bound table under the given
        ' parent; -1 as the parent places it at the root.
        If Not IsNothing(arbol.FocusedNode) Then
            nuevoNodo = arbol.AppendNode(nuevoNodo, arbol.FocusedNode)
        Else
            nuevoNodo = arbol.AppendNode(nuevoNodo, -1)
        End If

        ' ultimoIdHP is shared with GrabaHP, which saves it through GuardaUltimoIdHP, so Ids keep
        ' growing across sessions and are never reused.
        ultimoIdHP = ultimoIdHP + 1
        nuevoNodo.Item("Id") = ultimoIdHP

        ' A root row gets IdPadre -1, and later code (GuardaRegistro1) tests that value to
        ' recognise top-level rows.
        If Not IsNothing(nuevoNodo.ParentNode) Then
            nuevoNodo.Item("IdPadre") = nuevoNodo.ParentNode.Item("Id")
            nuevoNodo.ParentNode.Item("Tipo") = 1
            padreNuevo = nuevoNodo.ParentNode
        Else
            nuevoNodo.Item("IdPadre") = -1
            padreNuevo = Nothing
        End If
        ' Level is zero-based, so a root row gets Nivel 1 and its child gets Nivel 2; the export
        ' uses the same convention.
        nuevoNodo.Item("Nivel") = nuevoNodo.Level + 1
        nuevoNodo.Item("Tipo") = 0

        DeterminaPosicion(arbol, nuevoNodo, nodoAux, padreNuevo, True)

        ' The parent is expanded so the new child is visible, while focus stays on the parent,
        ' unlike InsertarNodoHermano.
        arbol.FocusedNode.Expanded = True

    End Sub
    ''' <summary>
    ''' Adds a row at the same level as the focused row, under the same parent, or at the root when
    ''' the focused row is a root or nothing is focused. It gets a new Id, Tipo 0 and a Posicion
    ''' just after the focused row, and focus then moves to it.
    ''' </summary>
    Public Sub InsertarNodoHermano(arbol As TreeList)
        Dim nuevoNodo As TreeListNode
        Dim nodoAux As TreeListNode = arbol.FocusedNode
        Dim padreNuevo As TreeListNode

        ' nodoAux keeps the row that was focused, because DeterminaPosicion derives the new
        ' Posicion from it.
        If Not IsNothing(arbol.FocusedNode) Then
            If Not IsNothing(arbol.FocusedNode.ParentNode) Then
                nuevoNodo = arbol.AppendNode(nuevoNodo, arbol.FocusedNode.ParentNode)
                padreNuevo = nuevoNodo.ParentNode
            Else
                nuevoNodo = arbol.AppendNode(nuevoNodo, -1)
                padreNuevo = Nothing
            End If
        Else
            nuevoNodo = arbol.AppendNode(nuevoNodo, -1)
            padreNuevo = Nothing
        End If

        ' Same shared Id counter as InsertarNodoHijo, so child and sibling inserts never produce
        ' the same Id.
        ultimoIdHP = ultimoIdHP + 1
        nuevoNodo.Item("Id") = ultimoIdHP

        If Not IsNothing(nuevoNodo.ParentNode) Then
            If Not IsNothing(arbol.FocusedNode.ParentNode) Then
                nuevoNodo.Item("IdPadre") = arbol.FocusedNode.ParentNode.Item("Id")
            Else
                nuevoNodo.Item("IdPadre") = -1
            End If
            ' The value actually kept is the Id of the node's real parent, so IdPadre always
            ' matches the node the row was appended under.
            nuevoNodo.Item("IdPadre") = nuevoNodo.ParentNode.Item("Id")
            nuevoNodo.ParentNode.Item("Tipo") = 1
        Else
            nuevoNodo.Item("IdPadre") = -1
        End If

        nuevoNodo.Item("Nivel") = nuevoNodo.Level + 1
        nuevoNodo.Item("Tipo") = 0

        ' False selects the sibling rule: the new row gets the focused row's Posicion plus 1000
        ' before the parent's children are renumbered.
        DeterminaPosicion(arbol, nuevoNodo, nodoAux, padreNuevo, False)

        arbol.FocusedNode.Expanded = True
        ' Focus moves to the new row so that the user can type into it at once.
        arbol.FocusedNode = nuevoNodo

    End Sub
    ''' <summary>
    ''' Gives a new row its Posicion. With no focused row it gets a fixed 1000 and nothing is
    ''' renumbered. A new child gets 0, so it sorts ahead of its siblings. A new sibling gets the
    ''' focused row's value plus 1000. In both of the last two cases the siblings are then
    ''' renumbered.
    ''' </summary>
    Private Sub DeterminaPosicion(arbol As TreeList, ByRef nodo As TreeListNode, focusedNode As TreeListNode, padre As TreeListNode, inserteHijo As Boolean)
        If focusedNode Is Nothing Then
            nodo.Item("Posicion") = 1000
        Else
            If inserteHijo Then
                nodo.Item("Posicion") = 0
            Else
                ' Example: the focused row is at 2000, so the new sibling gets 3000. Renumbering
                ' then spreads all siblings again in steps of 1000.
                nodo.Item("Posicion") = focusedNode.Item("Posicion") + 1000
            End If
            ' The padre passed here is the new row's parent, or Nothing for the root, so only the
            ' level that changed is renumbered.
            RenumeraPosiciones(arbol, padre)
        End If
    End Sub
    ''' <summary>
    ''' Rewrites Posicion for every direct child of padre in steps of 1000, walking the node
    ''' collection in its current order. Children get 1000, 2000, 3000…, while roots (padre Nothing)
    ''' get 1, 1001, 2001…. Nested levels below those children keep their values.
    ''' </summary>
    Private Sub RenumeraPosiciones(arbol As TreeList, padre As TreeListNode)
        Dim nodo As TreeListNode
        ' The sort is switched off so that writing Posicion does not re-sort the nodes while the
        ' loop is walking them; it is switched back on when the loop ends.
        arbol.Columns("Posicion").SortOrder = SortOrder.None
        If Not IsNothing(padre) Then
            Dim pos As Integer = 1000
            For Each nodo In padre.Nodes
                nodo.Item("Posicion") = pos
                pos += 1000
            Next

        Else
            Dim pos As Integer = 1
            For Each nodo In arbol.Nodes
                nodo.Item("Posicion") = pos
                pos += 1000
            Next
        End If
        ' Restoring the ascending sort makes the tree show rows in the newly written order.
        arbol.Columns("Posicion").SortOrder = SortOrder.Ascending
    End Sub
    ''' <summary>
    ''' Deletes the focused row after a Yes/No confirmation. Nothing happens when no row is focused
    ''' or the user answers No.
    ''' </summary>
    Public Sub BorrarNodo(arbol As TreeList)
        Dim nodoAux As TreeListNode
        nodoAux = arbol.FocusedNode
        If IsNothing(nodoAux) Then Exit Sub
        Dim Dr As System.Windows.Forms.DialogResult
        Dr = MsgBox("¿Seguro desea eliminar el renglón?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "SynoTro")
        If Dr = DialogResult.Yes Then
            ' An exception thrown by DeleteNode is swallowed, so the user sees no message and the
            ' row stays where it is.
            Try
                arbol.DeleteNode(nodoAux)
            Catch
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Loads the HP table from the SQL Server Compact file in DirectorioMatrices and binds it to
    ''' the tree.
    ''' </summary>
    Private Sub CargaDataSource(ByRef arbol As TreeList)

        Dim ds As DataSet
        Dim tbl As DataTable
        Dim cn As SqlServerCe.SqlCeConnection
        ' Rows are ordered by NIVEL, then POSICION, so that parents come before their children in
        ' the bound table.
        Dim Str As String = "SELECT * FROM HP ORDER BY NIVEL, POSICION"

        SqlConexionNueva(DirectorioMatrices & "\" & sqlFileName, cn, True)

        'LLena dataset
        SqlLLenarDataSet(ds, "HP", Str, cn, tbl, False, True, True)

        ' The binding happens between BeginUnboundLoad and EndUnboundLoad, so the tree builds its
        ' nodes once, after the data source is set.
        arbol.BeginUnboundLoad()
        arbol.DataSource = tbl
        arbol.RefreshDataSource()
        arbol.EndUnboundLoad()

        ' The table is detached from the dataset before Cerrar_DataSet runs, so the table the tree
        ' is bound to stays with the tree.
        ds.Tables.Remove(tbl)
        Cerrar_DataSet(ds, True)

        SqlCerrarConexion(cn)

    End Sub
    ''' <summary>
    ''' Saves the tree after committing any open cell edit. Without PostEditor and EndCurrentEdit,
    ''' the value still being typed would not yet be in the table.
    ''' </summary>
    Public Sub GuardarHP(arbol As TreeList)
        arbol.PostEditor()
        arbol.EndCurrentEdit()
        GrabaHP(arbol)
    End Sub
    ''' <summary>
    ''' Writes the whole bound table back to HP and then stores the Id counter, on the same
    ''' connection, which is closed at the end.
    ''' </summary>
    Public Sub GrabaHP(arbol As TreeList)

        Dim dtl As DataTable = arbol.DataSource

        'Grabar DataTables
        Dim Str As String = "SELECT * FROM HP"
        Dim cn As SqlServerCe.SqlCeConnection
        SqlConexionNueva(DirectorioMatrices & "\" & sqlFileName, cn, True)

        ' The table passed here is the tree's own DataSource, so every insert, edit and delete
        ' made in the tree is saved.
        SqlGuardarTabla(dtl, "HP", cn)
        GuardaUltimoIdHP(cn)

        SqlCerrarConexion(cn)
    End Sub
    ''' <summary>
    ''' Saves ultimoIdHP in the control table so the next session keeps numbering from it. Errors
    ''' are only shown in a message box, so GrabaHP still goes on to close the connection.
    ''' </summary>
    Private Sub GuardaUltimoIdHP(cn As SqlServerCe.SqlCeConnection)
        Try
            Dim sql1 As String
            Dim oCmd As New SqlServerCe.SqlCeCommand
            ' The Id is formatted into the statement as text.
            sql1 = String.Format("UPDATE GenioCTL SET UnidItems = '{0}' WHERE NAME = 0 ", ultimoIdHP)
            oCmd.CommandText = sql1
            oCmd.Connection = cn
            oCmd.ExecuteNonQuery()
            oCmd.Dispose()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Shows the assembly in the summary form and exports it. The summary tree is bound to the same
    ''' DataTable as the editor tree, so both show the same rows. The export then walks the summary
    ''' tree.
    ''' </summary>
    Public Sub MuestraEnsamblado(descripcion As String, arbol As TreeList, obra As String, dirObra As String)

        ResumenMatriz.SeteaDescripcion(descripcion)
        ' Assigning the same DataTable shares it; edits made through either tree affect the other.
        ResumenMatriz.treeResumen.DataSource = arbol.DataSource
        ResumenMatriz.treeResumen.KeyFieldName = "ID"
        ResumenMatriz.treeResumen.ParentFieldName = "IDPADRE"
        ResumenMatriz.treeResumen.PopulateColumns()
        EnviarEnsambladoOPUS(ResumenMatriz.treeResumen, ResumenMatriz.treeResumen.DataSource, obra, dirObra)

    End Sub
    ''' <summary>
    ''' Returns the Id field of the focused row. It reads the row by the node's Id, which in bound
    ''' mode is the row's index in the data source.
    ''' </summary>
    Public Function ObtieneIdMatriz(arbol As TreeList) As Integer
        Dim tbl As DataTable
        tbl = arbol.DataSource
        Return tbl.Rows(arbol.FocusedNode.Id).Item("Id")
    End Function
    ''' <summary>
    ''' Returns the Nombre of the focused row. When Nombre is DBNull, converting it to String
    ''' throws, and the fallback key "Temp" plus the row Id is returned instead (Id 7 gives
    ''' "Temp7").
    ''' </summary>
    Public Function ObtieneClaveHP(arbol As TreeList) As String
        Dim tbl As DataTable
        Dim Res As String

        tbl = arbol.DataSource
        Try
            Res = tbl.Rows(arbol.FocusedNode.Id).Item("Nombre")
        Catch ex As Exception
            Res = "Temp" & tbl.Rows(arbol.FocusedNode.Id).Item("Id")
        End Try

        Return Res
    End Function
    ''' <summary>
    ''' Writes description, price and unit into the focused row, fills in missing Nombre and
    ''' Cantidad, and recomputes Total for that one row.
    ''' </summary>
    Public Sub ActualizaDatosEnsamblado(arbol As TreeList, descripcion As String, precio As String, unidad As String)
        Dim tbl As DataTable
        tbl = arbol.DataSource
        tbl.Rows(arbol.FocusedNode.Id).Item("Descripcion") = descripcion
        tbl.Rows(arbol.FocusedNode.Id).Item("Precio") = precio
        tbl.Rows(arbol.FocusedNode.Id).Item("Unidad") = unidad

        ' The same "Temp" & Id key as ObtieneClaveHP, so both methods agree on the name of an
        ' unnamed row.
        If IsDBNull(tbl.Rows(arbol.FocusedNode.Id).Item("Nombre")) Then tbl.Rows(arbol.FocusedNode.Id).Item("Nombre") = "Temp" & tbl.Rows(arbol.FocusedNode.Id).Item("Id")
        ' A missing quantity becomes 1, so that Total equals the price rather than zero.
        If IsDBNull(tbl.Rows(arbol.FocusedNode.Id).Item("Cantidad")) Then tbl.Rows(arbol.FocusedNode.Id).Item("Cantidad") = 1
        ' Total = Cantidad × Precio. For example, Cantidad 1 and Precio 250.5 give a Total of
        ' 250.5. Parent totals are only updated later, by Recalcular.
        tbl.Rows(arbol.FocusedNode.Id).Item("Total") = tbl.Rows(arbol.FocusedNode.Id).Item("Cantidad") * tbl.Rows(arbol.FocusedNode.Id).Item("Precio")
    End Sub
    ''' <summary>
    ''' Links the focused row to a resource of another project. Matriz holds the project name,
    ''' PathMatriz its folder, and EsMatriz 0 marks the link type. Later, RecorrerNodosArbolResumen
    ''' and Desglosar read these three fields to find the resource again.
    ''' </summary>
    Public Sub ArmaNodo(arbol As TreeList, nombre As String, descripcion As String, unidad As String, precio As Double, obra As String, dirObra As String)
        arbol.FocusedNode.Item("Nombre") = nombre
        arbol.FocusedNode.Item("Descripcion") = descripcion
        arbol.FocusedNode.Item("Unidad") = unidad
        arbol.FocusedNode.Item("Precio") = precio
        ' These two fields are what GuardaInsumoAsociado and Desglosar later use to open the
        ' linked project's P and F tables.
        arbol.FocusedNode.Item("Matriz") = obra
        arbol.FocusedNode.Item("PathMatriz") = dirObra
        arbol.FocusedNode.Item("EsMatriz") = 0
    End Sub

    'Crea el directorio de la subsidiaria y crea los archivos vacios de la obra que se va a crea.
    Public Sub InicializaSUB(obraDestino As String, dirDestino As String)
        ' Creates the target folder, then copies the empty template tables from the OGV folder
        ' under the program's startup path, renamed with obraDestino as prefix.
        If Directory.Exists(dirDestino) = False Then
            Directory.CreateDirectory(dirDestino)
        End If
        ' The copies overwrite existing files, so the project or SUB folder always starts from the
        ' template contents. J is copied without an .fpt file, while F and P each include one.
        File.Copy(Application.StartupPath & "\OGV\OGVJ.dbf", dirDestino & "\" & obraDestino & "J.dbf", True)
        File.Copy(Application.StartupPath & "\OGV\OGVJ.cdx", dirDestino & "\" & obraDestino & "J.cdx", True)

        File.Copy(Application.StartupPath & "\OGV\OGVF.dbf", dirDestino & "\" & obraDestino & "F.dbf", True)
        File.Copy(Application.StartupPath & "\OGV\OGVF.cdx", dirDestino & "\" & obraDestino & "F.cdx", True)
        File.Copy(Application.StartupPath & "\OGV\OGVF.fpt", dirDestino & "\" & obraDestino & "F.fpt", True)

        File.Copy(Application.StartupPath & "\OGV\OGVP.dbf", dirDestino & "\" & obraDestino & "P.dbf", True)
        File.Copy(Application.StartupPath & "\OGV\OGVP.cdx", dirDestino & "\" & obraDestino & "P.cdx", True)
        File.Copy(Application.StartupPath & "\OGV\OGVP.fpt", dirDestino & "\" & obraDestino & "P.fpt", True)
    End Sub

    ''' <summary>
    ''' Exports the assembly tree to a project. It resets the counters, prepares the target project
    ''' and the SUB folder, loads the target tables, and shows a progress window. Inside the
    ''' Inicia/Crea and Destruye/Finaliza bracket, it walks every row of the tree. It ends by
    ''' changing the version, closing both connections and confirming the end to the user.
    ''' </summary>
    Private Sub EnviarEnsambladoOPUS(arbol As TreeList, tablaArbol As DataTable, obraDestino As String, directorioDestino As String)
        Dim tblJ As New DataTable
        Dim tbl1 As New DataTable
        Dim tblP As New DataTable
        Dim tblF As New DataTable
        Dim tblA As New DataTable
        Dim tblJM As New DataTable
        Dim dsOPP As New DataSet
        Dim cnOPP As OleDb.OleDbConnection
        Dim NombreA As String
        Dim NombreP As String
        Dim NombreF As String
        Dim NombreJ As String
        Dim Nombre1 As String

        Dim tblJSub As New DataTable
        Dim tbl1Sub As New DataTable
        Dim tblPSub As New DataTable
        Dim tblFSub As New DataTable
        Dim dsOPPSub As New DataSet
        Dim cnOPPSub As OleDb.OleDbConnection
        Dim Str As String
        Dim colRecursosIncluidos As New Collection

        ' The per-export counters restart here, so Pre_Id begins at 0 and temporary keys begin at
        ' TEMP*1 on every export.
        idEnsamblado = CStr(0)
        clavesTemp = 0

        ' The target project is prepared before it is connected to and read.
        InicializaOG(obraDestino, directorioDestino)

        Fox_Conexion_Nueva(directorioDestino, cnOPP, True)

        directorioSub = DirectorioMatrices & "\SUB"
        ' SUB is rebuilt from the templates on each export. Matrix resources read from it, and
        ' UnionRecursos merges into it.
        InicializaSUB("SUB", directorioSub)
        Fox_Conexion_Nueva(directorioSub, conexionSub, True)

        ' SUBP is loaded into the module-level table, so later unions add rows to what is already
        ' there.
        LLenar_DataSet(dsSUB, "SUBP", "SELECT * FROM SUBP", conexionSub, tblSUBP, False, True)

        ' Each table of the target project is a file named with the project name plus a letter or
        ' digit suffix.
        NombreA = obraDestino & "A"
        NombreP = obraDestino & "P"
        NombreF = obraDestino & "F"
        NombreJ = obraDestino & "J"
        Nombre1 = obraDestino & "1"

        'Inicia llenado de datatable
        Str = "select * from `" & NombreP & "`"
        ' The table names are quoted with backticks, so a project name is used as given in the SQL
        ' text.
        LLenar_DataSet(dsOPP, NombreP, Str, cnOPP, tblP, False, True)

        Str = "select * from `" & NombreF & "` "
        LLenar_DataSet(dsOPP, NombreF, Str, cnOPP, tblF, True, True)

        Str = "select * from `" & NombreJ & "` "
        LLenar_DataSet(dsOPP, NombreJ, Str, cnOPP, tblJ, True, True)

        Str = "select * from `" & Nombre1 & "` "
        LLenar_DataSet(dsOPP, Nombre1, Str, cnOPP, tbl1, True, True)

        Str = "select * from `" & NombreA & "`"
        LLenar_DataSet(dsOPP, NombreA, Str, cnOPP, tblA, True, True)

        ' muestraAvance is the shared progress window. The resource-copy methods write the current
        ' resource name into it and refresh it.
        muestraAvance = New CopiandoInsumos
        muestraAvance.CI.Text = "Iniciando..."
        muestraAvance.Progreso.Visible = False
        muestraAvance.Show()

        Dim DosP As String
        DosP = directorioDestino & charSep
        Dim NomTBL As String
        NomTBL = "OGF" & charSep
        Dim NOBJ1 As String = obraDestino & "A.DBF" & charSep
        ' Every argument passed as a character array ends with charSep, the same convention used
        ' for the field names and values in GuardaRegistro1 and GuardaRegistroA.
        Dim codeObj As Integer = Inicia(DosP.ToCharArray, NomTBL.ToCharArray, charSep)
        Crea(DosP.ToCharArray, charSep.ToString.ToCharArray, charSep, (obraDestino & charSep).ToCharArray, 0)
        ' The traversal runs between Crea and Destruye, so every InsertEnTabla/PostEnTabla pair
        ' issued by the Guarda methods falls inside that bracket.
        RecorrerArbolResumen(arbol, obraDestino, conexionSub)
        ' Destruye and then Finaliza close the bracket opened by Inicia and Crea. They run after
        ' the last row is written and before the version change and the closing of the
        ' connections.
        Destruye()
        codeObj = Finaliza()

        'Esta función cambia el numero de Version OGF a versión OG
        Cambiar_Version_Opus(obraDestino, cnOPP)

        ' Both connections are closed only after the version change, because Cambiar_Version_Opus
        ' uses cnOPP.
        Conexion_Cerrar(cnOPP, True)
        Conexion_Cerrar(conexionSub, True)

        muestraAvance.Close()
        MsgBox("El proceso ha finalizado", MsgBoxStyle.Information, "SynoTro")
    End Sub
    ''' <summary>
    ''' Writes a DataTable back to the named table. It wraps the table in a temporary DataSet so
    ''' that Update can address it by name. The command builder derives the insert, update and
    ''' delete commands from a SELECT on that table. Errors are reported, not rethrown.
    ''' </summary>
    Private Sub OleDbGuardarTabla(tabla As DataTable, tblName As String, conexion As OleDb.OleDbConnection)

        Try
            Dim ds As New DataSet
            Dim str As String
            Dim sqlTbl As OleDb.OleDbDataAdapter
            Dim cb As OleDb.OleDbCommandBuilder

            ' A DataTable can belong to only one DataSet, so it is removed again after the update.
            ' This leaves the caller free to add it elsewhere.
            ds.Tables.Add(tabla)
            str = String.Format("SELECT * FROM {0}", tblName)
            sqlTbl = New OleDb.OleDbDataAdapter(str, conexion)
            cb = New OleDb.OleDbCommandBuilder(sqlTbl)

            ' Fill first merges the stored rows into the table, and Update then sends the table's
            ' pending changes.
            sqlTbl.Fill(tabla)
            sqlTbl.Update(ds, tblName)

            ds.Tables.Remove(tabla)
            ds.Dispose()
        Catch ex As Exception
            ' This module's error pattern: Titulo(1) gets the method name, Titulo(2) the exception
            ' text, and Centrar_MsgBox lays them out for a critical message box.
            Titulo(1) = "OleDbGuardarTabla"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try

    End Sub

    ''' <summary>
    ''' Starts the export walk at each root row in Posicion order, and expands each root as it goes.
    ''' </summary>
    Private Sub RecorrerArbolResumen(arbol As TreeList, obra As String, cn As OleDb.OleDbConnection)
        Dim nodoPadre As TreeListNode
        ' Setting the ascending sort first makes the export follow the order shown to the user,
        ' even after a renumbering left the sort switched off.
        arbol.Columns("Posicion").SortOrder = SortOrder.Ascending
        For Each nodoPadre In arbol.Nodes
            nodoPadre.Expanded = True

            RecorrerNodosArbolResumen(nodoPadre, obra, cn)
        Next
    End Sub
    ''' <summary>
    ''' Walks the tree depth-first. Each row is written to the "1" table before its children, so
    ''' parents always precede children and idEnsamblado grows in that order. Matrix rows then bring
    ''' their matrix resources; leaf rows linked to a project bring that resource.
    ''' </summary>
    Private Sub RecorrerNodosArbolResumen(nodo As TreeListNode, obra As String, cn As OleDb.OleDbConnection)
        Dim nodoHijo As TreeListNode

        Try
            GuardaRegistro1(nodo, obra)
            ' EsMatriz "1" marks a row with an associated matrix stored as MSC<Id> in SUB; see
            ' AsociarMatriz and Desglosar.
            If nodo.Item("EsMatriz") & "" = "1" Then
                GuardaRecursosMatrizAsociada(nodo.Item("Id"), nodo.Item("Nombre") & "", nodo.Item("Descripcion") & "", obra, cn)
            ElseIf nodo.Item("EsMatriz") & "" = "0" Then
                If nodo.Nodes.Count = 0 Then
                    GuardaInsumoAsociado(nodo.Item("Nombre") & "", nodo.Item("Matriz") & "", nodo.Item("PathMatriz") & "", obra)
                End If
            End If
            ' An exception inside a subtree skips the rest of that subtree, but the caller's loop
            ' still goes on to the next sibling.
            For Each nodoHijo In nodo.Nodes
                nodoHijo.Expanded = True
                RecorrerNodosArbolResumen(nodoHijo, obra, cn)
            Next
        Catch ex As Exception
            MsgBox("Recorrer nodos resumen " & ex.ToString)
        End Try

    End Sub
    ''' <summary>
    ''' Builds one record in the "1" table for a row. Groupings get Tipo 1 and Signo "*"; leaves get
    ''' Tipo 0 and Signo "-". Nivel is the one-based depth, Com is the key, Exp and Vol the
    ''' quantity, and Pre and Pmn the price. Example: the first exported root, with Id 5, IdPadre -1
    ''' and an empty name, gets Pre_Id 0, IdPadre 0 and Com "TEMP*1".
    ''' </summary>
    Private Sub GuardaRegistro1(nodo As TreeListNode, obra As String)
        Dim Id As String
        Dim IdUni As String
        Dim Tipo As String
        Dim Nivel As String
        Dim IdPadre As String
        Dim Vis As String
        Dim Signo As String
        Dim IdAux As String
        Dim Escol As String
        Dim Com As String
        Dim Exp As String
        Dim Vol As String
        Dim Pre As String
        Dim PreMN As String
        Dim PreME As String
        Dim VPE As String
        Dim Imp As String
        Dim Wbs As String
        Dim Car1 As String
        Dim Car2 As String
        Dim Car3 As String
        Dim IdProp As String
        Dim Paq As String
        Dim AcuPro As String
        Try
            ' IdUni keeps the row's own tree Id, while Id below is the export sequence number, so
            ' these are two different numberings.
            IdUni = nodo.Item("Id")
            Id = idEnsamblado
            ' Example: successive rows take Pre_Id "0", "10" and "20", because the string is
            ' converted to a number before 10 is added.
            idEnsamblado = idEnsamblado + 10
            ' Tipo depends on whether the row has child rows now, not on the stored Tipo column.
            If nodo.Nodes.Count > 0 Then
                Tipo = "1"
                Signo = "*"

            Else
                Tipo = "0"
                Signo = "-"

            End If
            ' Recomputed from the node's depth rather than read from Nivel, so moved rows still
            ' export at the right level.
            Nivel = nodo.Level + 1
            IdPadre = nodo.Item("IdPadre")
            ' Root rows keep IdPadre -1 in the tree but are exported with parent 0. The test
            ' compares text, so the value stored as -1 must read back as "-1".
            If IdPadre = "-1" And IdUni <> "0" Then IdPadre = 0
            Vis = "S"
            IdAux = "0"
            Escol = ""
            ' An empty or DBNull Nombre gets a numbered temporary key, and the counter is shared
            ' for the whole export.
            If nodo.Item("Nombre") & "" <> "" Then
                Com = nodo.Item("Nombre")
            Else
                clavesTemp += 1
                Com = "TEMP*" & clavesTemp
            End If
            ' A missing quantity or price is exported as 0.
            If nodo.Item("Cantidad") & "" <> "" Then
                Exp = nodo.Item("Cantidad")
            Else
                Exp = 0
            End If
            Vol = Exp
            If nodo.Item("Precio") & "" <> "" Then
                Pre = nodo.Item("Precio")
            Else
                Pre = 0
            End If
            PreMN = Pre
            PreME = "0"
            VPE = "0"
            Imp = "0"
            Wbs = " "
            Car1 = " "
            Car2 = " "
            Car3 = " "
            IdProp = "0"
            Paq = ""
            AcuPro = "0"

            ' The record is written in three steps: InsertEnTabla starts a record, AsignaEnTabla
            ' sets each field by name, and PostEnTabla commits it. Each step is tagged "1", and
            ' each name and value ends with charSep.
            InsertEnTabla("1")
            AsignaEnTabla(("Pre_Id" & charSep).ToCharArray, (Id & charSep).ToCharArray, "1")
            AsignaEnTabla(("Pre_IdUni" & charSep).ToCharArray, (IdUni & charSep).ToCharArray, "1") 'IdUni
            AsignaEnTabla(("Pre_Tip" & charSep).ToCharArray, (Tipo & charSep).ToCharArray, "1") 'Tipo
            AsignaEnTabla(("Pre_Nivel" & charSep).ToCharArray, (Nivel & charSep).ToCharArray, "1") 'Nivel
            AsignaEnTabla(("Pre_IdPad" & charSep).ToCharArray, (IdPadre & charSep).ToCharArray, "1") 'IdPadre
            AsignaEnTabla(("Pre_Vis" & charSep).ToCharArray, (Vis & charSep).ToCharArray, "1") 'Vis
            AsignaEnTabla(("Pre_Signo" & charSep).ToCharArray, (Signo & charSep).ToCharArray, "1") 'Signo
            AsignaEnTabla(("Pre_IdAux" & charSep).ToCharArray, (IdAux & charSep).ToCharArray, "1") 'IdAux
            AsignaEnTabla(("Pre_Escol" & charSep).ToCharArray, (Escol & charSep).ToCharArray, "1") 'Escol
            AsignaEnTabla(("Pre_Com" & charSep).ToCharArray, (Com & charSep).ToCharArray, "1") 'Com
            AsignaEnTabla(("Pre_Exp" & charSep).ToCharArray, (Exp & charSep).ToCharArray, "1") 'Exp
            AsignaEnTabla(("Pre_Vol" & charSep).ToCharArray, (Vol & charSep).ToCharArray, "1") 'Vol
            AsignaEnTabla(("Pre_Pre" & charSep).ToCharArray, (Pre & charSep).ToCharArray, "1") 'Pre
            AsignaEnTabla(("Pre_Pmn" & charSep).ToCharArray, (PreMN & charSep).ToCharArray, "1") 'PreMN
            AsignaEnTabla(("Pre_Pme" & charSep).ToCharArray, (PreME & charSep).ToCharArray, "1") 'PreME
            AsignaEnTabla(("Pre_Vpe" & charSep).ToCharArray, (VPE & charSep).ToCharArray, "1") 'VPE
            AsignaEnTabla(("Pre_Imp" & charSep).ToCharArray, (Imp & charSep).ToCharArray, "1") 'Imp
            AsignaEnTabla(("Pre_Wbs" & charSep).ToCharArray, (Wbs & charSep).ToCharArray, "1") 'Wbs
            AsignaEnTabla(("Pre_Car1" & charSep).ToCharArray, (Car1 & charSep).ToCharArray, "1") 'Car1
            AsignaEnTabla(("Pre_Car2" & charSep).ToCharArray, (Car2 & charSep).ToCharArray, "1") 'Car2
            AsignaEnTabla(("Pre_Car3" & charSep).ToCharArray, (Car3 & charSep).ToCharArray, "1") 'Car3
            AsignaEnTabla(("IdProp" & charSep).ToCharArray, (IdProp & charSep).ToCharArray, "1") 'IDPROP
            AsignaEnTabla(("Pre_Paq" & charSep).ToCharArray, (Paq & charSep).ToCharArray, "1") 'Pre_Paq
            AsignaEnTabla(("Pre_Acupro" & charSep).ToCharArray, (AcuPro & charSep).ToCharArray, "1") 'Pre_Acupro
            PostEnTabla("1")
            ' A grouping row with a positive Id also gets a record in table A. VB's And evaluates
            ' both sides, so Convert.ToInt32 runs for leaf rows too.
            If Tipo = "1" And Convert.ToInt32(IdUni) > 0 Then GuardaRegistroA(nodo, obra)

        Catch ex As Exception
            ' Estado = False records the failure in shared state, and the message is shown. The
            ' caller still continues with the children.
            Estado = False
            Titulo(1) = "GuardaRegistro1"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try


    End Sub
    ''' <summary>
    ''' Writes the table A record for a grouping row, using its Id, price, name and description. The
    ''' other fields are empty or "0". Every value already ends with charSep before it is passed on.
    ''' </summary>
    Private Sub GuardaRegistroA(nodo As TreeListNode, obra As String)
        Dim IdUni As String
        Dim Familia As String
        Dim Costo As String
        Dim Precio As String
        Dim Unidad As String
        Dim Nombre As String
        Dim Descr As String
        Dim Wbs As String
        Dim PrecioMN As String
        Dim PrecioME As String
        Dim DetCorta As String
        Try
            ' DBNull values become plain separators through the "" checks below, so an empty field
            ' is sent as just charSep.
            IdUni = nodo.Item("Id").ToString & charSep
            Familia = charSep
            Costo = "0" & charSep
            If nodo.Item("Precio") & "" <> "" Then
                Precio = nodo.Item("Precio").ToString & charSep
            Else
                Precio = "0" & charSep
            End If
            Unidad = charSep
            If nodo.Item("Nombre") & "" <> "" Then
                Nombre = nodo.Item("Nombre").ToString & charSep
            Else
                Nombre = charSep
            End If
            If nodo.Item("Descripcion") & "" <> "" Then
                Descr = nodo.Item("Descripcion").ToString & charSep
            Else
                Descr = charSep
            End If
            Wbs = charSep
            PrecioMN = Precio & charSep
            PrecioME = "0" & charSep
            ' DescCorta keeps the first 30 characters of Descr and appends a separator. For a
            ' 45-character description, the 30 characters kept do not include Descr's own
            ' separator.
            DetCorta = Mid(Descr, 1, 30) & charSep
            ' The same Insert → Asigna → Post sequence as in GuardaRegistro1, tagged "A".
            InsertEnTabla("A")
            AsignaEnTabla(("IdUni" & charSep).ToCharArray, IdUni.ToCharArray, "A")
            AsignaEnTabla(("Familia" & charSep).ToCharArray, Familia.ToCharArray, "A")
            AsignaEnTabla(("CostoDir" & charSep).ToCharArray, Costo.ToCharArray, "A")
            AsignaEnTabla(("Precio" & charSep).ToCharArray, Precio.ToCharArray, "A")
            AsignaEnTabla(("Unidad" & charSep).ToCharArray, Unidad.ToCharArray, "A")
            AsignaEnTabla(("Nombre" & charSep).ToCharArray, Nombre.ToCharArray, "A")
            AsignaEnTabla(("Desc" & charSep).ToCharArray, Descr.ToCharArray, "A")
            AsignaEnTabla(("Pre_Wbs" & charSep).ToCharArray, Wbs.ToCharArray, "A")
            AsignaEnTabla(("PrecioMN" & charSep).ToCharArray, PrecioMN.ToCharArray, "A")
            AsignaEnTabla(("PrecioMe" & charSep).ToCharArray, PrecioME.ToCharArray, "A")
            AsignaEnTabla(("DescCorta" & charSep).ToCharArray, DetCorta.ToCharArray, "A")
            PostEnTabla("A")
        Catch ex As Exception
            Estado = False
            Titulo(1) = "GuardaRegistroA"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try

    End Sub
    'Guarda Registro de A pero con SQL nativo
    Private Sub GuardaRegistroAConSQL(nodo As TreeListNode, obra As String)
        Dim IdUni As String
        Dim Familia As String
        Dim Costo As String
        Dim Precio As String
        Dim Unidad As String
        Dim Nombre As String
        Dim Descr As String
        Dim Wbs As String
        Dim PrecioMN As String
        Dim PrecioME As String
        Dim DetCorta As String
        Try
            ' Gathers the same values as GuardaRegistroA, but sends them as a single INSERT
            ' statement through ActualizaDatosWideString instead of field-by-field assignments.
            IdUni = nodo.Item("Id")
            Familia = String.Empty
            Costo = 0
            If nodo.Item("Precio") & "" <> "" Then
                Precio = nodo.Item("Precio")
            Else
                Precio = 0
            End If
            Unidad = String.Empty
            If nodo.Item("Nombre") & "" <> "" Then
                Nombre = nodo.Item("Nombre")
            Else
                Nombre = String.Empty
            End If
            If nodo.Item("Descripcion") & "" <> "" Then
                Descr = nodo.Item("Descripcion").ToString
            Else
                Descr = String.Empty
            End If
            Wbs = String.Empty
            PrecioMN = Precio
            PrecioME = 0
            DetCorta = Mid(Descr, 1, 30)

            ' Each value is placed between single quotes in the statement text, and the statement
            ' ends with charSep like the other strings passed to this library.
            Dim inserta1 As String
            inserta1 = "INSERT INTO " & obra & "A.DBF AS TABLA ( "
            inserta1 += "IDUNI, "
            inserta1 += "FAMILIA, "
            inserta1 += "COSTODIR, "
            inserta1 += "PRECIO,"
            inserta1 += "UNIDAD, "
            inserta1 += "NOMBRE, "
            inserta1 += "TABLAA.'DESC', "
            inserta1 += "PRE_WBS, "
            inserta1 += "PRECIOMN, "
            inserta1 += "PRECIOME, "
            inserta1 += "DESCCORTA "

            inserta1 += ") values ("
            inserta1 += "'" & IdUni & "',"
            inserta1 += "'" & Familia & "',"
            inserta1 += "'" & Costo & "',"
            inserta1 += "'" & Precio & "',"
            inserta1 += "'" & Unidad & "',"
            inserta1 += "'" & Nombre & "',"
            inserta1 += "'" & Descr & "',"
            inserta1 += "'" & Wbs & "',"
            inserta1 += "'" & PrecioMN & "',"
            inserta1 += "'" & PrecioME & "',"
            inserta1 += "'" & DetCorta & "')" & charSep

            ' The whole statement goes as one character array.
            ActualizaDatosWideString(inserta1.ToCharArray)

        Catch ex As Exception
            Estado = False
            Titulo(1) = "GuardaRegistroA"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try

    End Sub
    ''' <summary>
    ''' Appends to tblSUBP, tblSUBF and tblSUBJ the UNION of each SUB table with the matching table
    ''' of the project NombreSubsidiario plus id. For example, id 12 pairs SUBP with
    ''' NombreSubsidiario &amp; "12P". UNION drops duplicate rows, and Fill adds the result to
    ''' whatever each module table already holds.
    ''' </summary>
    Private Sub UnionRecursos(id As Integer)
        Dim matrizOPP As String
        Dim str As String
        Dim cmd As OleDb.OleDbCommand
        Dim da As OleDb.OleDbDataAdapter
        Try
            '--P--
            matrizOPP = NombreSubsidiario & CStr(id) & "P"
            ' Table names are concatenated into the SQL; id is converted with CStr.
            str = "SELECT distinct * FROM " & "SUBP " & " UNION " & "SELECT distinct * FROM " & matrizOPP
            cmd = New OleDb.OleDbCommand(str, conexionSub)
            da = New OleDb.OleDbDataAdapter
            da.SelectCommand = cmd
            ' The adapter is disposed after each fill, while the command is simply replaced by a
            ' new one for the next letter.
            da.Fill(tblSUBP)
            da.Dispose()
            da = Nothing

            '--F--
            matrizOPP = NombreSubsidiario & CStr(id) & "F"
            str = "SELECT * FROM " & "SUBF " & " UNION " & "SELECT * FROM " & matrizOPP
            cmd = New OleDb.OleDbCommand(str, conexionSub)
            da = New OleDb.OleDbDataAdapter
            da.SelectCommand = cmd
            da.Fill(tblSUBF)
            da.Dispose()
            da = Nothing

            '--J--
            matrizOPP = NombreSubsidiario & CStr(id) & "J"
            str = "SELECT * FROM " & "SUBJ " & " UNION " & "SELECT * FROM " & matrizOPP
            cmd = New OleDb.OleDbCommand(str, conexionSub)
            da = New OleDb.OleDbDataAdapter
            da.SelectCommand = cmd
            da.Fill(tblSUBJ)
            da.Dispose()
            da = Nothing

        Catch ex As Exception
            Estado = False
            Titulo(1) = "UnionRecursos"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub
    ''' <summary>
    ''' Sends the pending changes of the dataset table named Tabla. The command builder derives the
    ''' change commands from the SELECT on the same name. Errors only raise a message box.
    ''' </summary>
    Public Sub Guardar_Tabla(ByRef TBL As DataTable, ByRef Ds As DataSet, Tabla As String, Cn As OleDb.OleDbConnection)
        Dim da As New OleDb.OleDbDataAdapter
        da = New OleDb.OleDbDataAdapter("Select * from '" & Tabla & "'", Cn)
        Dim CB As New OleDb.OleDbCommandBuilder(da)
        Try
            da.Update(Ds, Tabla)
        Catch ex As Exception
            MsgBox("Error Guardar_Tabla: " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Copies the SUB tables over the project's P, F and J files, overwriting them. J is copied
    ''' without an .fpt file, as in InicializaSUB.
    ''' </summary>
    Private Sub CopiarRecursosAObra(directorioSub As String, obraDestino As String, dirDestino As String)
        File.Copy(directorioSub & "\SUBP.dbf", dirDestino & "\" & obraDestino & "P.dbf", True)
        File.Copy(directorioSub & "\SUBP.cdx", dirDestino & "\" & obraDestino & "P.cdx", True)
        File.Copy(directorioSub & "\SUBP.fpt", dirDestino & "\" & obraDestino & "P.fpt", True)
        File.Copy(directorioSub & "\SUBF.dbf", dirDestino & "\" & obraDestino & "F.dbf", True)
        File.Copy(directorioSub & "\SUBF.cdx", dirDestino & "\" & obraDestino & "F.cdx", True)
        File.Copy(directorioSub & "\SUBF.fpt", dirDestino & "\" & obraDestino & "F.fpt", True)
        File.Copy(directorioSub & "\SUBJ.dbf", dirDestino & "\" & obraDestino & "J.dbf", True)
        File.Copy(directorioSub & "\SUBJ.cdx", dirDestino & "\" & obraDestino & "J.cdx", True)


    End Sub
    ''' <summary>
    ''' Copies into the project the resources of the matrix stored as MSC&lt;id&gt; in SUB, skipping
    ''' any already present. It copies its P rows first, then its F rows, and finally creates the
    ''' matrix's own concept row in P if that key is missing.
    ''' </summary>
    Private Sub GuardaRecursosMatrizAsociada(id As Integer, clave As String, descripcion As String, obra As String, cn As OleDb.OleDbConnection)
        Dim dsMSC As DataSet
        Dim tblMSCP As DataTable
        Dim tblMSCF As DataTable
        Dim dro As DataRow
        Dim strMSCF As String
        Dim colRecursosIncluidos As New Collection
        Dim i As String = "MSC"

        Dim matrizOPP As String
        Dim str As String
        ' For example, id 14 reads the tables MSC14P and MSC14F.
        matrizOPP = i & CStr(id) & "P"
        str = "SELECT * FROM " & matrizOPP
        LLenar_DataSet(dsMSC, "MSCP", str, cn, tblMSCP, False, True)
        matrizOPP = i & CStr(id) & "F"
        strMSCF = "SELECT * FROM " & matrizOPP
        LLenar_DataSet(dsMSC, "MSCF", strMSCF, cn, tblMSCF, True, True)

        'Guarda recursos de MSC en P
        Dim nombre As String
        ' P rows with an empty Nombre are skipped. Existe1 returning 1 means the name is already
        ' in the project's P table, so nothing is inserted; this keeps shared resources single
        ' across matrices.
        For Each dro In tblMSCP.Rows
            nombre = dro.Item("Nombre") & ""
            If Not nombre = "" Then
                Dim selCom1 As String
                selCom1 = "Nombre" & charSep
                Dim valCom1 As String
                valCom1 = nombre & charSep
                Dim tbl1 As String = obra & "P.DBF" & charSep

                If Existe1(selCom1.ToCharArray, valCom1.ToCharArray, tbl1.ToCharArray) = 1 Then
                Else
                    muestraAvance.CI.Text = nombre.ToString.Trim
                    muestraAvance.Refresh()
                    ResumenMatriz.InsertaRegistroP(dro)
                    ' Prefijo 8 resources also get a J record, the same rule GuardaInsumoAsociado
                    ' applies.
                    If dro.Item("Prefijo").ToString = "8" Then
                        ResumenMatriz.GuardaRegistroJ(nombre, obra)
                    End If
                End If
            End If
        Next

        'Guarda Recursos MSC en F
        For Each dro In tblMSCF.Rows
            ' F rows are matched on the Nombre plus Componente pair, so one component can appear
            ' under several parents but only once under each.
            Dim selCom1 As String
            selCom1 = "Nombre" & charSep
            Dim selCom2 As String
            selCom2 = "Componente" & charSep
            Dim valCom1 As String
            valCom1 = dro.Item("Nombre") & "" & charSep
            Dim valCom2 As String
            valCom2 = dro.Item("Componente") & "" & charSep
            Dim tbl2 As String = obra & "F.DBF" & charSep
            If Existe2(selCom1.ToCharArray, selCom2.ToCharArray, valCom1.ToCharArray, valCom2.ToCharArray, tbl2.ToCharArray) = 1 Then
            Else
                muestraAvance.CI.Text = dro.Item("Componente").ToString.Trim
                muestraAvance.Refresh()
                ResumenMatriz.GuardarRegistroF(dro, obra)
            End If
        Next

        Dim selCod1 As String
        selCod1 = "Nombre" & charSep
        Dim valCod1 As String
        valCod1 = clave & charSep
        Dim tblP As String = obra & "P.DBF" & charSep
        ' The matrix's own key is checked last, so Nuevo_Concepto_En_P runs after all of its
        ' resources are in place.
        Dim Res As Boolean = (Existe1(selCod1.ToCharArray, valCod1.ToCharArray, tblP.ToCharArray) = 1)
        If Res = False Then
            ResumenMatriz.Nuevo_Concepto_En_P(tblMSCP, clave, descripcion, obra)
        End If

    End Sub
    ''' <summary>
    ''' Copies a linked resource and, recursively, all its components from the linked project into
    ''' the target project. The P row is copied if it is missing, prefix 8 resources also go to J,
    ''' and the F rows are copied with recursion into every component. The recursion stops at
    ''' resources that are already present, so shared subcomponents are copied once.
    ''' </summary>
    Private Sub GuardaInsumoAsociado(nombre As String, obraRecurso As String, dirRecurso As String, obra As String)
        Dim dsInsumo As DataSet
        Dim tblMSCP As DataTable
        Dim tblMSCF As DataTable
        Dim tblMSCJ As DataTable
        Dim i As Integer = 0
        Dim prefijo As Integer
        Dim esPadre As Boolean

        Try
            Dim str As String
            dsInsumo = New DataSet
            prefijo = 0

            ' The connection is opened again only when the project differs from
            ' ultimaObraConcepto; otherwise the open conexionConcepto is reused.
            If obraRecurso <> ultimaObraConcepto Then
                Fox_Conexion_Nueva(dirRecurso, conexionConcepto, True)
            End If

            ' The name is bound as a parameter at the ? placeholder, while the table name is
            ' formatted in between quotes.
            str = String.Format("SELECT * FROM '{0}P' WHERE NOMBRE = ?", obraRecurso)
            tblMSCP = LlenarTablaPorNombre(dsInsumo, "TablaP", str, conexionConcepto, nombre)
            ' When the resource is not found, esPadre stays False and prefijo stays 0, so nothing
            ' goes to J, but the F lookup below still runs.
            If tblMSCP.Rows.Count > 0 Then

                'Copia recurso en P
                Dim selCom1 As String = "Nombre" & charSep
                Dim valCom1 As String = nombre & charSep
                Dim tbl1 As String = obra & "P.DBF" & charSep
                ' esPadre is True when the resource is already in the target project; it stops
                ' both the copy and the recursion below.
                esPadre = (Existe1(selCom1.ToCharArray, valCom1.ToCharArray, tbl1.ToCharArray) = 1)
                If esPadre = False Then
                    muestraAvance.CI.Text = nombre.ToString.Trim.Replace(charSep, "")
                    muestraAvance.Refresh()
                    ResumenMatriz.InsertaRegistroP(tblMSCP.Rows(0))
                    ' prefijo is set only for a newly inserted resource, so a J record is written
                    ' only when its P record was written in this call.
                    If tblMSCP.Rows(0).Item("Prefijo").ToString = "8" Then prefijo = 8
                End If
            End If

            ' The same check on the J table keeps J free of duplicates.
            If prefijo = 8 Then
                'Copia en J
                Dim selCom1 As String = "Nombre" & charSep
                Dim valCom1 As String = nombre & charSep
                Dim tbl1 As String = obra & "J.DBF" & charSep
                If Existe1(selCom1.ToCharArray, valCom1.ToCharArray, tbl1.ToCharArray) = 1 Then
                Else
                    muestraAvance.CI.Text = valCom1.Replace(charSep, "")
                    muestraAvance.Refresh()
                    ResumenMatriz.GuardaRegistroJ(nombre, obra)
                End If
            End If

            ' Components are read only for resources copied in this call. Example: concept C has
            ' components M1 and M2, and M1 was exported earlier; M1's F rows are not read again.
            If esPadre = False Then
                str = String.Format("SELECT * FROM '{0}F' WHERE NOMBRE = ?", obraRecurso)
                tblMSCF = LlenarTablaPorNombre(dsInsumo, "TablaF", str, conexionConcepto, nombre)

                For i = 0 To tblMSCF.Rows.Count - 1
                    Dim selCom1 As String = "Nombre" & charSep
                    Dim selCom2 As String = "Componente" & charSep
                    Dim valCom1 As String = tblMSCF.Rows(i).Item("Nombre") & "" & charSep
                    Dim valCom3 As String = tblMSCF.Rows(i).Item("Componente") & "" & charSep
                    Dim tbl3 As String = obra & "F.DBF" & charSep
                    If Existe2(selCom1.ToCharArray, selCom2.ToCharArray, valCom1.ToCharArray, valCom3.ToCharArray, tbl3.ToCharArray) = 1 Then
                    Else
                        muestraAvance.CI.Text = valCom3.Replace(charSep, "")
                        muestraAvance.Refresh()
                        ResumenMatriz.GuardarRegistroF(tblMSCF.Rows(i), obra)
                    End If
                    ' Recursion happens for every component row, even when the F row already
                    ' existed, so components missing from P are still copied.
                    GuardaInsumoAsociado(tblMSCF.Rows(i).Item("Componente"), obraRecurso, dirRecurso, obra)
                Next
            End If
            dsInsumo.Dispose()
        Catch ex As Exception
            MsgBox("Guarda insumo asociado" & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Runs a parameterised query and returns its rows as a new table, which is placed in ds under
    ''' nombreTabla. OleDb matches parameters by position, so the name "nombre" is only a label. Any
    ''' table already in ds under that name is replaced, so repeated calls with one dataset do not
    ''' fail on a duplicate name.
    ''' </summary>
    Private Function LlenarTablaPorNombre(ds As DataSet, nombreTabla As String, str As String, cn As OleDb.OleDbConnection, nombre As String) As DataTable
        Dim tbl As New DataTable(nombreTabla)
        Using cmd As New OleDb.OleDbCommand(str, cn)
            cmd.Parameters.AddWithValue("nombre", nombre)
            Using da As New OleDb.OleDbDataAdapter(cmd)
                da.Fill(tbl)
            End Using
        End Using
        If ds.Tables.Contains(nombreTabla) Then ds.Tables.Remove(nombreTabla)
        ds.Tables.Add(tbl)
        Return tbl
    End Function

    'Esta funcion recorre todos los nodos y los va actualizando en tiempo real.
    Public Function Recalcular(arbol As TreeList, generadores As Boolean) As Double
        ' Recomputes the whole tree and returns the sum of the root totals. Each root first gets
        ' its quantity through SeteaCantidad. A grouping's price is rebuilt from its children by
        ' RecalcularNodo, and Total = Precio × Cantidad. On an error the function returns the
        ' default 0 after showing a message.
        Try
            showRecalculo.CI.Visible = True
            showRecalculo.Progreso.Visible = False
            showRecalculo.Show()
            showRecalculo.Text = "Recalculando..."
            showRecalculo.BringToFront()
            showRecalculo.CI.Top = 25
            showRecalculo.CI.Left = 35
            ' Example: roots A (Precio 100, Cantidad 2) and B (a grouping whose children add up to
            ' 50, Cantidad 1) give 200 + 50 = 250.
            Dim suma As Double = 0
            Dim i As Integer
            Dim nodoPadre As TreeListNode
            For i = 0 To arbol.Nodes.Count - 1
                nodoPadre = arbol.Nodes.Item(i)
                SeteaCantidad(nodoPadre, generadores)
                If nodoPadre.Nodes.Count > 0 Then
                    ' A grouping's price is cleared before RecalcularNodo recomputes it from its
                    ' children.
                    nodoPadre.Item("Precio") = 0
                    RecalcularNodo(nodoPadre, generadores)
                End If
                ' This runs for leaf roots as well, so their Total is refreshed from the quantity
                ' that was just set.
                nodoPadre.Item("Total") = nodoPadre.Item("Precio") * nodoPadre.Item("Cantidad")
                suma += nodoPadre.Item("Total")
            Next
            showRecalculo.Hide()
            Return suma
        Catch ex As Exception
            showRecalculo.Hide()
            Titulo(1) = "Recalcular"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Function

    ''' <summary>
    ''' Sets a row's Cantidad from one of two sources and shows progress. In workbook mode, a
    ''' Formula of the form {sheet$cell} is read from the associated workbook. In dimensions mode,
    ''' the quantity is the product from ObtieneCantidadGeneradores. Blank Precio and Cantidad end
    ''' up as 0.
    ''' </summary>
    Private Sub SeteaCantidad(nodo As TreeListNode, generadores As Boolean)
        showRecalculo.CI.Text = "Recalculando: " + nodo.Item("Nombre") & ""
        showRecalculo.Insumo.Refresh()
        showRecalculo.Refresh()
        showRecalculo.BringToFront()
        ' Formulas not starting with "{" are ignored, so a typed quantity stays as it is.
        If generadores = False Then
            If nodo.Item("Formula") & "" <> "" Then
                Dim dato As String = nodo.Item("Formula") & ""
                If dato.StartsWith("{") Then
                    Dim hoja As String
                    Dim celda As String
                    Obtener_Hoja_y_Celda(dato, hoja, celda)
                    Dim cant As String = utilsXls.GetCellValue(hoja, celda)
                    nodo.Item("Cantidad") = cant
                End If
            End If
        Else
            ' -1 means none of the dimension fields is filled in, and the current Cantidad is
            ' kept.
            Dim cant As Double = ObtieneCantidadGeneradores(nodo)
            If cant >= 0 Then
                nodo.Item("Cantidad") = cant
            End If
        End If
        If nodo.Item("Precio") & "" = "" Then nodo.Item("Precio") = 0
        If nodo.Item("Cantidad") & "" = "" Then nodo.Item("Cantidad") = 0
    End Sub
    Private Function ObtieneCantidadGeneradores(nodo As TreeListNode) As Double
        Dim l As String = nodo.Item("Largo") & ""
        Dim a As String = nodo.Item("Alto") & ""
        Dim an As String = nodo.Item("Ancho") & ""
        Dim p As String = nodo.Item("Piezas") & ""
        Dim iL As Double
        Dim iA As Double
        Dim iAn As Double
        Dim iP As Double

        Dim cant As Double = -1

        ' A filled-in 0 still counts and makes the product 0, unlike a blank field.
        If l <> "" Or a <> "" Or an <> "" Or p <> "" Then
            If l <> "" Then : iL = Convert.ToDouble(l) : Else : iL = 1 : End If
            If a <> "" Then : iA = Convert.ToDouble(a) : Else : iA = 1 : End If
            If an <> "" Then : iAn = Convert.ToDouble(an) : Else : iAn = 1 : End If
            If p <> "" Then : iP = Convert.ToDouble(p) : Else : iP = 1 : End If
            cant = (iL * iA * iAn * iP)
        End If
        Return cant
    End Function
    ''' <summary>
    ''' Recomputes a row bottom-up. A leaf's Total is Precio × Cantidad. A grouping's Precio is the
    ''' sum of Precio × Cantidad over its children, after any child grouping has been recomputed
    ''' first. Example: a grouping with Cantidad 2 and children 10 × 3 and 5 × 4 gets Precio 50 and
    ''' Total 100.
    ''' </summary>
    Private Sub RecalcularNodo(nodo As TreeListNode, generadores As Boolean)
        Dim nodoHijo As TreeListNode
        Dim sumaCantidades As Double = 0
        Dim sumaTotal As Double = 0

        ' Blank values are replaced before multiplying, because DBNull cannot be multiplied.
        If nodo.Item("Precio") & "" = "" Then nodo.Item("Precio") = 0
        If nodo.Item("Cantidad") & "" = "" Then nodo.Item("Cantidad") = 1
        If nodo.Nodes.Count = 0 Then
            nodo.Item("Total") = nodo.Item("Precio") * nodo.Item("Cantidad")

        Else
            Dim i As Integer

            ' Each child gets its quantity before it is used, so workbook or dimension values feed
            ' the parent's sum.
            For i = 0 To nodo.Nodes.Count - 1
                nodoHijo = nodo.Nodes(i)
                SeteaCantidad(nodoHijo, generadores)
                If nodoHijo.Item("Precio") & "" = "" Then nodoHijo.Item("Precio") = 0
                If nodoHijo.Item("Cantidad") & "" = "" Then nodoHijo.Item("Cantidad") = 0
                ' A child grouping is recursed into first, so the Precio added here is its freshly
                ' rebuilt unit price.
                If nodoHijo.Nodes.Count > 0 Then
                    RecalcularNodo(nodoHijo, generadores)
                    sumaCantidades += nodoHijo.Item("Precio")
                    sumaTotal += nodoHijo.Item("Precio") * nodoHijo.Item("Cantidad")
                Else
                    nodoHijo.Item("Total") = nodoHijo.Item("Precio") * nodoHijo.Item("Cantidad")
                    sumaTotal += nodoHijo.Item("Precio") * nodoHijo.Item("Cantidad")
                End If
            Next
            ' The grouping's unit price is the cost of one unit of its contents, and Total then
            ' multiplies it by the grouping's own quantity.
            nodo.Item("Precio") = sumaTotal
            nodo.Item("Total") = nodo.Item("Precio") * nodo.Item("Cantidad")
        End If

    End Sub
    ''' <summary>
    ''' Recursive variant that returns a leaf's Precio, or a grouping's Total after processing its
    ''' children. Each child's Precio is replaced by the value returned for it, and workbook
    ''' formulas are read for children only.
    ''' </summary>
    Private Function RecalcularNodoOld(nodo As TreeListNode) As Double
        Dim nodoHijo As TreeListNode
        Dim suma As Double

        If nodo.Item("Precio") & "" = "" Then nodo.Item("Precio") = 0
        If nodo.Item("Cantidad") & "" = "" Then nodo.Item("Cantidad") = 1
        If nodo.Nodes.Count = 0 Then
            nodo.Item("Total") = nodo.Item("Precio") * nodo.Item("Cantidad")
            Return nodo.Item("Precio")
        Else
            Dim i As Integer

            For i = 0 To nodo.Nodes.Count - 1
                nodoHijo = nodo.Nodes(i)
                If nodoHijo.Item("Formula") & "" <> "" Then
                    Dim dato As String = nodoHijo.Item("Formula") & ""
                    If dato.StartsWith("{") Then
                        Dim hoja As String
                        Dim celda As String
                        Obtener_Hoja_y_Celda(dato, hoja, celda)
                        Dim cant As String = utilsXls.GetCellValue(hoja, celda)
                        nodoHijo.Item("Cantidad") = cant
                    End If
                End If
                nodoHijo.Item("Precio") = RecalcularNodoOld(nodoHijo)
                suma += nodoHijo.Item("Precio")
            Next
            nodo.Item("Total") = nodo.Item("Precio") * nodo.Item("Cantidad")
            Return nodo.Item("Total")
        End If
    End Function
    ''' <summary>
    ''' Clears the link and price fields of the focused row after a Yes/No confirmation, writing
    ''' through the DataTable row at the node's Id index.
    ''' </summary>
    Public Sub DesasociarMatriz(arbol As TreeList)
        Dim tbl As DataTable
        tbl = arbol.DataSource
        If MsgBox("¿Está seguro que desea desasociar?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "SynoTro") = MsgBoxResult.Yes Then
            tbl.Rows(arbol.FocusedNode.Id).Item("Nombre") = ""
            tbl.Rows(arbol.FocusedNode.Id).Item("Descripcion") = ""
            tbl.Rows(arbol.FocusedNode.Id).Item("Precio") = 0
            tbl.Rows(arbol.FocusedNode.Id).Item("Unidad") = ""
            tbl.Rows(arbol.FocusedNode.Id).Item("Total") = 0
            tbl.Rows(arbol.FocusedNode.Id).Item("Matriz") = ""
            tbl.Rows(arbol.FocusedNode.Id).Item("PathMatriz") = ""
        End If

    End Sub
    ''' <summary>
    ''' True only when the focused row's EsMatriz reads "1". No focus and DBNull both give False.
    ''' </summary>
    Public Function EsMatriz(arbol As TreeList) As Boolean
        Dim tbl As DataTable = arbol.DataSource

        If IsNothing(arbol.FocusedNode) Then
            EsMatriz = False
        Else
            ' The DBNull check comes first, because comparing DBNull with "1" would throw.
            If IsDBNull(tbl.Rows(arbol.FocusedNode.Id).Item("EsMatriz")) Then
                EsMatriz = False
            Else
                EsMatriz = tbl.Rows(arbol.FocusedNode.Id).Item("EsMatriz") = "1"
            End If
        End If
    End Function
    ''' <summary>
    ''' The Fórmula cell button opens the workbook cell picker for the focused row of arbolHP.
    ''' </summary>
    Private Sub repositorFormula_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs)
        If IsNothing(arbolHP.FocusedNode) Then Exit Sub
        AsociarFormulaDesdeExcel()
    End Sub
    ''' <summary>
    ''' Lets the user pick a workbook cell for the focused row and stores it as {sheet$cell}. For
    ''' example, sheet Hoja1 and cell B4 give "{Hoja1$B4}", the form that SeteaCantidad reads back.
    ''' </summary>
    Private Sub AsociarFormulaDesdeExcel()
        Dim dato As String = arbolHP.FocusedNode.Item("Formula") & ""
        Dim hoja As String = ""
        Dim celda As String = ""
        ' An existing formula is split, so the picker can open at the sheet and cell already
        ' chosen; otherwise both start empty.
        If dato.StartsWith("{") Then Obtener_Hoja_y_Celda(dato, hoja, celda)
        utilsXls.SeleccionaHojaCelda(hoja, celda)
        ' The formula is written only if both sheet and cell are non-empty after the picker, so an
        ' empty choice leaves the old formula in place.
        If hoja & "" <> "" And celda & "" <> "" Then
            dato = "{" + hoja & "$" & celda & "}"
            arbolHP.FocusedNode.Item("Formula") = dato
        End If
    End Sub
    ''' <summary>
    ''' Searches the whole tree depth-first for a row other than the one with the given Id whose
    ''' Nombre equals clave. A row keeping its own key is therefore not a duplicate. The Boolean
    ''' result is returned as the text "True" or "False".
    ''' </summary>
    Public Function VerificaExisteClave(arbol As TreeList, clave As String, id As Integer) As String
        Dim existe As Boolean = False
        Dim nodoAux As TreeListNode
        For Each nodoAux In arbol.Nodes
            ' Each node's own name is checked before its subtree, and the first match ends the
            ' search.
            If nodoAux.Item("Nombre") & "" = clave And id <> nodoAux.Item("Id") Then
                existe = True
                Exit For
            End If
            If nodoAux.Nodes.Count > 0 Then
                existe = VerificaExisteClaveEnNodos(nodoAux, clave, id)
                If existe Then Exit For
            End If
        Next
        Return existe
    End Function

    ''' <summary>
    ''' Recursive step of VerificaExisteClave over one node's children, with the same rules and the
    ''' same "True" or "False" text result.
    ''' </summary>
    Private Function VerificaExisteClaveEnNodos(nodo As TreeListNode, clave As String, id As Integer) As String
        Dim existe As Boolean = False
        Dim nodoHijo As TreeListNode
        For Each nodoHijo In nodo.Nodes
            If nodoHijo.Item("Nombre") & "" = clave And id <> nodoHijo.Item("Id") Then
                existe = True
                Exit For
            End If
            If nodoHijo.Nodes.Count > 0 Then
                existe = VerificaExisteClaveEnNodos(nodoHijo, clave, id)
                If existe Then Exit For
            End If
        Next
        Return existe
    End Function
    ''' <summary>
    ''' Asks for the matrix to associate to the focused row (the matrices explorer, rooted where the assembly's own
    ''' explorer is: the user's matrices, or the folder that holds the assembly when none is set) and associates it.
    ''' </summary>
    Public Sub AbrirMatriz(ByVal arbol As TreeList)
        ' Without a start path, the parent folder of DirectorioMatrices is used. LastIndexOf is
        ' zero-based and Mid is one-based, so Mid(s, 1, index) keeps the text before the last
        ' backslash; "D:\a\b" gives "D:\a".
        If rutaInicioMatricesEbook = "" Then rutaInicioMatricesEbook = Mid(DirectorioMatrices, 1, DirectorioMatrices.LastIndexOf("\"))
        Dim seleccion As String = ""
        Dim dialogo As New Form With {.Text = "Asociar matriz", .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .StartPosition = FormStartPosition.CenterParent}
        Dim explorador As New ExploradorMatrices
        dialogo.Controls.Add(explorador)
        explorador.InitRoot(rutaInicioMatricesEbook)
        ' The handler captures seleccion. A double-click stores the path passed as sender and
        ' closes the modal dialog, so ShowDialog returns with the choice already set.
        AddHandler explorador.ExploradorDobleClick, Sub(sender As Object, e As EventArgs)
                                                         seleccion = CStr(sender)
                                                         dialogo.Close()
                                                     End Sub
        dialogo.ShowDialog()
        ' Closing the dialog without a double-click leaves seleccion empty, and nothing is
        ' associated.
        If seleccion <> "" Then AsociarMatriz(arbol, seleccion)
    End Sub
    ''' <summary>
    ''' Associates a matrix with the focused leaf row. It stores the path relative to
    ''' rutaInicioMatricesEbook, sets EsMatriz "1", and raises AbreMatriz with the full path as
    ''' sender. Rows with children are refused, and replacing an existing association asks for
    ''' confirmation.
    ''' </summary>
    Public Sub AsociarMatriz(arbol As TreeList, pathMatriz As String)
        Dim dirMatrices As String = rutaInicioMatricesEbook & "\"
        ' For example, with a root of "D:\a", "D:\a\x\m1" is stored as "x\m1", so the stored value
        ' does not depend on where the root folder is.
        pathMatriz = pathMatriz.Replace(dirMatrices, "")
        If IsNothing(arbol.FocusedNode) Then Exit Sub
        If arbol.FocusedNode.Nodes.Count = 0 Then
            Dim eArgs As EventArgs = New EventArgs
            Dim tbl As DataTable
            tbl = arbol.DataSource
            ' Answering No keeps the existing association and raises no event.
            If tbl.Rows(arbol.FocusedNode.Id).Item("PathMatriz") & "" <> "" Then
                If MsgBox("Ya existe una matriz asociada al renglón. ¿Desea asociar otra?", MsgBoxStyle.YesNo, "SynoTro") = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If

            ' Written through the DataTable row at the node's Id index, the same row the tree
            ' shows.
            tbl.Rows(arbol.FocusedNode.Id).Item("PathMatriz") = pathMatriz
            tbl.Rows(arbol.FocusedNode.Id).Item("EsMatriz") = "1"

            ' matrizSub rebuilds the full path from the root and the stored relative path.
            matrizSub = IO.Path.Combine(rutaInicioMatricesEbook, pathMatriz)
            RaiseEvent AbreMatriz(matrizSub, eArgs)
        Else
            MsgBox("No se puede asociar una matriz a un agrupador.", MsgBoxStyle.Critical, "SynoTro")
        End If
    End Sub
    ''' <summary>
    ''' Places the selected rows just before nodoDestino, under the same parent. It writes Posicion,
    ''' IdPadre and Nivel both to the table rows and to the nodes, then rebinds and renumbers.
    ''' Example: with the target at 3000, two moved rows get 3000 and 3001, and the target gets
    ''' 3002.
    ''' </summary>
    Public Sub MoverNodos1(ByRef arbol As TreeList, ByRef nodos As TreeListMultiSelection, nodoDestino As TreeListNode)

        Dim i As Integer
        Dim posicion As Integer = nodoDestino.Item("Posicion")
        Dim tbl As DataTable
        tbl = arbol.DataSource
        ' The moved rows take the target's IdPadre and Nivel, so they become the target's siblings
        ' whatever their old parent was.
        For i = 0 To nodos.Count - 1
            tbl.Rows(nodos.Item(i).Id).Item("Posicion") = posicion
            tbl.Rows(nodos.Item(i).Id).Item("IdPadre") = nodoDestino.Item("IdPadre")
            tbl.Rows(nodos.Item(i).Id).Item("Nivel") = nodoDestino.Item("Nivel")
            nodos.Item(i).Item("Posicion") = posicion
            nodos.Item(i).Item("IdPadre") = nodoDestino.Item("IdPadre")
            nodos.Item(i).Item("Nivel") = nodoDestino.Item("Nivel")
            posicion += 1
        Next
        ' The target goes after the last moved row, because posicion has been advanced once per
        ' row.
        nodoDestino.Item("Posicion") = posicion
        tbl.Rows(nodoDestino.Id).Item("Posicion") = posicion
        ' Setting the data source to Nothing and back forces the tree to rebuild its nodes from
        ' the changed IdPadre values.
        arbol.DataSource = Nothing
        arbol.RefreshDataSource()
        arbol.DataSource = tbl
        arbol.RefreshDataSource()
        RenumeraPosiciones(arbol, nodoDestino.ParentNode)
    End Sub
    ''' <summary>
    ''' Places the selected rows before nodoDestino, as its siblings. They get consecutive Posicion
    ''' values starting at the target's, the target moves up by 1000, and the parent's children are
    ''' renumbered before the tree is rebound.
    ''' </summary>
    Public Sub MoverNodos(ByRef arbol As TreeList, ByRef nodos As TreeListMultiSelection, nodoDestino As TreeListNode)
        ' BeginUpdate/EndUpdate on arbolHP hold back repainting until the rebind is finished.
        arbolHP.BeginUpdate()
        Dim i As Integer
        Dim posicion As Integer = nodoDestino.Item("Posicion")
        Dim tbl As DataTable
        tbl = arbol.DataSource
        For i = 0 To nodos.Count - 1
            nodos.Item(i).Item("Posicion") = posicion
            nodos.Item(i).Item("IdPadre") = nodoDestino.Item("IdPadre")
            nodos.Item(i).Item("Nivel") = nodoDestino.Item("Nivel")
            posicion += 1
        Next
        ' Example: with the target at 3000, two moved rows take 3000 and 3001 and the target
        ' becomes 4000. After renumbering, the target ends up after them.
        nodoDestino.Item("Posicion") = nodoDestino.Item("Posicion") + 1000
        ' Renumbering happens before rebinding, under the target's current parent node.
        RenumeraPosiciones(arbol, nodoDestino.ParentNode)
        arbol.DataSource = Nothing
        arbol.DataSource = tbl
        arbol.RefreshDataSource()
        arbolHP.EndUpdate()
    End Sub
    ''' <summary>
    ''' The single-row form of MoverNodos: the source row takes the target's place and parent, and
    ''' the target moves up by 1000 before the siblings are renumbered.
    ''' </summary>
    Public Sub MoverNodo(ByRef arbol As TreeList, ByRef nodoFuente As TreeListNode, nodoDestino As TreeListNode)
        arbolHP.BeginUpdate()
        Dim k As Integer
        Dim posicion As Integer = nodoDestino.Item("Posicion")
        Dim tbl As DataTable
        tbl = arbol.DataSource

        nodoFuente.Item("Posicion") = posicion
        nodoFuente.Item("IdPadre") = nodoDestino.Item("IdPadre")
        nodoFuente.Item("Nivel") = nodoDestino.Item("Nivel")
        ' The extra 1000 keeps the target after the source, which now holds the target's old
        ' Posicion.
        nodoDestino.Item("Posicion") = nodoDestino.Item("Posicion") + 1000

        RenumeraPosiciones(arbol, nodoDestino.ParentNode)

        arbol.DataSource = Nothing
        arbol.DataSource = tbl
        arbol.RefreshDataSource()
        arbolHP.EndUpdate()
    End Sub
    ''' <summary>
    ''' Turns a cost into a sale price by compounding the percentages listed in Genio.ptj, one per
    ''' line as description\value. Example: a cost of 1000 with lines of 10 and 5 gives 1100 and
    ''' then 1155. If the file cannot be read, prcVta stays equal to costoTotal.
    ''' </summary>
    Public Sub AplicaPorcentajesSobrecosto(costoTotal As Double, ByRef prcVta As Double)
        prcVta = costoTotal
        Dim tabla As String

        Try
            ' With Ensamblado set, the file comes from DirectorioMatrices; otherwise it comes from
            ' the program's startup folder.
            If Ensamblado Then
                tabla = IO.Path.Combine(DirectorioMatrices, "Genio.ptj")
            Else
                tabla = IO.Path.Combine(Application.StartupPath, "Genio.ptj")
            End If

            ' Both the stream and the reader are closed by Using, even when an exception leaves
            ' the block.
            Using fs As Stream = File.OpenRead(tabla), rdr As StreamReader = New StreamReader(fs)
                Dim linea As String
                Dim pos As Integer
                Dim porc As Double
                Dim desc As String
                Dim sValor As String

                linea = rdr.ReadLine()

                While IsNothing(linea) = False
                    ' IndexOf is zero-based, so pos + 1 is the Mid position of the backslash and
                    ' pos + 2 is the first character after it.
                    pos = linea.IndexOf("\")
                    If pos < 0 Then
                        sValor = ""
                    Else
                        desc = Mid(linea, 1, pos)
                        sValor = Mid(linea, pos + 2, linea.Length)
                    End If
                    ' A line with no backslash, or a value that is not a number, counts as 0% and
                    ' leaves the price unchanged.
                    Try
                        porc = CDbl(sValor)
                    Catch ex As Exception
                        porc = 0
                    End Try

                    ' Each percentage applies to the price already increased by the earlier lines,
                    ' not to the original cost.
                    prcVta = prcVta + (prcVta * porc / 100)
                    linea = rdr.ReadLine()
                End While
            End Using

        Catch
            ' If the file cannot be opened or read, the price goes back to the plain cost, so no
            ' partial markup is returned.
            prcVta = costoTotal
        End Try


    End Sub
    ''' <summary>
    ''' Shows the normally hidden bookkeeping columns, such as Id, IdPadre, Nivel, Posicion,
    ''' EsMatriz and PathMatriz, for inspection; it is reached through Ctrl+Shift+F1.
    ''' </summary>
    Private Sub MuestraColumnasAuxiliares(arbol As TreeList)
        arbol.Columns("PathMatriz").VisibleIndex = 8
        arbol.Columns("Id").VisibleIndex = 9
        arbol.Columns("IdPadre").VisibleIndex = 10
        arbol.Columns("Nivel").VisibleIndex = 13
        arbol.Columns("Posicion").VisibleIndex = 14
        arbol.Columns("EsMatriz").VisibleIndex = 15
        arbol.Refresh()
    End Sub
    ''' <summary>
    ''' Shows the breakdown of the focused row in the lower panel. A row with an associated matrix
    ''' reads it as MSC&lt;Id&gt; from the SUB folder; a row linked with ArmaNodo reads its project
    ''' from PathMatriz. Rows with neither show nothing.
    ''' </summary>
    Public Sub Desglosar(arbol As TreeList)

        If IsNothing(arbol.FocusedNode) Then Exit Sub
        Dim nodoAux As TreeListNode = arbol.FocusedNode

        Dim obraDesglose As String
        Dim obraDesgloseDir As String

        ' MSC<Id> is the naming that GuardaRecursosMatrizAsociada also uses for the matrix tables
        ' in SUB.
        If nodoAux.Item("EsMatriz") & "" = "1" Then
            obraDesglose = "MSC" & nodoAux.Item("Id") & ""
            obraDesgloseDir = DirectorioMatrices & "\SUB"
        Else
            obraDesglose = nodoAux.Item("Matriz") & ""
            obraDesgloseDir = nodoAux.Item("PathMatriz") & ""
        End If
        ' An empty project name means the row has no source to break down, and the panel is left
        ' as it is.
        If obraDesglose = "" Then Exit Sub

        Dim padre As String = nodoAux.Item("Nombre") & ""
        Dim tbl As DataTable

        ArmaDesglose(obraDesglose, obraDesgloseDir, padre, tbl)

        desgloseHP.ConectaDataSource(tbl)
        contenedorHP.Panel2Collapsed = False
    End Sub
    ''' <summary>
    ''' Loads into tbl the components of the concept named nombre. It joins the F table to the P
    ''' table on Componente = Nombre and computes TOTAL as CANTIDAD × PRECIO. Percentage rows are
    ''' then filled in by CompletaPorcentajes. If either file is missing it returns at once and tbl
    ''' is not assigned.
    ''' </summary>
    Public Sub ArmaDesglose(obra As String, obraDir As String, nombre As String, ByRef tbl As DataTable)
        Dim cn As OleDb.OleDbConnection
        Dim Str As String
        Try
            ' Both the P and the F table file must exist before the connection is opened.
            If Not File.Exists(String.Format("{0}\{1}P.dbf", obraDir, obra)) Or Not File.Exists(String.Format("{0}\{1}F.dbf", obraDir, obra)) Then
                Exit Sub
            End If

            ' The parent name is bound through the ? parameter, while the project name is
            ' formatted in as the table prefix.
            Str = String.Format("SELECT  F.COMPONENTE, P.DESCRIPCIO,P.UNIDAD, F.CANTIDAD, P.PRECIO,(F.CANTIDAD * P.PRECIO) AS TOTAL, P.PREFIJO FROM '{0}F' AS F, '{0}P' AS P WHERE  (F.COMPONENTE = P.NOMBRE) AND (F.NOMBRE = ?)", obra)
            Fox_Conexion_Nueva(obraDir, cn, True)
            Dim da As OleDb.OleDbDataAdapter
            da = New OleDb.OleDbDataAdapter
            tbl = New DataTable
            Dim cmd As OleDb.OleDbCommand = New OleDb.OleDbCommand(Str, cn)
            cmd.Parameters.AddWithValue("nombre", nombre)
            da.SelectCommand = cmd
            da.Fill(tbl)
            ' When the concept has no F rows of its own, the query falls back to F rows with an
            ' empty NOMBRE and PREF 32.
            If tbl.Rows.Count = 0 Then
                ' This query has no parameter; the extra nombre argument to String.Format has no
                ' placeholder and is not used in the text.
                Str = String.Format("SELECT  F.COMPONENTE, P.DESCRIPCIO,P.UNIDAD, F.CANTIDAD, P.PRECIO,(F.CANTIDAD * P.PRECIO) AS TOTAL, P.PREFIJO FROM '{0}F' AS F, '{0}P' AS P WHERE  (F.COMPONENTE = P.NOMBRE) AND (F.NOMBRE = '') AND (F.PREF = 32)", obra, nombre)
                cmd = New OleDb.OleDbCommand(Str, cn)
                da.SelectCommand = cmd
                da.Fill(tbl)

            End If

            da.Dispose()
            Conexion_Cerrar(cn, True)

            ' Percentages are completed after the connection is closed, because they only use the
            ' rows already loaded.
            CompletaPorcentajes(tbl)

        Catch ex As Exception
            MsgBox(ex.ToString & vbCr & ex.StackTrace)
        End Try
    End Sub
    Private Sub CompletaPorcentajes(ByRef tbl As DataTable)
        ' Sums the totals by Prefijo: 1 for materials, 2 for labour, 4 for tools and 8 for
        ' equipment, leaving out the matching percentage rows. Each percentage row then gets that
        ' sum as its Precio, and Total becomes Cantidad × sum. Example: materials of 800 and 200
        ' give 1000, and a "(%)m" row with Cantidad 0.03 becomes Precio 1000 and Total 30.
        Dim manoObra As Decimal = 0
        Dim materiales As Decimal = 0
        Dim herramientas As Decimal = 0
        Dim equipos As Decimal = 0
        Dim dro As DataRow
        'Suma de importes
        Dim dros() As DataRow = tbl.Select("PREFIJO = 1 AND UNIDAD <> '(%)m'")
        For Each dro In dros
            materiales = materiales + dro.Item("Total")
        Next
        dros = tbl.Select("PREFIJO = 2 AND UNIDAD <> '(%)mo'")
        For Each dro In dros
            manoObra = manoObra + dro.Item("Total")
        Next
        dros = tbl.Select("PREFIJO = 4 AND UNIDAD <> '(%)he'")
        For Each dro In dros
            herramientas = herramientas + dro.Item("Total")
        Next
        dros = tbl.Select("PREFIJO = 8 AND UNIDAD <> '(%)eq'")
        For Each dro In dros
            equipos = equipos + dro.Item("Total")
        Next
        'Vuelvo a seleccionar los renglones de porcentajes
        dros = tbl.Select("UNIDAD = '(%)m'")
        ' Percentage rows were left out of the sums above, so a percentage never feeds its own
        ' base.
        For Each dro In dros
            dro.Item("Precio") = materiales
            dro.Item("Total") = dro.Item("Cantidad") * materiales
        Next
        dros = tbl.Select("UNIDAD = '(%)mo'")
        For Each dro In dros
            dro.Item("Precio") = manoObra
            dro.Item("Total") = dro.Item("Cantidad") * manoObra
        Next
        dros = tbl.Select("UNIDAD = '(%)he'")
        For Each dro In dros
            dro.Item("Precio") = herramientas
            dro.Item("Total") = dro.Item("Cantidad") * herramientas
        Next
        dros = tbl.Select("UNIDAD = '(%)eq'")
        For Each dro In dros
            dro.Item("Precio") = equipos
            dro.Item("Total") = dro.Item("Cantidad") * equipos
        Next

    End Sub
    ''' <summary>
    ''' Moves focus to the previous visible row and shows its breakdown, letting the user step
    ''' through rows with the panel open.
    ''' </summary>
    Public Sub SubirEnDesglose(arbol As TreeList)
        arbol.MovePrevVisible()
        Desglosar(arbol)
    End Sub
    Public Sub BajarEnDesglose(arbol As TreeList)
        arbol.MoveNextVisible()
        Desglosar(arbol)
    End Sub
    Public Sub CerrarDesglose()
        contenedorHP.Panel2Collapsed = True
    End Sub

    ''' <summary>
    ''' Gives a tooltip only over Descripción cells, showing the full cell text; other cells get no
    ''' tooltip info from this handler.
    ''' </summary>
    Private Sub ToolTipController1_GetActiveObjectInfo(ByVal sender As Object, ByVal e As ToolTipControllerGetActiveObjectInfoEventArgs) Handles ToolTipController1.GetActiveObjectInfo

        If TypeOf e.SelectedControl Is TreeList Then
            Dim tl As TreeList = e.SelectedControl
            Dim info As TreeListHitInfo = tl.GetHitInfo(e.ControlMousePosition)
            ' Only hits on a cell are handled; headers and empty space get no tooltip.
            If info.HitInfoType = HitInfoType.Cell Then
                Dim objectInfo As Object = New DevExpress.XtraTreeList.ViewInfo.TreeListCellToolTipInfo(info.Node, info.Column, Nothing)
                ' The column is matched by its Name as set in CrearColumna, not by its caption.
                If info.Column.Name = "colDescripcion" Then
                    Dim text As String = info.Node.Item(info.Column) & ""
                    e.Info = New ToolTipControlInfo(objectInfo, text)
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Shows or hides the dimension columns used when Recalcular runs with generadores True. They
    ''' go at positions 3 to 6 when shown, and -1 hides them without unbinding.
    ''' </summary>
    Public Sub MuestraColumnasGeneradoras(arbol As TreeList, muestra As Boolean)
        If muestra Then
            arbol.Columns("Largo").VisibleIndex = 3
            arbol.Columns("Alto").VisibleIndex = 4
            arbol.Columns("Ancho").VisibleIndex = 5
            arbol.Columns("Piezas").VisibleIndex = 6

        Else
            arbol.Columns("Largo").VisibleIndex = -1
            arbol.Columns("Alto").VisibleIndex = -1
            arbol.Columns("Ancho").VisibleIndex = -1
            arbol.Columns("Piezas").VisibleIndex = -1
        End If
    End Sub
    'Creado para que el Guardado de registro de HP funcione con Sql Nativo
    Private Sub GuardaRegistro1ConSql(nodo As TreeListNode, obra As String)
        Dim Id As String
        Dim IdUni As String
        Dim Tipo As String
        Dim Nivel As String
        Dim IdPadre As String
        Dim Vis As String
        Dim Signo As String
        Dim IdAux As String
        Dim Escol As String
        Dim Com As String
        Dim Exp As String
        Dim Vol As String
        Dim Pre As String
        Dim PreMN As String
        Dim PreME As String
        Dim VPE As String
        Dim Imp As String
        Dim Wbs As String
        Dim Car1 As String
        Dim Car2 As String
        Dim Car3 As String
        Dim IdProp As String
        Dim Paq As String
        Dim AcuPro As String
        Try
            ' Builds the same values as GuardaRegistro1 but sends them as one INSERT into the
            ' project's "1" table. Escol and Paq are "0" here instead of empty, and Pre_Id and
            ' TEMP keys advance the shared counters in the same way.
            IdUni = nodo.Item("Id")
            Id = idEnsamblado
            idEnsamblado = idEnsamblado + 10
            If nodo.Nodes.Count > 0 Then
                Tipo = "1"
                Signo = "*"

            Else
                Tipo = "0"
                Signo = "-"


            End If
            Nivel = nodo.Level + 1
            IdPadre = nodo.Item("IdPadre")
            If IdPadre = "-1" And IdUni <> "0" Then IdPadre = 0
            Vis = "S"
            IdAux = "0"
            ' Escol and Paq get "0" rather than the empty values GuardaRegistro1 uses.
            Escol = "0"
            If nodo.Item("Nombre") & "" <> "" Then
                Com = nodo.Item("Nombre")
            Else
                clavesTemp += 1
                Com = "TEMP*" & clavesTemp
            End If
            If nodo.Item("Cantidad") & "" <> "" Then
                Exp = nodo.Item("Cantidad")
            Else
                Exp = 0
            End If
            Vol = Exp
            If nodo.Item("Precio") & "" <> "" Then
                Pre = nodo.Item("Precio")
            Else
                Pre = 0
            End If
            PreMN = Pre
            PreME = "0"
            VPE = "0"
            Imp = "0"
            Wbs = " "
            Car1 = " "
            Car2 = " "
            Car3 = " "
            IdProp = "0"
            Paq = "0"
            AcuPro = "0"
            'Crear String para hacer el Insert con la informacion

            Dim inserta1 As String
            ' The column list and the values list are in the same order, so each value lands in
            ' the field at its position.
            inserta1 = "INSERT INTO " & obra & "1.DBF ( "
            inserta1 += "PRE_ID, "
            inserta1 += "PRE_IDUNI, "
            inserta1 += "PRE_TIP, "
            inserta1 += "PRE_NIVEL, "
            inserta1 += "PRE_IDPAD, "
            inserta1 += "PRE_VIS, "
            inserta1 += "PRE_SIGNO, "
            inserta1 += "PRE_IDAUX, "
            inserta1 += "PRE_ESCOL, "
            inserta1 += "PRE_COM, "
            inserta1 += "PRE_EXP, "
            inserta1 += "PRE_VOL, "
            inserta1 += "PRE_PRE, "
            inserta1 += "PRE_PMN, "
            inserta1 += "PRE_PME, "
            inserta1 += "PRE_VPE, "
            inserta1 += "PRE_IMP, "
            inserta1 += "PRE_WBS, "
            inserta1 += "PRE_CAR1, "
            inserta1 += "PRE_CAR2, "
            inserta1 += "PRE_CAR3, "
            inserta1 += "IDPROP, "
            inserta1 += "PRE_PAQ, "
            inserta1 += "PRE_ACUPRO "
            inserta1 += ") values ("
            inserta1 += "'" & Id & "',"
            inserta1 += "'" & IdUni & "',"
            inserta1 += "'" & Tipo & "',"
            inserta1 += "'" & Nivel & "',"
            inserta1 += "'" & IdPadre & "',"
            inserta1 += "'" & Vis & "',"
            inserta1 += "'" & Signo & "',"
            inserta1 += "'" & IdAux & "',"
            inserta1 += "'" & Escol & "',"
            inserta1 += "'" & Com & "',"
            inserta1 += "'" & Exp & "',"
            inserta1 += "'" & Vol & "',"
            inserta1 += "'" & Pre & "',"
            inserta1 += "'" & PreMN & "',"
            inserta1 += "'" & PreME & "',"
            inserta1 += "'" & VPE & "',"
            inserta1 += "'" & Imp & "',"
            inserta1 += "'" & Wbs & "',"
            inserta1 += "'" & Car1 & "',"
            inserta1 += "'" & Car2 & "',"
            inserta1 += "'" & Car3 & "',"
            inserta1 += "'" & IdProp & "',"
            inserta1 += "'" & Paq & "',"
            inserta1 += "'" & AcuPro & "')" & charSep
            ActualizaDatosWideString(inserta1.ToCharArray)

            ' Grouping rows with a positive Id still get their A record through GuardaRegistroA,
            ' as in GuardaRegistro1.
            If Tipo = "1" And Convert.ToInt32(IdUni) > 0 Then GuardaRegistroA(nodo, obra)

        Catch ex As Exception
            Estado = False
            Titulo(1) = "GuardaRegistro1"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try


    End Sub
End Module
