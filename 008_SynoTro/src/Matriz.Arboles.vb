' Part of the Matriz form that edits tree-type controls and rewrites formula text. AbrirItemsTree
' copies the selected tree and its per-node formula data into a modal ItemsTree dialog. When the
' dialog is accepted, it copies the edited tree, the grid rows and packed unit and Excel-output
' strings back into the control's DatosControles entry. InsertarNodo and InsertarHijos add a node
' under every node whose tag matches a parent tag. Determina_Index_Text must run first to fill
' TokensFormula with Panel1 text-box names and their control indexes, which
' Reemplaza_Tokens_Formula and Remplazar_Formula1_Control then use to build Formula1 from Formula.
' Reasignar_Formula_Exp walks controls recursively to update stored expressions.
Imports FoxPro
Imports System.Data.SqlClient
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraEditors
Imports System.Data.SqlServerCe
Imports DevExpress.XtraEditors.Repository

Partial Public Class Matriz
    Inherits DevExpress.XtraEditors.XtraForm

    Private Sub AbrirItemsTree()
        Dim salidaXLS, TextoSalidaXLS As String
        On Error GoTo ErrorHandler
        itemsTree = New ItemsTree
        ' DatosFormulas is emptied so the per-node entries added below start from nothing for this
        ' dialog.
        Limpiar_Coleccion(itemsTree.DatosFormulas)
        itemsTree.Owner = Me
        Dim error_ As Boolean
        Dim formula, textoXLS, celdaXLS, unidItems, unidades_do, deci_do, puntos_do As String
        Dim arbol As TreeView = CType(comboBox1.SelectedItem, Tree).TreeView1

        itemsTree.TreeView1.Nodes.Clear()
        ' Only top-level nodes get formula, description and constant data here; InsertarNodosTree
        ' copies their children afterwards.
        For Each node As TreeNode In arbol.Nodes
            Dim addedNode = itemsTree.TreeView1.Nodes.Add(node.Text)
            addedNode.Tag = node.Tag
            ' The filter is reapplied for every node with the same Control and Item values, and
            ' only row 0 of the result is read.
            Conceptos1.Control = control.Name
            Conceptos1.Item = 0
            Conceptos1.Filtrar()
            Dim XNodoTagUltim As String = (node.Tag)
            If Conceptos1.gridView1.RowCount > 0 Then
                ' Columns are read by position and by name; concatenating with an empty string
                ' turns a Nothing or DBNull cell into an empty string.
                deci_do = Conceptos1.gridView1.GetDataRow(0)(11) & ""
                puntos_do = Conceptos1.gridView1.GetDataRow(0)(12) & ""
                formula = (Conceptos1.gridView1.GetDataRow(0)(10) & "")
                unidades_do = Conceptos1.gridView1.GetDataRow(0)(7) & ""
                unidItems = Conceptos1.gridView1.GetDataRow(0)("UnidadFor") & ""
                textoXLS = Conceptos1.gridView1.GetDataRow(0)("FormatoCo") & ""
                celdaXLS = Conceptos1.gridView1.GetDataRow(0)("UnidItems") & ""
                salidaXLS = (Conceptos1.gridView1.GetDataRow(0)("CeldaXLS") & "")
                TextoSalidaXLS = (Conceptos1.gridView1.GetDataRow(0)("TextoXLS") & "")
                itemsTree.AgregarFormula(XNodoTagUltim, unidades_do, formula, unidItems, textoXLS, celdaXLS)
                itemsTree.AgregarDescCorta(XNodoTagUltim, puntos_do)
                itemsTree.AgregarConstantes(XNodoTagUltim, deci_do)
                ItControles = DatosControles(control.Name)
                ' Stored units for this node are looked up by its tag in the control's packed
                ' UnidItems string; nothing is added when the control has none or the lookup
                ' returns an empty string.
                If ItControles.UnidItems = "" Then
                Else
                    celdaXLS = Determina_UnidItems_Tree(ItControles.UnidItems, XNodoTagUltim)
                    If celdaXLS = "" Then
                    Else
                        itemsTree.AgregarUnidItems(XNodoTagUltim, celdaXLS)
                    End If
                End If
                If ItControles.SalidaXLS = "" Then
                Else
                    ' salidaXLS and TextoSalidaXLS are passed in and tested after the call, so
                    ' their values afterwards decide which entries are added.
                    Determina_SalidaXLS_Tree(ItControles.SalidaXLS, XNodoTagUltim, salidaXLS, TextoSalidaXLS)
                    If salidaXLS = "" Then
                    Else
                        itemsTree.AgregarCelda(XNodoTagUltim, salidaXLS)
                    End If
                    If TextoSalidaXLS = "" Then
                    Else
                        itemsTree.AgregarTextoXLS(XNodoTagUltim, TextoSalidaXLS)
                    End If
                End If
            Else
                ' When the grid has no row, salidaXLS and TextoSalidaXLS start empty for this
                ' node.
                salidaXLS = ""
                TextoSalidaXLS = ""
                ' With no grid row, the node text becomes the short description and empty cell and
                ' text entries are added first; AgregarCelda and AgregarTextoXLS then run again
                ' with any stored values.
                itemsTree.AgregarDescCorta(XNodoTagUltim, node.Text)
                ItControles = DatosControles(control.Name)
                itemsTree.AgregarCelda(XNodoTagUltim, salidaXLS)
                itemsTree.AgregarTextoXLS(XNodoTagUltim, TextoSalidaXLS)
                If ItControles.UnidItems = "" Then
                Else
                    celdaXLS = Determina_UnidItems_Tree(ItControles.UnidItems, XNodoTagUltim)
                    If celdaXLS = "" Then
                    Else
                        itemsTree.AgregarUnidItems(XNodoTagUltim, celdaXLS)
                    End If
                End If
                If ItControles.SalidaXLS = "" Then
                Else
                    Determina_SalidaXLS_Tree(ItControles.SalidaXLS, XNodoTagUltim, salidaXLS, TextoSalidaXLS)
                    If salidaXLS = "" Then
                    Else
                        itemsTree.AgregarCelda(XNodoTagUltim, salidaXLS)
                    End If
                    If TextoSalidaXLS = "" Then
                    Else
                        itemsTree.AgregarTextoXLS(XNodoTagUltim, TextoSalidaXLS)
                    End If
                End If
            End If
            ' Children are copied recursively after the node's own data; False is used for the
            ' copy into the dialog, True for the copy back.
            InsertarNodosTree(node, addedNode, False)
        Next
        Copiar_Grilla_Insumos(Conceptos1.gridView1, itemsTree.Conceptos1.gridView1)
        itemsTree.Conceptos1.CrearConcepto()
        itemsTree.Conceptos1.Control = control.Name
        itemsTree.Conceptos1.Filtrar()
        ' Unit editing is shown only for a single-selection matrix whose dynamic-units control is
        ' this one, and then follows the menu check.
        If MenuCMultiSelect.Checked = False And CtrlUnDin = control.Name Then
            itemsTree.VerUnidItem = MenuCUnidadesDinamicas.Checked
        Else
            itemsTree.VerUnidItem = False
        End If
        ' ShowDialog blocks until the dialog closes; Operacion then tells whether to keep the
        ' edits.
        itemsTree.ShowDialog()
        Dim DatMod As New ItemsTree.Datos
        If itemsTree.Operacion = "Aceptar" Then
            ' The original tree is cleared and rebuilt from the dialog, so a node removed in the
            ' dialog is gone afterwards.
            arbol.Nodes.Clear()
            For Each node As TreeNode In itemsTree.TreeView1.Nodes
                Dim addedNode = arbol.Nodes.Add(node.Text)
                addedNode.Tag = node.Tag
                InsertarNodosTree(node, addedNode, True)
            Next
            CadenaUnidades = ""
            CadenaSalidaXLS = ""
            unidItems = ""
            unidades_do = ""
            ' For tags T1 with units m and T2 without, CadenaUnidades holds only T1, Chr(207), m,
            ' Chr(206), while CadenaSalidaXLS gets a tag, Chr(205), cell, Chr(206), text, Chr(207)
            ' group for every item, even with empty cell and text.
            For Each DatMod In itemsTree.DatosFormulas
                If DatMod.UnidItems = "" Then
                Else
                    ' Format is tag, Chr(207), units, Chr(206), appended for each item with
                    ' units.
                    CadenaUnidades = CadenaUnidades & (DatMod.tag & Chr(207) & DatMod.UnidItems & Chr(206))
                End If
                CadenaSalidaXLS = CadenaSalidaXLS & (DatMod.tag & Chr(205) & DatMod.CeldaXLS & Chr(206) & DatMod.TextoXLS & Chr(207))
            Next
            Copiar_Grilla_Insumos(itemsTree.Conceptos1.gridView1, Conceptos1.gridView1)
            Conceptos1.Item = 0
            Conceptos1.Filtrar()
            ItControles = DatosControles(control.Name)
            ItControles.UnidItems = CadenaUnidades
            ItControles.SalidaXLS = CadenaSalidaXLS
            ' A Collection item cannot be assigned by key, so the entry is removed and added again
            ' under the same key.
            DatosControles.Remove(control.Name)
            DatosControles.Add(ItControles, control.Name)
            CadenaUnidades = ""
        End If
        itemsTree.Dispose()
        GC.Collect()
        UtilidadesVarias.ClearMemory()
        Exit Sub
