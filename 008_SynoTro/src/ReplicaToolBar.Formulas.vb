Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars
Imports Microsoft.Win32

Partial Public Class ReplicaToolBar
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Campos"

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Gives each column of a new row a starting value chosen by the text of its data type's full
    ''' name: zero for numeric types, Now for DateTime, False for Boolean, "" for String and
    ''' Char.MinValue for Char. Columns whose type name matches no case keep whatever value they
    ''' had. The row is passed ByRef, but the values are written into the row object itself.
    ''' </summary>
    Sub AdoNet_Valores_Default(ByRef NewRow As DataRow)
        ' Any error jumps to L21, which shows it and ends the sub, so columns after the one that
        ' failed are left unset.
        On Error GoTo L21
        Dim i As Integer

        For i = 0 To NewRow.Table.Columns.Count - 1
            Select Case NewRow.Table.Columns(i).DataType.ToString
                Case "System.Int16"
                    NewRow(i) = 0
                Case "System.Int32"
                    NewRow(i) = 0
                Case "System.Int64"
                    NewRow(i) = 0
                Case "System.Byte"
                    NewRow(i) = 0
                Case "System.Decimal"
                    NewRow(i) = 0
                Case "System.Integer"
                    NewRow(i) = 0
                Case "System.Long"
                    NewRow(i) = 0
                Case "System.Short"
                    NewRow(i) = 0
                Case "System.Single"
                    NewRow(i) = 0
                Case "System.DateTime"
                    NewRow(i) = Now
                Case "System.Date"
                    NewRow(i) = Now
                Case "System.Time"
                    NewRow(i) = Now
                Case "System.Double"
                    NewRow(i) = 0
                Case "System.Boolean"
                    NewRow(i) = False
                Case "System.String"
                    NewRow(i) = ""
                Case "System.Char"
                    NewRow(i) = Char.MinValue
            End Select
        Next
        Exit Sub
