' Evaluates condition strings against the current state of form controls and applies the results.
' Analiza_Habilitados_0 turns a boolean rule into a 0/1 arithmetic expression, with one term per
' "variable:value" pair. It evaluates that expression with utilsEvalXls.Evaluar and then enables
' or disables the ItHabilitados control. Reemplazar_Case resolves a select-case style formula:
' Reemplazar_condicion reduces the selector to a number, and Opcion_Verdadera tests each option
' against it, with Verificar_Izq offering the same syntax check. The methods share module state
' (DatosUser, ItUser, ItHabilitados, CtrlReplica, ConfRegDec, VerificarVar) and report unexpected
' errors through Titulo, mensaje and Opcion.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors
Imports DevExpress.Data
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraNavBar

Partial Public Module Variables_Globales
#Region "Varibles"
#End Region 'Variables Globales

    ''' <summary>
    ''' ItHabilitados must already point at the control to switch before this is called. Search
    ''' stands in for the selected node text when the tree being tested is the one named by
    ''' CtrlReplica.
    ''' </summary>
    Public Sub Analiza_Habilitados_0(ByVal Cadena As String, ByVal Search As String)
        ' Error 5 is handled specially below, so a variable name that fails to look up just skips
        ' its term instead of stopping the parse.
        On Error GoTo ERR_Renamed

        ' In the arithmetic form a matching term is 0 and a non-matching one is 1. "+" gives 0
        ' only when both sides are 0 (AND), "*" gives 0 when either side is 0 (OR), and NOT x
        ' becomes 1 - x.
        Cadena = Cadena.Replace(" AND ", " + ")
        Cadena = Cadena.Replace(" OR ", " * ")
        ' NOT followed by an operand up to the next operator or parenthesis is wrapped as "(1
        ' -operand)". Any NOT left over after that becomes a bare "1 -".
        Cadena = System.Text.RegularExpressions.Regex.Replace(Cadena, "NOT([^+*()]*[^ +*()])", "(1 -$1)")
        Cadena = Cadena.Replace("NOT", "1 -")
        Dim Caracter As String
        Dim IniVar As Boolean = True
        Dim Pregunta As String
        Dim Respuesta As String
        ' Cadena is scanned character by character while CadenaOriginal is rewritten, with each
        ' "variable:value" pair replaced by its 0 or 1.
        Dim CadenaOriginal As String = Cadena
        Dim c = Cadena.Length
        Dim j As Integer = 1
        Dim Valida As Boolean = True
        Do While j <= c
            Caracter = Mid(Cadena, j, 1)
            ' Parentheses are skipped during the scan. Text before ":" builds Pregunta (the
            ' variable key), and text after it builds Respuesta (the expected value) until the
            ' next operator.
            If Caracter <> "(" And Caracter <> ")" Then
                ' Determinando variable en control
                If Caracter <> ":" And Caracter <> "+" And Caracter <> "*" Then
                    If IniVar Then
                        Pregunta += Caracter
                    Else
                        Respuesta += Caracter
                    End If
                Else
                    If IniVar Then
                        IniVar = Not IniVar
                    End If
                End If
                ' Evaluando condicion
                If (Caracter = "+" Or Caracter = "*" Or Caracter = "-") And Trim(Pregunta) <> "1" Then
                    Valida = True
                    ' If the key lookup raises error 5, the handler clears Valida and resumes, so
                    ' the term stays unreplaced.
                    Dim Item As DatosUserItems = DatosUser(Trim(Pregunta))
                    ItUser = Item
                    If Valida Then
                        ' Comparisons are case-insensitive and trimmed. The search text is rebuilt
                        ' from the untrimmed Pregunta, because the leading space left after " + "
                        ' is also present in CadenaOriginal.
                        If ItUser.Control.Tag = "ComboBox" Then
                            If Trim(UCase(CType(ItUser.Control, ComboBox).SelectedItem)) = Trim(Respuesta.ToUpper) Then
                                ' Only the first occurrence is replaced, so a pair repeated in the
                                ' rule is resolved one term at a time, in scan order.
                                CadenaOriginal = ReemplazarPrimero(CadenaOriginal, Pregunta & ":" & Trim(Respuesta), "0")
                            Else
                                CadenaOriginal = ReemplazarPrimero(CadenaOriginal, Pregunta & ":" & Trim(Respuesta), "1")
                            End If
                        Else
                            If Not IsNothing(CType(ItUser.Control, Tree).TreeView1.SelectedNode) Then
                                ' When the tree is the one named by CtrlReplica, the expected
                                ' value is compared with the Search argument instead of the tree's
                                ' selected node.
                                If ItUser.Control.Name <> CtrlReplica Then
                                    If Trim(UCase(CType(ItUser.Control, Tree).TreeView1.SelectedNode.Text)) = Trim(Respuesta.ToUpper) Then
                                        CadenaOriginal = ReemplazarPrimero(CadenaOriginal, Pregunta & ":" & Trim(Respuesta), "0")
                                    Else
                                        CadenaOriginal = ReemplazarPrimero(CadenaOriginal, Pregunta & ":" & Trim(Respuesta), "1")
                                    End If
                                Else
                                    If Trim(UCase(Search)) = Trim(Respuesta.ToUpper) Then
                                        CadenaOriginal = ReemplazarPrimero(CadenaOriginal, Pregunta & ":" & Trim(Respuesta), "0")
                                    Else
                                        CadenaOriginal = ReemplazarPrimero(CadenaOriginal, Pregunta & ":" & Trim(Respuesta), "1")
                                    End If
                                End If
                            Else
                                ' A tree with no selected node always counts as non-matching (1).
                                CadenaOriginal = ReemplazarPrimero(CadenaOriginal, Pregunta & ":" & Trim(Respuesta), "1")
                            End If
                        End If
                    End If
                    ' Reset so the next characters start a new variable name.
                    IniVar = True
                    Pregunta = ""
                    Respuesta = ""
                End If
                ' Drops the "1" constant from a NOT rewrite so it is not glued onto the next
                ' variable name.
                If Trim(Pregunta) = "1" Then
                    Pregunta = ""
                    Respuesta = ""
                End If
            End If
            j += 1
        Loop
        ' The last term has no operator after it, so it is resolved here. Replace is used, which
        ' changes every remaining occurrence of the pair.
        If Pregunta <> "" Then
            Valida = True
            Dim Item As DatosUserItems = DatosUser.Item(Trim(Pregunta))
            ItUser = Item
            Respuesta = Trim(Respuesta)
            If Valida AndAlso ItUser.Control.Tag = "ComboBox" Then
                If Trim(UCase(CType(ItUser.Control, ComboBox).SelectedItem)) = Trim(Respuesta.ToUpper) Then
                    CadenaOriginal = CadenaOriginal.Replace(Pregunta & ":" & Respuesta, "0")
                Else
                    CadenaOriginal = CadenaOriginal.Replace(Pregunta & ":" & Respuesta, "1")
                End If
            End If
            If Valida AndAlso ItUser.Control.Tag = "Tree" Then
                If Not IsNothing(CType(ItUser.Control, Tree).TreeView1.SelectedNode) Then
                    If ItUser.Control.Name <> CtrlReplica Then
                        If Trim(UCase(CType(ItUser.Control, Tree).TreeView1.SelectedNode.Text)) = Trim(Respuesta.ToUpper) Then
                            CadenaOriginal = CadenaOriginal.Replace(Pregunta & ":" & Respuesta, "0")
                        Else
                            CadenaOriginal = CadenaOriginal.Replace(Pregunta & ":" & Respuesta, "1")
                        End If
                    Else
                        If Trim(UCase(Search)) = Trim(Respuesta.ToUpper) Then
                            CadenaOriginal = CadenaOriginal.Replace(Pregunta & ":" & Respuesta, "0")
                        Else
                            CadenaOriginal = CadenaOriginal.Replace(Pregunta & ":" & Respuesta, "1")
                        End If
                    End If
                Else
                    CadenaOriginal = CadenaOriginal.Replace(Pregunta & ":" & Respuesta, "1")
                End If
            End If
        End If

        ' Example: "A:X AND B:Y" becomes "A:X + B:Y". If A's combo shows "x" and B's tree shows
        ' "Z", the text becomes "0 + 1", which evaluates to 1.
        Dim valor As Double = utilsEvalXls.Evaluar(CadenaOriginal)
        ' A result of 0 disables the target and, for a combo, clears its selection.
        If valor = 0 Then
            ItHabilitados.Control.Enabled = False
            If ItHabilitados.Control.Tag = "ComboBox" Then
                CType(ItHabilitados.Control, ComboBox).SelectedIndex = -1
            End If
            If ItHabilitados.Control.Tag = "Tree" Then
            End If
        Else
            ' A nonzero result only acts if the control was disabled. It is re-enabled, and a
            ' combo with items gets its first item selected.
            If ItHabilitados.Control.Enabled = False Then
                ItHabilitados.Control.Enabled = True
                If ItHabilitados.Control.Tag = "ComboBox" Then
                    If CType(ItHabilitados.Control, ComboBox).Items.Count > 0 Then
                        CType(ItHabilitados.Control, ComboBox).SelectedIndex = 0
                    End If
                End If
                If ItHabilitados.Control.Tag = "Tree" Then
                End If
            End If
        End If

        Exit Sub
ERR_Renamed:
        ' Error 5 (invalid procedure call) is treated as an unknown variable rather than shown to
        ' the user.
        If Err.Number = 5 Then
            Valida = False
            Resume Next
        End If
        Titulo(1) = "Analiza Habilitados"
        Titulo(2) = Err.Number & "   " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' Ordinal replacement of only the first occurrence of Buscado. Texto is returned unchanged
    ''' when Buscado is not found.
    ''' </summary>
    Private Function ReemplazarPrimero(ByVal Texto As String, ByVal Buscado As String, ByVal Nuevo As String) As String
        Dim Pos As Integer = Texto.IndexOf(Buscado, StringComparison.Ordinal)
        If Pos < 0 Then Return Texto
        Return Texto.Substring(0, Pos) & Nuevo & Texto.Substring(Pos + Buscado.Length)
    End Function

    ''' <summary>
    ''' Walks the control tree, descending only into controls tagged TabControl, TabPage or
    ''' GroupBox. It adds the current text of each control tagged TextBox to ComboBoxVars, in
    ''' traversal order.
    ''' </summary>
    Public Sub VariablesCuantitativasVolumen(ByVal control As System.Windows.Forms.Control, ByRef ComboBoxVars As DevExpress.XtraEditors.Repository.RepositoryItemComboBox)

        For Each Ctrl As System.Windows.Forms.Control In control.Controls
            Select Case Ctrl.Tag
                Case "TabControl"
                    VariablesCuantitativasVolumen(Ctrl, ComboBoxVars)
                Case "TabPage"
                    VariablesCuantitativasVolumen(Ctrl, ComboBoxVars)
                Case "GroupBox"
                    VariablesCuantitativasVolumen(Ctrl, ComboBoxVars)
                Case "TextBox"
                    ComboBoxVars.Items.Add(Ctrl.Text)
            End Select
        Next

    End Sub

