' Shared helpers for the form designer: they place controls into named containers, walk control
' trees, split delimited strings into fields, build the variable and constant strings from a grid,
' look up a project directory in the cucb table, and reorder tab pages. Every tree walk descends
' only into children whose Tag is "GroupBox", "TabControl" or "TabPage", and picks out check and
' radio controls by the Tags "Check" and "Radio". Control details come from the global
' DatosControles, keyed by control name, through the shared ItControles. Failures are reported
' through the global Estado flag or the shared Titulo, mensaje and Opcion message variables.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Grid
Imports SynoTro.Conexiones_Fox

Partial Public Module Variables_Globales

#Region "Código...veces que se usan en los diferentes controles"
#Region "Cantidad de Puntos en la sentencia"

    ''' <summary>
    ''' Depth-first search of group's children for the container named nombrepadre; t is added to
    ''' the first match found at a level, and that level's loop then stops. Only containers tagged
    ''' as group boxes, tab controls or tab pages are searched inside, so a parent nested under any
    ''' other kind of control is never found.
    ''' </summary>
    Public Sub BuscarControl(ByRef group As Control, t As Control, nombrepadre As String)
        For Each B As Control In group.Controls
            If B.Name = nombrepadre Then
                B.Controls.Add(t)
                If t.Tag <> "TabPage" Then 'si no es un tabPage agrego el table control de puntos
                    agregar_control_de_Puntos(t, B)
                End If
                Exit Sub
            ElseIf B.Tag = "GroupBox" Or B.Tag = "TabControl" Or B.Tag = "TabPage" Then
                BuscarControl(B, t, nombrepadre)
            End If
        Next
    End Sub
#End Region
#End Region
#Region "Particularidades o Codigo unico para un control"
#Region "Solapa VARIABLES y CONSTANTES"
    ''' <summary>
    ''' Fills the eleven ByRef fields in a fixed order from a "~"-separated string. Outputs whose
    ''' field is never reached keep the caller's values. Text after the last "~" is dropped, and so
    ''' is any field past the eleventh.
    ''' </summary>
    Public Sub Determina_Campos_Cadena(ByVal Cadena As String, ByRef Sub_Control As String, _
                                 ByRef Sub_Item As String, _
                                 ByRef Sub_DescCorta As String, _
                                 ByRef Sub_Concepto As String, _
                                 ByRef Sub_Obra As String, _
                                 ByRef Sub_Directorio As String, _
                                 ByRef Sub_Formula As String, _
                                 ByRef Sub_Prefijo As String, _
                                 ByRef Sub_Comentario As String, _
                                 ByRef Sub_Unidad As String, _
                                 ByRef Sub_Descripcio As String)

        Dim Num As Integer = 1
        Dim ContCar As Integer = 1
        Dim UnCar As Char
        Dim Dato As String = ""

        ' The first character is removed before splitting, so "XA~B~" gives Sub_Control "A" and
        ' Sub_Item "B".
        Cadena = Trim(Mid(Cadena, 2, Cadena.Length))
        Do While Num <= Cadena.Length
            UnCar = Mid(Cadena, Num, 1)
            If UnCar <> "~" Then
                Dato = Dato & UnCar
            Else
                Select Case ContCar
                    Case 1
                        Sub_Control = Dato
                    Case 2
                        Sub_Item = Dato
                    Case 3
                        Sub_DescCorta = Dato
                    Case 4
                        Sub_Concepto = Dato
                    Case 5
                        Sub_Obra = Dato
                    Case 6
                        Sub_Directorio = Dato
                    Case 7
                        Sub_Formula = Dato
                    Case 8
                        Sub_Prefijo = Dato
                    Case 9
                        Sub_Comentario = Dato
                    Case 10
                        Sub_Unidad = Dato
                    Case 11
                        Sub_Descripcio = Dato
                End Select
                ContCar = ContCar + 1
                Dato = ""
            End If

            Num = Num + 1
        Loop

    End Sub
    ''' <summary>
    ''' Looks up Obra by name in the cucb table and returns its Directorio. On success CambiaDir is
    ''' incremented, so the caller can count how many lookups changed a directory. On any failure a
    ''' message is shown and the global Estado is set to False; nothing here sets it back to True.
    ''' </summary>
    Public Sub BuscarEnCUC(ByVal Obra As String, ByRef Directorio As String, ByVal Insumo As String, ByRef CambiaDir As Int32)
        Dim conex As OleDb.OleDbConnection
        Dim reader As OleDb.OleDbDataReader

        Fox_Conexion_Nueva(DirectorioOpus, conex, Estado)
        If Estado = False Then
            MsgBox("No Se Puede Encontrar OPUS CMS", MsgBoxStyle.Critical, "BUSCAR OPUS CMS")
            Estado = False
            Exit Sub
        End If

        Dim SQL As String
        Dim EstadoTraer As Boolean = True

        ' Single quotes are removed from the name before it is placed inside the quoted SQL
        ' literal, so a quote in the name cannot end the literal.
        SQL = "SELECT Nombre, Directorio FROM cucb WHERE Nombre = '" & Trim(Obra).Replace("'", "") & "'"
        Llenar_DataReader(reader, conex, SQL, EstadoTraer)
        If EstadoTraer = True Then
            If Not reader.HasRows Then
                MsgBox("No Existe la Obra " & Obra & " Para el Insumo " & Insumo, MsgBoxStyle.Critical, "BUSCAR OPUS CMS")
                Estado = False
                reader.Close()
                Conexion_Cerrar(conex, True)
                Exit Sub
            Else
                ' Only the first matching row is read; later rows with the same Nombre are
                ' ignored.
                reader.Read()
                Directorio = Trim(reader.Item("Directorio"))
                CambiaDir = CambiaDir + 1
            End If
        Else
            MsgBox("No Existe la Obra " & Obra & " Para el Insumo " & Insumo, MsgBoxStyle.Critical, "BUSCAR OPUS CMS")
            Estado = False
            If reader IsNot Nothing Then reader.Close()
            Conexion_Cerrar(conex, True)
            Exit Sub
        End If
        Dim estadocerrar As Boolean = True
        Conexion_Cerrar(conex, estadocerrar)

    End Sub

