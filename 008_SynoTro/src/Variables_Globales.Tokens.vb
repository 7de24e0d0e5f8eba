' Shared helpers for a form designer and pricing screen: they split a formula into its unique
' names, attach Puntos overlays to controls, and read or rewrite image-record strings whose fields
' end in Chr(200), Chr(205) and Chr(206). Other routines walk nested controls by their Tag
' ("GroupBox", "TabControl", "TabPage") to set picture box images, fill a combo and find controls
' by user name. These routines share module state: DatosControles, DatosImagenes, ItImagenes,
' Estado and the totals Total_Mat, Total_MO, Total_He and Total_Eq. Calcular_Totales_Tipo_Ptj must
' add up those totals before Actualiza_Precios_Tipo_Ptj writes them into the grid.
Partial Public Module Variables_Globales

    ''' <summary>
    ''' Each name goes into Tokens with itself as its key, so a repeated name makes Add raise error
    ''' 457. The handler answers with Resume Next, which skips that Add, so each name is kept once.
    ''' </summary>
    Public Sub ObtenerTokens(ByVal Formula As String, ByRef Tokens As Collection)
        On Error GoTo Err_Rutina

        Dim token As String
        Dim s As String
        Dim i As Long
        Dim Longitud As Long

        i = 0

        Formula = Trim(Formula)

        Sacar_Espacios(Formula, Formula)

        Longitud = Formula.Length()
        token = ""

        While i < Longitud
            s = Formula(i).ToString()

            ' A digit, comma or dot is dropped while no token has started, so literals like 2.5
            ' never become tokens and "3A" gives "A". After a letter the digit is kept, so B1
            ' stays one name.
            If (s = "0" Or s = "1" Or s = "2" Or s = "3" Or s = "4" Or s = "5" Or s = "6" Or s = "7" Or s = "8" Or s = "9" Or s = "," Or s = ".") And token = "" Then
            ElseIf (s = "0" Or s = "1" Or s = "2" Or s = "3" Or s = "4" Or s = "5" Or s = "6" Or s = "7" Or s = "8" Or s = "9" Or s = "," Or s = ".") And token <> "" Then
                ' While the token is "TO" in any case, digits are not added, so the TO part of a
                ' list yields nothing.
                If token.ToUpper() = "TO" Then
                    'Esto es uan lista de valores
                Else
                    token += s
                End If

            ElseIf s = " " Then
                token += s
            ElseIf s <> "(" And s <> ")" And s <> "+" And s <> "-" And s <> "*" And s <> "%" And s <> "/" And s <> ":" And s <> ";" And s <> ">" And s <> "<" And s <> "=" And s <> "|" Then
                token += s
            Else
                ' SELECT and ELSE match only in upper case, while TO matches in any case. Any of
                ' them is discarded, not stored.
                If token = "SELECT" Or token = "ELSE" Or token.ToUpper = "TO" Then 'Esto me sirve para sacar el codigo de la select permite hacer listas que no se evaluan
                    token = ""
                End If
                If token <> "" Then
                    Tokens.Add(token, token)
                    token = ""
                End If
            End If

            i = i + 1

        End While

        ' Flushes the last name. For "A+B1*A" reaching the loop unchanged, the tokens are A and
        ' B1, and the second A fails with error 457 and is skipped.
        If token <> "" Then
            Tokens.Add(token, token)
        End If

        Exit Sub