#Region "Case"

    ''' <summary>
    ''' Expected form is "(selector:((option);value);((option);value)...)". valorcase receives the
    ''' value of the first option that matches the selector.
    ''' </summary>
    Private Sub Reemplazar_Case(formula As String, ByRef valorcase As String, Variables As String(,))
        On Error GoTo ERR_Renamed

        Dim Opcion_case As String
        Dim condicion_case As String
        Dim i As Integer
        Dim longitud As Integer = formula.Length
        Dim caracter As String
        Dim INI As Boolean
        Dim parentesisabierto As Boolean
        Dim resultadooperacion As Boolean
        Dim OPELSE As Boolean
        Dim cant_aper As Integer
        Dim cant_cerr As Integer

        Dim valor As String
        ' i always points one past caracter, so each read is followed by an increment.
        caracter = formula(i).ToString

        i += 1
        If caracter = "(" Then
            caracter = formula(i).ToString
            i += 1
            ' Leer la condicion
            Do While caracter <> ":" And i < longitud
                ' The selector is everything between the opening "(" and the first ":".
                condicion_case += caracter
                caracter = formula(i).ToString
                i += 1
            Loop

            ' The selector is replaced by its variable values and, unless VerificarVar is set, by
            ' its evaluated result.
            Reemplazar_condicion(condicion_case, Variables)

            valor = condicion_case
            ' Si no es numerico retornar en select case
            If IsNothing(valor) Then
                ' A selector that is not a number cannot be matched yet, so the case expression is
                ' rebuilt as SELECT text around the substituted selector and returned for later
                ' resolution.
                valorcase = "SELECT" & formula
                Exit Sub
            End If
            If Not IsNumeric(valor) Then
                valorcase = "SELECT(" & valor & ":" & formula.Substring(i)
                Exit Sub
            End If
            If valor <> "" Then
                condicion_case = valor
            End If

            ' Identificar opcion verdadera
            INI = True

            ' INI is True while reading an option's test and False while reading its value.
            caracter = formula(i).ToString
            i += 1

            Do While i < longitud
                If INI Then
                    ' The "(" that opens an option pair is skipped, so Opcion_case collects the
                    ' inner test, for example "(>3)".
                    If caracter = "(" Then
                        caracter = formula(i).ToString
                        i += 1
                        parentesisabierto = True
                    End If
                    ' The ";" after the test ends it. The test is checked against the selector,
                    ' and a seen "(ELSE)" is remembered in OPELSE.
                    If caracter = ";" And parentesisabierto Then
                        If Opcion_case = "(ELSE)" Then
                            OPELSE = True
                        End If
                        If Opcion_Verdadera(condicion_case, Opcion_case) Then
                            resultadooperacion = True
                        End If
                        Opcion_case = ""
                        INI = False
                    Else
                        Opcion_case += caracter
                    End If
                Else
                    ' Parenthesis counts of the value read so far decide whether a ";" or ")"
                    ' belongs to a nested expression or ends the value.
                    Cantidad_Parentesis(cant_aper, cant_cerr, Opcion_case)
                    ' A balanced ";" after the pair has closed ends this option. A matched option
                    ' returns its value with variables substituted; otherwise scanning moves on to
                    ' the next option.
                    If caracter = ";" And Not parentesisabierto And cant_aper = cant_cerr Then
                        If resultadooperacion Then
                            RemplazarVariables(Opcion_case, Variables)
                            valorcase = Opcion_case
                            Exit Sub
                        Else
                            Opcion_case = ""
                            INI = True
                        End If
                    ElseIf caracter = ")" And cant_aper = cant_cerr Then
                        ' A balanced ")" closes the current option pair without being added to its
                        ' value.
                        parentesisabierto = False
                    Else
                        Opcion_case += caracter
                    End If
                End If
                caracter = formula(i).ToString
                i += 1
            Loop

            ' The final option's value is still in Opcion_case when the scan reaches the closing
            ' ")". It is used if it was matched or if an (ELSE) option was seen.
            If caracter = ")" Then
                RemplazarVariables(Opcion_case, Variables)
                If OPELSE Then
                    valorcase = Opcion_case
                Else
                    If resultadooperacion Then
                        valorcase = Opcion_case
                    Else
                        ' No option matched and there was no ELSE, so the result is "0".
                        valorcase = 0
                    End If
                End If
            End If
        End If

        Exit Sub