#End Region
#Region "Asignar Estilo IMPACTO"
    ''' <summary>
    ''' Maps a style name to TabControl.Appearance and stores the chosen name in AccessibleName so
    ''' it can be read back later. Any unknown name falls back to "Normal". The control must be a
    ''' TabControl, or CType throws.
    ''' </summary>
    Public Sub Asignar_Estilo_TabControl(ByVal Estilo As String, ByRef control As Control)
        Select Case Estilo
            Case "Botones"
                CType(control, TabControl).Appearance = TabAppearance.Buttons
                control.AccessibleName = "Botones"
            Case "BotonesLizos"
                CType(control, TabControl).Appearance = TabAppearance.FlatButtons
                control.AccessibleName = "BotonesLizos"
            Case Else
                CType(control, TabControl).Appearance = TabAppearance.Normal
                control.AccessibleName = "Normal"
        End Select
    End Sub
#End Region
#Region "Cambia de Indice - Orden de las Hojas del tabcontrol"
    ''' <summary>
    ''' Exchanges the tab pages at positions 1 and 2 through a temporary reference.
    ''' </summary>
    Public Sub CambiaHoja(ByVal TabC As TabControl, ByVal IndiceViejo As Integer, ByVal IndiceNuevo As Integer)
        Dim TabPage As New TabPage
        TabPage = TabC.TabPages.Item(1)
        TabC.TabPages.Item(1) = TabC.TabPages.Item(2)
        TabC.TabPages.Item(2) = TabPage
        TabPage = Nothing
        GC.Collect()
    End Sub