L21:
        MsgBox("AdoNet Valores Default " & Err.Number & "  " & Err.Description, MsgBoxStyle.Critical)
    End Sub

    ''' <summary>
    ''' Treats each token as an integer index: token w is replaced by the text of the TextBox at
    ''' Controls(w + CantControlesFijos), or "0" when that text is empty. For example, with
    ''' CantControlesFijos = 5, "2*(3+1)" becomes Controls(7).Text &amp; "*(" &amp; Controls(8).Text
    ''' &amp; "+" &amp; Controls(6).Text &amp; ")". There is no error handler, so a token that is
    ''' not an integer, or whose control is not a TextBox, raises to the caller.
    ''' </summary>
    Sub Reemplazar_Tokens_Formula_usandoFormula1(ByVal Formula As String, ByRef New_Formula As String)
        Dim s As String
        Dim i As Long
        Dim Len_formula As Long
        Dim c As String
        Len_formula = Formula.Length

        s = ""
        New_Formula = ""

        For i = 1 To Len_formula
            c = Mid(Formula, i, 1)
            ' Only these characters end a token; any other character, including "," "." and "^",
            ' becomes part of the current token.
            If c <> " " And c <> "(" And c <> ")" And c <> "+" And c <> "-" And c <> "*" And c <> "%" And c <> "/" Then
                s &= c
            Else
                If s <> "" Then
                    Dim w As Integer = s
                    Dim txt As String
                    If (CType(Controls(w + Me.CantControlesFijos), System.Windows.Forms.TextBox).Text & "") <> "" Then
                        txt = CType(Controls(w + Me.CantControlesFijos), System.Windows.Forms.TextBox).Text
                    Else
                        txt = "0"
                    End If
                    ' The delimiter that ended the token is written after the replacement, so the
                    ' operators and parentheses keep their places.
                    New_Formula &= txt & c
                    s = ""
                Else
                    New_Formula &= c
                End If

            End If
        Next

        ' The last token has no delimiter after it, so it is resolved here once the loop ends.
        If s <> "" Then
            '--------------------------------------------------------------------------------------------------
            'busco la variable
            Dim w As Integer = s

            Dim txt As String
            If (CType(Controls(w + Me.CantControlesFijos), System.Windows.Forms.TextBox).Text & "") <> "" Then
                txt = CType(Controls(w + Me.CantControlesFijos), System.Windows.Forms.TextBox).Text
            Else
                txt = "0"
            End If
            New_Formula &= txt
        End If

    End Sub

    ''' <summary>
    ''' Same scan as the version above, but names are resolved by lookup: a token starting with "["
    ''' goes to Determina_Constante, and any other token goes to Busca_Txt inside Ctrl. A value that
    ''' comes back empty becomes 0. A name passed to Confeccionar_Resumen_Variables only the first
    ''' time it enters Coleccion.
    ''' </summary>
    Public Sub Reemplazar_Tokens_Formula_Backup(ByVal Ctrl As System.Windows.Forms.Control, ByVal Formula As String, ByRef New_Formula As String)
        On Error GoTo L0
        Dim Len_formula As Long = Formula.Length
        Dim s As String = ""
        New_Formula = ""
        Dim i As Long
        Dim NewToken As String
        Dim k As Integer
        Dim c As String
        For i = 1 To Len_formula
            c = Mid(Formula, i, 1)
            If c <> " " And c <> "(" And c <> ")" And c <> "+" And c <> "-" And c <> "*" And c <> "%" And c <> "/" _
        Then
                s &= c
            Else
                If s <> "" Then
                    'busco la variable
                    NewToken = 0

                    If s.StartsWith("[") Then
                        Determina_Constante(s, NewToken)
                    Else
                        Busca_Txt(Ctrl, s, NewToken)
                    End If
                    If (NewToken & "") = "" Then
                        NewToken = 0
                    End If

                    ' While ResolviendoTemporales is set, names are replaced but not recorded in
                    ' Coleccion or in the summary.
                    If ResolviendoTemporales = True Then GoTo Sigue_Rutina
                    k = 0
                    ' Coleccion is keyed by the name, so adding a repeated name raises error 457.
                    ' The handler then sets k to True and resumes on the next line, and Not k
                    ' skips the summary call. For a new name, k stays 0 and Not 0 is True.
                    Coleccion.Add(s, s)
                    If Not k Then
                        Confeccionar_Resumen_Variables(s, NewToken)
                    End If
Sigue_Rutina:

                    New_Formula &= NewToken & c 'concateno con el simbolo siguiente "c"
                    s = "" 'vacío para armar uno nuevo
                Else
                    New_Formula &= c
                End If
            End If
        Next

        If s <> "" Then
            'busco la variable
            NewToken = 0

            If s.StartsWith("[") Then
                Determina_Constante(s, NewToken)
            Else
                Busca_Txt(Ctrl, s, NewToken)
            End If


            If (NewToken & "") = "" Then
                NewToken = 0
            End If

            New_Formula = New_Formula & NewToken

            If ResolviendoTemporales = True Then Exit Sub
            k = 0
            Coleccion.Add(s, s)
            If Not k Then
                Confeccionar_Resumen_Variables(s, NewToken)
            End If


        End If
        Exit Sub
L0:
        ' Error 457 is the duplicate-key error from a Visual Basic Collection. Any other error is
        ' shown and sets Estado to False, leaving New_Formula partly built.
        If Err.Number <> 457 Then
            MsgBox("Error Reemplazar Tokens Formula: " & vbCr & Err.Number & " " & Err.Description, MsgBoxStyle.Critical, "ERROR INESPERADO")
            Estado = False
        Else
            k = True
            Resume Next
        End If
    End Sub

    ''' <summary>
    ''' Builds New_Formula by walking the trimmed formula with a zero-based Pos. Digits, "," and "."
    ''' are copied as they are while no name is being built, and are appended to the name otherwise.
    ''' Spaces are kept inside names. The delimiters are space-free versions of the earlier set plus
    ''' ";". Each name is replaced by its value followed by its delimiter.
    ''' </summary>
    Public Sub Reemplazar_Tokens_Formula(ByVal Ctrl As System.Windows.Forms.Control, ByVal Formula As String, ByRef New_Formula As String)
        On Error GoTo L0
        Dim CantParenAbren, CantParenCierra As Integer
        Dim Len_formula As Long
        Dim Pos As Long = 0
        Dim Letra As String = ""
        Formula = Trim(Formula)
        Call Sacar_Espacios(Formula, Formula)
        Len_formula = Formula.Length
        Dim s As String = ""
        New_Formula = ""
        Dim NewToken As String
        Dim token As String = ""
        Dim Case_y As String = ""

        While Pos < Len_formula
            Letra = Formula.Chars(Pos).ToString

            ' A digit or separator that starts outside a name is a numeric literal and is copied
            ' unchanged.
            If (Letra >= "0" And Letra <= "9" Or Letra = "," Or Letra = ".") And s = "" Then 'es un numero
                New_Formula = New_Formula & Letra
            Else
                If (Letra >= "0" And Letra <= "9" Or Letra = "," Or Letra = ".") And s <> "" Then 'es un numero y pertenece a una variable
                    If Not s.ToUpper = "TO" Then
                        s &= Letra
                    End If
                Else
                    'Aquí analizar case
                    If Letra = " " Then
                        s &= Letra
                    Else
                        If Letra <> "(" And Letra <> ")" And Letra <> "+" And Letra <> "-" And Letra <> "*" And Letra <> "%" And Letra <> "/" And Letra <> ";" Then
                            s &= Letra

                            ' This comparison is case-sensitive, unlike the function-name test
                            ' below. The text after SELECT is collected into token up to the ")"
                            ' at which cantidad_parentesis reports one more opening than closing
                            ' parenthesis, meaning the ")" that closes the first "(". For example,
                            ' "(x)" collects "(" and then "(x", stops at ")", and the line after
                            ' the loop appends that ")".
                            If s = "SELECT" Then
                                Pos = Pos + 1
                                Letra = Formula.Chars(Pos).ToString
                                While Pos < Formula.Length
                                    token &= Letra
                                    Pos = Pos + 1
                                    ' If the formula ends before a matching ")" is found, the last
                                    ' character collected is removed, and then the line after the
                                    ' loop adds Letra, the last character of the formula, back.
                                    If Pos = Formula.Length Then
                                        token = token.Remove(token.Length - 1, 1)
                                        Exit While
                                    End If
                                    Letra = Formula.Chars(Pos).ToString
                                    cantidad_parentesis(CantParenAbren, CantParenCierra, token)
                                    If Letra = ")" And CantParenAbren = CantParenCierra + 1 Then Exit While
                                End While
                                token &= Letra
                                ' The whole SELECT block is replaced by what Evaluar_Case writes
                                ' into Case_y. Pos is left on the closing ")", and the Pos + 1 at
                                ' the bottom of the loop steps past it.
                                Evaluar_Case(token, Case_y)
                                token = ""
                                New_Formula &= Case_y
                                s = ""
                            End If

                            ' Known function names are copied as they are and s is cleared, so the
                            ' "(" that follows is copied as a plain delimiter instead of being
                            ' looked up.
                            If UCase(s) = "ROUND" Or UCase(s) = "REDONDEAR" Or UCase(s) = "REDONDMAS" Or UCase(s) = "REDONDMENOS" Then
                                New_Formula &= s
                                s = ""
                            End If
                        Else

                            If s <> "" Then
                                'busco la variable
                                NewToken = 0
                                If s.StartsWith("[") Then
                                    Determina_Constante(s, NewToken)
                                Else
                                    ' A token starting with "{" names a spreadsheet cell.
                                    ' Obtener_Hoja_y_Celda splits it into a sheet and a cell, and
                                    ' utilsXls.GetCellValue supplies the value.
                                    If s.StartsWith("{") Then
                                        Dim pHoja As String
                                        Dim pCelda As String
                                        Call UtilidadesExcel.Obtener_Hoja_y_Celda(s, pHoja, pCelda)
                                        NewToken = utilsXls.GetCellValue(pHoja, pCelda)
                                    Else
                                        ' Recalculando selects the source of values: the controls
                                        ' on the form, or Determina_Valores_Resumen.
                                        If Recalculando = False Then
                                            Busca_Txt(Ctrl, s, NewToken)
                                        Else
                                            Determina_Valores_Resumen(s, NewToken)
                                        End If
                                    End If
                                End If
                                If (NewToken & "") = "" Then
                                    NewToken = 0
                                End If

                                If ResolviendoTemporales = True Then GoTo Sigue_Rutina
                                ' A repeated name raises 457, and Resume Next goes on at the label
                                ' below, so duplicates are still replaced but are recorded only
                                ' once.
                                Coleccion.Add(s, s)
Sigue_Rutina:
                                New_Formula &= NewToken & Letra 'concateno con el simbolo siguiente
                                s = "" 'vacío para armar uno nuevo
                            Else
                                New_Formula &= Letra
                            End If
                        End If
                    End If
                End If
            End If

            Pos = Pos + 1
        End While

        ' Resolves a final name that has no delimiter after it, in the same way as inside the
        ' loop.
        If s <> "" Then
            'busco la variable
            NewToken = 0

            If s.StartsWith("[") Then
                Determina_Constante(s, NewToken)
            Else
                If s.StartsWith("{") Then
                    Dim pHoja As String
                    Dim pCelda As String
                    Call UtilidadesExcel.Obtener_Hoja_y_Celda(s, pHoja, pCelda)
                    NewToken = utilsXls.GetCellValue(pHoja, pCelda)
                Else
                    If Recalculando = False Then
                        Busca_Txt(Ctrl, s, NewToken)
                    Else
                        Determina_Valores_Resumen(s, NewToken)
                    End If
                End If
            End If
            If (NewToken & "") = "" Then
                NewToken = 0
            End If

            New_Formula = New_Formula & NewToken

            If ResolviendoTemporales = True Then Exit Sub
            Coleccion.Add(s, s)


        End If
        Exit Sub
L0:
        ' Other errors are shown through Centrar_MsgBox with Titulo and set Estado to False. The
        ' sub ends with New_Formula holding only the part built before the error.
        If Err.Number <> 457 Then
            Titulo(1) = "Reemplazar Tokens Formula"
            Titulo(2) = Err.Number & "   " & Err.Description
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
            Estado = False
        Else
            Resume Next
        End If
    End Sub

    ''' <summary>
    ''' Replaces the tokens and evaluates the result directly, with no separator or function-name
    ''' conversion.
    ''' </summary>
    Public Function Evaluar_Formula_Old(ByVal Formula As String) As Double
        Dim newFormula As String
        If Formula Is Nothing Then Return 0.0
        Reemplazar_Tokens_Formula(Me, Formula, newFormula)
        Return utilsEvalXls.Evaluar(newFormula)
    End Function

    ''' <summary>
    ''' Replaces the tokens and then adapts the separators to ConfRegDecExcel. With ".", commas
    ''' become dots and semicolons become argument commas, so "ROUND(2,5;1)" becomes "ROUND(2.5,1)".
    ''' With ",", dots become commas.
    ''' </summary>
    Public Function Evaluar_Formula(ByVal Formula As String) As Double
        On Error GoTo L0
        If Formula Is Nothing Then Return 0.0
        Dim newFormula As String
        Reemplazar_Tokens_Formula(Me, Formula, newFormula)
        If ConfRegDecExcel = "," Then newFormula = newFormula.Replace(".", ",")
        If ConfRegDecExcel = "." Then
            newFormula = newFormula.Replace(",", ".")
            newFormula = newFormula.Replace(";", ",")
        End If

        ' Expands the short rounding names into the dotted function names that the evaluator
        ' receives. Neither name contains the other, so the order of the two replacements does not
        ' matter.
        newFormula = newFormula.Replace("REDONDMAS", "REDONDEAR.MAS")
        newFormula = newFormula.Replace("REDONDMENOS", "REDONDEAR.MENOS")

        Dim resultado As Double = utilsEvalXls.Evaluar(newFormula)

        ' The formula is evaluated a second time, wrapped in abs(...).
        Dim AbsResultado As Double = utilsEvalXls.Evaluar("abs(" & newFormula & ")")

        If AbsResultado < 0 Or IsNothing(AbsResultado) Then
            resultado = 0.0
        End If

        Return resultado
