' Reads Excel's country code to switch the thread culture, centres multi-line message text,
' appends errors to a log file, and rewrites formula strings by substituting variable and constant
' values. RemplazarVariables drives the formula path. It tokenises the text, sends bracketed
' tokens to Determina_Constante, which reads the constant table and may pull a worksheet cell, and
' sends other tokens to BuscarVariable's name/value table. The Recorrer routines walk a form's
' control tree by Tag to fill combo lists, and the "[...]" names they build match the bracket form
' that RemplazarVariables treats as a constant token. Several routines leave their results in
' module-level state such as Titulo, mensaje, Opcion, ItCttes, ItControles and the culture flags.
Imports System.Globalization
Imports System.Threading
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository

Partial Public Module Variables_Globales

    ''' <summary>
    ''' Starts an Excel instance through COM, reads its country code and maps it to a language label
    ''' in Titulo. When the code is 1, it switches the current thread to en-US; OldConfReg keeps the
    ''' previous culture and CambioConfReg flags that it was changed. Excel is quit on both the
    ''' normal and the error path.
    ''' </summary>
    Private Sub Verifica_Idioma_Excel()
        On Error GoTo ErrProcedure

        Dim ObjApp As Microsoft.Office.Interop.Excel.Application, idioma As Object, l As String
        idioma = 0
        ObjApp = CreateObject("Excel.Application")

        ' idioma holds the country code as an Object; any code not listed falls to Case Else and
        ' gets the unknown-language label.
        idioma = ObjApp.International(Microsoft.Office.Interop.Excel.XlApplicationInternational.xlCountryCode)
        Select Case idioma

            Case 1 ' 001 USA
                l = "Ingles"
            Case 42 'Checo
                l = "Checo"
            Case 45 ' 045 Dinamarca
                l = "Danes"
            Case 31 '031 Holanda
                l = "Holandes"
            Case 98 '098 Irán
                l = "Irani"
            Case 358 '358 Finlandia
                l = "Fines"
            Case 33 '033 Francia
                l = "Frances"
            Case 49 '049 Alemania
                l = "Aleman"
            Case 30 '030 Grecia
                l = "Griego"
            Case 972 '972 Israel
                l = "Hebreo"
            Case 36 '036 Hungria
                l = "Hungaro"
            Case 91 '091 India
                l = "Indio"
            Case 39 '039 Italia
                l = "Italiano"
            Case 81 '081 Japón
                l = "Japones"
            Case 82 '082 Corea
                l = "Koreano"
            Case 47 '047 Noruega
                l = "Noruego"
            Case 48 '048 Polonia
                l = "Polaco"
            Case 55 '055 Portugal (Brasil)
                l = "Portugues (Brasil)"
            Case 351 '351 Portugal
                l = "Portugues (Portugal)"
            Case 7 '007 Rusia
                l = "Ruso"
            Case 86 '086 Rep.Pop.China
                l = "Chino (Rep. Pop. China)"
            Case 34 '034 España
                l = "Español"
            Case 46 '046 Suecia
                l = "Sueco"
            Case 66 '066 Tailandia
                l = "Tailandes"
            Case 886 ' 886 Taiwan
                l = "Chino (Taiwan)"
            Case 90 ' 090 Turquía
                l = "Turco"
            Case 92 ' 092 Pakistan
                l = "Pakistani"
            Case 84 ' 084 Viet Nam
                l = "Vietnamita"
            Case Else
                l = "Idioma Desconocido"
        End Select
        Titulo(1) = "Idioma de Excel: " & l
        Titulo(2) = " Pais: " & idioma
        ' Centres the two lines into mensaje; this path shows no message box.
        mensaje = Centrar_MsgBox(Titulo, 2)

        If idioma = 1 Then
            OldConfReg = Thread.CurrentThread.CurrentCulture
            Thread.CurrentThread.CurrentCulture = CultureInfo.CreateSpecificCulture("en-US")
            CambioConfReg = True
        End If

        ObjApp.Quit()
        ObjApp = Nothing
        GC.Collect()

        Exit Sub