#End Region
#Region "Cargar TabOrde de los TabPages que lo poseen"
    ''' <summary>
    ''' Rebuilds the page order from each page's Orden value in DatosControles. Each page is moved
    ''' into a SortedList keyed by that value and then re-added in ascending key order. For example,
    ''' pages with Orden 3, 1 and 2 come back as 1, 2, 3.
    ''' </summary>
    Public Sub OrdenaTab(ByVal TabC As TabControl)
        On Error GoTo ErrP
        Dim hoja As TabPage
        Dim Suspendido As Boolean
        Dim OrdenaTab As New SortedList

        For Each hoja In TabC.TabPages
            ItControles = DatosControles(hoja.Name)
            hoja.TabIndex = ItControles.Orden
            Suspendido = True
            ' A duplicate Orden makes SortedList.Add fail with error 5. The handler then clears
            ' Suspendido and resumes at the If below, so that page stays in the control instead of
            ' being removed, and it ends up ahead of the re-added pages.
            OrdenaTab.Add(hoja.TabIndex, hoja)
            If Suspendido Then
                TabC.TabPages.Remove(hoja)
            End If
        Next
        For Each hoja In OrdenaTab.GetValueList
            TabC.TabPages.Add(hoja)
        Next
        GC.Collect()
        Exit Sub
ErrP:
        If Err.Number = 5 Then
            Suspendido = False
            Resume Next
        End If
        Titulo(1) = "OrdenaTab"
        Titulo(2) = Trim(Err.Number) & "   " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, 16, "ERROR INESPERADO")
    End Sub
#End Region
#Region " Cantidad_Parentesis"
    ''' <summary>
    ''' Counts opening and closing parentheses without checking how they nest. For example, "(a+(b)"
    ''' gives izq 2 and der 1, so a caller can compare the two counts.
    ''' </summary>
    Public Sub Cantidad_Parentesis(ByRef izq As Integer, ByRef der As Integer, ByVal sentencia As String)
        Dim ct As Integer
        Dim letra As String
        izq = 0
        der = 0
        For ct = 0 To sentencia.Length - 1
            letra = sentencia.Chars(ct).ToString
            If letra = "(" Then
                izq = izq + 1
            End If
            If letra = ")" Then
                der = der + 1
            End If
        Next
    End Sub
#End Region
#Region "Eliminar_Copias_Control"
    ''' <summary>
    ''' Deletes the CC.con folder under DirectorioMatrices together with its contents. Any error is
    ''' swallowed by the empty handler.
    ''' </summary>
    Public Sub Eliminar_Copias_Control()
        On Error GoTo ErrorP
        If IO.Directory.Exists(DirectorioMatrices & "\CC.con") Then
            IO.Directory.Delete(DirectorioMatrices & "\CC.con", True)
        End If
        Exit Sub
ErrorP:

    End Sub
#End Region
#Region "Arma Referencias del Control TBL"
    ''' <summary>
    ''' For each row whose trimmed column 1 starts with "{" and whose column 3 is not empty, column
    ''' 1 is replaced with the value returned by Obtener_Valor_Excel. The original formula is kept
    ''' in column 2.
    ''' </summary>
    Public Sub Arma_Referencias_TBL(ByRef TBL As DataTable)
        Try
            Dim x As Integer
            Dim Formula As String
            Dim NewTexto As String
            Dim NomHoja As String
            For x = 0 To (TBL.Rows.Count - 1)
                ' Appending "" turns a null cell into an empty string before it is trimmed.
                Formula = TBL.Rows(x)(1) & ""
                Formula = Trim(Formula)
                NomHoja = TBL.Rows(x)(3) & ""
                If Formula.StartsWith("{") And NomHoja <> "" Then

                    NewTexto = Obtener_Valor_Excel(Formula)
                    TBL.Rows(x)(1) = NewTexto
                    Formula = Trim(Formula)
                    TBL.Rows(x)(2) = Formula
                End If
            Next
        Catch ex As Exception
            Titulo(1) = "Arma Referencias"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, 16, "ERROR INESPERADO")
        End Try
    End Sub