' On error the message is shown, Estado is set to False, and the function returns the Double
' default of 0.
L0:
        MsgBox("Error Evaluar Formula: " & vbCr & Err.Number & " " & Err.Description, MsgBoxStyle.Critical, "ERROR INESPERADO")
        Estado = False
    End Function

    ''' <summary>
    ''' Searches Ctrl's children for the control the user named Token. Children tagged GroupBox,
    ''' TabControl or TabPage are searched recursively. A TextBox matches on its AccessibleName,
    ''' trimmed and compared case-insensitively. Radio and Check controls match on NombreUser, read
    ''' from DatosControles by control Name, and give 1 when checked and 0 otherwise. If nothing
    ''' matches, NewToken is left unchanged.
    ''' </summary>
    Sub Busca_Txt(ByVal Ctrl As System.Windows.Forms.Control, ByVal Token As String, ByRef NewToken As String)
        On Error GoTo L0
        Dim i As Integer
        For i = 0 To Ctrl.Controls.Count - 1
            If Ctrl.Controls(i).Tag <> "GroupBox" And Ctrl.Controls(i).Tag <> "TabControl" And Ctrl.Controls(i).Tag <> "TabPage" Then
                Select Case Ctrl.Controls(i).Tag
                    Case "TextBox"
                        If UCase(Trim(Ctrl.Controls(i).AccessibleName)) = UCase(Trim(Token)) Then
                            ' A TextBox with an AccessibleDescription gets its value from
                            ' DatosTextAux instead of its Text. That value is formatted with
                            ' Decimales_Cantidad decimals, without parentheses for negatives and
                            ' without digit grouping.
                            If (Ctrl.Controls(i).AccessibleDescription & "") = "" Then
                                NewToken = Ctrl.Controls(i).Text
                                Exit For
                            Else
                                ItText = DatosTextAux.Item(Ctrl.Controls(i).AccessibleName)
                                NewToken = FormatNumber(ItText.Valor, Decimales_Cantidad, , TriState.False, TriState.False)
                                Exit For
                            End If
                        End If
                    ' Unlike the TextBox case, a Radio or Check match does not leave the loop, so
                    ' a later match, including one inside a nested container, overwrites NewToken.
                    Case "Radio"
                        Dim nom As String = Ctrl.Controls(i).Name
                        ItControles = DatosControles.Item(nom)
                        If UCase(Trim(ItControles.NombreUser)) = UCase(Trim(Token)) Then
                            If CType(Ctrl.Controls(i), System.Windows.Forms.RadioButton).Checked = True Then
                                NewToken = 1
                            Else
                                NewToken = 0
                            End If
                        End If
                    Case "Check"
                        Dim nom As String = Ctrl.Controls(i).Name
                        ItControles = DatosControles.Item(nom)
                        If UCase(Trim(ItControles.NombreUser)) = UCase(Trim(Token)) Then
                            If CType(Ctrl.Controls(i), System.Windows.Forms.CheckBox).Checked = True Then
                                NewToken = 1
                            Else
                                NewToken = 0
                            End If
                        End If
                End Select

            Else
                Busca_Txt(Ctrl.Controls(i), Token, NewToken)
            End If
        Next
        Exit Sub
L0:
        MsgBox("Error Busca Txt: " & vbCr & Err.Number & " " & Err.Description, MsgBoxStyle.Critical, "ERROR INESPERADO")
        Estado = False
    End Sub

    Private Sub BarButtonItem1_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnGenerar.ItemClick

        ' Runs the generation in order: Verifica_MultiSelect, clearing numGenSinGenerar,
        ' Numeros_Generadores only when a spreadsheet is linked, and then GeneraMatrizResumen.
        Verifica_MultiSelect()
        numGenSinGenerar = False
        If tieneExcelAsociado Then Numeros_Generadores()
        GeneraMatrizResumen()
    End Sub

    Private Sub BarStaticItem3_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarStaticItem3.ItemClick
        ' Ensamblado chooses between the two ways of generating the obra.
        If Ensamblado = False Then
            Generar_Obra()
        Else
            Generar_Obra_Ensamblado()
        End If
    End Sub

    Private Sub BarStaticItem4_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarStaticItem4.ItemClick
        barPrincipal.Visible = True
    End Sub

    ''' <summary>
    ''' Adds one formatted row to TBlResumen. Price and amount use Decimales_Precio, quantity uses
    ''' Decimales_Cantidad, negatives keep a minus sign, and Prefijo is padded to two digits, so 3
    ''' becomes "03". A non-numeric Precio, Cantidad or Importe makes FormatNumber throw before
    ''' Rows.Add, so no row is added. The error is shown and Estado is set to False.
    ''' </summary>
    Sub Confeccionar_Resumen(ByVal Insumo As String, ByVal Descripcion As String, ByVal Unidad As String, ByVal Precio As String, ByVal Cantidad As String, ByVal Importe As String, ByVal Formula As String, ByVal clavenum As Long, ByVal Comentario As String, ByVal Prefijo As Integer, ByVal UnidadFor As String, ByVal FormatoCo As String)
        Try
            Dim NewRow As DataRow = TBlResumen.NewRow

            NewRow.Item("Clave") = Trim(Insumo)
            NewRow.Item("Descripcio") = Descripcion
            NewRow.Item("Unidad") = Trim(Unidad)
            NewRow.Item("Precio") = FormatNumber(Precio, Decimales_Precio, , TriState.False)
            NewRow.Item("Cantidad") = FormatNumber(Cantidad, Decimales_Cantidad, , TriState.False)
            NewRow.Item("Importe") = FormatNumber(Importe, Decimales_Precio, , TriState.False)
            NewRow.Item("Formula") = Trim(Formula)
            NewRow.Item("clavenum") = Trim(clavenum)
            NewRow.Item("Comentario") = Trim(Comentario)
            NewRow.Item("Prefijo") = Format(Prefijo, "00")
            NewRow.Item("UnidadFor") = Trim(UnidadFor)
            NewRow.Item("FormatoCo") = Trim(FormatoCo)

            TBlResumen.Rows.Add(NewRow)

        Catch ex As Exception
            Estado = False
            MsgBox("Cofeccionar Resumen: " & vbCr & ex.ToString, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

#End Region

#Region "Los Controles"
#End Region

End Class