Err_Rutina:

        ' Any other error leaves the routine silently with whatever tokens were added so far.
        If Err.Number = 457 Then

            Resume Next
        End If

    End Sub

    Public Sub agregar_control_de_Puntos(ByVal C As System.Windows.Forms.Control, ByRef padre As System.Windows.Forms.Control)
        Dim nuevoC As Puntos
        ' The overlay takes the parent's BackColor. It is registered in both collections under
        ' C.Name, so two controls with the same name cannot both be added.
        nuevoC = New Puntos(C, padre.BackColor)
        ColeccionPuntos.Add(nuevoC, C.Name)
        ColeccionPuntos_Padres.Add(padre, C.Name)
        If Not Sin_Puntos Then
            padre.Controls.Add(nuevoC)
            ' After nuevoC is appended as the last child, index Count-2 is the control that was
            ' last before it, and that control is brought to the front.
            padre.Controls(padre.Controls.Count - 2).BringToFront()
            Limpiar_todos_los_puntos()
        End If
    End Sub

    Public Sub Limpiar_todos_los_puntos()
        For Each p As Puntos In ColeccionPuntos
            p.mostrar_puntos(False)
        Next
    End Sub


    ''' <summary>
    ''' Each record is name, Chr(200), item, Chr(205), image, Chr(206). Mid is 1-based, which is why
    ''' i starts at 1.
    ''' </summary>
    Public Sub Cargar_Coleccion_Imagenes(ByVal CadenaImg As String)

        On Error GoTo Err_Rutina

        Dim c As Integer, i As Integer, n As String, It, Pos As String
        Dim Codigo As String
        If CadenaImg = "" Then Exit Sub
        c = CadenaImg.Length : i = 1
        While i <= c
            n = "" : It = "" : Pos = ""
            While Mid(CadenaImg, i, 1) <> Chr(200) : n += Mid(CadenaImg, i, 1) : i = i + 1 : End While
            i = i + 1
            While Mid(CadenaImg, i, 1) <> Chr(205) : It += Mid(CadenaImg, i, 1) : i = i + 1 : End While
            i = i + 1
            While Mid(CadenaImg, i, 1) <> Chr(206) : Pos += Mid(CadenaImg, i, 1) : i = i + 1 : End While
            i = i + 1
            ' ItImagenes is a module-level variable that is filled again for each record before it
            ' is added.
            ItImagenes.control = n
            ItImagenes.item = It
            ItImagenes.imagen = Pos
            Codigo = n & "-" & It
            ' The key is "name-item", for example "Foto1-3". A repeated key makes Add fail, which
            ' leads to the message box and Estado = False.
            DatosImagenes.Add(ItImagenes, Codigo)
        End While

        Exit Sub
