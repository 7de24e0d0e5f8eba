' Provides a formula editor form that checks its text by turning it into a numeric test string and
' passing that string to utilsEvalXls.Evaluar. Verificar_Expresion scans the text one character at
' a time. It keeps numbers and operators, replaces each name or cell reference with a running
' number, and expands names that belong to formula text boxes of a Matriz owner recursively. It
' sends each SELECT block to Verificar_Case_Nuevo, which calls Verificar_Condicion and
' Verificar_Expresion for the block's parts. The shared fields FormulaExp and RefCirc carry the
' expanded text and the circular reference flag across these nested calls, so the buttons reset
' them before a check. Lista_Items holds one row per grid item: Cargar_Items loads it, Anterior
' and Siguiente edit it, and Actualizar_Items writes it back to the grid.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraBars
Imports System.Drawing.Drawing2D
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraTreeList

Public Class Expresion
    Inherits DevExpress.XtraEditors.XtraForm
    Private TablaFormulas As New DataTable

    ''' <summary>
    ''' Copy of the expression text passed to Verificar_Expresion, which overwrites its ByRef
    ''' argument with the test string, so the text box keeps what the user typed.
    ''' </summary>
    Private FAux As String


    ''' <summary>
    ''' Set to Aceptar or Cancelar by the two closing buttons, recording how the form was left.
    ''' </summary>
    Public Operacion As String
    ''' <summary>
    ''' Name of the item whose formula is being edited. A name equal to it inside the formula,
    ''' directly or through an expanded formula, is reported as a circular reference. While it is
    ''' empty, Verificar_Expresion never expands names into their formulas.
    ''' </summary>
    Public ControlActual As String = ""
    ''' <summary>
    ''' Formula text rebuilt during verification, with each expanded name wrapped in parentheses. It
    ''' grows across nested calls, and an empty value tells btnAceptar_Click that no check has run
    ''' yet.
    ''' </summary>
    Public FormulaExp As String = ""
    ''' <summary>
    ''' One row per grid item with fixed slots: 0 Concepto, 1 Control, 2 Item, 3 formula, 4 unit, 5
    ''' comment text, 6 description and 7 comment format; Cargar_Items redimensions it to one more
    ''' row than the grid has.
    ''' </summary>
    Public Lista_Items(1, 8) As String
    ''' <summary>
    ''' Set when a circular reference is found; Verificar_Expresion then returns False without
    ''' evaluating, and the buttons clear FormulaExp.
    ''' </summary>
    Private RefCirc As Boolean = False
    ''' <summary>
    ''' Collection that EsFormula searches when there is no Matriz owner whose panel controls could
    ''' hold formulas.
    ''' </summary>
    Private DummyCollection As New Collection
    ''' <summary>
    ''' Index into Lista_Items of the item shown in the editor; Anterior and Siguiente save the
    ''' editor into this row before moving.
    ''' </summary>
    Public EstadoActual As Integer

    ''' <summary>
    ''' Grid row count stored by Cargar_Items, used by Siguiente to disable the next button when it
    ''' reaches the last row.
    ''' </summary>
    Private CantItems As Integer

    ''' <summary>
    ''' Sheet names filled by Obtener_Nombre_Hojas_Excel; Cargar_Hojas copies them into the sheet
    ''' list starting from index 1.
    ''' </summary>
    Private Hojas() As String

    ''' <summary>
    ''' Exact, case-sensitive linear search of the parameter list; Resultado ends True only when an
    ''' item equals texto.
    ''' </summary>
    Private Sub Existe_Control(ByVal texto As String, ByRef Resultado As Boolean)
        Dim i As Integer
        For i = 0 To RepositoryItemComboBox1.Items.Count - 1
            If RepositoryItemComboBox1.Items(i) = texto Then
                Resultado = True
                Exit Sub
            End If
        Next i
        Resultado = False
    End Sub
    ''' <summary>
    ''' Same search over the variables list, used for conditions written in square brackets.
    ''' </summary>
    Private Sub Existe_Variable(ByVal texto As String, ByRef Resultado As Boolean)
        Dim i As Integer
        For i = 0 To RepositorFormulas.Items.Count - 1
            If RepositorFormulas.Items(i) = texto Then
                Resultado = True
                Exit Sub
            End If
        Next i
        Resultado = False
    End Sub
    ''' <summary>
    ''' Reads a block shaped as (condition:left&gt;right;left&gt;right) starting at index i,
    ''' advancing i and appending every consumed character to Fexp. The condition must be a known
    ''' variable when it starts with [ and a known parameter otherwise, and the text on each side of
    ''' &gt; is passed to Valido. For (Alto:1&gt;2) the condition is Alto, 1 is checked at the &gt;,
    ''' and 2 is checked when the closing parenthesis ends the loop, giving True.
    ''' </summary>
    Private Function Verificar_Case(ByVal Formula As String, ByRef i As Integer, ByRef Fexp As String) As Boolean
        On Error GoTo Error_Verificar_Case
        Dim Largo As Integer = Formula.Length
        Dim Caracter As String
        Caracter = Formula(i).ToString
        i += 1
        Fexp += Caracter
        If Caracter = "(" Then
            Caracter = Formula(i).ToString
            i += 1
            Fexp += Caracter
            Dim Condicion As String
            ' Collects the condition up to the colon; reaching the end first means there is no
            ' colon, and the next check rejects the block.
            While Caracter <> ":" And i < Largo
                Condicion += Caracter
                Caracter = Formula(i).ToString
                i += 1
                Fexp += Caracter
            End While

            If i >= Largo Then Return False
            Dim Existe As Boolean
            If Condicion.StartsWith("[") Then
                Existe_Variable(Condicion, Existe)
            Else
                Existe_Control(Condicion, Existe)
            End If
            If Not Existe Then Return False
            Dim es_Izq As Boolean = True
            Dim Izq As String
            Caracter = Formula(i).ToString
            i += 1
            Fexp += Caracter
            ' Alternates between the text before > and the text after it, switching back at each
            ' semicolon, until the closing parenthesis or the end of the string.
            While Caracter <> ")" And i < Largo
                If es_Izq Then
                    If Caracter = ">" Then
                        If Not Valido(Izq) Then Return True
                        Izq = ""
                        es_Izq = False
                    Else
                        Izq += Caracter
                    End If
                Else
                    If Caracter = ";" Then
                        If Not Valido(Izq) Then Return False
                        Izq = ""
                        es_Izq = True
                    Else
                        Izq += Caracter
                    End If
                End If
                Caracter = Formula(i).ToString
                i += 1
                Fexp += Caracter
            End While
            ' The loop can also stop at the end of the string without a closing parenthesis, and
            ' that case is rejected.
            If Caracter = ")" Then
                If Not Valido(Izq) Then Return False
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
' Any runtime error, such as indexing past the end of Formula, lands here; after the message the
' function returns its default False.
Error_Verificar_Case:
        Dim MiCodigoError As Integer = Err.Number
        MsgBox(Err.Number & Err.Description)
    End Function
    ''' <summary>
    ''' Accepts only text that IsNumeric reads as a number, so an empty side is rejected.
    ''' </summary>
    Private Function Valido(ByVal valor As String) As Boolean
        If IsNumeric(valor) Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Builds Token_Matriz, a copy of the formula that keeps numbers and operators, turns each name
    ''' into a running number from Str, keeps the rounding function names and turns each SELECT
    ''' block into 1, then evaluates it. For A+B the test string is " 1+ 2", because Str gives
    ''' positive numbers a leading space. On return Formula holds that test string, not the user's
    ''' text.
    ''' </summary>
    Public Function Verificar_Expresion(ByRef Formula As String) As Boolean
        Dim Intermedia As String
        Dim Con_Parciales As String
        Dim Con_Parciales_Abre, Con_Parciales_Cierra As String
        On Error GoTo Error_Verificar_Expresion
        Dim Con As String
        Dim Largo As Long = 0
        Dim Largo_tot As Long
        Dim Token As String
        Dim Token_Matriz As String = ""
        Dim Con_Array As Integer = 0

        Formula = Trim(Formula)
        Sacar_Espacios(Formula, Formula)
        Largo_tot = Formula.Length
        Token = ""

        Dim es_Obj As Object
        Dim EsFor As Boolean
        Dim Formula_Case As String

        ' Walks the formula one character at a time; the SELECT branch also advances Largo, so the
        ' loop resumes after the block's closing parenthesis.
        While Largo < Largo_tot
            Con = Formula(Largo).ToString
            ' A number that starts while no name is being read goes straight into both outputs;
            ' digits that follow letters, as in X2, become part of the name instead.
            If (Con >= "0" And Con <= "9" Or Con = "." Or Con = ",") And Token = "" Then
                Token_Matriz += Con
                FormulaExp += Con
            Else
                If (Con >= "0" And Con <= "9" Or Con = "." Or Con = ",") And Token <> "" Then
                    ' Digits read while the token is exactly the uppercase text TO are added to
                    ' neither the token nor the outputs.
                    If Token.ToUpper <> "TO" Then
                        Token = Token + Con
                    End If
                Else
                    If Con = " " Then
                        Token = Token + Con
                    Else
                        ' Any character other than the four arithmetic operators, %, parentheses
                        ' and semicolon extends the current name; those characters end it.
                        If Con <> "(" And Con <> ")" And Con <> "+" And Con <> "-" And Con <> "*" And Con <> "%" And Con <> "/" And Con <> ";" Then
                            Token = Token + Con

                            ' Only the uppercase word SELECT starts a block. The scan copies
                            ' characters up to the parenthesis that closes the block, reading the
                            ' two counts from Cantidad_Parentesis as opening and closing
                            ' parentheses, so SELECT(X:(1;2)) stops at its last character. A block
                            ' without its closing parenthesis reads past the end and falls into
                            ' the error handler.
                            If Token = "SELECT" Then
                                Largo = Largo + 1

                                Formula_Case = "SELECT"
                                Con = Formula(Largo).ToString

                                While Largo < Formula.Length
                                    Con_Parciales += Con
                                    Largo += 1
                                    Con = Formula(Largo).ToString
                                    Cantidad_Parentesis(Con_Parciales_Abre, Con_Parciales_Cierra, Con_Parciales)
                                    If (Con = ")" And Con_Parciales_Abre = Con_Parciales_Cierra + 1) Then
                                        Exit While
                                    End If
                                End While
                                Con_Parciales += Con
                                ' The block text starts at its opening parenthesis. Formula_Case
                                ' starts as SELECT and receives every character
                                ' Verificar_Case_Nuevo consumes, so it holds the whole block for
                                ' FormulaExp.
                                Dim bien As Boolean = Verificar_Case_Nuevo(Con_Parciales, 0, Formula_Case)

                                If Not bien Then
                                    Return False
                                Else
                                    Con_Parciales = ""
                                End If
                                ' A valid block appears in the test string as the number 1.
                                Token_Matriz += "1"
                                FormulaExp += Formula_Case
                                Token = ""

                            End If
                            ' Rounding function names are copied unchanged so the evaluator sees a
                            ' function call; clearing Token makes the following parenthesis an
                            ' ordinary operator.
                            If Trim(UCase(Token)) = "REDONDEAR" Or
                                Trim(UCase(Token)) = "REDONDMAS" Or
                                Trim(UCase(Token)) = "REDONDMENOS" Then
                                Token_Matriz = Token_Matriz + Token
                                Token = ""
                            End If
                        Else
                            If Token <> "" Then

                                ' Formula names can only be looked up among the panel controls of
                                ' a Matriz owner; any other owner, or none, sends the search to
                                ' DummyCollection.
                                If Not IsNothing(Owner) Then

                                    If Owner.Tag = "Matriz" Then
                                        es_Obj = CType(Owner, Matriz).Panel1.Controls
                                    Else
                                        es_Obj = DummyCollection
                                    End If
                                Else
                                    es_Obj = DummyCollection
                                End If
                                EsFor = False
                                ' A name that matches the text of a formula text box is replaced
                                ' by that control's formula. The formula is checked recursively
                                ' and wrapped in parentheses in both outputs, which happens only
                                ' while ControlActual is set.
                                If EsFormula(es_Obj, Token, Intermedia, EsFor) And ControlActual <> "" Then
                                    If ControlActual <> "" Then
                                        ' EsFormula also answers True when the name equals
                                        ' ControlActual, so a formula that refers to its own item
                                        ' is stopped here, and the function exits before
                                        ' evaluating with RefCirc set.
                                        If ControlActual = Token Then

                                            MsgBox("La Formula Provoca una Referencia Circular", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "REFERENCIA CIRCULAR")

                                            RefCirc = True
                                            FormulaExp = ""
                                            Exit Function
                                        End If
                                    End If
                                    FormulaExp += "("
                                    ' The nested call overwrites Intermedia with its own test
                                    ' string, which is what gets inserted here, and appends the
                                    ' nested formula to FormulaExp between the parentheses. If it
                                    ' finds a circular reference, RefCirc stays set and this call
                                    ' returns False at the end instead of evaluating.
                                    Verificar_Expresion(Intermedia)
                                    Token_Matriz += "(" + Intermedia + ")"
                                    FormulaExp += ")"
                                Else
                                    ' A braced cell reference whose sheet or cell is not
                                    ' recognised gets the text aaa ahead of its number, so the
                                    ' evaluator receives a non-numeric operand for it.
                                    If Token.StartsWith("{") Then
                                        If Not Verifica_Formula_Excel(Token) Then
                                            Token_Matriz += "aaa"
                                        End If
                                    End If
                                    ' Every other name, including an accepted cell reference,
                                    ' becomes the next running number, so names need no values to
                                    ' be checked.
                                    Con_Array = Con_Array + 1
                                    Token_Matriz += Str(Con_Array)
                                    FormulaExp += Token
                                End If

                                ' The operator that ended the name is copied after it.
                                Token_Matriz += Con
                                FormulaExp += Con

                                Token = ""
                            Else
                                Token_Matriz += Con
                                FormulaExp += Con
                            End If
                        End If
                    End If
                End If

            End If

            Largo = Largo + 1
        End While
        ' A name still being read at the end of the text is resolved with the same rules as inside
        ' the loop.
        If Token <> "" Then

            If Not IsNothing(Owner) Then

                If Owner.Tag = "Matriz" Then
                    es_Obj = CType(Owner, Matriz).Panel1.Controls
                Else
                    es_Obj = DummyCollection
                End If
            Else
                es_Obj = DummyCollection
            End If
            EsFor = False
            If EsFormula(es_Obj, Token, Intermedia, EsFor) And ControlActual <> "" Then
                If ControlActual <> "" Then
                    If ControlActual = Token Then

                        MsgBox("La Formula Provoca una Referencia Circular", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "REFERENCIA CIRCULAR")

                        RefCirc = True
                        FormulaExp = ""
                        Exit Function
                    End If
                End If
                FormulaExp += "("
                Verificar_Expresion(Intermedia)
                Token_Matriz += "(" + Intermedia + ")"
                FormulaExp += ")"
            Else
                If Token.StartsWith("{") Then
                    If Not Verifica_Formula_Excel(Token) Then
                        Token_Matriz += "aaa"
                    End If
                End If
                Con_Array = Con_Array + 1
                Token_Matriz += Str(Con_Array)
                FormulaExp += Token

            End If
        End If

        ' Formula receives the test string before the separators change. When ConfRegDecExcel is a
        ' point, 1,5 becomes 1.5 and the argument separator ; becomes a comma. When it is a comma,
        ' points become commas and semicolons are kept.
        If Not RefCirc Then
            Formula = Token_Matriz
            If ConfRegDecExcel = "," Then
                Token_Matriz = Token_Matriz.Replace(".", ",")
            End If
            If ConfRegDecExcel = "." Then
                Token_Matriz = Token_Matriz.Replace(",", ".")
                Token_Matriz = Token_Matriz.Replace(";", ",")
            End If

            ' The short rounding names used in the editor are replaced by the dotted function
            ' names passed to the evaluator.
            Token_Matriz = Token_Matriz.Replace("REDONDMAS", "REDONDEAR.MAS")
            Token_Matriz = Token_Matriz.Replace("REDONDMENOS", "REDONDEAR.MENOS")

            ' Wrapping the expression in abs( makes any valid numeric result non-negative, so only
            ' a negative return from Evaluar counts as an invalid formula.
            Dim Resultado As Double = utilsEvalXls.Evaluar("abs(" + Token_Matriz + ")")
            If Resultado < 0 Then
                Return False
            Else
                Return True
            End If
        Else
            Return False
        End If