ErrProcedure:
        ' The error number described by the comment gets the same en-US culture switch as the US
        ' case, instead of an error report.
        If Err.Number <> 32792 Then 'El cuadro de diálogo al que se hace referencia está en otro idioma
            Titulo(1) = "Verificar Idioma Excel"
            Titulo(2) = CStr(Err.Number) & "  " & Err.Description
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        Else
            OldConfReg = Thread.CurrentThread.CurrentCulture
            Thread.CurrentThread.CurrentCulture = CultureInfo.CreateSpecificCulture("en-US")
            CambioConfReg = True
        End If
        ' Reached only from the error handler, so Excel is released whichever statement failed.
        Liberar_Excel(ObjApp)
    End Sub

    ''' <summary>
    ''' ByRef so the caller's variable is cleared too. Quit failures are swallowed because the
    ''' instance may already be gone, and GC.Collect lets the COM wrapper be released.
    ''' </summary>
    Private Sub Liberar_Excel(ByRef ObjApp As Microsoft.Office.Interop.Excel.Application)
        Try
            If ObjApp IsNot Nothing Then ObjApp.Quit()
        Catch
        End Try
        ObjApp = Nothing
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Removes from the last index down because Collection indices are 1-based and shift after each
    ''' Remove; on an empty collection the loop does not run.
    ''' </summary>
    Public Sub Limpiar_Coleccion(ByRef coleccion As Collection)
        Dim i As Integer
        For i = coleccion.Count To 1 Step -1
            coleccion.Remove(i)
        Next
    End Sub

    ''' <summary>
    ''' Tries every start position i in word and compares subW character by character, returning
    ''' True on the first full match. Example: subW "ab", word "cab" fails at i = 0 on 'c' and
    ''' matches at i = 1. An empty subW matches at i = 0, and the comparison is case-sensitive.
    ''' </summary>
    Public Function substring(ByVal subW As String, ByVal word As String) As Boolean
        If IsDBNull(subW) Or IsDBNull(word) Then Return False
        If subW.Length > word.Length Then Return False

        Dim i As Integer, j As Integer

        For i = 0 To word.Length - subW.Length
            Dim found As Boolean = True
            For j = 0 To subW.Length - 1
                If Not subW(j) = word(j + i) Then found = False
            Next
            If found Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Titulo is a 1-based array of lines and Cantidad its count, at most 20 given LongItem's
    ''' bound. The lines are rewritten in place, so the caller's array holds the padded text
    ''' afterwards.
    ''' </summary>
    Public Function Centrar_MsgBox(ByVal Titulo, ByVal Cantidad) As String
        Dim Suma As String, MaxLong As Integer, i As Integer, j As Integer, NumEspacios As Integer, CadenaEspacios As String
        Dim LongItem(20) As Integer
        MaxLong = 0

        For i = 1 To Cantidad
            ' Every line first gets ten spaces on each side, so LongItem is never zero below.
            Titulo(i) = "          " & Titulo(i) & "          "
            LongItem(i) = Len(Titulo(i))
            If LongItem(i) > MaxLong Then MaxLong = LongItem(i)
        Next i

        For i = 1 To Cantidad
            CadenaEspacios = ""
            If LongItem(i) > 0 Then
                ' Pads both sides with half the shortfall; an odd shortfall leaves the line one
                ' short, and the next statement adds one leading space. Example: with lengths 30
                ' and 25, the 25 line gets 2 spaces per side (29), then one more in front (30).
                NumEspacios = (MaxLong - LongItem(i)) \ 2
                For j = 1 To NumEspacios
                    CadenaEspacios = CadenaEspacios & " "
                Next j
            End If

            Titulo(i) = CadenaEspacios & Titulo(i) & CadenaEspacios
            If Len(Titulo(i)) < MaxLong Then Titulo(i) = " " & Titulo(i)
        Next i

        Suma = Titulo(1)
        For i = 2 To Cantidad
            ' Lines are joined with vbCr, which MsgBox shows as a line break.
            Suma = Suma & vbCr & Titulo(i)
        Next i
        Centrar_MsgBox = Suma
    End Function

    ''' <summary>
    ''' Shows the centred lines in a Yes/No critical box and leaves the user's choice in Opcion for
    ''' the caller to test.
    ''' </summary>
    Public Sub Mostrar_Mensaje(ByVal Titulo() As String, ByVal Cantidad As Integer)
        mensaje = Centrar_MsgBox(Titulo, Cantidad)
        Opcion = MsgBox(mensaje, MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "ERROR - Carpetas no Encontradas")
    End Sub


    ''' <summary>
    ''' Appends one framed block to Errores.txt beside the executable: a header, the current
    ''' timestamp and the description. FileMode.Append creates the file when missing, and closing
    ''' the writer also closes the stream.
    ''' </summary>
    Public Sub ArchivoError(ByVal ErrDsc As String)
        Dim Doc As String = System.Windows.Forms.Application.StartupPath & "\Errores.txt"
        Dim aStream As IO.Stream = IO.File.Open(Doc, IO.FileMode.Append, IO.FileAccess.Write)
        Dim aWriter As New IO.StreamWriter(aStream, System.Text.Encoding.UTF8)
        Dim s As String

        s = "_____________________________________________________________________"
        s = s & vbCrLf
        s = s & " A R C H I V O   D E   E R R O R E S" & vbCrLf & vbCrLf
        s = s & " Fecha: " & Now & vbCrLf
        s = s & "_____________________________________________________________________"
        s = s & vbCrLf
        s = s & ErrDsc
        s = s & vbCrLf
        s = s & "_____________________________________________________________________"

        aWriter.WriteLine(s)
        aWriter.Close()
    End Sub


    ''' <summary>
    ''' Resolves a constant token through DatosCttes into ValorCampo as a formatted number string. A
    ''' missing or empty value becomes "0". A value starting with "{" is a sheet-and-cell reference,
    ''' and the cell's value is read from the workbook instead.
    ''' </summary>
    Public Sub Determina_Constante(ByVal Token As String, ByRef ValorCampo As String)
        Dim NombreHoja As String
        Dim NombreCelda As String
        On Error GoTo ErrProcedure

        ItCttes = DatosCttes(Token)
        ValorCampo = ItCttes.Valor

        If IsNothing(ValorCampo) Then
            ValorCampo = 0
            Exit Sub
        Else
            If ValorCampo = "" Then
                ValorCampo = 0
                Exit Sub
            End If
        End If
        If ValorCampo.StartsWith("{") Then
            UtilidadesExcel.Obtener_Hoja_y_Celda(ValorCampo, NombreHoja, NombreCelda)
            ValorCampo = utilsXls.GetCellValue(NombreHoja, NombreCelda) 'Esto es en caso que haya una formula ("=") en la celda
        End If

        ' Cambiar el Punto por la Coma
        If ConfRegDec = "," Then ValorCampo = ValorCampo.Replace(".", ",")

        ' Cambiar La Coma por el Punto
        If ConfRegDec = "." Then ValorCampo = ValorCampo.Replace(",", ".")
        ' After the decimal separator is normalised to ConfRegDec, FormatNumber fixes
        ' Decimales_Cantidad decimals, with no thousands grouping and a minus sign rather than
        ' parentheses for negatives. Example: "1234,5" with ConfRegDec "." and 2 decimals becomes
        ' "1234.50".
        ValorCampo = FormatNumber(ValorCampo, Decimales_Cantidad, , TriState.False, TriState.False)

        Exit Sub

