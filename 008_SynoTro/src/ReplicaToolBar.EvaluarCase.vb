' Evaluates CASE-style formula text, paints owner-drawn combo items, reads percentages and the
' principal volume from nested form controls, adds assembly rows built from column arrays, and
' opens matrices linked to buttons. Evaluar_Case checks the syntax through Verificar_Case_Nuevo,
' evaluates the condition through Evaluar_Condicion, and then walks alternating option and result
' segments to choose a value. The control walkers recurse into controls tagged GroupBox, TabPage
' or TabControl and read DatosControles records keyed by control name. Most methods report
' failures through the shared Titulo, mensaje and Opcion fields and a message box instead of
' raising them, and several methods write shared fields such as ItControles, Estado, CostoTotal,
' KeyKpt and VolPriNum as side effects.
Imports System.Data.SqlServerCe
Imports System.Drawing
Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop
Imports FoxPro
Partial Public Class ReplicaToolBar
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Evalua case para la funcion Evaluar Formula
    ''' </summary>
    ''' <param name="formula"> Formula de entrada </param>
    ''' <param name="valorcase"> Valor de retorno del CASE </param>
    Private Sub Evaluar_Case(ByVal Formula As String, ByRef valorcase As String)

        ' Any runtime error jumps to etiq, which shows its number and description; valorcase then
        ' keeps whatever value it had when the error happened.
        On Error GoTo etiq
        Dim f As Integer
        Dim letra, Cas_Cond, Cas_Var As String
        Dim i As Integer
        Dim test As Boolean
        Dim Act_Cond, Else_Encontro As Boolean
        Dim Cas_Formula As String
        Dim Hay_Cond_Verdadera As Boolean
        Dim cont1, cont2 As Integer
        Dim fexp As String = ""

        f = Formula.Length

        Cas_Formula = Formula
        Hay_Cond_Verdadera = False

        ' The syntax check runs before any parsing, and fexp is passed by reference but not read
        ' afterwards. On failure valorcase becomes "0", because the integer 0 is converted to
        ' String.
        If Not Verificar_Case_Nuevo(Cas_Formula, 0, fexp) Then

            valorcase = 0

            Titulo(1) = "No Se puede evaluar la formula : SELECT" & formula
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, 16, "ERROR INESPERADO")

            Exit Sub

        End If

        ' i has not been assigned yet, so it is 0 and parsing starts at the first character. The
        ' expected shape is "(", the condition up to ":", and then alternating option and result
        ' segments.
        letra = Formula(i).ToString
        i = i + 1

        If letra = "(" Then
            letra = Formula(i).ToString
            i = i + 1

            ' Collects the condition text between the opening "(" and the first ":". The colon is
            ' consumed but not kept, and without a colon the loop stops at the end of the text.
            Do While letra <> ":" And i < f
                Cas_Cond = Cas_Cond & letra
                letra = Formula(i).ToString
                i = i + 1
            Loop

            ' The condition is replaced by its evaluated result, so Opcion_Verdadera later
            ' compares each option against that value, not against the expression text.
            Evaluar_Condicion(Cas_Cond, Cas_Cond)

            ' Act_Cond True means the next characters belong to an option and False means they
            ' belong to a result; test tracks whether the current segment is still open.
            Act_Cond = True
            letra = Formula(i).ToString
            i = i + 1
            test = True

            ' Each character is fetched one pass ahead, so the character at index f-1 is fetched
            ' on the last pass but never handled inside the loop; it is checked after the loop.
            Do While i < f
                ' Option mode drops a leading "(", closes the option at ";" while test is True and
                ' hands it to Opcion_Verdadera, and appends every other character, including ")".
                If Act_Cond Then
                    If letra = "(" Then
                        letra = Formula(i).ToString
                        i = i + 1
                        test = True
                    End If

                    If letra = ";" And test = True Then
                        If Cas_Var = "(ELSE)" Then
                            Else_Encontro = True
                        End If

                        ' Hay_Cond_Verdadera is never reset once set, so the result that follows
                        ' the first matching option is returned at the next balanced ";".
                        If Opcion_Verdadera(Cas_Cond, Cas_Var) Then
                            Hay_Cond_Verdadera = True
                        End If
                        Cas_Var = ""
                        Act_Cond = False
                    Else
                        Cas_Var = Cas_Var & letra
                    End If
                Else
                    ' Cantidad_Parentesis is rerun on the result text gathered so far, and only
                    ' when cont1 equals cont2 do ";" and ")" end the segment; otherwise they
                    ' become part of the result.
                    Cantidad_Parentesis(cont1, cont2, Cas_Var)
                    If letra = ";" And test = False And cont1 = cont2 Then

                        ' After a matching option, the result gets its tokens replaced and is
                        ' returned at once; otherwise it is discarded and parsing goes back to
                        ' option mode.
                        If Hay_Cond_Verdadera Then
                            Reemplazar_Tokens_Formula(Me, Cas_Var, valorcase)
                            Exit Sub
                        End If
                        Cas_Var = ""
                        Act_Cond = True
                    Else
                        ' A ")" at the balanced level ends the result segment without being
                        ' appended, and test False lets the following ";" close it.
                        If letra = ")" And cont1 = cont2 Then
                            test = False
                        Else
                            Cas_Var = Cas_Var & letra
                        End If
                    End If
                End If

                letra = Formula(i).ToString
                i = i + 1
            Loop

            ' Reached only when no result was returned inside the loop. The last result text is
            ' returned without token replacement if an ELSE option or a matching option was seen,
            ' otherwise "0"; if the final character is not ")", valorcase is left unchanged.
            If letra = ")" Then
                If Else_Encontro Then
                    valorcase = Cas_Var
                Else
                    If Hay_Cond_Verdadera Then
                        valorcase = Cas_Var
                    Else
                        valorcase = 0
                    End If
                End If
            End If

        End If

        Exit Sub

etiq:
        Dim ErrNum As Integer
        ErrNum = Err.Number

        Titulo(1) = "Evaluar Case"
        Titulo(2) = Err.Number & "   " & Err.Description

        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, 16, "ERROR INESPERADO")

    End Sub

    ''' <summary>
    ''' Evalua condicion para la funcion Evaluar Formula
    ''' </summary>
    ''' <param name="condicion"> Condicion a evaluar</param>
    ''' <param name="resultado"> Resultado de la condicion </param>
    Private Sub Evaluar_Condicion(ByVal condicion As String, ByRef resultado As String)

        ' Tokens are replaced first, and then every separator is turned into ConfRegDec: with ","
        ' the text "1.5+2" becomes "1,5+2", and with "." every comma becomes a dot, including
        ' commas that separate arguments.
        Dim formula As String

        Reemplazar_Tokens_Formula(Me, condicion, formula)

        If ConfRegDec = "." Then
            formula = formula.Replace(",", ".")
        End If
        If ConfRegDec = "," Then
            formula = formula.Replace(".", ",")
        End If
        ' resultado receives whatever utilsEvalXls.Evaluar returns, converted to String.
        resultado = utilsEvalXls.Evaluar(formula)

    End Sub

    ''' <summary>
    ''' Delegates to a new Expresion instance, passing i and Fexp by reference so that the callee's
    ''' changes reach the caller. After a runtime error the message is shown and the function ends
    ''' without Return, so it yields False.
    ''' </summary>
    Private Function Verificar_Case_Nuevo(ByVal Formula As String, ByRef i As Integer, ByRef Fexp As String) As Boolean

        On Error GoTo err_Verificar_Case
        Dim Expresión_Global As New Expresion

        If Not Expresión_Global.Verificar_Case_Nuevo(Formula, i, Fexp) Then

            Return False

        End If

        Return True
err_Verificar_Case:
        Dim ErrNum As Integer
        ErrNum = Err.Number

        Titulo(1) = "Verificar Case"
        Titulo(2) = Err.Number & "   " & Err.Description

        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, 16, "ERROR INESPERADO")

    End Function


    ''' <summary>
    ''' Owner-draw handler for combo items. The colours come from the combo's ForeColor and
    ''' BackColor, and the text alignment comes from its DatosControles record.
    ''' </summary>
    Public Sub ComboBox__DrawItem(sender As Object, e As DrawItemEventArgs)
        On Error GoTo sale

        Dim colorletra As Color
        Dim colorfondo As Color

        Dim colorcombo As Brush
        Dim colorlista As Brush

        Dim seleccionado As Boolean
        Dim editable As Boolean

        Dim itemTXT As String

        Dim nombrecombo As String

        nombrecombo = CType(sender, ComboBox).Name
        colorletra = CType(sender, ComboBox).ForeColor
        colorfondo = CType(sender, ComboBox).BackColor

        colorcombo = New SolidBrush(colorletra)
        colorlista = New SolidBrush(colorfondo)

        Dim g As Graphics = e.Graphics
        Dim forecolor As Brush = SystemBrushes.HighlightText
        Dim backcolor As Brush
        Dim rectangulo As Rectangle

        ' A selected item outside the edit area gets a highlight fill inset by one pixel and white
        ' text; every other case fills the full bounds with BackColor and draws the text in
        ' ForeColor.
        seleccionado = (e.State And DrawItemState.Selected) <> 0
        editable = (e.State And DrawItemState.ComboBoxEdit) <> 0

        Dim string_format As New StringFormat()
        Dim stringbounds As RectangleF

        stringbounds = e.Bounds
        rectangulo = e.Bounds
        rectangulo.Inflate(-1, -1)

        If (seleccionado) And Not (editable) Then
            backcolor = SystemBrushes.Highlight
            g.FillRectangle(backcolor, rectangulo)
        Else
            backcolor = colorlista
            g.FillRectangle(backcolor, e.Bounds)
        End If

        forecolor = Nothing
        backcolor = Nothing
        rectangulo = Nothing

        ' Index -1 means there is no item to draw, so an empty string is drawn while the
        ' background is still painted.
        If e.Index <> -1 Then
            itemTXT = CType(sender, ComboBox).Items(e.Index).ToString
        Else
            itemTXT = ""
        End If

        Dim Alinear As String
        ' The Alinear values "Izquierda", "Centro" and "Derecha" map to Near, Center and Far; any
        ' other value, including an empty one, aligns to the left.
        Dim DatosCombo As DatosControlesItems = DatosControles(nombrecombo)
        Alinear = DatosCombo.Alinear

        Select Case Alinear
            Case "Izquierda"
                string_format.Alignment = StringAlignment.Near
            Case "Centro"
                string_format.Alignment = StringAlignment.Center
            Case "Derecha"
                string_format.Alignment = StringAlignment.Far
            Case Else
                string_format.Alignment = StringAlignment.Near
        End Select

        If (seleccionado) And Not (editable) Then
            g.DrawString(itemTXT, CType(sender, ComboBox).Font, Brushes.White, stringbounds, string_format)
        Else
            g.DrawString(itemTXT, CType(sender, ComboBox).Font, colorcombo, stringbounds, string_format)
        End If
        colorcombo.Dispose()
        colorlista.Dispose()
        string_format.Dispose()
        Exit Sub

sale:
        ' Error 5 is swallowed silently, and every other error shows its description.
        Select Case Err.Number
            Case 5
                ' El error 5 se ignora
            Case Else
                Titulo(1) = "ComboBox__DrawItem"
                Titulo(2) = Err.Description
                mensaje = Centrar_MsgBox(Titulo, 2)
                Opcion = MsgBox(mensaje, 16, "ERROR INESPERADO")
        End Select
    End Sub

    ''' <summary>
    ''' Determina los porcentajes a aplicar de un opcionario especial como Mampostería, Tabiques o techumbre
    ''' </summary>

    Private Sub Aplicar_Porcentajes()

        Dim ruta As String
        Dim flujo As Stream
        Dim lector As StreamReader
        Dim linea, nombre, valorTexto As String
        Dim porcentaje As Double
        Dim posicion As Integer
        Dim total As Double
        Dim hoja, celda As String
        Dim baseCalculo, resultado As Double
        Dim encontrado As Boolean

        Try


        Catch ex As Exception
            Titulo(1) = "Aplicar_Porcentajes"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, 16, "ERROR INESPERADO")
        End Try
    End Sub

    ''' <summary>
    ''' Recorre un control determinando su valor de acuerdo al comboBox al que se hace referencia
    ''' </summary>
    ''' <param name="ctrl">Tab, grupo o pestaña con lista de controles</param>
    ''' <param name="determinadoPor">Nombre del comboBox sobre el que se realiza el calculo</param>
    Private Function DeterminaPorcentaje(ByVal ctrl As Control, ByVal determinadoPor As String) As Double

        Dim Ctrls As Control
        Dim valor As Double

        For Each Ctrls In ctrl.Controls
            ' Only controls tagged "Porcentaje" whose NombreUser matches are read. If none matches
            ' here or in nested containers, the result is 0.
            If Ctrls.Tag = "Porcentaje" Then
                ItControles = DatosControles(Ctrls.Name)
                ' Appending "" makes Nothing on either side compare as an empty string.
                If CStr(ItControles.NombreUser & "") = CStr(determinadoPor & "") Then
                    valor = DeterminaPtjItem(CType(Ctrls, ComboBox))
                    Exit For
                End If
            ElseIf Ctrls.Tag = "GroupBox" Or Ctrls.Tag = "TabPage" Or Ctrls.Tag = "TabControl" Then
                ' A nested search that returns 0 does not stop the loop, so a matching combo whose
                ' item gives 0 looks the same as no match, and the search goes on through later
                ' siblings.
                valor = DeterminaPorcentaje(Ctrls, determinadoPor)
                If valor <> 0 Then Exit For
            End If
        Next

        Return valor
    End Function

    ''' <summary>
    ''' Recupera el valor del opcionario cuyo nombre se pasa como parámetro
    ''' </summary>
    ''' <param name="combo">Combobox que se desea buscar</param>
    ''' <returns>El porcentaje del item seleccionado del combo</returns>
    Private Function DeterminaPtjItem(ByVal combo As ComboBox) As Double

        Dim valoritem As String
        Dim PosItem As Integer

        ' SelectedIndex is -1 when nothing is selected, and it is passed on unchanged to the
        ' lookup.
        PosItem = combo.SelectedIndex

        ' Reads the "Formula" value stored for this combo and position. Nothing yields 0, while
        ' text that CDbl cannot convert raises an error to the caller.
        valoritem = ResumenMatriz.ObtieneValorGenio(combo.Name, PosItem, "Formula")

        If Not IsNothing(valoritem) Then
            Return CDbl(valoritem)
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Recalcula para una matriz, en estado activo, el volumen principal para las pestañas con planillas intermedias
    ''' </summary>
    ''' <param name="Ctrl">Conjunto de controles a evaluar</param>
    ''' <remarks></remarks>
    Public Sub RecalculaVolPriIntermedia(ByVal Ctrl As System.Windows.Forms.Control.ControlCollection)

        Dim contador As Integer

        Try
            ' Depth-first walk in which each TextBox whose trimmed, upper-cased AccessibleName
            ' equals VolPri overwrites the shared VolPriNum, so with several matches the last one
            ' visited wins.
            For contador = 0 To Ctrl.Count - 1
                If Ctrl(contador).Tag = "TextBox" Then
                    If Not IsNothing(VolPri) Then
                        If Trim(Ctrl(contador).AccessibleName.ToUpper) & "" = Trim(VolPri.ToUpper & "") Then
                            ' An empty box falls back to the stored Valor in DatosTextAux under
                            ' the same AccessibleName.
                            If Ctrl(contador).Text & "" <> "" Then
                                VolPriNum = CDbl(Ctrl(contador).Text)
                            Else
                                Dim DatosTexto As DatosTextItems = DatosTextAux(Ctrl(contador).AccessibleName)
                                VolPriNum = CDbl(DatosTexto.Valor)
                            End If
                        End If
                    End If

                End If

                If Ctrl(contador).Tag = "GroupBox" Or Ctrl(contador).Tag = "TabControl" Or Ctrl(contador).Tag = "TabPage" Then
                    RecalculaVolPriIntermedia(Ctrl(contador).Controls)
                End If
            Next
        Catch ex As Exception
            Titulo(1) = "RecalculaVolPriIntermedia"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, 16, "ERROR INESPERADO")
        End Try

    End Sub

    Private Sub ArmaHPDesdeExcel(ByVal Cn As SqlCeConnection, ByVal Cmd As SqlCeCommand)

    End Sub

    Public Sub Completar_Ensamblado_HPExcel(Obra As String, Directorio As String, ByRef arrColumnas() As String, ByRef CambiaDir As Integer)

        ' Error 9 (subscript out of range) continues with the next statement; any other error
        ' shows a message, sets Estado to False and leaves.
        On Error GoTo err_Completar_Ensamblado
        Dim NombreTablaP As String
        Dim Nueva As Boolean
        Dim TipoFila, TipoItem, ItemRecuHP As String
        Dim Resto_Items, Columna_H As String
        Dim Cantidad_Ppal, Subtotal, Precio As Double
        Dim Columna_Ppal, Columna_Pre_Id, Columna_Pre_IdUni, Columna_Pre_IdPad As String
        Dim control As Control
        Dim Dir_Matriz_EnH As String


        ' arrColumnas is read from index 1 to 12, and index 0 is unused. When entries 7, 8 or 12
        ' are Nothing, they default to a quantity of 1, a price of 0 and a subtotal of 0.
        Columna_Ppal = arrColumnas(1) & ""
        TipoFila = arrColumnas(2) & ""
        Columna_H = arrColumnas(3) & ""
        TipoItem = arrColumnas(4) & ""
        Resto_Items = (arrColumnas(5) & "").TrimStart
        ItemRecuHP = arrColumnas(6) & ""
        If Not IsNothing(arrColumnas(7)) Then
            Cantidad_Ppal = CDbl(arrColumnas(7) & "")
        Else
            Cantidad_Ppal = 1
        End If
        If Not IsNothing(arrColumnas(8)) Then
            Precio = CDbl(arrColumnas(8) & "")
        Else
            Precio = 0
        End If

        Columna_Pre_Id = arrColumnas(9) & ""
        Columna_Pre_IdUni = arrColumnas(10) & ""
        Columna_Pre_IdPad = arrColumnas(11) & ""
        If Not IsNothing(arrColumnas(12)) Then
            Subtotal = CDbl(arrColumnas(12) & "")
        Else
            Subtotal = 0
        End If

        ' A key found in coleccionMatricesConClave sends the row to a subsidiary matrix. Its .sub
        ' path is built from DirectorioMatrices and NombreUser, its formula comes from
        ' AccessibleDescription, and the Pre_* shared ids are set before the call; a non-numeric
        ' id makes CInt fail into the handler.
        If coleccionMatricesConClave.Contains(Columna_H) Then
            control = CType(coleccionMatricesConClave.Item(Columna_H), Control)

            ItControles = DatosControles(control.Name)

            Dir_Matriz_EnH = DirectorioMatrices & "\" & ItControles.NombreUser & ".sub"
            Formula_Global = control.AccessibleDescription
            Pre_Id = CInt(Columna_Pre_Id)
            Pre_IdUni = CInt(Columna_Pre_IdUni)
            Pre_Nivel = CInt(Columna_Ppal)
            Pre_IdPad = CInt(Columna_Pre_IdPad)

            Completar_Ensamblado_Subsidiario(ItControles.NombreUser, Dir_Matriz_EnH, Formula_Global, CambiaDir, ItControles.Comentario, ItControles.FormatoCo, ItControles.Unidad)

        Else
            ' TipoItem "-" marks a title row, and any other value is treated as a resource line
            ' priced from the FoxPro source.
            If TipoItem <> "-" Then
                ' The connection is reopened only when the work differs from Ultima_Obra, and an
                ' open connection is closed first unless Ultima_Obra is empty. If Nueva comes back
                ' False, BuscarEnCUC runs, the method stops when Estado is False, and otherwise
                ' the open is retried.
                If Obra <> Ultima_Obra Then
                    If Ultima_Obra <> "" Then
                        If CnOrigen.State <> 0 Then
                            CnOrigen.Close()
                        End If
                    End If
                    Nueva = True

                    Conexiones_Fox.Fox_Conexion_Nueva(Directorio, CnOrigen, Nueva)
                    If Not Nueva Then
                        BuscarEnCUC(Obra, Directorio, Columna_H, CambiaDir)
                        If Not Estado Then
                            Exit Sub
                        End If

                        Conexiones_Fox.Fox_Conexion_Nueva(Directorio, CnOrigen, Nueva)
                    End If
                End If

                NombreTablaP = "SYNOTRO"
                Recuperar_Insumo_P(Columna_H, Obra, CnOrigen, DsOrigen, Estado)

                ' A missing resource is only reported: no rows are added and CostoTotal is
                ' unchanged.
                If DsOrigen.Tables("TablaP").Rows.Count = 0 Then
                    Titulo(1) = "No Existe el Recurso " & Columna_H
                    Titulo(2) = "En la Obra " & Obra
                    mensaje = Centrar_MsgBox(Titulo, 2)
                    Opcion = MsgBox(mensaje, 16, "RECURSO INEXISTENTE")
                Else
                    ' Example: a price of 1000.456 with Decimales_Precio 2 becomes 1000.46, and a
                    ' quantity of 1.5 with Decimales_Cantidad 2 stays 1.5, so Subtotal is 1500.69
                    ' and is added to CostoTotal. FormatNumber is called without digit grouping so
                    ' that its text converts back to Double.
                    Precio = CDbl(DsOrigen.Tables(0).Rows(0).Item("Precio"))
                    Precio = Math.Round(Precio, Decimales_Precio)

                    Cantidad_Ppal = FormatNumber(Cantidad_Ppal, Decimales_Cantidad, , TriState.False, TriState.False)

                    Precio = FormatNumber(Precio, Decimales_Precio, , TriState.False, TriState.False)
                    Subtotal = Cantidad_Ppal * Precio

                    CostoTotal = CostoTotal + Subtotal

                    ' Both are reset before Copiar_Insumo, which may change KeyKpt; any value
                    ' other than -1 makes the concept keyed "#TEMPO" & KeyKpt instead of by the
                    ' resource code.
                    Iteraciones = 0
                    KeyKpt = -1

                    ' A zero quantity skips the copy, the concept and the summary row; its
                    ' subtotal of 0 has already been added to CostoTotal.
                    If Cantidad_Ppal <> 0 Then

                        Copiar_Insumo(DsOrigen.Tables("TablaP"), DestP, DestF, DestJ, Columna_H, Obra, CnOrigen)

                        If KeyKpt = -1 Then
                            Nuevo_Concepto_En_F(DestF, TablaF, NombreTablaP, Resto_Items, Columna_H, 32, Cantidad_Ppal)
                        Else
                            Nuevo_Concepto_En_F(DestF, TablaF, NombreTablaP, Resto_Items, "#TEMPO" & KeyKpt, 32, Cantidad_Ppal)
                        End If

                        'Mientras no calculo la cantidad total sigo igual
                        Completar_Tabla_1(Dest1, Columna_Pre_Id, Columna_Pre_IdUni, 0, Columna_Ppal, Columna_Pre_IdPad, "-", Columna_H, Cantidad_Ppal)

                        Confeccionar_Resumen_Ensamblados("Concepto", Columna_H, "", Resto_Items, ItemRecuHP, CStr(Cantidad_Ppal), CStr(Precio), CStr(Subtotal), Columna_Pre_Id, Columna_Pre_IdUni, Columna_Pre_IdPad, Columna_Ppal, "", "", "", "", "", "")
                    End If
                End If
            Else 'Titulo
                ' A title row writes "1" and "+" to table 1 with no resource key, adds an entry to
                ' table A, and passes TipoFila, TipoItem and the column-12 subtotal to the
                ' summary.
                Completar_Tabla_1(Dest1, Columna_Pre_Id, Columna_Pre_IdUni, "1", Columna_Ppal, Columna_Pre_IdPad, "+", "", Cantidad_Ppal)
                Completar_Tabla_A(DestA, Columna_Pre_IdUni, Resto_Items, Columna_H)

                Confeccionar_Resumen_Ensamblados(TipoFila, Columna_H, TipoItem, Resto_Items, ItemRecuHP, CStr(Cantidad_Ppal), CStr(Precio), CStr(Subtotal), Columna_Pre_Id, Columna_Pre_IdUni, Columna_Pre_IdPad, Columna_Ppal, "", "", "", "", "", "")

            End If
        End If


        Exit Sub

err_Completar_Ensamblado:
        Select Case Err.Number
            Case 9

                Resume Next
            Case Else

                Titulo(1) = "Error Completar Ensamblado HP Excel"
                Titulo(2) = Err.Number & "  " & Err.Description

                mensaje = Centrar_MsgBox(Titulo, 2)
                Opcion = MsgBox(mensaje, 16, "ERROR INESPERADO")
                Estado = False
                Exit Sub
        End Select
    End Sub
 
    Public Sub Button_Click(sender As Object, e As EventArgs)

        Dim Hoja, Cel As String

        On Error GoTo etq

        ' A control tagged "Button" opens its linked matrix, first resolving the subsidiary
        ' quantity named in AccessibleDescription or setting cantidadSub to 1 when that is empty.
        ' Any other sender shows the sheet and cell taken from SalidaXLS.
        If DirectCast(sender, Control).Tag = "Button" Then
            Dim nomSub As String = DirectCast(sender, Control).AccessibleDescription & ""
            If nomSub & "" <> "" Then
                ResuelveCantidadSubsidiaria(nomSub)
            Else
                cantidadSub = 1
            End If
            LlamadaMatriz(DirectCast(sender, Control).Name)
            Exit Sub

        Else
            ItControles = DatosControles(DirectCast(sender, Control).Name)

            UtilidadesExcel.Obtener_Hoja_y_Celda(ItControles.SalidaXLS, Hoja, Cel)
            utilsXls.ShowXls(Hoja, Cel)
            Exit Sub
        End If

etq:
        Titulo(1) = "Button_Click: "
        Titulo(2) = Err.Number & "  " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, 16, "ERROR INESPERADO")
    End Sub

    ''' <summary> Llama a la matriz guardada en el propio libro  </summary>
    ''' <param name="clave"></param>
    Public Sub LlamadaMatriz(ByVal clave As String)
        Dim nombre_Matriz As String
        ' An empty LinkMatriz does nothing.
        ItControles = DatosControles(clave)
        If ItControles.LinkMatriz & "" = "" Then
            Exit Sub
        End If
        ' NombreSubsidiario is set before the path is checked, so it keeps the new name even when
        ' the matrix is not found.
        NombreSubsidiario = (ItControles.NombreUser & "")

        ' With ImgItems "SI" the link is placed under DirectorioMatrices. Path.Combine returns its
        ' second argument unchanged when that argument is rooted, so an absolute
        ' DirectorioMatrices overrides rutaInicioMatricesEbook.
        If ItControles.ImgItems & "" = "SI" Then
            nombre_Matriz = DirectorioMatrices & "\" & ItControles.LinkMatriz & ""
        Else
            nombre_Matriz = ItControles.LinkMatriz & ""
        End If
        nombre_Matriz = IO.Path.Combine(rutaInicioMatricesEbook, nombre_Matriz)
        ' The matrix is a directory. If it is missing, the Spanish and English program-files
        ' folder names are swapped once and the check is retried.
        If Directory.Exists(nombre_Matriz) Then
            AbrirMatriz(nombre_Matriz)
        Else
            ' no me importa la extension del archivo, sólo la ruta.
            If nombre_Matriz.Contains("Archivos de programa") Then
                nombre_Matriz = nombre_Matriz.Replace("Archivos de programa", "Program Files")
            Else : nombre_Matriz = nombre_Matriz.Replace("Program Files", "Archivos de programa")
            End If
            If Directory.Exists(nombre_Matriz) Then
                AbrirMatriz(nombre_Matriz)
            Else
                Dim nombreLibro As String = ObtenerNombreMatriz(nombre_Matriz)
                Titulo(1) = "No existe la matriz  " & nombreLibro
                ' The directory is shown by removing every occurrence of the matrix name from the
                ' path text.
                Titulo(2) = "En el directorio  " & nombre_Matriz.Replace(nombreLibro, "")
                mensaje = Centrar_MsgBox(Titulo, 2)
                Opcion = MsgBox(mensaje, 16, "Abrir matriz asociada")
                Exit Sub
            End If
        End If
        ' Reached only after AbrirMatriz has been called on a directory that exists.
        Verifica_MultiSelect()
    End Sub



End Class