ErrorHandler:
        ' 457 is the duplicate-key collection error and sets error_; 5 is an invalid argument; 91
        ' is an unset object, after which formula and units are blanked. Each resumes at the next
        ' statement; any other error shows a message and leaves the method after disposing the
        ' dialog.
        Select Case Err.Number
            Case Is = 457
                error_ = True
                Resume Next
            Case Is = 5
                Resume Next
            Case Is = 91
                formula = ""
                unidades_do = ""
                Resume Next
            Case Else
                MsgBox("AbrirItemsTree " & Err.Number & "   " & Err.Description, MsgBoxStyle.Critical, " ERROR INSEPERADO")
                If itemsTree IsNot Nothing Then itemsTree.Dispose()
        End Select
    End Sub

    ''' <summary>
    ''' Expects at least one root node. When padre is the first root's tag, the item goes under that
    ''' node only; otherwise every top-level node with that tag gets a copy and the others are
    ''' searched by InsertarHijos. Parents get image 0 and the new leaf image 2.
    ''' </summary>
    Private Sub InsertarNodo(ByVal item As String, ByVal padre As String, ByRef arbol As TreeView, ByVal NodoTag As String)
        If padre = arbol.Nodes(0).Tag Then
            arbol.Nodes(0).Nodes.Add(item)
            arbol.Nodes(0).LastNode.Tag = NodoTag
            arbol.Nodes(0).ImageIndex = 0
            arbol.Nodes(0).LastNode.ImageIndex = 2
        Else
            For Each nodo As TreeNode In arbol.Nodes
                If nodo.Tag = padre Then
                    nodo.Nodes.Add(item)
                    nodo.LastNode.Tag = NodoTag
                    nodo.ImageIndex = 0
                    nodo.LastNode.ImageIndex = 2
                Else
                    InsertarHijos(item, padre, nodo, NodoTag)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Depth-first search: a matching node receives the item but its own subtree is not searched,
    ''' while matches elsewhere each receive their own copy.
    ''' </summary>
    Private Sub InsertarHijos(ByVal item As String, ByVal padre As String, ByRef arbol As TreeNode, ByVal nodotag As String)
        For Each hijo As TreeNode In arbol.Nodes
            If hijo.Tag = padre Then
                hijo.Nodes.Add(item)
                hijo.LastNode.Tag = nodotag
                hijo.ImageIndex = 0
                hijo.LastNode.ImageIndex = 2
            Else
                InsertarHijos(item, padre, hijo, nodotag)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Handles a cancelable tree event but never sets Cancel, so the event always proceeds; an
    ''' exception from AsignarConceptos is shown as a two-line centered message.
    ''' </summary>
    Public Sub TreesEventCatcher(sender As Object, e As TreeViewCancelEventArgs)
        Try
            AsignarConceptos()
        Catch ex As Exception
            Titulo(1) = "TreesEventCatcher"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    Private Sub Remplazar_Formula1_Control()
        Dim i As Integer
        Dim Formula As String
        Dim TokensFormula As ArrayList
        ' Rows with an empty Concepto keep their previous formula1; TokensFormula must already be
        ' filled by Determina_Index_Text.
        For i = 0 To Conceptos1.TablaMapeo.Rows.Count - 1
            If Conceptos1.TablaMapeo.Rows(i)("Concepto") & "" <> "" Then
                Formula = (Conceptos1.TablaMapeo.Rows(i)("formula") & "")
                Reemplaza_Tokens_Formula(Formula)
                Conceptos1.TablaMapeo.Rows(i)("formula1") = Formula
            End If
        Next
    End Sub

    ''' <summary>
    ''' Each name is swapped for its Panel1 index, e.g. "Largo*Ancho" with Largo at 3 and Ancho at 5
    ''' becomes "3*5". The lookup ignores case, only whole tokens are swapped, and tokens with no
    ''' entry are kept as written.
    ''' </summary>
    Public Sub Reemplaza_Tokens_Formula(ByRef Formula As String)
        If Formula Is Nothing Then Exit Sub
        Dim TokensFm As New ArrayList
        Recuperar_Tokens_Formula(Formula, TokensFm)
        Dim token, Itoken As String
        Dim i As Integer
        Dim Resultado As String = ""
        Dim pos As Integer = 0
        Dim inicio As Integer
        ' Tokens are found in order, each search starting after the previous token, so separators
        ' between them are copied through unchanged. For " Largo + 2" with Largo at 3 and no entry
        ' for 2: the leading space and 3 are appended, then " + " and 2, giving " 3 + 2".
        For i = 0 To TokensFm.Count - 1
            token = TokensFm.Item(i)
            Itoken = TokensFormula(UCase(token))
            If Itoken Is Nothing Then Itoken = token
            inicio = Formula.IndexOf(token, pos, StringComparison.Ordinal)
            Resultado = Resultado & Formula.Substring(pos, inicio - pos) & Itoken
            pos = inicio + token.Length
        Next
        Formula = Resultado & Formula.Substring(pos)
    End Sub

    ''' <summary>
    ''' Splits on spaces, parentheses and + - * % /, appending each run of other characters to
    ''' Tokens without clearing the list first; numbers and symbols such as ^ stay inside tokens.
    ''' "(Largo+2)*Ancho" gives Largo, 2, Ancho.
    ''' </summary>
    Public Sub Recuperar_Tokens_Formula(ByVal Formula As String, ByRef Tokens As ArrayList)
        Formula = Trim(Formula)
        Dim TextoToken As String
        Dim char1 As String
        Dim long1 As Long = Formula.Length
        TextoToken = ""
        Dim i As Long
        For i = 1 To long1
            char1 = Mid(Formula, i, 1)
            If char1 <> " " And char1 <> "(" And char1 <> ")" And char1 <> "+" And char1 <> "-" And char1 <> "*" And char1 <> "%" And char1 <> "/" Then
                TextoToken = TextoToken & char1
            Else
                If TextoToken <> "" Then
                    Tokens.Add(TextoToken)
                    TextoToken = ""
                End If
            End If
        Next
        ' Adds a final token that has no separator after it.
        If TextoToken <> "" Then
            Tokens.Add(TextoToken)
        End If
    End Sub

    ''' <summary>
    ''' Resets every row's Formula1 to the raw Formula, undoing the token replacement.
    ''' </summary>
    Private Sub Aignar_Formula_a_Formula1()
        Dim i As Integer
        For i = 0 To Conceptos1.TablaMapeo.Rows.Count - 1
            Conceptos1.TablaMapeo.Rows(i)("Formula1") = Conceptos1.TablaMapeo.Rows(i)("Formula")
        Next
    End Sub

    ''' <summary>
    ''' The key is the upper-cased, trimmed text of each Panel1 control tagged TextBox, and the
    ''' value is its position in Panel1.Controls, so the indexes change if the controls are
    ''' reordered.
    ''' </summary>
    Private Sub Determina_Index_Text()
        On Error GoTo ErrorHandler
        Dim i As Integer
        Dim TextoIdentificador As String
        For i = 0 To Panel1.Controls.Count - 1
            If Panel1.Controls(i).Tag = "TextBox" Then
                If DirectCast(Panel1.Controls(i), TextBox).Text <> "" Then
                    TextoIdentificador = DirectCast(Panel1.Controls(i), TextBox).Text.Trim()
                    TokensFormula.Add(UCase(TextoIdentificador), i)
                Else
                    MsgBox("Parametro Cuantitativo sin Variable asociada", MsgBoxStyle.Information, "Parámetros cuantitativos")
                End If
            End If
        Next
        Exit Sub
ErrorHandler:
        ' Error 5 skips the failing statement and the scan goes on with the next controls; any
        ' other error shows a message and stops the scan.
        If Err.Number = 5 Then
            Resume Next
        Else
            MsgBox("Determina_Index_Text: " & Err.Number & "   " & Err.Description)
        End If
    End Sub

    ''' <summary>
    ''' Recurses through GroupBox containers. For each ComboBox, Tree or TextBox whose
    ''' AccessibleDescription passes substring with Intermedia, the stored FormulaExp is updated and
    ''' the entry is replaced under the same key.
    ''' </summary>
    Public Sub Reasignar_Formula_Exp(ByVal Ctroles As Object, ByVal FormulaExp As String, ByVal Intermedia As String, ByVal OldFormulaExp As String)
        Dim CtrlControl As Control
        Dim ItControl As DatosControlesItems
        ItControl = New DatosControlesItems
        Try
            For Each CtrlControl In Ctroles
                If CtrlControl.Tag = "GroupBox" Then
                    ' Each nested call has its own Try, so an error inside a group box does not
                    ' stop the outer walk.
                    Reasignar_Formula_Exp(CtrlControl.Controls, FormulaExp, Intermedia, OldFormulaExp)
                Else
                    If CtrlControl.Tag = "ComboBox" Or CtrlControl.Tag = "Tree" Or CtrlControl.Tag = "TextBox" Then
                        If CtrlControl.AccessibleDescription & "" = "" Then
                        Else
                            If substring(Intermedia, CtrlControl.AccessibleDescription) = True Then
                                ItControl = DatosControles(CtrlControl.Name)
                                If substring(Intermedia, ItControl.FormulaExp) = True Then
                                    ' The expression is wrapped in parentheses to keep precedence:
                                    ' with Intermedia X and FormulaExp a+b, X*2 becomes (a+b)*2
                                    ' rather than a+b*2.
                                    ItControl.FormulaExp = ItControl.FormulaExp.Replace(Intermedia, "(" & FormulaExp & ")")
                                Else
                                    ' Without Intermedia, the old expression text is swapped
                                    ' directly for the new one, with no parentheses added.
                                    ItControl.FormulaExp = ItControl.FormulaExp.Replace(OldFormulaExp, FormulaExp)
                                End If
                                DatosControles.Remove(CtrlControl.Name)
                                DatosControles.Add(ItControl, CtrlControl.Name)
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            MsgBox("Reasignar_Formula_Exp" & vbCr & ex.ToString(), MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

End Class