#End Region
#Region "Generar Cadena Vars y Consts"
    ''' <summary>
    ''' Builds two "~"-terminated strings from the grid's visible rows after clearing filters and
    ''' sorting by column 0. CadVars lists the names. CadConst lists name=value pairs, with the
    ''' value chosen by the first character of the code in column 2, or in column 3 when column 2 is
    ''' empty.
    ''' </summary>
    Public Sub GenerarCadenasVarsyConst(ByVal gridview3 As GridView, ByRef CadVars As String, ByRef CadConst As String)
        On Error GoTo ErrP
        CadVars = "" : CadConst = ""
        gridview3.ClearColumnsFilter()
        gridview3.Columns.Item(0).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
        Dim codfor As String

        For f As Integer = 0 To gridview3.RowCount - 1
            If IsNothing(gridview3.GetDataRow(f)) = False Then
                If (gridview3.GetDataRow(f)(2) & "") <> "" Then
                    codfor = gridview3.GetDataRow(f)(2) & ""
                Else
                    codfor = gridview3.GetDataRow(f)(3) & ""
                End If

                CadVars = CadVars & gridview3.GetDataRow(f)(0) & "~"
                ' A code of one character or less, even a lone "{", takes the plain name=value
                ' form.
                If codfor.Length > 1 Then
                    Select Case codfor.Substring(0, 1)
                        Case "{"
                            CadConst = CadConst & gridview3.GetDataRow(f)(0) & "=" & gridview3.GetDataRow(f)(2) & "~"
                        Case "["
                            ' A bracket code keeps both the value and the reference. For example,
                            ' the row ("A", "5", "", "[B1]") gives "A=5 ;[B1]~", and CadVars gets
                            ' "A~".
                            CadConst = CadConst & gridview3.GetDataRow(f)(0) & "=" & gridview3.GetDataRow(f)(1) & " ;" & gridview3.GetDataRow(f)(3) & "~"
                        Case Else
                            CadConst = CadConst & gridview3.GetDataRow(f)(0) & "=" & gridview3.GetDataRow(f)(1) & "~"
                    End Select
                Else
                    CadConst = CadConst & gridview3.GetDataRow(f)(0) & "=" & gridview3.GetDataRow(f)(1) & "~"
                End If
            End If

        Next
        Exit Sub
ErrP:
        Titulo(1) = "Generar Cadenas Vars y Const"
        Titulo(2) = Trim(Err.Number) & "  " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, 16, "ERROR INESPERADO")
    End Sub
#End Region
#Region "Obtener_Nombre_Excel"
    ''' <summary>
    ''' Replaces the last four characters of the matrix name, normally a dot and a three-letter
    ''' extension, with ".xls". For example, "m.dat" becomes "m.xls".
    ''' </summary>
    Public Function Obtener_Nombre_Excel(ByVal Mat As String) As String
        Dim nombre As String = ObtenerNombreMatriz(Mat)
        nombre = Mid(nombre, 1, nombre.Length - 4) & ".xls"
        Return nombre
    End Function
