' Copies what the user entered on a form into spreadsheet cells through utilsXls.SetCell, walking
' the form's controls recursively and descending into group boxes, tab controls and tab pages.
' Each control's Tag picks how it is handled. Text boxes write their own text. Combo boxes and
' trees look up rows for the selected item in the table named by MatrizUsada and write each
' CONCEPTO into the cell named by its FORMULA1; their multi-select forms walk a paired
' CheckedListBox or the tree's leaf nodes instead. A second walk fills cells from per-item
' constants loaded into a shared DataTable. The query helpers reuse the caller's SqlCeCommand by
' overwriting its CommandText, and set the shared Estado flag to 1, which the first walk resets to
' 0 on error.
Imports System.Data.SqlServerCe
Imports System.Windows.Forms

Partial Public Class ReplicaToolBar
    Inherits DevExpress.XtraEditors.XtraForm
    Public Sub Recorrer_controles_Numeros_Generadores_Efe(ByVal Ctrl As Control.ControlCollection, ByRef cerrarExcel As Boolean, ByRef progreso As CopiandoInsumos,
                                                            ByVal ultimaHoja As String, ByVal cn As SqlCeConnection, ByVal cmd As SqlCeCommand)
        Dim i, j As Integer
        Dim et1, et2, et3 As String
        Dim lista1(), lista2() As String
        Dim ArregloCeldas() As String
        Dim ArregloClaves() As String
        Dim itemSeleccionado As Integer
        Try
            For j = 0 To Ctrl.Count - 1
                ' The bar advances once for every control visited at every nesting level, so
                ' nested controls also move it.
                progreso.Progreso.Increment(1)
                progreso.Refresh()
                'Guarda contenido de Controles Capturados y no capturados por el usuaio para el ITEM abierto
                If Ctrl.Item(j).Tag & "" <> "" And Ctrl.Item(j).Tag & "" <> "CheckList" And (Ctrl.Item(j).Enabled Or Ctrl.Item(j).Tag = "TabControl" Or Ctrl.Item(j).Tag = "TabPage" Or Ctrl.Item(j).Tag = "GroupBox" Or Ctrl.Item(j).Tag = "TextBox" Or Ctrl.Item(j).Tag = "Texto") And Ctrl.Item(j).Tag <> "HP" And Ctrl.Item(j).Tag <> "ContenedorHP" Then
                    ' The filter above lets container and text tags through even when disabled, so
                    ' disabled text boxes reach the clearing branch below while other disabled
                    ' controls are skipped. Controls with no entry in DatosControles write
                    ' nothing, but containers are still descended further down.
                    If DatosControles.Contains(Ctrl.Item(j).Name) Then
                        ItControles = DirectCast(DatosControles(Ctrl.Item(j).Name), DatosControlesItems)
                        ' ItControles is not a local, so it is overwritten for each control. Combo
                        ' and tree controls go on even without a SalidaXLS, because their key
                        ' writes come from the database.
                        If ItControles.SalidaXLS & "" <> "" Or Ctrl.Item(j).Tag & "" = "Tree" Or Ctrl.Item(j).Tag & "" = "ComboBox" Then       '-->Si tiene celda de Excel asociada
                            If Ctrl.Item(j).Tag = "TextBox" Then
                                ' Obtener_Hoja_y_Celda splits the SalidaXLS reference into a sheet
                                ' (et2) and a cell (et1).
                                UtilidadesExcel.Obtener_Hoja_y_Celda(ItControles.SalidaXLS, et2, et1)
                                If Ctrl.Item(j).Enabled Then
                                    et3 = CType(Ctrl.Item(j), TextBox).Text & ""
                                Else
                                    et3 = ""
                                End If
                                ' An enabled box with empty text writes nothing and leaves its
                                ' cell as it is. A disabled box always writes an empty string,
                                ' clearing its cell.
                                If et3 & "" <> "" Or Not Ctrl.Item(j).Enabled Then
                                    If et1 & "" <> "" And et2 & "" <> "" Then
                                        utilsXls.SetCell(et2, et1, et3)
                                    End If
                                End If
                            End If
                            If Ctrl.Item(j).Tag = "ComboBox" Then
                                ' MultiSelect is held as text and compared with the string "True".
                                If ItControles.MultiSelect <> "True" Then
                                    CeldaCombo = "" : TextoCombo = ""
                                    itemSeleccionado = CType(Ctrl.Item(j), ComboBox).SelectedIndex
                                    If ItControles.SalidaXLS & "" <> "" And Ctrl.Item(j).Enabled Then
                                        ' ReDim takes Items.Count as the upper bound, giving
                                        ' Count+1 slots. For example, 3 items give indices 0 to 3,
                                        ' so any SelectedIndex fits. Determina_SalidaXLS fills
                                        ' lista1 with cells and lista2 with texts, taken from
                                        ' SalidaXLS.
                                        ReDim lista1(CType(Ctrl.Item(j), ComboBox).Items.Count), lista2(CType(Ctrl.Item(j), ComboBox).Items.Count)
                                        Determina_SalidaXLS(lista1, lista2, ItControles.SalidaXLS)
                                        ' With no selection, SelectedIndex is -1; AndAlso keeps
                                        ' the list from being indexed at -1, and nothing is
                                        ' written.
                                        If itemSeleccionado >= 0 AndAlso lista1(itemSeleccionado) & "" <> "" Then CeldaCombo = lista1(itemSeleccionado)
                                        If itemSeleccionado >= 0 AndAlso lista2(itemSeleccionado) & "" <> "" Then TextoCombo = lista2(itemSeleccionado)
                                        If CeldaCombo & "" <> "" Then
                                            et2 = "" : et1 = ""
                                            UtilidadesExcel.Obtener_Hoja_y_Celda(CeldaCombo, et2, et1)
                                            et3 = TextoCombo
                                            If et2 & "" <> "" And et1 & "" <> "" Then
                                                utilsXls.SetCell(et2, et1, et3)
                                            End If
                                        End If
                                    End If
                                    If Ctrl.Item(j).Enabled Then
                                        'Si el Control esta habilitado llevo datos a Excel
                                        CeldaCombo = "" : et3 = ""
                                        ' The item number sent to the query is the SelectedIndex,
                                        ' so table rows are matched by the entry's position in the
                                        ' list. With no selection, item -1 is queried.
                                        ObtieneClavesParaExcel(Ctrl.Item(j).Name, itemSeleccionado, cn, cmd, ArregloCeldas, ArregloClaves)
                                        ' The arrays always end with one empty slot, so stopping
                                        ' one short of the upper bound visits exactly the rows
                                        ' read; with no rows the loop does not run.
                                        For i = 0 To ArregloCeldas.GetUpperBound(0) - 1
                                            CeldaCombo = ArregloCeldas(i)
                                            et3 = ArregloClaves(i)
                                            If CeldaCombo & "" <> "" Then
                                                et2 = "" : et1 = ""
                                                UtilidadesExcel.Obtener_Hoja_y_Celda(CeldaCombo, et2, et1)
                                                If et2 & "" <> "" And et1 & "" <> "" Then
                                                    utilsXls.SetCell(et2, et1, et3)
                                                End If
                                            End If
                                        Next
                                    End If
                                Else        '--> multiselect
                                    ' Multi-select combos take their checked entries from a
                                    ' separate CheckedListBox instead of SelectedIndex.
                                    CompletaGeneradoresComboMultiselect(Ctrl.Item(j), cn, cmd)
                                End If
                            End If
                            If Ctrl.Item(j).Tag = "Tree" Then
                                If ItControles.MultiSelect <> "True" Then
                                    itemSeleccionado = -1
                                    ' Tree nodes carry their item number in Tag, converted
                                    ' implicitly to Integer; -1 stands for no selection.
                                    If CType(Ctrl.Item(j), Tree).TreeView1.SelectedNode IsNot Nothing Then itemSeleccionado = CType(Ctrl.Item(j), Tree).TreeView1.SelectedNode.Tag
                                    If ItControles.SalidaXLS & "" <> "" And CType(Ctrl.Item(j), Tree).TreeView1.SelectedNode IsNot Nothing Then
                                        CeldaTree = "" : TextoTree = ""
                                        ' Determina_SalidaXLS_Tree resolves the cell and text for
                                        ' the selected item number from SalidaXLS.
                                        Determina_SalidaXLS_Tree(ItControles.SalidaXLS, itemSeleccionado, CeldaTree, TextoTree)
                                        If CeldaTree & "" <> "" Then
                                            et2 = "" : et1 = ""
                                            UtilidadesExcel.Obtener_Hoja_y_Celda(CeldaTree, et2, et1)
                                            et3 = TextoTree
                                            If et2 & "" <> "" And et1 & "" <> "" Then
                                                utilsXls.SetCell(et2, et1, et3)
                                            End If
                                        End If
                                    End If
                                    ' This runs even when no node is selected, in which case item
                                    ' -1 is queried.
                                    If Ctrl.Item(j).Enabled Then
                                        'Si el Control esta habilitado llevo datos a Excel
                                        CeldaCombo = "" : et3 = ""
                                        ObtieneClavesParaExcel(Ctrl.Item(j).Name, itemSeleccionado, cn, cmd, ArregloCeldas, ArregloClaves)
                                        For i = 0 To ArregloCeldas.GetUpperBound(0) - 1
                                            CeldaCombo = ArregloCeldas(i)
                                            et3 = ArregloClaves(i)
                                            If CeldaCombo & "" <> "" Then
                                                et2 = "" : et1 = ""
                                                UtilidadesExcel.Obtener_Hoja_y_Celda(CeldaCombo, et2, et1)
                                                If et2 & "" <> "" And et1 & "" <> "" Then
                                                    utilsXls.SetCell(et2, et1, et3)
                                                End If
                                            End If
                                        Next
                                    End If
                                Else        '--> multiselect
                                    ' The walk starts from the first root node. That node itself
                                    ' is never written, only the leaves beneath it.
                                    CompletaGeneradoresArbolMultiselect(CType(Ctrl.Item(j), Tree), CType(Ctrl.Item(j), Tree).TreeView1.Nodes(0), cn, cmd)
                                End If
                            End If
                            If Ctrl.Item(j).Tag = "PictureBox" Then
                            End If
                            ' Unlike the TextBox branch, this writes even when the text is empty
                            ' and without checking that a sheet and cell came out.
                            If Ctrl.Item(j).Tag = "Texto" Then
                                UtilidadesExcel.Obtener_Hoja_y_Celda(ItControles.SalidaXLS, et2, et1)
                                If Ctrl.Item(j).Enabled Then
                                    et3 = CType(Ctrl.Item(j), TextBox).Text & ""
                                Else
                                    et3 = ""
                                End If
                                utilsXls.SetCell(et2, et1, et3)
                            End If
                        End If
                    End If
                    ' Containers are descended whether or not they are in DatosControles. The
                    ' nested call reports its own errors, and anything that still escapes is
                    ' ignored so the remaining siblings are processed.
                    If Ctrl.Item(j).Tag = "GroupBox" Or Ctrl.Item(j).Tag = "TabControl" Or Ctrl.Item(j).Tag = "TabPage" Then
                        Try
                            Recorrer_controles_Numeros_Generadores_Efe(Ctrl.Item(j).Controls, cerrarExcel, progreso, ultimaHoja, cn, cmd)
                        Catch ex As Exception
                        End Try
                    End If
                End If
            Next
        Catch ex As Exception
            ' Any failure stops the walk at this level, shows the full exception in a centered
            ' message box and sets Estado to 0.
            Titulo(1) = "Recorrer_controles_Numeros_Generadores"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
            Estado = 0
        End Try
    End Sub
    ''' <summary>
    ''' Writes the database rows for each checked entry of the CheckedListBox found by the combo's
    ''' name, using the checked index as the item number. Unchecked entries write nothing, so their
    ''' cells are left untouched. With nothing checked the loop does not run.
    ''' </summary>
    Private Sub CompletaGeneradoresComboMultiselect(ByVal ctrl As Control, ByVal cn As SqlCeConnection, ByVal cmd As SqlCeCommand)
        Dim nombreCombo As String = CType(ctrl, ComboBox).Name
        Dim ClbAux As CheckedListBox = Busca_Check_List(nombreCombo)
        Dim i, j, s As Integer
        Dim CeldaComboAux, UbicacionAuxi, ValorAuxi As String
        Dim ArregloCeldas(), ArregloClaves() As String

        For j = 0 To ClbAux.CheckedIndices.Count - 1
            If ClbAux.CheckedIndices.Count = 0 Then
                Exit Sub
            Else
                i = ClbAux.CheckedIndices(j)
            End If
            ObtieneClavesParaExcel(ctrl.Name, i, cn, cmd, ArregloCeldas, ArregloClaves)
            For s = 0 To ArregloCeldas.GetUpperBound(0) - 1
                CeldaCombo = ArregloCeldas(s)
                ValorAuxi = ArregloClaves(s) & ""
                If CeldaCombo & "" <> "" Then
                    ' UbicacionAuxi receives the sheet and CeldaComboAux the cell. The row's value
                    ' is written even when it is empty.
                    UtilidadesExcel.Obtener_Hoja_y_Celda(CeldaCombo, UbicacionAuxi, CeldaComboAux)
                    utilsXls.SetCell(UbicacionAuxi, CeldaComboAux, ValorAuxi)
                End If
            Next
        Next j
    End Sub
    ''' <summary>
    ''' Walks the tree depth-first below nodo. For each leaf, its Tag is used as the item number and
    ''' the matching rows are loaded. A checked leaf writes each CONCEPTO into its FORMULA1 cell,
    ''' and an unchecked leaf writes empty strings, clearing those cells. Inner nodes are only
    ''' descended; the recursive call on a leaf returns at once because it has no children.
    ''' </summary>
    Private Sub CompletaGeneradoresArbolMultiselect(ByVal Arbol As Tree, ByVal nodo As TreeNode, ByVal Cn As SqlCeConnection, ByVal Cmd As SqlCeCommand)
        On Error GoTo error_handler
        Dim nodoAux As TreeNode
        Dim itemStr, ValorAuxi As String
        Dim Pagina, Ubicacion As String
        Dim i As Integer
        Dim ArregloCeldas(), ArregloClaves() As String
        For Each nodoAux In nodo.Nodes
            If nodoAux.GetNodeCount(False) = 0 Then
                itemStr = CStr(nodoAux.Tag)
                ' Pagina first carries the tree name into the query, then is reused as the cell
                ' output of Obtener_Hoja_y_Celda, which is why it is reset for every leaf.
                Pagina = Arbol.Name
                ObtieneClavesParaExcel(Pagina, itemStr, Cn, Cmd, ArregloCeldas, ArregloClaves)
                For i = 0 To ArregloCeldas.GetUpperBound(0) - 1
                    CeldaCombo = ArregloCeldas(i)
                    ValorAuxi = ArregloClaves(i) & ""
                    If CeldaCombo & "" <> "" Then
                        If Not nodoAux.Checked Then
                            ValorAuxi = ""
                        End If
                        UtilidadesExcel.Obtener_Hoja_y_Celda(CeldaCombo, Ubicacion, Pagina)
                        utilsXls.SetCell(Ubicacion, Pagina, ValorAuxi)
                    End If
                Next
            End If
            CompletaGeneradoresArbolMultiselect(Arbol, nodoAux, Cn, Cmd)
        Next
        Exit Sub
' An error abandons the rest of this branch and reports the error number and description. The
' calling level then carries on with its next node.
error_handler:
        Titulo(1) = "Recorrer_Arbol_MultiSelect"
        Titulo(2) = Err.Number & "  " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
    End Sub
    ''' <summary>
    ''' Queries one control/item pair and returns parallel arrays: ArregloCeldas holds FORMULA1
    ''' cells and ArregloClaves holds trimmed CONCEPTO values. Both parameters are Integers, so
    ''' control names and node tags must convert to numbers. For a SELECT, RecordsAffected is -1, so
    ''' the arrays start empty. Each row grows both arrays to an upper bound of k+1, leaving one
    ''' empty slot at the end. For example, 2 rows give an upper bound of 2, and callers looping to
    ''' GetUpperBound - 1 visit slots 0 and 1.
    ''' </summary>
    Private Sub ObtieneClavesParaExcel(ByVal control As Integer, ByVal item As Integer, ByVal cn As SqlCeConnection, ByVal cmd As SqlCeCommand, ByRef ArregloCeldas() As String, ByRef ArregloClaves() As String)
        Dim stSql As String
        stSql = "SELECT CONCEPTO, FORMULA1 FROM " & MatrizUsada
        stSql = stSql & " WHERE control = " & control & " AND item = " & item
        cmd.CommandText = stSql
        Estado = 1
        Dim orderReader As SqlCeDataReader = cmd.ExecuteReader()
        ReDim ArregloCeldas(orderReader.RecordsAffected)
        ReDim ArregloClaves(orderReader.RecordsAffected)
        Dim k = 0
        While orderReader.Read()
            ReDim Preserve ArregloCeldas(k + 1)
            ReDim Preserve ArregloClaves(k + 1)
            ArregloCeldas(k) = orderReader("formula1") & ""
            ArregloClaves(k) = Trim(orderReader("concepto") & "")
            k += 1
        End While
        ' The reader is closed before returning so that the shared command can run the next query.
        orderReader.Close()
    End Sub
    ''' <summary>
    ''' Returns only the first matching row's FORMULA1 and CONCEPTO, untrimmed. Both outputs are
    ''' cleared first, so when no row matches they come back as empty strings.
    ''' </summary>
    Private Sub LlevaClaveAExcel(ByVal control As Integer, ByVal item As Integer, ByVal cn As SqlCeConnection, ByVal cmd As SqlCeCommand, ByRef cadenaExcel As String, ByRef valor As String)
        Dim stSql As String
        cadenaExcel = ""
        valor = ""
        stSql = "SELECT CONCEPTO, FORMULA1 FROM " & MatrizUsada
        stSql = stSql & " WHERE control = " & control & " AND item = " & item
        cmd.CommandText = stSql
        Estado = 1
        Dim orderReader As SqlCeDataReader = cmd.ExecuteReader()
        If orderReader.Read Then
            cadenaExcel = orderReader("formula1") & ""
            valor = orderReader("concepto") & ""
        End If
        orderReader.Close()
    End Sub
    ''' <summary>
    ''' Only controls with numeric names pass, because the name is used as an Integer control
    ''' number. Containers are excluded from the first branch and handled by the recursion at the
    ''' end. One command is created for each call and disposed after the loop, so each nested level
    ''' has its own.
    ''' </summary>
    Private Sub ActualizaSalidasDeVariablesDeItem(ByVal Ctrl As Control.ControlCollection, ByRef tblConst As DataTable, ByVal Cn As SqlCeConnection)
        '-------------------------------------------------------------------------------------
        ' LLENA CELDAS EXCEL CON LOS VALORES DE VARIABLES DEFINIDAS EN LA PLANTILLA DE BLOCK
        '-------------------------------------------------------------------------------------
        Dim celdaXLS, hojaCelda, celda As String
        Dim dato As String
        Dim drConst As DataRow
        Dim j As Integer
        Dim Cmd = New SqlCeCommand
        Dim itemSeleccionado, itemNombre As Integer
        Dim ComboMultiSelect As Boolean
        Cmd.Connection = Cn
        For j = 0 To Ctrl.Count - 1
            If Ctrl.Item(j).Tag & "" <> "" And Ctrl.Item(j).Tag & "" <> "CheckList" And IsNumeric(Ctrl.Item(j).Name) And Ctrl.Item(j).Tag <> "HP" And Ctrl.Item(j).Tag <> "ContenedorHP" And Ctrl.Item(j).Tag <> "TabControl" And Ctrl.Item(j).Tag <> "TabPage" And Ctrl.Item(j).Tag <> "GroupBox" Then
                If Ctrl.Item(j).Tag = "ComboBox" Or Ctrl.Item(j).Tag = "Tree" Then
                    If Ctrl.Item(j).Tag = "ComboBox" Then
                        ItControles = DirectCast(DatosControles(Ctrl.Item(j).Name), DatosControlesItems)
                        ' For a single-select combo, the item number is its SelectedIndex and the
                        ' control number is its name.
                        If ItControles.MultiSelect <> "True" Then
                            itemSeleccionado = CType(Ctrl.Item(j), ComboBox).SelectedIndex
                            itemNombre = CType(Ctrl.Item(j), ComboBox).Name
                            ComboMultiSelect = False
                        Else        '--> multiselect
                            ActualizaSalidasDeVariablesDeItemComboMultiselect(Ctrl.Item(j), Cn, Cmd, tblConst)
                            ComboMultiSelect = True
                        End If
                    Else
                        ' Trees have no multi-select path here; the selected node's Tag gives the
                        ' item number, or -1 when nothing is selected.
                        itemSeleccionado = -1
                        If CType(Ctrl.Item(j), Tree).TreeView1.SelectedNode IsNot Nothing Then itemSeleccionado = CType(Ctrl.Item(j), Tree).TreeView1.SelectedNode.Tag
                        itemNombre = CType(Ctrl.Item(j), Tree).Name
                        ComboMultiSelect = False
                    End If
                    ' Multi-select combos already wrote their cells in their own method, so the
                    ' flag keeps tblConst from being written again here.
                    If ComboMultiSelect = False Then
                        ObtieneVariablesDeItemParaGeneradores(Ctrl.Item(j), Cn, Cmd, itemSeleccionado, itemNombre, tblConst)
                        For Each drConst In tblConst.Rows
                            celdaXLS = drConst("SalidaExcel") & ""
                            If celdaXLS & "" <> "" Then
                                ' Square brackets in the stored reference are turned into braces
                                ' before splitting, so a reference saved with [ ] reaches
                                ' Obtener_Hoja_y_Celda with { }.
                                celdaXLS = celdaXLS.Replace("[", "{")
                                celdaXLS = celdaXLS.Replace("]", "}")
                                UtilidadesExcel.Obtener_Hoja_y_Celda(celdaXLS, hojaCelda, celda)
                                ' Valor is converted implicitly to text and trimmed before it is
                                ' written.
                                dato = drConst("Valor")
                                utilsXls.SetCell(hojaCelda, celda, Trim(dato))
                            End If
                        Next
                    End If
                End If
            End If
            If Ctrl.Item(j).Tag = "GroupBox" Or Ctrl.Item(j).Tag = "TabControl" Or Ctrl.Item(j).Tag = "TabPage" Then
                ActualizaSalidasDeVariablesDeItem(Ctrl.Item(j).Controls(), tblConst, Cn)
            End If
        Next
        Cmd.Dispose()
    End Sub
    ''' <summary>
    ''' Goes through every entry of the paired CheckedListBox, not only the checked ones, using the
    ''' entry's index as the item number. Each entry's constants are loaded into tblConst. A checked
    ''' entry writes each Valor, while an unchecked entry writes empty strings, clearing those
    ''' cells.
    ''' </summary>
    Private Sub ActualizaSalidasDeVariablesDeItemComboMultiselect(ByVal Ctrl As Control, ByVal cn As SqlCeConnection, ByVal cmd As SqlCeCommand, ByVal tblConst As DataTable)
        Dim nombreCombo As String = CType(Ctrl, ComboBox).Name
        Dim ClbAux As CheckedListBox = Busca_Check_List(nombreCombo)
        Dim i As Integer
        Dim drConst As DataRow
        Dim celdaXLS, hojaCelda, celda As String
        Dim dato As String
        For i = 0 To ClbAux.Items.Count - 1
            ObtieneVariablesDeItemParaGeneradores(Ctrl, cn, cmd, i, nombreCombo, tblConst)
            For Each drConst In tblConst.Rows
                celdaXLS = drConst("SalidaExcel") & ""
                If celdaXLS & "" <> "" Then
                    celdaXLS = celdaXLS.Replace("[", "{")
                    celdaXLS = celdaXLS.Replace("]", "}")
                    UtilidadesExcel.Obtener_Hoja_y_Celda(celdaXLS, hojaCelda, celda)
                    If ClbAux.CheckedIndices.Contains(i) Then
                        dato = drConst("Valor")
                    Else
                        dato = ""
                    End If
                    utilsXls.SetCell(hojaCelda, celda, Trim(dato))
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Reads the CONSTANTES text of the first row matching the control/item pair and passes it to
    ''' Recupera_Constantes to fill tblConst. A database null is not Nothing, so it still reaches
    ''' Recupera_Constantes, as an empty string through &amp; "".
    ''' </summary>
    Private Sub ObtieneVariablesDeItemParaGeneradores(ByVal control As Control, ByVal Cn As SqlCeConnection, ByVal Cmd As SqlCeCommand, ByVal item As Integer, ByVal nombre As Integer, ByRef tblConst As DataTable)
        Dim stSql As String
        stSql = "SELECT CONSTANTES FROM " & MatrizUsada
        stSql = stSql & " WHERE control = " & nombre & " AND item = " & item
        Cmd.CommandText = stSql
        Estado = 1
        Dim orderReader As SqlCeDataReader = Cmd.ExecuteReader()
        ' When no row matches, tblConst is emptied of its rows.
        If orderReader.Read Then
            If Not IsNothing(orderReader.Item(0)) Then
                '==================================================
                '     LECTURA DE CONSTANTES
                '==================================================
                Recupera_Constantes(orderReader.Item(0) & "", tblConst)
            End If
        ElseIf tblConst IsNot Nothing Then
            tblConst.Clear()
        End If
        orderReader.Close()
    End Sub
End Class