' Errors such as an unterminated SELECT show this message, and the function then returns its
' default False.
Error_Verificar_Expresion:
        Titulo(1) = "Verificar Expresion"
        Titulo(2) = Err.Number & "   " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)

        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR INESPERADO")
    End Function

    ''' <summary>
    ''' Resets the shared state and lets VerificarVariables register new names and rewrite the text.
    ''' It then checks a copy so the box keeps the user's formula. No result message is shown after
    ''' a circular reference, because that case has already shown its own message.
    ''' </summary>
    Private Sub btnVerificar_Click(sender As Object, e As EventArgs) Handles btnVerificar.Click
        Try
            FormulaExp = ""
            VerificarVariables()
            FAux = txtExpresion.Text
            RefCirc = False
            If Verificar_Expresion(FAux) Then
                If Not RefCirc Then
                    MsgBox("La Formula es Correcta", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "VERIFICANDO EXPRESION")
                Else
                    FormulaExp = ""
                End If
            Else
                If Not RefCirc Then
                    MsgBox("La Formula es Incorrecta", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "VERIFICANDO EXPRESION")
                Else
                    FormulaExp = ""
                End If
            End If
        Catch ex As Exception
            Titulo(1) = "Verificar"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)

            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR INESPERADO")
        End Try
    End Sub

    ''' <summary>
    ''' Collects the names in the expression through ObtenerTokens and passes each unknown one to a
    ''' Variables form, skipping braced cell references, the three rounding names and bracketed
    ''' names. The match against the parameter list ignores case and outer spaces. The dialog opens
    ''' only when at least one name was added; afterwards Remplazos fills Remps for the replacement
    ''' step.
    ''' </summary>
    Private Sub VerificarVariables()
        Dim Coleccion As New Collection
        Dim i, k As Integer
        Dim existe As Boolean
        Dim cantidadNuevas As Integer

        ObtenerTokens(txtExpresion.Text, Coleccion)
        Dim frmVariables As New Variables(RepositoryItemComboBox1)
        For i = 1 To Coleccion.Count
            If Not CStr(Coleccion(i)).StartsWith("{") And
                CStr(Coleccion(i)).ToUpper <> "REDONDEAR" And
                CStr(Coleccion(i)).ToUpper <> "REDONDMAS" And
                CStr(Coleccion(i)).ToUpper <> "REDONDMENOS" Then

                existe = False
                For k = 0 To RepositoryItemComboBox1.Items.Count - 1
                    If Trim(UCase(RepositoryItemComboBox1.Items(k))) = Trim(UCase(Coleccion(i))) Then
                        existe = True
                        Exit For
                    End If
                Next
                If Not existe Then
                    If Not CStr(Coleccion(i)).StartsWith("[") Then
                        frmVariables.CrearVariable(Coleccion(i))
                        cantidadNuevas = cantidadNuevas + 1
                    End If
                End If
            End If
        Next

        If cantidadNuevas > 0 Then
            frmVariables.ShowDialog()
        End If
        Dim Remps(1, 2) As String
        frmVariables.Remplazos(Remps)

        ' ************* Recalcular Constantes 
        Dim nueva As New Collection
        Dim var As String
        ' When the Variables form reports Aceptar, DatosCttes is copied into a new collection
        ' keyed [NombreUsuario_Constante] and emptied with Limpiar_Coleccion. After
        ' RemplazarVariables has run on the expression, it is refilled from the copy with the same
        ' keys and order.
        If frmVariables.Operacion = "Aceptar" Then
            Dim cant As Integer = DatosCttes.Count
            For i = 1 To cant
                ItCttes.Constante = CType(DatosCttes(i), DatosCttesItems).Constante
                ItCttes.Valor = CType(DatosCttes(i), DatosCttesItems).Valor
                ItCttes.NombreUsuario = CType(DatosCttes(i), DatosCttesItems).NombreUsuario
                var = "[" + ItCttes.NombreUsuario + "_" + ItCttes.Constante + "]"
                nueva.Add(ItCttes, var)
            Next
            Call Limpiar_Coleccion(DatosCttes)
            VerificarVar = True

            Call RemplazarVariables(txtExpresion.Text, Remps)
            Dim i_n, cant_n As Integer
            cant_n = nueva.Count
            For i_n = 1 To cant_n
                ItCttes.Constante = CType(nueva(i_n), DatosCttesItems).Constante
                ItCttes.Valor = CType(nueva(i_n), DatosCttesItems).Valor
                ItCttes.NombreUsuario = CType(nueva(i_n), DatosCttesItems).NombreUsuario
                var = "[" + ItCttes.NombreUsuario + "_" + ItCttes.Constante + "]"
                DatosCttes.Add(ItCttes, var)
            Next
        End If

        ' ************** Fin Recalcular Constantes 

    End Sub
    ''' <summary>
    ''' Searches the controls for a text box whose text equals Token, ignoring case, and whose
    ''' AccessibleDescription is not empty; that description is returned through Intermedia as the
    ''' name's formula. Containers tagged Panel1, GroupBox, TabControl or TabPage are searched
    ''' through their own Controls. When Token equals ControlActual the answer is True at once and
    ''' Intermedia is left unchanged. Once EsF is True, further recursive calls return immediately.
    ''' </summary>
    Private Function EsFormula(ByVal ctrls As Object, ByVal Token As String, ByRef Intermedia As String, ByRef EsF As Boolean) As Boolean
        Dim i As Integer
        Try
            If Not EsF Then
                If ControlActual.ToUpper = Token.ToUpper Then
                    EsF = True
                Else
                    For i = 0 To ctrls.Count - 1
                        If ctrls(i).Tag = "Panel1" Or ctrls(i).Tag = "GroupBox" Or ctrls(i).tag = "TabControl" Or ctrls(i).tag = "TabPage" Then
                            EsF = EsFormula(ctrls(i).Controls, Token, Intermedia, EsF)
                        Else
                            If ctrls(i).Tag = "TextBox" Then
                                If ctrls(i).Text.ToUpper = Token.ToUpper And ctrls(i).AccessibleDescription <> "" Then
                                    EsF = True
                                    Intermedia = ctrls(i).AccessibleDescription
                                    Exit For
                                End If
                            End If
                        End If
                    Next i
                End If
            End If
        Catch ex As Exception
            ' A failure during the search shows a message, and the function returns whatever EsF
            ' holds at that point.
            MsgBox("EsFormula" & vbCr & ex.ToString, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR INESPERADO")
        End Try
        Return EsF
    End Function


    ''' <summary>
    ''' When no check has filled FormulaExp yet, the formula is checked now so the expanded text
    ''' exists and a circular reference can block closing; an invalid formula does not block it.
    ''' Guardar_Formato runs before the form closes with Operacion set to Aceptar.
    ''' </summary>
    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        RefCirc = False
        Try
            If (FormulaExp & "") = "" Then
                ' The local copy hides the FAux field, and the text box keeps the user's formula
                ' because only the copy is overwritten.
                Dim FAux As String = txtExpresion.Text
                Verificar_Expresion(FAux)
                If RefCirc Then
                    FormulaExp = ""
                    Exit Sub
                End If
            End If
            Operacion = "Aceptar"
            Guardar_Formato(Me)
            Me.Close()
        Catch ex As Exception
            MsgBox("btnAceptar_Click" & vbCr & ex.ToString, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR INESPERADO")
        End Try
    End Sub

    ''' <summary>
    ''' Closes without saving; Operacion records that the edit was dropped.
    ''' </summary>
    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        Operacion = "Cancelar"
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each operator button appends its own caption, so the symbol inserted is whatever the caption
    ''' shows.
    ''' </summary>
    Private Sub BarraSumar_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarraSumar.ItemClick
        txtExpresion.Text = txtExpresion.Text + BarraSumar.Caption
    End Sub

    Private Sub BarraRestar_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarraRestar.ItemClick
        txtExpresion.Text = txtExpresion.Text + BarraRestar.Caption
    End Sub

    Private Sub BarraMult_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarraMult.ItemClick
        txtExpresion.Text = txtExpresion.Text + BarraMult.Caption
    End Sub

    Private Sub BarraDiv_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarraDiv.ItemClick
        txtExpresion.Text = txtExpresion.Text + BarraDiv.Caption
    End Sub

    Private Sub BarraParIz_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarraParIz.ItemClick
        txtExpresion.Text = txtExpresion.Text + BarraParIz.Caption
    End Sub

    Private Sub BarraParDer_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarraParDer.ItemClick
        txtExpresion.Text = txtExpresion.Text + BarraParDer.Caption
    End Sub

    ''' <summary>
    ''' Shows the popup container that Expresion_Load sized to 376 by 136.
    ''' </summary>
    Private Sub BarEditItem1_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarEditItem1.ItemClick
        popupContainerControl1.Show()
    End Sub

    ''' <summary>
    ''' Appends the chosen variable name to the end of the expression; SelectedIndex is -1 when no
    ''' item is selected, and then nothing is added.
    ''' </summary>
    Private Sub RepositorFormulas_SelectedValueChanged(sender As Object, e As EventArgs) Handles RepositorFormulas.SelectedValueChanged
        Try
            If CType(sender, DevExpress.XtraEditors.ComboBoxEdit).SelectedIndex <> -1 Then
                txtExpresion.Text = txtExpresion.Text + CType(sender, DevExpress.XtraEditors.ComboBoxEdit).SelectedItem
            End If
        Catch ex As Exception
            MsgBox("RepositorFormulas_SelectedValueChanged" & vbCr & ex.ToString, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR INESPERADO")
        End Try


    End Sub

    ''' <summary>
    ''' Same as for variables, for the parameter list.
    ''' </summary>
    Private Sub RepositoryItemComboBox1_SelectedValueChanged(sender As Object, e As EventArgs) Handles RepositoryItemComboBox1.SelectedValueChanged
        Try
            If CType(sender, DevExpress.XtraEditors.ComboBoxEdit).SelectedIndex <> -1 Then
                txtExpresion.Text = txtExpresion.Text + CType(sender, DevExpress.XtraEditors.ComboBoxEdit).SelectedItem
            End If
        Catch ex As Exception
            MsgBox("RepositoryItemComboBox1_SelectedValueChanged" & vbCr & ex.ToString, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR INESPERADO")
        End Try
    End Sub
    ''' <summary>
    ''' Closes the popup through the editor that owns it; with no owner editor there is nothing to
    ''' close.
    ''' </summary>
    Private Sub ClosePopup()
        If Not popupContainerControl1.OwnerEdit Is Nothing Then
            CType(popupContainerControl1.OwnerEdit, DevExpress.XtraEditors.PopupBaseEdit).ClosePopup()
        End If
    End Sub

    ''' <summary>
    ''' Keeps the grid at the popup's position and width, 15 pixels taller than the popup.
    ''' </summary>
    Private Sub popupContainerControl1_SizeChanged(sender As Object, e As EventArgs) Handles popupContainerControl1.SizeChanged
        gridControl1.Left = popupContainerControl1.Left
        gridControl1.Top = popupContainerControl1.Top
        gridControl1.Width = popupContainerControl1.Width
        gridControl1.Height = popupContainerControl1.Height + 15
    End Sub

    ''' <summary>
    ''' Sets the toolbar captions, binds MedTip to the grid and builds its columns from the data,
    ''' and sizes the popup. It disables every Excel control when no workbook is associated, then
    ''' calls Obtener_Formato, the counterpart of the Guardar_Formato call in btnAceptar_Click.
    ''' </summary>
    Private Sub Expresion_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        BarEditItem1.EditValue = "Fórmulas"
        BarraVariables.EditValue = "Parámetros"
        BarraVarFormulas.EditValue = "Variables"
        ComboRedondear.EditValue = "Redondear"

        gridControl1.DataSource = MedTip
        gridView1.PopulateColumns()
        popupContainerControl1.Height = 136
        popupContainerControl1.Width = 376

        If Not tieneExcelAsociado Then
            btnSeleccionarCelda.Enabled = False
            BarEditHoja.Enabled = False
            Celdas.Enabled = False
            BtnAgregarCelda.Enabled = False
            BtnAbrirExcel.Enabled = False
        End If

        Obtener_Formato(Me)
    End Sub

    ''' <summary>
    ''' Loads the single selected stored formula into the editor by column position: 1 unit, 2
    ''' comment, 3 expression. With no row or several rows selected, nothing changes.
    ''' </summary>
    Private Sub gridControl1_Click(sender As Object, e As EventArgs) Handles gridControl1.Click
        Dim fila() As Integer = gridView1.GetSelectedRows
        If fila.Length = 1 Then
            txtComentario.Text = gridView1.GetDataRow(fila(0)).Item(2) & ""
            txtExpresion.Text = gridView1.GetDataRow(fila(0)).Item(3) & ""
            txtUnidad.Text = gridView1.GetDataRow(fila(0)).Item(1) & ""
        End If
    End Sub

    ''' <summary>
    ''' Opens EditorSelect with copies of both name lists. When the caret lies inside a SELECT
    ''' block, the block is loaded into the editor and, on Aceptar, replaced by the editor's result;
    ''' otherwise the result is appended to the end of the expression.
    ''' </summary>
    Private Sub btnSELECT_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnSELECT.ItemClick
        Dim expresiones As New EditorSelect
        Dim Es_Update As Boolean

        expresiones.StartPosition = FormStartPosition.CenterScreen
        expresiones.Owner = Me
        Dim i As Integer
        For i = 0 To RepositoryItemComboBox1.Items.Count - 1
            expresiones.RepositoryItemComboBox1.Items.Add(RepositoryItemComboBox1.Items(i))
        Next

        For i = 0 To RepositorFormulas.Items.Count - 1
            expresiones.RepositoryItemComboBox2.Items.Add(RepositorFormulas.Items(i))
        Next

        Dim posicion As Integer = txtExpresion.SelectionStart
        Dim desde, hasta As Integer
        Dim Case_Cortado As String = Obtener_Sentencia_case(posicion, txtExpresion.Text, desde, hasta)
        ' Obtener_Sentencia_case returns error when its scan fails, for example on a SELECT
        ' without its closing parenthesis.
        If Case_Cortado = "error" Then
            MsgBox("La Formula es Incorrecta", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, "Obtener SELECT")
            Exit Sub
        End If
        ' Nothing means the caret is not inside any block.
        If Not IsNothing(Case_Cortado) Then
            Completar_Editor_Case(expresiones, Case_Cortado)
            ' Completar_Editor_Case puts the ELSE result in txtElse but still leaves a row named
            ' ELSE at the end of the grid, so that row is removed.
            If expresiones.gridView1.GetDataRow((expresiones.gridView1.RowCount - 1)).Item("Primera") & "" = "ELSE" Then
                expresiones.gridView1.DeleteRow(expresiones.gridView1.RowCount - 1)
            End If
            expresiones.gridView1.MoveFirst()
            Es_Update = True

        End If
        expresiones.ShowDialog()
        If expresiones.Operacion = "Aceptar" Then
            If Es_Update Then

                Dim f_antes As String
                Dim f_despues As String
                ' The block spans desde to hasta inclusive. In A+SELECT(X:(1;2)), with desde 2 and
                ' hasta 16, the text before is A+ and the text after starts at 17, here empty.
                If desde = 0 Then
                    f_antes = ""
                Else
                    f_antes = txtExpresion.Text.Substring(0, desde)
                End If
                f_despues = txtExpresion.Text.Substring(hasta + 1)
                txtExpresion.Text = txtExpresion.Text.Remove(desde, hasta - desde + 1)
                txtExpresion.Text = f_antes + expresiones.Sentencia + f_despues

            Else

                txtExpresion.Text = txtExpresion.Text + expresiones.Sentencia
            End If
        End If
        ' A dialog shown with ShowDialog is only hidden: disposed here, before Mono's finalizer disposes it with its owner.
        expresiones.Dispose()
    End Sub
    ''' <summary>
    ''' Finds the SELECT block containing the caret position ubicacion and returns it, with its
    ''' first and last indexes in desde and hasta. For A+SELECT(X:(1;2)) the word ends at index 7,
    ''' so desde is 2, and the scan stops at the final parenthesis, so hasta is 16. Any position
    ''' from 3 to 16 then returns SELECT(X:(1;2)). Blocks without the caret are skipped.
    ''' </summary>
    Public Function Obtener_Sentencia_case(ByVal ubicacion As Integer, ByVal formula As String, ByRef desde As Integer, ByRef hasta As Integer) As String
        Dim Con_Parciales_Abre, Con_Parciales_Cierra As Integer
        Dim Token_tot As String
        On Error GoTo Error_Obtener_Sentencia_case
        Dim Largo As Long = 0
        Dim Largo_tot As Long
        Dim Token As String
        If formula.Length > 0 Then
            formula = Trim(formula)
        End If
        Largo_tot = formula.Length
        Token = ""
        For Largo = 0 To Largo_tot - 1
            Dim Caracter As String = formula(Largo).ToString
            ' Numbers outside names are skipped. After a name only digits extend it, and a space
            ' or operator resets it, so SELECT is recognised only when the name being read is
            ' exactly that uppercase word.
            If (Caracter >= "0" And Caracter <= "9" Or Caracter = "." Or Caracter = ",") And Token = "" Then
                Continue For
            Else
                If (Caracter >= "0" And Caracter <= "9") And
                    Token <> "" Then

                    Token += Caracter
                Else
                    If Caracter <> " " And Caracter <> "(" And Caracter <> ")" And Caracter <> "+" And
                        Caracter <> "-" And Caracter <> "*" And Caracter <> "%" And Caracter <> "/" Then

                        Token += Caracter
                        If Token = "SELECT" Then
                            desde = Largo - 5
                            Largo = Largo + 1
                            Caracter = formula(Largo).ToString

                            While Largo < formula.Length
                                Token_tot += Caracter
                                Largo += 1
                                Caracter = formula(Largo).ToString
                                Cantidad_Parentesis(Con_Parciales_Abre, Con_Parciales_Cierra, Token_tot)
                                ' Stops at the parenthesis that balances the opening one, reading
                                ' the two counts from Cantidad_Parentesis as opening and closing
                                ' parentheses; running past the end raises an error that makes the
                                ' function return error.
                                If (Caracter = ")" And Con_Parciales_Abre = Con_Parciales_Cierra + 1) Then
                                    Exit While
                                End If
                            End While
                            Token_tot += Caracter
                            hasta = Largo

                            If ubicacion <= Largo And ubicacion > desde Then Return "SELECT" & Token_tot
                            Token_tot = ""
                            Token = ""
                            ' Together with the For step this moves two places, so scanning
                            ' resumes two characters after the block's closing parenthesis.
                            Largo += 1
                            If Largo < Largo_tot Then
                                Caracter = formula(Largo).ToString
                            End If
                        End If
                    Else
                        Token = ""
                    End If
                End If
            End If
        Next
        ' Reaching here means no block contained the position, and the function returns Nothing.
        Exit Function
Error_Obtener_Sentencia_case:
        Dim MiCodigoError As Integer = Err.Number
        Return "error"
    End Function
    ''' <summary>
    ''' Splits a block such as SELECT(X:(1;A+2);(ELSE;3)) into the editor. X goes to txtCondicion,
    ''' and each (value;result) pair becomes a grid row with the value in Primera, ; in Entonces and
    ''' the result in Tercera. The ELSE result 3 goes to txtElse. estado is True while reading a
    ''' value and False while reading a result.
    ''' </summary>
    Public Sub Completar_Editor_Case(ByVal form As EditorSelect, ByVal sentencia As String)
        Dim indice As Integer = 0
        Dim cant As Integer
        Dim caracter, cond As String
        Dim estado As Boolean
        Dim item As String
        Dim Es_Izq As Boolean
        Dim fila As String = 0
        Dim seEncontroElse As Boolean
        Dim par_Izq, par_Der As Integer

        If sentencia.Length > 0 Then
            ' Drops the seven characters of SELECT( and every space, so the indexes below refer to
            ' the compacted text.
            sentencia = sentencia.Remove(0, 7)
            sentencia = sentencia.Replace(" ", "")

            cant = sentencia.Length
            caracter = sentencia(indice).ToString
            indice += 1
            While indice < cant And caracter <> ":"
                cond = cond + caracter
                caracter = sentencia(indice).ToString
                indice += 1
            End While
            form.txtCondicion.Text = cond
            estado = True
            caracter = sentencia(indice).ToString
            indice += 1
            ' fila starts at the current row count, so the first pair fills the row added next.
            fila = form.gridView1.RowCount
            form.gridView1.AddNewRow()
            While indice < cant
                If estado Then
                    If caracter = "(" Then
                        caracter = sentencia(indice).ToString
                        indice += 1
                        Es_Izq = True
                    End If
                    ' A semicolon ends the value only after an opening parenthesis started it, and
                    ' any parentheses are stripped from the stored value.
                    If caracter = ";" And Es_Izq Then ' Da igual que sea Primera, segunda, tercera o .....
                        item = item.Replace("(", "")
                        item = item.Replace(")", "")
                        If item = "ELSE" Then
                            seEncontroElse = True
                        End If
                        form.gridView1.SetRowCellValue(fila, "Primera", item)
                        form.gridView1.SetRowCellValue(fila, "Entonces", ";")
                        form.gridView1.SetRowCellValue(fila, "Tercera", "")
                        item = ""
                        estado = False
                    Else
                        item = item + caracter
                    End If
                Else
                    Cantidad_Parentesis(par_Izq, par_Der, item)
                    ' The parenthesis counts of the result keep a nested ; or ) from ending it
                    ' early. A semicolon at balanced depth after the pair's closing parenthesis
                    ' stores the result and opens a new row.
                    If caracter = ";" And Not Es_Izq And (par_Izq = par_Der) Then
                        form.gridView1.SetRowCellValue(fila, "Tercera", item)
                        item = ""
                        estado = True
                        form.gridView1.AddNewRow()
                        fila = fila + 1
                    ElseIf caracter = ")" And par_Izq = par_Der Then
                        Es_Izq = False
                    Else
                        item = item + caracter
                    End If
                End If


                caracter = sentencia(indice).ToString
                indice += 1
            End While
            ' When the loop ends on the block's final parenthesis, item still holds the last
            ' result. It becomes the ELSE text if an ELSE value was seen, and otherwise the result
            ' of the last row.
            If caracter = ")" Then
                If seEncontroElse Then
                    form.txtElse.Text = item
                Else
                    form.gridView1.SetRowCellValue(fila, "Tercera", item)
                End If
            End If

        End If
    End Sub
    ''' <summary>
    ''' Copies each grid row into Lista_Items by column name and stores the row count in CantItems.
    ''' Rows with an empty Concepto are left unfilled, and Control and Item are copied only when
    ''' they are not DBNull.
    ''' </summary>
    Public Sub Cargar_Items(ByVal vistaItems As DevExpress.XtraGrid.Views.Grid.GridView)
        Dim num As Integer
        ' ReDim without Preserve clears earlier rows; with 5 grid rows the array gets rows 0 to 5,
        ' one more than the grid uses.
        ReDim Lista_Items(vistaItems.RowCount, 8)
        CantItems = vistaItems.RowCount
        For num = 0 To vistaItems.RowCount - 1
            If vistaItems.GetDataRow(num).Item("Concepto") & "" <> "" Then
                Lista_Items(num, 0) = vistaItems.GetDataRow(num).Item("Concepto") & ""
                If Not IsDBNull(vistaItems.GetDataRow(num).Item("Control")) Then
                    Lista_Items(num, 1) = vistaItems.GetDataRow(num).Item("Control")
                End If
                If Not IsDBNull(vistaItems.GetDataRow(num).Item("Item")) Then
                    Lista_Items(num, 2) = vistaItems.GetDataRow(num).Item("Item")
                End If
                Lista_Items(num, 3) = vistaItems.GetDataRow(num).Item("Formula") & ""
                Lista_Items(num, 4) = vistaItems.GetDataRow(num).Item("UnidadFor") & ""
                Lista_Items(num, 5) = vistaItems.GetDataRow(num).Item("Comentario") & ""
                Lista_Items(num, 6) = vistaItems.GetDataRow(num).Item("Descripcio") & ""
                Lista_Items(num, 7) = vistaItems.GetDataRow(num).Item("FormatoCo") & ""
            End If


        Next

    End Sub
    ''' <summary>
    ''' Saves the editor into the current row of Lista_Items, then writes every row back to the
    ''' grid, putting the formula in both Formula and Formula1. The grid must have no more rows than
    ''' Lista_Items, which holds when Cargar_Items loaded it from the same grid.
    ''' </summary>
    Public Sub Actualizar_Items(ByRef vistaItems As DevExpress.XtraGrid.Views.Grid.GridView)
        Dim num As Integer
        Try
            Lista_Items(EstadoActual, 3) = txtExpresion.Text
            Lista_Items(EstadoActual, 5) = txtComentario.Text
            Lista_Items(EstadoActual, 4) = txtUnidad.Text
            Lista_Items(EstadoActual, 7) = txtFormatoCo.Text
            For num = 0 To vistaItems.RowCount - 1
                vistaItems.SetRowCellValue(num, "Formula", Lista_Items(num, 3))
                vistaItems.SetRowCellValue(num, "Formula1", Lista_Items(num, 3))
                vistaItems.SetRowCellValue(num, "UnidadFor", Lista_Items(num, 4))
                vistaItems.SetRowCellValue(num, "Comentario", Lista_Items(num, 5))
                vistaItems.SetRowCellValue(num, "FormatoCo", Lista_Items(num, 7))

            Next
        Catch ex As Exception
            MsgBox("Actualizar_Items" & vbCr & ex.ToString, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR INESPERADO")
        End Try
    End Sub

    ''' <summary>
    ''' The toolbar buttons and the form buttons both move through the items with the same Siguiente
    ''' and Anterior.
    ''' </summary>
    Private Sub btnSig_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnSig.ItemClick
        Siguiente()
    End Sub

    Private Sub btnAnt_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnAnt.ItemClick
        Anterior()
    End Sub

    Private Sub Expresion_Resize(sender As Object, e As EventArgs) Handles Me.Resize
    End Sub

    Private Sub Expresion_Resize_old(sender As Object, e As EventArgs) Handles Me.Resize
    End Sub

    ''' <summary>
    ''' Checks a block of the form (condition:(value;result);(value;result)) starting at index i,
    ''' advancing i and appending each consumed character to Fexp. The condition goes to
    ''' Verificar_Condicion, each value to Verificar_Izq and each result to Verificar_Expresion. For
    ''' (X:(1;A+2);(ELSE;3)) it checks X, then 1, A+2 and ELSE in that order, and checks 3 after the
    ''' loop ends on the final parenthesis.
    ''' </summary>
    Public Function Verificar_Case_Nuevo(ByVal Formula As String, ByRef i As Integer, ByRef Fexp As String) As Boolean
        On Error GoTo Error_Verificar_Case_Nuevo
        Dim Largo As Integer = Formula.Length
        Dim Caracter As String
        Caracter = Formula(i).ToString
        i += 1
        Fexp += Caracter
        If Caracter = "(" Then
            Caracter = Formula(i).ToString
            i += 1
            Fexp += Caracter
            Dim Condicion As String
            While Caracter <> ":" And i < Largo
                Condicion += Caracter
                Caracter = Formula(i).ToString
                i += 1
                Fexp += Caracter
            End While

            ' No colon before the end means there are no branches, so the block is rejected.
            If i >= Largo Then Return False
            Dim Existe As Boolean
            Verificar_Condicion(Condicion, Existe)
            If Not Existe Then Return False
            Dim es_Izq As Boolean = True
            Dim Izq As String
            Dim Se_Encontro_Paren As Boolean = True
            Dim paren_abre, paren_cierra As Integer
            Caracter = Formula(i).ToString
            i += 1
            Fexp += Caracter
            While i < Largo
                If es_Izq Then
                    ' An opening parenthesis starts a value and is not stored in it;
                    ' Se_Encontro_Paren stays True until the pair's closing parenthesis.
                    If Caracter = "(" Then
                        Caracter = Formula(i).ToString
                        i += 1
                        Fexp += Caracter
                        Se_Encontro_Paren = True
                    End If

                    If Caracter = ";" And Se_Encontro_Paren Then
                        If Not Verificar_Izq(Izq) Then Return False
                        Izq = ""
                        es_Izq = False
                    Else
                        Izq += Caracter
                    End If
                Else

                    ' The parenthesis counts of the result so far keep a ; or ) inside a nested
                    ' call, such as REDONDEAR (A;2), from ending the result early.
                    Cantidad_Parentesis(paren_abre, paren_cierra, Izq)
                    If Caracter = ";" And Not Se_Encontro_Paren And (paren_abre = paren_cierra) Then
                        If Not Verificar_Expresion(Izq) Then Return False
                        Izq = ""
                        es_Izq = True
                    ElseIf Caracter = ")" And (paren_abre = paren_cierra) Then
                        Se_Encontro_Paren = False
                    Else
                        Izq += Caracter
                    End If
                End If
                Caracter = Formula(i).ToString
                i += 1
                Fexp += Caracter
            End While
            ' The block's final parenthesis ends the last result, which is checked here; ending on
            ' any other character rejects the block.
            If Caracter = ")" Then
                If Not Verificar_Expresion(Izq) Then Return False
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
' Errors such as an index past the end of Formula show this message, and the function then returns
' its default False.
Error_Verificar_Case_Nuevo:
        Dim MiCodigoError As Integer = Err.Number
        Titulo(1) = "Verificar Case"
        Titulo(2) = Err.Number & "   " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)

        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR INESPERADO")
    End Function
    ''' <summary>
    ''' A condition for which substring("SELECT", condicion) is true is rejected, and any other is
    ''' checked as an ordinary expression. FormulaExp is restored afterwards because
    ''' Verificar_Expresion appends to it, and the condition's characters already reach FormulaExp
    ''' through the Fexp text of Verificar_Case_Nuevo.
    ''' </summary>
    Public Sub Verificar_Condicion(ByVal condicion As String, ByRef resultado As Boolean)
        Dim aux As String = FormulaExp
        ' A Nothing condition, as when the colon directly follows the opening parenthesis, is
        ' replaced by an empty string first.
        If IsNothing(condicion) Then condicion = ""
        If substring("SELECT", condicion) Then
            resultado = False
        Else
            resultado = Verificar_Expresion(condicion)
            FormulaExp = aux
        End If
    End Sub
    ''' <summary>
    ''' Fills the sheet list used by Verifica_Formula_Excel. Without an associated workbook it does
    ''' nothing, and index 0 of Hojas is not copied.
    ''' </summary>
    Private Sub Cargar_Hojas()
        Dim i As Integer


        Try
            If Not tieneExcelAsociado Then
                Exit Sub
            End If


            Call Obtener_Nombre_Hojas_Excel(Hojas)

            For i = 1 To Hojas.GetUpperBound(0)
                RepositorHojas.Items.Add(Hojas(i))
            Next


        Catch ex As Exception
            Titulo(1) = "Cargar Hojas"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR INESPERADO")
            Estado = False
        End Try
    End Sub

    ''' <summary>
    ''' Appends a reference such as {Hoja1$B3} built from the chosen sheet and cell, only when both
    ''' are filled and Es_Celda accepts the cell.
    ''' </summary>
    Private Sub BtnAgregarCelda_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BtnAgregarCelda.ItemClick
        Try
            If Celdas.EditValue & "" <> "" And BarEditHoja.EditValue & "" <> "" Then
                If Es_Celda(Celdas.EditValue, True) Then
                    txtExpresion.Text = txtExpresion.Text + "{" & BarEditHoja.EditValue & "$" & Celdas.EditValue & "}"
                End If
            End If
        Catch ex As Exception
            Titulo(1) = "BtnAgregarCelda_ItemClick"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR INESPERADO")
            Estado = False
        End Try
    End Sub

    Private Sub BtnAbrirExcel_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BtnAbrirExcel.ItemClick
        If Not tieneExcelAsociado Then
            Exit Sub
        End If

        utilsXls.ShowXls("", "")
    End Sub

    ''' <summary>
    ''' Obtener_Hoja_y_Celda splits the braced token into a sheet name and a cell. The reference is
    ''' accepted only when Es_Celda accepts the cell and the sheet matches an item of
    ''' RepositorHojas, ignoring case, so an empty sheet list rejects every reference.
    ''' </summary>
    Private Function Verifica_Formula_Excel(ByVal Token As String) As Boolean
        Dim formula As String
        Dim celda As String
        Dim encontroHoja As Boolean = False

        Call Obtener_Hoja_y_Celda(Token, formula, celda)

        If Es_Celda(celda, False) Then
            Dim i As Integer
            For i = 0 To RepositorHojas.Items.Count - 1
                If UCase(RepositorHojas.Items(i)) = UCase(formula) Then
                    encontroHoja = True
                    Exit For
                End If
            Next
        End If

        Return encontroHoja
    End Function

    Private Sub RepositorHojas_SelectedValueChanged(sender As Object, e As EventArgs) Handles RepositorHojas.SelectedValueChanged
        Try
        Catch ex As Exception
            Titulo(1) = "RepositorHojas_SelectedValueChanged"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR INESPERADO")
            Estado = False
        End Try
    End Sub

    ''' <summary>
    ''' Asociar_Celda_Excel fills nombre_hoja, which is appended to the expression unless it comes
    ''' back as Nothing.
    ''' </summary>
    Private Sub btnSeleccionarCelda_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnSeleccionarCelda.ItemClick
        Try
            If Not tieneExcelAsociado Then
                Exit Sub
            End If

            Dim nombre_hoja = ""
            Dim coordenadas = ""
            Call Asociar_Celda_Excel(nombre_hoja, coordenadas)
            If Not IsNothing(nombre_hoja) Then
                txtExpresion.Text = txtExpresion.Text & nombre_hoja
            End If
        Catch ex As Exception
            Titulo(1) = " btnSeleccionarCelda_ItemClick"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR INESPERADO")
            Estado = False
        End Try
    End Sub

    ''' <summary>
    ''' The colour and font dialogs change only the selected part of the comment; Anterior and
    ''' Siguiente keep that formatting by saving the comment as RTF.
    ''' </summary>
    Private Sub btnColorComentario_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnColorComentario.ItemClick
        Dim Comentario As New ColorDialog

        If Comentario.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtComentario.SelectionColor = Comentario.Color
        End If
    End Sub

    Private Sub btnFuenteComentario_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnFuenteComentario.ItemClick
        Dim Comentario As New FontDialog

        If Comentario.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtComentario.SelectionFont = Comentario.Font
        End If
    End Sub
    ''' <summary>
    ''' Loads the saved comment format as RTF; an empty format leaves the comment as it is. Text
    ''' that is not valid RTF raises error 5, the Visual Basic number for an invalid argument, and
    ''' is then read in the older dash-separated format.
    ''' </summary>
    Public Sub Establecer_Formato_Comentario(formatoCo As String)
        On Error GoTo Error_Comentario
        If formatoCo.Length = 0 Then Exit Sub
        txtComentario.Rtf = formatoCo
        Exit Sub
Error_Comentario:
        Select Case Err.Number
            Case 5
                Establece_Formato_Comentario_Viejo(formatoCo)
            Case Else
                Titulo(1) = " Establecer_Formato_Comentario"
                Titulo(2) = Err.Description

                mensaje = Centrar_MsgBox(Titulo, 2)

                Opcion = MsgBox(mensaje, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR INESPERADO")
                Estado = False

        End Select
    End Sub
    ''' <summary>
    ''' Reads up to 13 dash-separated fields by position: red, green, blue, alpha, font name, size,
    ''' bold, italic, underline, strikeout, unit, character set and vertical flag, with TRUE and
    ''' FALSE turned into 1 and 0. For 0-0-255-255-Arial-10-True-False-0-0-Point-0-False the comment
    ''' becomes opaque blue Arial 10 bold, measured in points.
    ''' </summary>
    Private Sub Establece_Formato_Comentario_Viejo(FormatoCo As String)
        Dim i As Integer
        Dim ColorRojo, ColorVerde, ColorAzul, ColorTexto, CantCar As Integer
        Dim TamañoLetra As Single
        Dim NombreLetra As String
        Dim Negrita, Cursiva, Subrayada, Tachada As Integer
        Dim Escala, Estilo, StrikeOut As String
        Dim StAux, StParam As String

        Do While CantCar < FormatoCo.Length
            StAux = FormatoCo(CantCar).ToString
            ' A field ends at the next dash or at the end of the text, and the outer loop steps
            ' over the dash itself.
            Do While StAux <> "-" And CantCar < FormatoCo.Length
                StParam = StParam + StAux
                CantCar += 1
                If CantCar < FormatoCo.Length Then
                    StAux = FormatoCo(CantCar).ToString
                End If
            Loop
            CantCar += 1
            If StParam.ToUpper = "TRUE" Then StParam = "1"
            If StParam.ToUpper = "FALSE" Then StParam = "0"
            Select Case i
                Case 0 ' Valor de rojo del color de la letra del comentario
                    ColorRojo = CInt(StParam)
                Case 1 'Valor del verde del color de la letra del comentario
                    ColorVerde = CInt(StParam)
                Case 2 'Valor del blue del color de la letra del comentario 
                    ColorAzul = CInt(StParam)
                Case 3 'Valor de transparencia
                    ColorTexto = CInt(StParam)
                Case 4 'Nombre de la letra del comentario
                    NombreLetra = StParam
                Case 5 'Tamaño de la letra
                    TamañoLetra = CSng(StParam)
                Case 6 ' Letra en negrita del comentario (1 en negrita 0 normal)
                    Negrita = CInt(StParam)
                Case 7 'Letra cursiva del comentario
                    Cursiva = CInt(StParam)
                Case 8 ' Subrayado de la letra del comentario
                    Subrayada = CInt(StParam)
                Case 9
                    ' Caracteres tachados de la letra del comentario
                    Tachada = CInt(StParam)
                Case 10 'Escala del valor de la letra del comentario
                    Escala = StParam
                Case 11 'Estilo de la letra del comentario
                    Estilo = StParam
                Case 12 'Parada del comentrio
                    StrikeOut = StParam
            End Select
            i = i + 1
            StParam = ""
        Loop

        Dim TamañoLetra2 As String
        TamañoLetra2 = CStr(TamañoLetra)
        If Variables_Globales.ConfRegDec = "," Then
            TamañoLetra2 = TamañoLetra2.Replace(".", ",")
        Else
            TamañoLetra2 = TamañoLetra2.Replace(",", ".")
        End If

        Dim TamañoConvertido As Single = CSng(TamañoLetra2)

        ' - - - - - - - - - - - - - - - - - 
        Dim Parametros As FontStyle = FontStyle.Regular
        ' Styles are combined by adding the flag values, so bold with underline gives Bold plus
        ' Underline.
        If Negrita = 1 Then Parametros += FontStyle.Bold
        If Cursiva = 1 Then Parametros += FontStyle.Italic
        If Tachada = 1 Then Parametros += FontStyle.Strikeout
        If Subrayada = 1 Then Parametros += FontStyle.Underline
        Dim Parametro2 As System.Drawing.GraphicsUnit
        ' An unknown or missing unit name falls back to points.
        Select Case Escala
            Case "Display"
                Parametro2 = GraphicsUnit.Display
            Case "Document"
                Parametro2 = GraphicsUnit.Document
            Case "Inch"
                Parametro2 = GraphicsUnit.Inch
            Case "Millimeter"
                Parametro2 = GraphicsUnit.Millimeter
            Case "Pixel"
                Parametro2 = GraphicsUnit.Pixel
            Case "Point"
                Parametro2 = GraphicsUnit.Point
            Case "World"
                Parametro2 = GraphicsUnit.World
            Case Else
                Parametro2 = GraphicsUnit.Point
        End Select

        Dim PEstilo As Byte = 0
        ' Empty character set and vertical flag fields default to 0 and False for the Font
        ' constructor.
        If Estilo & "" <> "" Then PEstilo = CByte(Estilo)
        Dim PStrikeout As Boolean = False
        If StrikeOut & "" <> "" Then PStrikeout = CBool(StrikeOut)
        ' Field 3 is the alpha channel, so a value of 0 gives fully transparent text.
        txtComentario.ForeColor = Color.FromArgb(ColorTexto, ColorRojo, ColorVerde, ColorAzul)
        txtComentario.Font = New Font(NombreLetra, TamañoLetra, Parametros, Parametro2, PEstilo, PStrikeout)

    End Sub

    Private Sub BtnCorrector_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BtnCorrector.ItemClick
        CorrectorOrtografico4(txtComentario, txtComentario)
    End Sub

    ''' <summary>
    ''' When focus leaves the rounding list, the chosen function is appended with the arguments
    ''' (0;0). Indexes 0, 1 and 2 give REDONDEAR, REDONDMAS and REDONDMENOS, and no selection
    ''' appends nothing.
    ''' </summary>
    Private Sub RepositoryItemComboBox2_Leave(sender As Object, e As EventArgs) Handles RepositoryItemComboBox2.Leave
        Select Case CType(sender, DevExpress.XtraEditors.ComboBoxEdit).SelectedIndex
            Case 0
                txtExpresion.Text = txtExpresion.Text + " REDONDEAR (0;0)"
            Case 1
                txtExpresion.Text = txtExpresion.Text + " REDONDMAS (0;0)"
            Case 2
                txtExpresion.Text = txtExpresion.Text + " REDONDMENOS (0;0)"
        End Select
        txtExpresion.Text = txtExpresion.Text & ""
    End Sub
    ''' <summary>
    ''' Saves the editor into the current row, including the comment as RTF in txtFormatoCo, then
    ''' shows the previous row and reapplies its comment format. Moving from row 1 to row 0 disables
    ''' the previous button; at row 0 the index stays 0 and the same row is reloaded.
    ''' </summary>
    Private Sub Anterior()
        Dim rtf = txtComentario.Rtf
        txtFormatoCo.Text = rtf
        Lista_Items(EstadoActual, 3) = txtExpresion.Text
        Lista_Items(EstadoActual, 5) = txtComentario.Text
        Lista_Items(EstadoActual, 4) = txtUnidad.Text
        Lista_Items(EstadoActual, 7) = txtFormatoCo.Text
        btnAnt.Enabled = True
        btnSig.Enabled = True
        If EstadoActual = 1 Then btnAnt.Enabled = False
        EstadoActual = EstadoActual - 1
        If EstadoActual < 0 Then EstadoActual = 0
        txtExpresion.Text = Lista_Items(EstadoActual, 3)
        txtComentario.Text = Lista_Items(EstadoActual, 5)
        txtUnidad.Text = Lista_Items(EstadoActual, 4)
        txtFormatoCo.Text = Lista_Items(EstadoActual, 7)
        ' The plain text is set first, so a stored RTF format, when present, replaces it with the
        ' formatted comment.
        Establecer_Formato_Comentario(txtFormatoCo.Text)
        TextConcepto.Caption = Lista_Items(EstadoActual, 0)
        TextDescripción.Caption = Lista_Items(EstadoActual, 6)
        LblRecurso.Text = Lista_Items(EstadoActual, 0) & ": " & Lista_Items(EstadoActual, 6)

    End Sub
    ''' <summary>
    ''' Works like Anterior, moving forward. With 5 items CantItems is 5, so leaving row 3 for row 4
    ''' disables the next button. The index is capped at the upper bound of Lista_Items minus one,
    ''' here 4, because Cargar_Items sized the array one row larger than the grid.
    ''' </summary>
    Private Sub Siguiente()
        On Error GoTo Error_btnSig_ItemClick
        Dim rtf = txtComentario.Rtf
        txtFormatoCo.Text = rtf
        Lista_Items(EstadoActual, 3) = txtExpresion.Text
        Lista_Items(EstadoActual, 5) = txtComentario.Text
        Lista_Items(EstadoActual, 4) = txtUnidad.Text
        Lista_Items(EstadoActual, 7) = txtFormatoCo.Text
        btnAnt.Enabled = True
        btnSig.Enabled = True
        BtnAnterior.Enabled = True
        BtnSiguiente.Enabled = True
        If EstadoActual = CantItems - 2 Then btnSig.Enabled = False
        EstadoActual = EstadoActual + 1


        If EstadoActual > Lista_Items.GetUpperBound(0) - 1 Then
            EstadoActual = Lista_Items.GetUpperBound(0) - 1
        End If
        txtExpresion.Text = Lista_Items(EstadoActual, 3)
        txtComentario.Text = Lista_Items(EstadoActual, 5)
        txtUnidad.Text = Lista_Items(EstadoActual, 4)
        TextConcepto.Caption = Lista_Items(EstadoActual, 0)
        TextDescripción.Caption = Lista_Items(EstadoActual, 6)
        txtFormatoCo.Text = Lista_Items(EstadoActual, 7)
        LblRecurso.Text = Lista_Items(EstadoActual, 0) & ": " & Lista_Items(EstadoActual, 6)
        Establecer_Formato_Comentario(txtFormatoCo.Text)
        Exit Sub
' Errors show the description in a message, and fields already updated before the error keep their
' new values.
Error_btnSig_ItemClick:
        Dim MiCodigoError As Integer = Err.Number
        MsgBox("btnSig_ItemClick" & vbCr & Err.Description, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR INESPERADO")
    End Sub

    Private Sub BtnAnterior_Click(sender As Object, e As EventArgs) Handles BtnAnterior.Click
        Anterior()
    End Sub

    Private Sub BtnSiguiente_Click(sender As Object, e As EventArgs) Handles BtnSiguiente.Click
        Siguiente()
    End Sub
End Class