#End Region
#Region "Sacar Espacios"
    ''' <summary>
    ''' Removes spaces outside {…$ and […] segments and keeps the inner spaces of those segments.
    ''' Each { must be closed by $ and each [ by ], otherwise reading runs past the end of the
    ''' string and throws.
    ''' </summary>
    Public Sub Sacar_Espacios(ByVal cadena As String, ByRef nueva As String)
        nueva = ""
        Dim i As Integer = 0
        Do While i < cadena.Length
            Dim letra As String = cadena.Chars(i).ToString : i += 1
            If letra = "{" Then
                nueva &= letra
                letra = cadena.Chars(i).ToString : i += 1
                ' Spaces right after "{" are skipped. After "[" they are kept as "@".
                Do While letra = " " : letra = cadena.Chars(i).ToString : i += 1 : Loop
                Do While letra <> "$"
                    If letra = " " Then
                        nueva &= "@"
                    Else
                        nueva &= letra
                    End If
                    letra = cadena.Chars(i).ToString : i += 1
                Loop
                nueva &= letra
                ' Walks back from the character before the closing mark and deletes trailing "@"
                ' markers. For example, "{x@y@$" becomes "{x@y$".
                Dim prev As String = nueva.Chars(nueva.Length - 2).ToString
                Dim X As Integer = nueva.Length - 2
                Do While prev = "@"
                    nueva = nueva.Remove(X, 1)
                    X -= 1
                    prev = nueva.Chars(X).ToString
                Loop

            ElseIf letra = "[" Then
                nueva &= letra
                letra = cadena.Chars(i).ToString : i += 1
                Do While letra <> "]"
                    If letra = " " Then
                        nueva &= "@"
                    Else
                        nueva &= letra
                    End If
                    letra = cadena.Chars(i).ToString : i += 1
                Loop
                nueva &= letra
                Dim prev As String = nueva.Chars(nueva.Length - 2).ToString
                Dim X As Integer = nueva.Length - 2
                Do While prev = "@"
                    nueva = nueva.Remove(X, 1)
                    X -= 1
                    prev = nueva.Chars(X).ToString
                Loop

            Else
                nueva &= letra
            End If
        Loop
        ' Spaces still present are outside the segments and are removed. The "@" markers then turn
        ' back into spaces, so "a + { x y $ }" ends as "a+{x y$}". Any "@" already in the input
        ' also becomes a space.
        nueva = nueva.Replace(" ", "")
        nueva = nueva.Replace("@", " ")
    End Sub
#End Region
#Region "control_Con_Checked"
    Public Sub control_Con_Checked(ByVal control As Control, ByVal variable As String, ByRef resultado As Boolean)
        'SE USA PARA DETERMINAR PRIMERO SI HAY VARIABLES CHECK DEFINIDAS EN SOLAPA DATOS
        'SI NO HAY RETORNA FALSE

        Try
            Dim ctrl As Control
            ' Every named child is looked up in DatosControles. Containers are recursed into even
            ' when their own name does not match.
            For Each ctrl In control.Controls
                If (ctrl.Name & "") <> "" Then


                    ItControles = DatosControles.Item(ctrl.Name)
                    If ItControles.NombreUser = variable Then
                        If ctrl.Tag = "Check" Or ctrl.Tag = "Radio" Then
                            resultado = True : Exit Sub
                        Else
                            ' A match that is not a check or radio sets False but the search goes
                            ' on, so a later check or radio with the same user name still wins.
                            ' When nothing matches, resultado keeps the value the caller passed
                            ' in.
                            resultado = False
                        End If
                    End If
                    If ctrl.Tag = "TabPage" Or ctrl.Tag = "TabControl" Or ctrl.Tag = "GroupBox" Then
                        control_Con_Checked(ctrl, variable, resultado)
                        If resultado Then Exit Sub
                    End If
                End If

            Next

        Catch ex As Exception
            Titulo(1) = "control con check"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, 16, "ERROR INESPERADO")
        End Try
    End Sub
#End Region
#Region "Cargar_Checked"
    ''' <summary>
    ''' Adds the user name of every check and radio control, in depth-first order, to the combo
    ''' items. Duplicates are not filtered out.
    ''' </summary>
    Public Sub Cargar_Checked(ByVal control As Control, ByRef repositor As RepositoryItemComboBox)
        'Se usa para cargar las variables check y radio en el combo de los MENUCONTEXTUALES
        Dim ctrl As Control
        For Each ctrl In control.Controls
            If ctrl.Tag = "Check" Or ctrl.Tag = "Radio" Then
                ItControles = DatosControles.Item(ctrl.Name)
                repositor.Items.Add(ItControles.NombreUser)
            ElseIf ctrl.Tag = "TabControl" Or ctrl.Tag = "TabPage" Or ctrl.Tag = "GroupBox" Then
                Cargar_Checked(ctrl, repositor)
            End If
        Next
    End Sub
#End Region
#Region "Obtener_Ayuda()"
    Public Sub Obtener_Ayuda()
        On Error GoTo L1
        If ArchivoAyuda <> "" Then
            ' The desktop's opener shows the manual: Mono's Process.Start of a document runs it as a program.
            Process.Start("xdg-open", """" & ArchivoAyuda.Replace("\", "/") & """")
        End If
        Exit Sub
L1:
        Dim Numerror As Integer = Err.Number
        Titulo(1) = "Obtener_Ayuda"
        Titulo(2) = Trim(Err.Number) & "  " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, 16, "ERROR INESPERADO")
    End Sub
#End Region
#Region "Mostrar_Pagina()"
    ''' <summary>
    ''' Hands the page string to Process.Start; any failure is shown as an error message.
    ''' </summary>
    Public Sub Mostrar_Pagina(ByVal pagina As String)
        On Error GoTo L1
        If pagina <> "" Then
            Process.Start(pagina)
        End If
        Exit Sub
L1:
        Dim Numerror As Integer = Err.Number
        Titulo(1) = "Mostrar_Pagina"
        Titulo(2) = Trim(Err.Number) & "  " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, 16, "ERROR INESPERADO")
    End Sub
#End Region