ERR_Renamed:
        Dim causa_err As Integer
        causa_err = Err.Number
        Titulo(1) = "Reemplazar Case"
        Titulo(2) = Err.Number & "   " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' condicion is modified in place, first with variable values and then with its evaluated
    ''' result as text.
    ''' </summary>
    Private Sub Reemplazar_condicion(ByRef condicion As String, Variables As String(,))
        ' La funcion Reemplazar_condicion tambien reemplaza las variables contenidas en la condición de cada case
        ' La condicion puede ser una formula matematica o una logica

        ' Reemplaza las variables con valores,
        RemplazarVariables(condicion, Variables)

        ' When VerificarVar is set, the substituted text is left unevaluated.
        If VerificarVar = True Then Exit Sub

        ' Evalua la formula con sus valores y sustituye la formula por el resultado
        ' Colocando la variable decimal en la formula
        If ConfRegDec = "." Then
            ' Both separators are normalized to ConfRegDec before evaluation. For example, with
            ' ConfRegDec "." the text "1,5*2" becomes "1.5*2".
            condicion = condicion.Replace(",", ".")
        End If
        If ConfRegDec = "," Then
            condicion = condicion.Replace(".", ",")
        End If

        condicion = utilsEvalXls.Evaluar(condicion)
    End Sub

    ''' <summary>
    ''' True when valor is accepted by IsNumeric.
    ''' </summary>
    Public Function Valido(valor As String) As Boolean
        If IsNumeric(valor) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Checks the syntax of an option test without evaluating it. Accepted forms are "(ELSE)",
    ''' "(&gt;v)", "(&lt;v)", "(&gt;=v)", "(&lt;=v)", "(a|b|c)" and "(a to b)", where each checked
    ''' value must be numeric.
    ''' </summary>
    Function Verificar_Izq(Izq As String) As Boolean
        On Error GoTo ERR_Renamed

        If Izq = "" Then Return False
        ' Rango de valores en el izq del case, puede ser (>=Valor1 & <=Valor2 o(valor ; (<Valor1|>Valor2 | (valor1 | valor 2 | valor 3 | ..
        Dim caracter As String
        Dim i As Integer
        Dim var As String

        ' Verifica que la primera letra empiece con parentesis
        caracter = Izq(i).ToString
        i += 1
        ' The ELSE option is accepted before any other parsing.
        If Izq = "(ELSE)" Then Return True

        If caracter = "(" Then
            caracter = Izq(i).ToString
            i += 1

            Do While i < Izq.Length
                ' The operator sign is dropped, and the character after it becomes part of the
                ' value unless it is "=".
                If caracter = ">" Or caracter = "<" Then
                    caracter = Izq(i).ToString
                    i += 1

                    If caracter <> "=" Then
                        var += caracter
                    End If

                ElseIf caracter = "|" Then
                    ' Each value before a "|" must be numeric.
                    If Not Valido(var) Then Return False
                    var = ""
                ElseIf caracter = "t" Or caracter = "T" Then
                    ' A "t" must be followed by "o" to form "to". The text before it is then
                    ' cleared, so only the value after "to" reaches the final numeric check.
                    caracter = Izq(i).ToString
                    i += 1

                    If caracter <> "o" And caracter <> "O" Then
                        Return False
                    Else
                        var = ""
                    End If
                Else
                    var += caracter
                End If
                caracter = Izq(i).ToString
                i += 1
            Loop
            ' The loop exits with the last character in caracter, so a well-formed test ends in
            ' ")" followed by a numeric last value. For example, "(>=5)" leaves var "5" and
            ' passes.
            If caracter = ")" Then
                If Not Valido(var) Then Return False
                Return True

            Else
                Return False
            End If
        Else
            Return False
        End If

        Exit Function