ErrProcedure:
        ' Error 5 is ignored silently, leaving ValorCampo as it stood when the error occurred.
        ' RemplazarVariables presets it to "" so that an unresolved token keeps its own text.
        Select Case Err.Number
            Case 5
            'Note: Esto sucede su el Código no encuentra la Constante
            Case Else
                MsgBox("Determina Constante (" & Token & ")" & vbCr & Err.Description, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Select
    End Sub

    ''' <summary>
    ''' Parses "name=value~name=value~" text and adds each name to Col as both item and key. An
    ''' entry is added only when its "~" is reached, so text after the last "~" is dropped, and a
    ''' repeated name makes Collection.Add raise an error. Example: "Alto=3~Ancho=4~" adds Alto and
    ''' Ancho.
    ''' </summary>
    Public Sub ObtenerConstantes(ByVal Variables As String, ByRef Col As Collection)
        Dim i, Tam As Integer, Car As Char, EsOrden As Boolean, varCampo As String, varValor As String

        Tam = Variables.Length
        i = 1
        EsOrden = True
        varCampo = ""
        varValor = ""

        Do While i <= Tam
            ' Mid is 1-based, hence i runs from 1 to Tam.
            Car = CChar(Mid(Variables, i, 1))

            If Car <> "~" Then
                If Car <> "=" Then
                    If EsOrden Then varCampo = varCampo & Car Else varValor = varValor & Car
                Else
                    EsOrden = False
                End If
            Else
                Col.Add(varCampo, varCampo)
                EsOrden = True
                varCampo = ""
                varValor = ""
            End If

            i = i + 1
        Loop
    End Sub

    ''' <summary>
    ''' Walks the control tree recursively by each control's Tag string, and containers recurse.
    ''' TextBox text and Check/Radio user names go to ComboBoxVars. ComboBox/Tree controls add one
    ''' "[NombreUser_name]" entry to ComboBoxForms for each name parsed from their Variables string.
    ''' </summary>
    Public Sub RecorrerVariablesCuantitativasRep(ByVal control As Control, ByRef ComboBoxVars As RepositoryItemComboBox, ByRef ComboBoxForms As RepositoryItemComboBox)
        Dim item As Control, Variables_Col As New Collection, item2 As String
        For Each item In control.Controls
            Select Case item.Tag
                Case "TabControl", "TabPage", "GroupBox"
                    RecorrerVariablesCuantitativasRep(item, ComboBoxVars, ComboBoxForms)
                Case "TextBox"
                    ComboBoxVars.Items.Add(item.Text)
                Case "ComboBox", "Tree"
                    ItControles = DatosControles(item.Name)
                    ' Nothing is coalesced to "" so ObtenerConstantes always receives a string.
                    ObtenerConstantes(If(ItControles.Variables, ""), Variables_Col)
                    For Each item2 In Variables_Col
                        ComboBoxForms.Items.Add("[" & ItControles.NombreUser & "_" & item2 & "]")
                    Next
                    ' The collection is reused for the next control at this level, so it must be
                    ' emptied or the same names would raise duplicate-key errors.
                    Limpiar_Coleccion(Variables_Col)
                Case "Check", "Radio" 'area, Check, Radio
                    ItControles = DatosControles(item.Name)
                    ComboBoxVars.Items.Add(ItControles.NombreUser)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Same walk, but only GroupBox tags recurse and only TextBox text is collected.
    ''' </summary>
    Public Sub RecorrerVariablesCuantitativas(ByVal control As Control, ByRef ComboBoxVars As ComboBox, ByRef ComboBoxForms As ComboBox)
        Dim item As Control
        For Each item In control.Controls
            Select Case item.Tag
                Case "GroupBox"
                    RecorrerVariablesCuantitativas(item, ComboBoxVars, ComboBoxForms)
                Case "TextBox"
                    ComboBoxVars.Items.Add(item.Text)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Variables is a rows-by-2 table: column 0 holds the name, trimmed before comparing, and
    ''' column 1 the value. The first exact, case-sensitive match wins. With no match Var is left
    ''' untouched, which is why callers preset it.
    ''' </summary>
    Public Sub BuscarVariable(ByVal Token As String, ByVal Variables(,) As String, ByRef Var As String)
        Dim J As Integer

        For J = 0 To UBound(Variables, 1)
            If Variables(J, 0).Trim = Token Then
                Var = Variables(J, 1)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rewrites Formula into Postfix one character at a time. Digits, commas and dots with no
    ''' pending token are copied straight through, while other characters build a pending token
    ''' until ( ) + - * % / : ; or &gt; ends it. A token starting with "[" is replaced by its
    ''' constant and any other by its table value; it is kept as is when neither resolves, and the
    ''' delimiter follows. Example: "(A+2)" with row ("A","5") gives "(5+2)".
    ''' </summary>
    Public Sub RemplazarVariables(ByRef Formula As String, ByVal Variables(,) As String)
        Dim CaracterActual As String, CadenaReemplazar As String, LimiteFor As Long, ContadorFor As Long
        Dim VarDesarrollo As String = ""
        Dim Postfix As String, ParentesisA As Integer, ParentesisC As Integer, CadenaSeleccionar As String, VarDirectorio As String

        ContadorFor = 0

        Formula = Trim(Formula)
        Sacar_Espacios(Formula, Formula)

        LimiteFor = Formula.Length

        CadenaReemplazar = ""
        Postfix = ""

        Do While ContadorFor < LimiteFor
            CaracterActual = Formula(ContadorFor).ToString

            'NOTE: Este Primer If, Es para evitar que me esta cogiendo el primer algoritmo esto: "VAR = (0[Var] /2)" y lo convierta a esto "VAR = (20)"
            If (CaracterActual = "0" Or CaracterActual = "1" Or CaracterActual = "2" Or CaracterActual = "3" Or CaracterActual = "4" Or CaracterActual = "5" Or CaracterActual = "6" Or CaracterActual = "7" Or CaracterActual = "8" Or CaracterActual = "9" Or CaracterActual = "," Or CaracterActual = ".") _
                And CadenaReemplazar = "" Then
                Postfix = Postfix & CaracterActual
            ElseIf (CaracterActual = "0" Or CaracterActual = "1" Or CaracterActual = "2" Or CaracterActual = "3" Or CaracterActual = "4" Or CaracterActual = "5" Or CaracterActual = "6" Or CaracterActual = "7" Or CaracterActual = "8" Or CaracterActual = "9" Or CaracterActual = "," Or CaracterActual = ".") _
                And CadenaReemplazar <> "" Then

                'NOTE: Los 2 If, son porque estan evaluando valores, ejemplo: "( 1 < 100 )" y "( 100 To 101 )"
                If CadenaReemplazar.ToUpper <> "TO" Then
                    ' A digit after other characters stays in the token, so a name like Var1 is
                    ' looked up whole.
                    CadenaReemplazar = CadenaReemplazar & CaracterActual
                Else
                    ' A pending "TO" is a range keyword, so it and the digit are written out
                    ' literally and the token restarts.
                    Postfix = Postfix & CadenaReemplazar & CaracterActual
                    CadenaReemplazar = ""
                End If
            ElseIf CaracterActual = " " Then
                ' Spaces stay inside the pending token.
                CadenaReemplazar = CadenaReemplazar & CaracterActual
            ElseIf CaracterActual <> "(" And CaracterActual <> ")" And
                    CaracterActual <> "+" And CaracterActual <> "-" And
                    CaracterActual <> "*" And CaracterActual <> "%" And
                    CaracterActual <> "/" And CaracterActual <> ":" And
                    CaracterActual <> ";" And
                    CaracterActual <> ">" Then
                CadenaReemplazar = CadenaReemplazar & CaracterActual
            Else
                ' A SELECT token makes the loop consume the text that follows, up to the ")" where
                ' ParentesisA is one more than ParentesisC, or to the end of the formula. The
                ' whole block goes to Reemplazar_Case, and its result replaces the block in
                ' Postfix.
                If CadenaReemplazar = "SELECT" Then
                    Do While ContadorFor < Formula.Length - 1
                        CadenaSeleccionar = CadenaSeleccionar & CaracterActual
                        ContadorFor += 1
                        CaracterActual = Formula(ContadorFor).ToString
                        Cantidad_Parentesis(ParentesisA, ParentesisC, CadenaSeleccionar)
                        If CaracterActual = ")" And ParentesisA = ParentesisC + 1 Then Exit Do
                    Loop

                    CadenaSeleccionar = CadenaSeleccionar & CaracterActual
                    Reemplazar_Case(CadenaSeleccionar, VarDirectorio, Variables)
                    Postfix = Postfix & VarDirectorio
                    CadenaSeleccionar = ""
                    CadenaReemplazar = ""
                    ' Both are cleared so the branch below appends nothing more for this block.
                    CaracterActual = ""
                End If

                If CadenaReemplazar <> "" Then
                    VarDesarrollo = ""
                    ' VarDesarrollo is reset first because both lookups leave it unchanged on a
                    ' miss.
                    If CadenaReemplazar.StartsWith("[") Then Determina_Constante(CadenaReemplazar, VarDesarrollo) Else BuscarVariable(CadenaReemplazar, Variables, VarDesarrollo)
                    If VarDesarrollo <> "" Then Postfix = Postfix & VarDesarrollo Else Postfix = Postfix & CadenaReemplazar
                    Postfix = Postfix & CaracterActual
                    CadenaReemplazar = ""
                Else
                    Postfix = Postfix & CaracterActual
                End If

            End If

            ContadorFor += 1
        Loop

        ' A token left at the end of the formula is resolved the same way, without a trailing
        ' delimiter.
        If CadenaReemplazar <> "" Then
            VarDesarrollo = ""
            If CadenaReemplazar.StartsWith("[") Then
                Determina_Constante(CadenaReemplazar, VarDesarrollo)
            Else
                BuscarVariable(CadenaReemplazar, Variables, VarDesarrollo)
            End If
            If VarDesarrollo <> "" Then
                Postfix += VarDesarrollo
            Else
                Postfix += CadenaReemplazar
            End If
        End If

        Formula = Postfix
    End Sub


End Module