Err_Rutina:
        Select Case Err.Number
            Case 5
                Resume Next
            Case Else
        End Select

        MsgBox("Cargar Coleccion Imagenes " & vbCr & Err.Number & "  " & Err.Description, 0 + 16, "ERROR INESPERADO")
        Estado = False
    End Sub

    ''' <summary>
    ''' Searches down through container tags. At the first PictureBox in a container whose name
    ''' equals Destino, it sets the image through the two-argument overload and picks a cursor from
    ''' the file type.
    ''' </summary>
    Public Sub Asignar_Imagen(ByVal Ctrl As System.Windows.Forms.Control, ByVal Imagen As String, ByVal Destino As String)

        Dim ctrlChild As System.Windows.Forms.Control
        Dim pcb As System.Windows.Forms.PictureBox
        Dim tipoarchivo As String
        Dim Iconos As New IconosDefaul

        Try
            For Each ctrlChild In Ctrl.Controls

                If ctrlChild.Tag = "PictureBox" And ctrlChild.Name = Destino Then
                    pcb = ctrlChild
                    Asignar_Imagen(pcb, Imagen)
                    ' Mid from Length-3 to the end gives the last four characters, for example
                    ' "foto.jpg" (length 8) gives ".jpg" from position 5.
                    tipoarchivo = Tipo_Archivo(Mid(Imagen, Imagen.Length - 3, Imagen.Length))
                    Select Case tipoarchivo
                        Case "Audio" : ctrlChild.Cursor = ObtenerCursor("\Sonido.ico")
                        Case "Video" : ctrlChild.Cursor = ObtenerCursor("\video.ico")
                        Case "Imagen" : ctrlChild.Cursor = ObtenerCursor("\imagen.ico")
                        Case Else : ctrlChild.Cursor = ObtenerCursor("\Indefinido.ico")
                    End Select
                    Exit For

                ElseIf ctrlChild.Tag = "GroupBox" Or ctrlChild.Tag = "TabControl" Or ctrlChild.Tag = "TabPage" Then
                    Asignar_Imagen(ctrlChild, Imagen, Destino)
                End If

            Next ' ctrlChild
        Catch ex As Exception
            Titulo(1) = "Asignar_Imagen"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, 0 + 16, "ERROR INESPERADO")
        End Try

    End Sub


    Private CursoresCargados As New System.Collections.Generic.Dictionary(Of String, Cursor)

    ''' <summary>
    ''' Keeps one Cursor for each full path Path &amp; Archivo, so repeated image assignments reuse
    ''' it instead of loading the .ico file again. A file that cannot be loaded throws to the
    ''' caller's Try.
    ''' </summary>
    Private Function ObtenerCursor(ByVal Archivo As String) As Cursor
        Dim Ruta As String = Path & Archivo
        If Not CursoresCargados.ContainsKey(Ruta) Then CursoresCargados.Add(Ruta, New Cursor(Ruta))
        Return CursoresCargados(Ruta)
    End Function

    ''' <summary>
    ''' Rebuilds the same record format with every record's name replaced by nombrenuevo. The new
    ''' text is appended to cadenanueva, so the caller must pass it empty to get only the new
    ''' records.
    ''' </summary>
    Public Sub Remplazar_Nombre_Control(ByVal cadena As String, ByVal nombrenuevo As String, ByRef cadenanueva As String)

        On Error GoTo Err_Rutina

        Dim c As Integer, i As Integer
        Dim n As String, It As String, Pos As String

        ' cadena(i) is 0-based. The first character is skipped, but it belongs to the first name,
        ' which is thrown away.
        c = cadena.Length : i = 1

        While i < c
            n = "" : It = "" : Pos = ""
            While cadena(i).ToString <> Chr(200) : n += cadena(i).ToString : i = i + 1 : End While
            ' For "Btn1" Chr(200) "3" Chr(205) "a.png" Chr(206) with nombrenuevo "Btn2", the
            ' output is "Btn2" Chr(200) "3" Chr(205) "a.png" Chr(206).
            cadenanueva += nombrenuevo & Chr(200)
            i = i + 1
            While cadena(i).ToString <> Chr(205) : It += cadena(i).ToString : i = i + 1 : End While
            cadenanueva += It & Chr(205)
            i = i + 1
            While cadena(i).ToString <> Chr(206) : Pos += cadena(i).ToString : i = i + 1 : End While
            cadenanueva += Pos & Chr(206)
            i = i + 1
        End While

        Exit Sub
Err_Rutina:
        Select Case Err.Number
            Case 57
                Resume Next
            Case Else
        End Select

        MsgBox("Remplazar_Nombre_Control " & vbCr & Err.Number & "  " & Err.Description, 0 + 16, "ERROR INESPERADO")
        Estado = False
    End Sub

    Public Sub Calcular_Totales_Tipo_Ptj(ByVal prefijo As String, ByVal Importe As Double)
        ' Rounds to Decimales_Precio places without brackets or digit grouping, so the string
        ' converts back to Double. For example, 10.126 at 2 places becomes 10.13.
        Importe = FormatNumber(Importe, Decimales_Precio, , Microsoft.VisualBasic.TriState.False, Microsoft.VisualBasic.TriState.False)

        ' Prefixes other than 1, 2, 4 and 8 (with or without a leading zero) add nothing.
        Select Case prefijo
            Case "1", "01" : Total_Mat += Importe
            Case "2", "02" : Total_MO += Importe
            Case "4", "04" : Total_He += Importe
            Case "8", "08" : Total_Eq += Importe
        End Select
    End Sub

    ''' <summary>
    ''' Rows whose Unidad is one of the percentage units take the matching accumulated total as
    ''' their Precio. For example, Total_MO 200 with Cantidad 0.05 gives Total 10.
    ''' </summary>
    Public Sub Actualiza_Precios_Tipo_Ptj(ByRef grid As DevExpress.XtraGrid.Views.Grid.GridView, ByRef Total As Double)

        Try
            Total = 0
            For c As Integer = 0 To grid.RowCount - 1
                ' Appending "" turns a DBNull Unidad into an empty string before Trim, so such
                ' rows fall into Case Else.
                Select Case Trim(grid.GetDataRow(c)("Unidad") & "")
                    Case "(%)m"
                        grid.GetDataRow(c)("Precio") = FormatNumber(Total_Mat, Decimales_Precio, , Microsoft.VisualBasic.TriState.False, Microsoft.VisualBasic.TriState.False)
                        grid.GetDataRow(c)("Total") = FormatNumber(grid.GetDataRow(c)("Precio") * grid.GetDataRow(c)("Cantidad"), Decimales_Precio, , Microsoft.VisualBasic.TriState.False, Microsoft.VisualBasic.TriState.False)
                    Case "(%)mo"
                        grid.GetDataRow(c)("Precio") = FormatNumber(Total_MO, Decimales_Precio, , Microsoft.VisualBasic.TriState.False, Microsoft.VisualBasic.TriState.False)
                        grid.GetDataRow(c)("Total") = FormatNumber(grid.GetDataRow(c)("Precio") * grid.GetDataRow(c)("Cantidad"), Decimales_Precio, , Microsoft.VisualBasic.TriState.False, Microsoft.VisualBasic.TriState.False)
                    Case "(%)he"
                        grid.GetDataRow(c)("Precio") = FormatNumber(Total_He, Decimales_Precio, , Microsoft.VisualBasic.TriState.False, Microsoft.VisualBasic.TriState.False)
                        grid.GetDataRow(c)("Total") = FormatNumber(grid.GetDataRow(c)("Precio") * grid.GetDataRow(c)("Cantidad"), Decimales_Precio, , Microsoft.VisualBasic.TriState.False, Microsoft.VisualBasic.TriState.False)
                    Case "(%)eq"
                        grid.GetDataRow(c)("Precio") = FormatNumber(Total_Eq, Decimales_Precio, , Microsoft.VisualBasic.TriState.False, Microsoft.VisualBasic.TriState.False)
                        grid.GetDataRow(c)("Total") = FormatNumber(grid.GetDataRow(c)("Precio") * grid.GetDataRow(c)("Cantidad"), Decimales_Precio, , Microsoft.VisualBasic.TriState.False, Microsoft.VisualBasic.TriState.False)
                    Case Else
                        grid.GetDataRow(c)("Precio") = FormatNumber(grid.GetDataRow(c)("Precio"), Decimales_Precio, , Microsoft.VisualBasic.TriState.False, Microsoft.VisualBasic.TriState.False)
                        grid.GetDataRow(c)("Total") = FormatNumber(grid.GetDataRow(c)("Total"), Decimales_Precio, , Microsoft.VisualBasic.TriState.False, Microsoft.VisualBasic.TriState.False)
                End Select

                ' The sum takes each row's rounded Total, including rows that were only
                ' reformatted.
                Total += grid.GetDataRow(c)("Total")

                ' Cantidad is reformatted to six places only after it has been used for this row's
                ' Total.
                grid.GetDataRow(c)("Cantidad") = FormatNumber(grid.GetDataRow(c)("Cantidad"), 6, , Microsoft.VisualBasic.TriState.False, Microsoft.VisualBasic.TriState.False)

            Next
        Catch ex As Exception
            Titulo(1) = "Actualiza Precios Tipo Ptj"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, 0 + 16, "ERROR INESPERADO")
        End Try

    End Sub
    Public Sub Cargar_Combos_Trees(ByVal Ctrls As System.Windows.Forms.Control, ByRef CmbBox As System.Windows.Forms.ComboBox, ByVal Arreglo() As String, ByRef Ult As Integer)

        Dim ctrlChild As System.Windows.Forms.Control
        Try
            'Este método recibe el nombre de un control (ctrlName)
            ' y lo recorre recursivamente
            For Each ctrlChild In Ctrls.Controls
                If ctrlChild.Tag = "ComboBox" Or ctrlChild.Tag = "Tree" Then
                    ItControles = DatosControles.Item(ctrlChild.Name)
                    CmbBox.Items.Add(ItControles.NombreUser)
                    Ult += 1
                    ' The control name is stored at the same index as its combo item, so a
                    ' selected index maps back to the control. Arreglo must be large enough for
                    ' every combo and tree found.
                    Arreglo(CmbBox.Items.Count - 1) = ctrlChild.Name
                ElseIf ctrlChild.Tag = "GroupBox" Or ctrlChild.Tag = "TabControl" Or ctrlChild.Tag = "TabPage" Then
                    Cargar_Combos_Trees(ctrlChild, CmbBox, Arreglo, Ult)
                End If
            Next ' ctrlChild

        Catch ex As Exception
            Titulo(1) = "Cargar Combos Trees"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, 0 + 16, "ERROR INESPERADO")
        End Try

    End Sub

    ''' <summary>
    ''' Descends through the first child at each level until it reaches a node with no children.
    ''' Primerhijo keeps its old value if nodo has no children.
    ''' </summary>
    Public Sub SeleccionarPrimerHijo(ByVal nodo As System.Windows.Forms.TreeNode, ByRef Primerhijo As System.Windows.Forms.TreeNode)

        Dim SubNodo As System.Windows.Forms.TreeNode

        ' Both branches end the loop, so only the first child at each level is ever looked at.
        For Each SubNodo In nodo.Nodes
            If SubNodo.GetNodeCount(False) = 0 Then
                Primerhijo = SubNodo
                Exit For
            Else
                SeleccionarPrimerHijo(SubNodo, Primerhijo)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' CtrlFnd is left unchanged when nothing matches. A container is searched only when its own
    ''' trimmed NombreUser differs from Nombre.
    ''' </summary>
    Public Sub Buscar_Control_por_NombreUsuario(ByVal CtrlCol As System.Windows.Forms.Control, ByVal Nombre As String, ByRef CtrlFnd As System.Windows.Forms.Control)

        For Each ctrl As System.Windows.Forms.Control In CtrlCol.Controls
            ' Controls named "Puntos" are skipped, so they are never looked up in DatosControles.
            If ctrl.Name <> "Puntos" Then
                ItControles = DatosControles.Item(ctrl.Name)
                If Trim(ItControles.NombreUser) = Trim(Nombre) Then
                    CtrlFnd = ctrl
                    Exit Sub
                ElseIf ctrl.Tag = "GroupBox" Or ctrl.Tag = "TabPage" Or ctrl.Tag = "TabControl" Then
                    ' After a nested match the loop keeps going through the remaining siblings, so
                    ' a later match replaces CtrlFnd.
                    Buscar_Control_por_NombreUsuario(ctrl, Nombre, CtrlFnd)
                End If
            End If

        Next
    End Sub

End Module