ERR_Renamed:
        Dim CausaErrores As Integer
        CausaErrores = Err.Number
        Titulo(1) = "Verificar Izq"
        Titulo(2) = Err.Number & "   " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Function

    ''' <summary>
    ''' condicion must already be numeric text, since every comparison converts it with CDbl. A
    ''' non-numeric value raises an error to the caller.
    ''' </summary>
    Public Function Opcion_Verdadera(condicion As String, opcion As String) As Boolean
        Dim caracter As String
        Dim i As Integer
        Dim Opera As String
        Dim var As String
        Dim RangoFin As String

        ' Verificar si tiene , sino verificar que sea numerico
        Dim Resultado As Boolean

        ' Verifica que la primera letra empiece con parentesis
        caracter = opcion(i).ToString
        i += 1

        ' An ELSE option matches any selector.
        If opcion = "(ELSE)" Then Return True
        If caracter = "(" Then
            caracter = opcion(i).ToString
            i += 1

            ' En opciones de rangos  note2 >= 4 &  note3  <= 5
            Do While i < opcion.Length
                ' Opera accumulates ">" or "<" and an optional "=", while the digits after it go
                ' into var.
                If caracter = ">" Or caracter = "<" Then
                    Opera += caracter
                    caracter = opcion(i).ToString
                    i += 1

                    If caracter <> "=" Then
                        var += caracter
                    Else
                        Opera += caracter
                    End If

                ElseIf caracter = "|" Then
                    ' List items are compared one at a time, and the first equal item returns True
                    ' immediately. The last item is tested after the loop.
                    Opera = "|"
                    If CDbl(condicion) = CDbl(var) Then Return True
                    var = ""

                ElseIf caracter = "t" Or caracter = "T" Then
                    caracter = opcion(i).ToString
                    i += 1

                    If caracter <> "o" And caracter <> "O" Then
                        Return False
                    Else
                        ' The text before "to" is kept in RangoFin as the lower bound, and var
                        ' then collects the upper bound.
                        RangoFin = var
                        Opera = "to"
                        var = ""
                    End If
                Else
                    var += caracter
                End If
                caracter = opcion(i).ToString
                i += 1
            Loop

            ' Checks the accumulated operator against the last value. For example, with condicion
            ' "5", "(>3)" gives Opera ">" and var "3", so the result is True.
            If caracter = ")" Then
                Select Case Opera
                    Case ">"
                        If (CDbl(condicion) > CDbl(var)) Then Return True
                    Case "<"
                        If (CDbl(condicion) < CDbl(var)) Then Return True
                    Case ">="
                        If (CDbl(condicion) >= CDbl(var)) Then Return True
                    Case "<="
                        If (CDbl(condicion) <= CDbl(var)) Then Return True
                    Case "to"
                        ' Only ranges normalize the decimal separator before conversion. For
                        ' example, "(3 to 7)" with condicion 5 checks 5 >= 3 and 5 <= 7.
                        If ConfRegDec = "." Then
                            RangoFin = RangoFin.Replace(",", ".")
                            var = var.Replace(",", ".")
                        End If
                        If ConfRegDec = "," Then
                            RangoFin = RangoFin.Replace(".", ",")
                            var = var.Replace(".", ",")
                        End If
                        If (CDbl(condicion) >= CDbl(RangoFin) And CDbl(condicion) <= CDbl(var)) Then Return True
                    Case "|"
                        If (CDbl(condicion) = CDbl(var)) Then Return True
                    ' With no operator, the test is a single value compared for equality.
                    Case ""
                        If (CDbl(condicion) = CDbl(var)) Then Return True
                    Case Else
                        Return False
                End Select
                Return False
            End If
        Else
            Return False
        End If
        ' Reached only when the text does not end in ")", and Resultado is still False.
        Return Resultado
    End Function