#Region "Determina_UnidItems"
    ''' <summary>
    ''' Splits Cadena at each Chr(206) into Arreglo(0), Arreglo(1) and so on. Text after the last
    ''' separator is dropped, so "a&lt;206&gt;b&lt;206&gt;" fills two slots. Arreglo must have at
    ''' least as many slots as there are separators.
    ''' </summary>
    Public Sub Determina_UnidItems(ByRef Arreglo() As String, ByVal Cadena As String)
        Dim Unidad As String
        Dim UnCar As String
        Dim Num As Integer
        Dim Largo As Integer = Cadena.Length
        Dim ContBarras As Integer = 0

        For Num = 1 To Cadena.Length
            UnCar = Mid(Cadena, Num, 1)
            If UnCar = Chr(206) Then
                ContBarras = ContBarras + 1
                Arreglo(ContBarras - 1) = Unidad & ""
                Unidad = ""
            Else
                Unidad = Unidad & Mid(Cadena, Num, 1)
            End If
        Next
    End Sub
#End Region
#Region "Determina_UnidItems_Tree"
    ''' <summary>
    ''' Parses entries of the form name Chr(207) description Chr(206) and returns the description of
    ''' the entry whose name equals Clave, or "" if none matches. The text is always read from
    ''' ItControles.UnidItems, so ItControles must be set first.
    ''' </summary>
    Public Function Determina_UnidItems_Tree(ByVal cadena As String, ByVal Clave As String) As String
        cadena = ItControles.UnidItems
        Dim Largo As Integer = cadena.Length
        Dim ContBarras As Integer = 0
        Dim Num As Integer = 1
        Dim Unidad As String = "" : Dim nombre As String = "" : Dim desc As String = ""
        Dim sw As Boolean = True
        Do While Num <= Largo

            If Mid(cadena, Num, 1) = Chr(207) Then

                sw = False
            Else
                If Mid(cadena, Num, 1) = Chr(206) Then

                    If Clave = nombre Then
                        ' Setting Num past Largo ends the loop at the first match. For example,
                        ' with "kg<207>Kilo<206>m<207>Metro<206>" and Clave "m", the result is
                        ' "Metro".
                        Num = Largo + 2
                        Unidad = desc : nombre = "" : desc = "" : sw = True
                    Else
                        nombre = "" : desc = "" : sw = True
                    End If
                Else
                    If sw Then
                        nombre = nombre & Mid(cadena, Num, 1)
                    Else
                        desc = desc & Mid(cadena, Num, 1)
                    End If
                End If
            End If

            Num = Num + 1

        Loop
        If Num = Largo And Clave = nombre Then
            Unidad = desc
        End If

        Return Unidad
    End Function
#End Region
#Region " Determina_SalidaXLS"
    ''' <summary>
    ''' After the braces are removed, text before each Chr(206) is a cell and text before the
    ''' following Chr(207) is its text. Both go to the same index, so
    ''' "A1&lt;206&gt;x&lt;207&gt;B2&lt;206&gt;y&lt;207&gt;" fills cells A1 and B2 with texts x and
    ''' y. The arrays must be large enough for every pair.
    ''' </summary>
    Public Sub Determina_SalidaXLS(ByRef ArregloCeldas() As String, ByRef ArregloTexto() As String, ByVal Cadena As String)
        Try
            Dim Num As Integer
            Dim Largo As Integer
            Dim UnCar As String

            Cadena = Cadena.Replace("{", "")
            Cadena = Cadena.Replace("}", "")
            Largo = Cadena.Length

            Dim TipoCadena As Boolean = True
            Dim Contador As Integer = -1
            Dim Celda As String
            Dim Texto As String

            For Num = 1 To Largo
                UnCar = Mid(Cadena, Num, 1)
                If (UnCar <> Chr(206)) And (UnCar <> Chr(207)) Then
                    If TipoCadena = True Then
                        Celda = Celda & UnCar
                    Else
                        Texto = Texto & UnCar
                    End If
                Else
                    If UnCar = Chr(206) Then
                        Contador = Contador + 1
                        ArregloCeldas(Contador) = Celda
                        Celda = ""
                    Else
                        ArregloTexto(Contador) = Texto
                        Texto = ""
                    End If
                    ' Each separator switches which of the two buffers collects the next
                    ' characters.
                    TipoCadena = Not TipoCadena
                End If
            Next

        Catch ex As Exception
            Titulo(1) = "Determina_SalidaXLS"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            ' On any error, Estado is set to False so the caller can see that the arrays may be
            ' only partly filled.
            Estado = False
        End Try
    End Sub
#End Region
#End Region

End Module