#End Region 'Case

#Region "Procedimientos generales"


    '---------------------------------------------------------------------------------------------------
    'Funciones propias para formulas y formatos
    '---------------------------------------------------------------------------------------------------
    Public Sub SortTable(ByVal dt As DataTable, ByVal col As DataColumn)
        ' Reorders the rows of dt in place by the values of col. The sorted copies are appended
        ' first, and then the original rows are removed from the front.
        Dim i As Integer
        Dim info() As Object
        Dim index() As Integer
        ' For an empty table the bounds are -1, so the arrays are empty and every loop is skipped.
        ReDim info(dt.Rows.Count - 1)
        ReDim index(dt.Rows.Count - 1)

        For i = 0 To dt.Rows.Count - 1
            index(i) = i
            info(i) = dt.Rows(i)(col)
        Next i
        ' Array.Sort reorders index by the matching key in info. For example, values c, a, b give
        ' index 1, 2, 0.
        Array.Sort(info, index)
        For i = 0 To index.GetUpperBound(0)
            ' ImportRow appends copies in sorted order after the originals, so the indices still
            ' refer to the untouched original rows.
            dt.ImportRow(dt.Rows(index(i)))
        Next i
        For i = 0 To index.GetUpperBound(0)
            ' Removing the first row once per original row leaves only the sorted copies.
            dt.Rows.RemoveAt(0)
        Next i
    End Sub

#End Region 'Procedimientos generales

End Module
