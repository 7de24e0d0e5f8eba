' Handles user interaction on the replica form. Back and next buttons step through the tabs, and a
' hover shows a tooltip. A click opens a file with the desktop opener or shows it in the image
' viewer. Combo and tree selections swap the displayed image and set the current unit. These
' handlers share module-level state: CtrlReplica, ItControles, ItImagenes, Unidad and
' ImagenResumen. Lookups go to DatosControles by control name and to DatosImagenes by name, "-",
' then index or node tag. Errors go through On Error labels, where error 5 during an image lookup
' falls back to imgnull.gif and resumes. The read and save buttons each open a SQL CE connection,
' run their work and close it.
Imports System.ComponentModel
Imports System.IO
Imports System.Data.SqlServerCe
Partial Public Class ReplicaToolBar
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Looks up Token in DatosVariables and writes the value back through Valor, formatted with
    ''' Decimales_Cantidad decimals, no parentheses for negatives and no digit grouping. For
    ''' example, 1234.5 with two decimals gives "1234.50". On failure it shows the exception, and
    ''' Valor keeps whatever the caller passed in.
    ''' </summary>
    Public Sub Determina_Valores_Resumen(ByVal Token As String, ByRef Valor As String)

        Try

            ' ItVariables is a shared field, so this lookup overwrites whatever another routine
            ' left in it.
            ItVariables = DirectCast(DatosVariables.Item(Token), DatosVariablesItems)
            Valor = FormatNumber(ItVariables.Valor, Decimales_Cantidad, TriState.UseDefault, TriState.False, TriState.False)

        Catch ex As Exception
            MsgBox("Determina Valores Resumen" & vbCr & ex.ToString, vbCritical, "ERROR INESPERADO")
            Exit Sub
        End Try

    End Sub


    ''' <summary>
    ''' Steps one tab back and re-enables Next. When the result is the first tab, Back is disabled.
    ''' With three tabs, index 1 becomes 0 and Back turns off.
    ''' </summary>
    Private Sub BtnAnterior_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnAnterior.ItemClick
        If TabControlAux.SelectedIndex > 0 Then
            TabControlAux.SelectedIndex -= 1
            BtnSiguiente.Enabled = True
        End If
        If TabControlAux.SelectedIndex = 0 Then
            BtnAnterior.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Mirror of the Back handler. With three tabs, index 1 becomes 2 (TabCount - 1), and Next
    ''' turns off.
    ''' </summary>
    Private Sub BtnSiguiente_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnSiguiente.ItemClick
        If TabControlAux.SelectedIndex < (TabControlAux.TabCount - 1) Then
            TabControlAux.SelectedIndex += 1
            BtnAnterior.Enabled = True
        End If
        If TabControlAux.SelectedIndex = (TabControlAux.TabCount - 1) Then
            BtnSiguiente.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The two matrix writers are only closed for a subsidiary, so they are expected to be open
    ''' only in that case. Cleanup and stopping the timer follow for every form.
    ''' </summary>
    Private Sub ReplicaToolBar_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        If Es_Subsidiaria Then
            MatSubWriter.Close()
            MatSubWriterAux.Close()
        End If
        Limpieza_Replica()
        Timer1.Stop()

    End Sub
    ''' <summary>
    ''' Hovering over a control tagged "Tree" records its name in CtrlReplica. TreesEventCatcher
    ''' exits while CtrlReplica is empty, so a tree must be hovered first. The handler then shows
    ''' the control's tooltip, if one is stored, at the mouse position.
    ''' </summary>
    Public Sub Control_MouseHover(sender As Object, e As EventArgs) Handles Me.MouseHover
        ' If the DatosControles lookup fails, the handler clears ToolTipControl and resumes at the
        ' next line, so the empty-string test skips the hint.
        On Error GoTo VALOR_VACIO
        Dim token As String = DirectCast(sender, Control).Name
        If DirectCast(sender, Control).Tag = "Tree" Then
            CtrlReplica = token
        End If
        Dim ToolTipControl As String = DirectCast(DatosControles.Item(token), DatosControlesItems).ToolTip
        If ToolTipControl <> "" Then
            ToolTipController1.ShowHint(ToolTipControl, MousePosition)
        End If
        ' Scrolls the form back to its top-left corner on every hover.
        Me.AutoScrollPosition = New Point(0, 0)
        Exit Sub

VALOR_VACIO:
        ToolTipControl = ""
        Resume Next

    End Sub

    ''' <summary>
    ''' AccessibleDescription holds a file name relative to DirectorioMatrices, and AccessibleName
    ''' "True" marks a plan control. For ordinary controls, video, audio and other files go to
    ''' xdg-open, while images open in the Imagen viewer. For plan controls, a right click stores
    ''' the .dwg path and shows the image menu, and any other button opens the .dwg directly.
    ''' </summary>
    Public Sub Control_click(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        On Error GoTo DOBLE

        Dim token As String = DirectCast(sender, Control).AccessibleDescription
        ' Mid is 1-based, so starting at Length - 3 takes the last four characters. For "foto.jpg"
        ' (length 8), it starts at 5 and gives ".jpg", dot included.
        Dim extension As String = Mid(token, token.Length - 3, token.Length)
        Dim tipo As String = Tipo_Archivo(extension)
        ' If() turns a missing AccessibleName into "", so such controls count as ordinary, not as
        ' plans.
        If (If(DirectCast(sender, Control).AccessibleName, "") <> "True") Then
            ' The desktop's opener shows a document: Mono's Process.Start of a document runs it as a program.
            If tipo = "Video" OrElse tipo = "Audio" Then
                ' Backslashes become forward slashes, and the quotes keep a path with spaces as a
                ' single argument to xdg-open.
                Process.Start("xdg-open", """" & (DirectorioMatrices & "\" & token).Replace("\", "/") & """")
            ElseIf tipo = "Imagen" Then
                Dim ic As New Imagen(sender, Width, Height, Left, Top)
                ic.Show()
            Else
                Process.Start("xdg-open", """" & (DirectorioMatrices & "\" & token).Replace("\", "/") & """")
            End If
            Verifica_MultiSelect()
        Else
            If e.Button = Windows.Forms.MouseButtons.Right Then
                ' The stored path keeps the .dwg version of the name for the popup menu's handlers
                ' to use.
                Me.rutaPlano = token.Replace(extension, ".dwg")
                Me.rutaPlano = DirectorioMatrices & "\" & Me.rutaPlano
                menuImagenes.ShowPopup(MousePosition)
            Else
                AbrePlano(token, extension)
            End If
        End If
        Exit Sub

DOBLE:

        ' Error 5 falls back to showing the Imagen viewer modally and disposing it afterwards.
        ' Error 91 is ignored silently. Any other error is reported and sets Estado to False.
        Select Case Err.Number

            Case 5
                Dim ic As New Imagen(sender, Width, Height, Left, Top)
                ic.ShowDialog()
                ic.Dispose()
            Case 91

            Case Else
                MsgBox("Control_click: " & vbCr & CStr(Err.Number) & " " &
                 Err.Description, vbCritical, "ERROR INESPERADO")
                Estado = False
        End Select

    End Sub

    ''' <summary>
    ''' Swaps the file's extension for ".dwg" and opens the drawing from DirectorioMatrices with the
    ''' desktop opener.
    ''' </summary>
    Private Sub AbrePlano(ByVal plano As String, ByVal extension As String)
        plano = plano.Replace(extension, ".dwg")
        Process.Start("xdg-open", """" & (DirectorioMatrices & "\" & plano).Replace("\", "/") & """")
    End Sub
    ''' <summary>
    ''' Runs on tree selection. It reads the tree's name from treeReplica rather than from sender,
    ''' then loads the image for the selected node's tag. It refreshes enabled controls by the node
    ''' text and sets Unidad from the tree's unit list, or to UnidadDefault.
    ''' </summary>
    Public Sub TreesEventCatcher(sender As Object, e As TreeViewCancelEventArgs)

        Dim DirImagen As String
        Dim seCargoImagen As Boolean
        On Error GoTo SIN_IMAGEN


        ' An empty CtrlReplica means no tree has been hovered yet, so nothing is updated.
        If CtrlReplica = "" Then
            Exit Sub
        End If
        Dim nombre As String = treeReplica
        ItControles = DirectCast(DatosControles.Item(nombre), DatosControlesItems)
        Dim ImgCtrl As String = ItControles.ImgCtrl

        'Cargar la imagen
        If CInt(ImgCtrl) <> 0 Then
            Dim tokenImg As String = nombre & "-" & e.Node.Tag
            ' The flag is set before the lookup. If the lookup raises error 5, the handler clears
            ' it and Resume Next lands on the test below, so the imgnull.gif path from the handler
            ' is kept instead of being overwritten.
            seCargoImagen = True
            ItImagenes = DirectCast(DatosImagenes.Item(tokenImg), DatosImagenesItems)
            If seCargoImagen = True Then
                DirImagen = ItImagenes.imagen
                DirImagen = DirImg & "\" & DirImagen
            End If
            Asignar_Imagen(Me, DirImagen, ImgCtrl)
            ' When this control feeds the summary image, its path is also kept in ImagenResumen.
            If ImgCtrl = Control_Imagen_Resumen Then
                ImagenResumen = DirImagen
            End If
        End If

        Verifica_Habilitados(e.Node.Text, Me)

        Dim KeyNode As String = e.Node.Tag
        ' The node tag is parsed as a number, and a negative tag leaves Unidad unchanged.
        If CDbl(KeyNode) >= 0 Then
            If ItControles.UnidItems <> "" Then
                Dim Unidad_Tree As String = Determina_UnidItems_Tree(ItControles.UnidItems, KeyNode)
                If Unidad_Tree <> "" Then
                    Unidad = Unidad_Tree
                Else
                    Unidad = UnidadDefault
                End If
            Else
                Unidad = UnidadDefault
            End If
        End If

        Exit Sub


SIN_IMAGEN:
        ' Error 5 means the image entry was not found, so a placeholder image is substituted and
        ' execution continues. Error 53 reports the missing file by its path. Any other error
        ' shows a centred message, and the rest of the routine is skipped.
        If Err.Number = 5 Then
            DirImagen = Application.StartupPath & "\imgnull.gif"
            seCargoImagen = False

            Resume Next
        End If
        If Err.Number = 53 Then
            MsgBox("No se puede encontrar el archivo: " & DirImagen, vbCritical, "Error Archivo Multimedia")
        Else
            Titulo(1) = "TreesEventCatcher"
            Titulo(2) = CStr(Err.Number) & "  " & Err.Description
            Mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(Mensaje, vbCritical, "ERROR INESPERADO")
        End If

    End Sub

    ''' <summary>
    ''' Same flow as the tree handler, but keyed by the combo's SelectedIndex. It also records the
    ''' combo in CtrlReplica. Multi-select combos, and combos with an empty ImgCtrl, stop before any
    ''' image, enabling or unit work.
    ''' </summary>
    Public Sub ComboBoxs_SelectedIndexChanged(sender As Object, e As System.EventArgs)

        Dim Dir_Img As String
        Dim seCargoImagen As Boolean
        On Error GoTo SIN_IMAGEN


        Dim nombre As String = DirectCast(sender, ComboBox).Name
        If IsNothing(nombre) Then
            Exit Sub
        End If
        CtrlReplica = nombre

        ItControles = DirectCast(DatosControles.Item(nombre), DatosControlesItems)

        If ItControles.MultiSelect = "True" Then
            Exit Sub
        End If

        Dim ImgCtrl As String = ItControles.ImgCtrl
        If ImgCtrl = "" Then
            Exit Sub
        End If

        'Cargar la imagen
        If CInt(ImgCtrl) <> 0 Then
            Dim tokenImg As String = nombre & "-" & DirectCast(sender, ComboBox).SelectedIndex
            seCargoImagen = True
            ItImagenes = DirectCast(DatosImagenes.Item(tokenImg), DatosImagenesItems)
            If seCargoImagen = True Then
                Dir_Img = ItImagenes.imagen
                Dir_Img = DirImg & "\" & Dir_Img
            End If
            Asignar_Imagen(Me, Dir_Img, ImgCtrl)
            If ImgCtrl = Control_Imagen_Resumen Then
                ImagenResumen = Dir_Img
            End If
        End If

        Verifica_Habilitados("", Me)

        Dim Index As Integer = DirectCast(sender, ComboBox).SelectedIndex
        ' SelectedIndex is -1 when nothing is selected, so Unidad is left as it was.
        If Index < 0 Then Exit Sub

        ' A unit list made only of "Î" characters is treated as empty, so UnidadDefault is used.
        Dim VacioCajon As Boolean = (ItControles.UnidItems.Replace("Î", "") = "")
        If ItControles.UnidItems <> "" And VacioCajon = False Then
            ' VB array bounds are upper limits, so this array holds Items.Count + 1 slots and
            ' every valid SelectedIndex fits.
            Dim UnidItems(DirectCast(sender, ComboBox).Items.Count) As String
            Determina_UnidItems(UnidItems, ItControles.UnidItems)
            If UnidItems(Index) <> "" Then
                Unidad = UnidItems(Index)
            Else
                Unidad = UnidadDefault
            End If
        Else
            Unidad = UnidadDefault
        End If

        Exit Sub


SIN_IMAGEN:
        If Err.Number = 5 Then
            Dir_Img = Application.StartupPath & "\imgnull.gif"
            seCargoImagen = False

            Resume Next
        End If
        If Err.Number = 53 Then
            MsgBox("No se puede encontrar el archivo: " & Dir_Img, vbCritical, "Error Archivo Multimedia")
        Else
            Titulo(1) = "ComboBoxs_SelectedIndexChanged"
            Titulo(2) = CStr(Err.Number) & "  " & Err.Description
            Mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(Mensaje, vbCritical, "ERROR INESPERADO")
        End If

    End Sub
    ''' <summary>
    ''' Walks Ctrl.Controls recursively and shows each control's first image on Matriz. A combo with
    ''' items uses entry "-0", and a tree with more than one node uses XIni's tag. Group boxes, tab
    ''' controls and tab pages are descended into with Me as the target. Unidad ends up set by the
    ''' last matching control in walk order.
    ''' </summary>
    Private Sub Cargar_Imagenes_Iniciales(ByVal Ctrl As Control, ByVal Matriz As Control)
        Dim DirImagen As String
        Dim seCargoImagen As Boolean
        On Error GoTo SIN_IMAGEN
        Dim ctrl_Matriz As Control

        For Each ctrl_Matriz In Ctrl.Controls

            If ctrl_Matriz.Tag = "ComboBox" Then
                If DirectCast(ctrl_Matriz, ComboBox).Items.Count > 0 Then
                    ItControles = DirectCast(DatosControles.Item(ctrl_Matriz.Name), DatosControlesItems)
                    If ItControles.ImgCtrl <> "0" And ItControles.ImgCtrl <> "" Then
                        seCargoImagen = True
                        Dim tokenImg As String = ctrl_Matriz.Name & "-0"
                        ItImagenes = DirectCast(DatosImagenes.Item(tokenImg), DatosImagenesItems)
                        If seCargoImagen = True Then
                            DirImagen = ItImagenes.imagen
                            DirImagen = DirImg & "\" & DirImagen
                        End If

                        Asignar_Imagen(Matriz, DirImagen, ItControles.ImgCtrl)
                    End If
                End If
                Dim Index As Integer = DirectCast(ctrl_Matriz, ComboBox).SelectedIndex
                If Index >= 0 Then
                    If ItControles.UnidItems <> "" Then
                        Dim UnidItems(DirectCast(ctrl_Matriz, ComboBox).Items.Count) As String
                        Determina_UnidItems(UnidItems, ItControles.UnidItems)
                        If UnidItems(Index) <> "" Then
                            Unidad = UnidItems(Index)
                        Else
                            Unidad = UnidadDefault
                        End If
                    Else
                        Unidad = UnidadDefault
                    End If
                End If
            End If
            If ctrl_Matriz.Tag = "Tree" Then
                Dim ctxAux As Tree = DirectCast(ctrl_Matriz, Tree)
                ' GetNodeCount(True) counts nodes in all subtrees, so a tree with only a root node
                ' is skipped.
                If ctxAux.TreeView1.GetNodeCount(True) > 1 Then
                    ItControles = DirectCast(DatosControles.Item(ctrl_Matriz.Name), DatosControlesItems)
                    If ItControles.ImgCtrl <> "0" And ItControles.ImgCtrl <> "" Then
                        seCargoImagen = True
                        Dim tokenImg As String = (ctxAux.Name & "-" & XIni.Tag)
                        ItImagenes = DirectCast(DatosImagenes.Item(tokenImg), DatosImagenesItems)
                        If seCargoImagen = True Then
                            DirImagen = ItImagenes.imagen
                            DirImagen = DirImg & "\" & DirImagen
                        End If
                        Asignar_Imagen(Me, DirImagen, ItControles.ImgCtrl)
                    End If
                    If ItControles.UnidItems <> "" Then
                        Dim Unidad_Tree As String = Determina_UnidItems_Tree(ItControles.UnidItems, CStr(XIni.Tag))
                        If Unidad_Tree <> "" Then
                            Unidad = Unidad_Tree
                        Else
                            Unidad = UnidadDefault
                        End If
                    Else
                        Unidad = UnidadDefault
                    End If
                End If
            End If

            ' Nested containers recurse with Me as the target, whatever Matriz was at this level.
            If ctrl_Matriz.Tag = "GroupBox" Or ctrl_Matriz.Tag = "TabControl" Or ctrl_Matriz.Tag = "TabPage" Then
                Cargar_Imagenes_Iniciales(ctrl_Matriz, Me)
            End If
        Next

        Exit Sub

' Error 5 substitutes the placeholder image and continues the loop. Any other error shows a
' message and ends the whole walk, so later controls are not processed.
SIN_IMAGEN:
        If Err.Number = 5 Then
            DirImagen = Application.StartupPath & "\imgnull.gif"
            seCargoImagen = False

            Resume Next
        End If

        Titulo(1) = "Cargar Imagenes Iniciales"
        Titulo(2) = CStr(Err.Number) & "  " & Err.Description
        Mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(Mensaje, vbCritical, "ERROR INESPERADO")

    End Sub
    ''' <summary>
    ''' Refreshes the image and unit for a tree's selected node. The tree's name must parse as an
    ''' integer.
    ''' </summary>
    Private Sub Cargar_Imagen_Tree(ByVal T As Tree)

        Dim DirImagen As String
        Dim seCargoImagen As Boolean
        On Error GoTo SIN_IMAGEN


        If IsNothing(T) Then Exit Sub
        Dim rep As Integer = CInt(T.Name)

        ItControles = DirectCast(DatosControles.Item(T.Name), DatosControlesItems)


        'Cargar la imagen
        Dim ImgCtrl As String = ItControles.ImgCtrl
        If CInt(ImgCtrl) <> 0 Then
            ' The token uses the integer form of the name, so a tree named "007" looks up "7-"
            ' plus the node tag, while DatosControles is looked up with "007".
            Dim tokenImg As String = CStr(rep) & "-" & T.TreeView1.SelectedNode.Tag
            seCargoImagen = True
            ItImagenes = DirectCast(DatosImagenes.Item(tokenImg), DatosImagenesItems)
            If seCargoImagen = True Then
                DirImagen = ItImagenes.imagen
                DirImagen = DirImg & "\" & DirImagen
                ' Unlike TreesEventCatcher, ImagenResumen is only updated when the image entry was
                ' actually found.
                If ImgCtrl = Control_Imagen_Resumen Then
                    ImagenResumen = DirImagen
                End If
            End If
            Asignar_Imagen(Me, DirImagen, ImgCtrl)

        End If

        If ItControles.UnidItems <> "" Then
            Dim Unidad_Tree As String = Determina_UnidItems_Tree(ItControles.UnidItems, CStr(T.TreeView1.SelectedNode.Tag))
            If Unidad_Tree <> "" Then
                Unidad = Unidad_Tree
            Else
                Unidad = UnidadDefault
            End If
        Else
            Unidad = UnidadDefault
        End If

        Exit Sub


SIN_IMAGEN:
        If Err.Number = 5 Then
            DirImagen = Application.StartupPath & "\imgnull.gif"
            seCargoImagen = False

            Resume Next
        End If

        Titulo(1) = "TreesEventCatcher"
        Titulo(2) = CStr(Err.Number) & "  " & Err.Description
        Mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(Mensaje, vbCritical, "ERROR INESPERADO")
    End Sub

    Private Sub Sonido_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSonido.ItemClick
        Reproducir_Sonido()
    End Sub
    ''' <summary>
    ''' Does nothing when no sound is set. Otherwise it hands the file under DirectorioMatrices to
    ''' the desktop opener.
    ''' </summary>
    Private Sub Reproducir_Sonido()
        On Error GoTo SONANDO
        If SonidoMatriz <> "" Then
            ' The desktop's opener plays it: Mono's Process.Start of a document runs it as a program.
            Process.Start("xdg-open", """" & (DirectorioMatrices & "\" & SonidoMatriz).Replace("\", "/") & """")
        End If
        Exit Sub
SONANDO:
        Select Case Err.Number
            Case 5
                MsgBox("No se puede encontrar ese archivo de sonido", vbCritical, "SynoTro")
            Case Else
                Titulo(1) = "Reproducir_Sonido()"
                Titulo(2) = CStr(Err.Number) & "  " & Err.Description
                Mensaje = Centrar_MsgBox(Titulo, 2)
                Opcion = MsgBox(Mensaje, vbCritical, "ERROR INESPERADO")
        End Select
        Exit Sub
    End Sub

    ''' <summary>
    ''' An empty LinkPagina does nothing. Backslashes are converted to forward slashes before the
    ''' link is handed to xdg-open.
    ''' </summary>
    Private Sub Ver_Pagina()
        On Error GoTo LINKERROR
        If LinkPagina <> "" Then
            ' The desktop's opener shows the page: Mono's Process.Start of a page or a document runs it as a program.
            Process.Start("xdg-open", """" & LinkPagina.Replace("\", "/") & """")
        End If
        Exit Sub
LINKERROR:
        Select Case Err.Number
            Case 5
                MsgBox("No se puede mostrar la página", vbCritical, "SynoTro")
            Case Else
                Titulo(1) = "Ver_pagina"
                Titulo(2) = CStr(Err.Number) & "  " & Err.Description
                Mensaje = Centrar_MsgBox(Titulo, 2)
                Opcion = MsgBox(Mensaje, vbCritical, "ERROR INESPERADO")
        End Select
        Exit Sub
    End Sub
    Private Sub VerPagina_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnVerPagina.ItemClick
        Ver_Pagina()
    End Sub
    ''' <summary>
    ''' MsgBox returns Yes as 6, which survives the trip through a String and back through CDbl for
    ''' the comparison with vbYes.
    ''' </summary>
    Private Sub LeerValores_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles LeerValores.ItemClick
        Dim Confirmado As String = MsgBox("¿Esta seguro que desea obtener los valores guardados?", vbQuestion + vbYesNo, "Leer Valores")
        Dim sqlConexionLocal As SqlCeConnection

        If CDbl(Confirmado) = vbYes Then
            ' The connection is opened, used to load the last stored values into this form, then
            ' closed.
            Conexiones_Fox.SqlConexionNueva(sqlFile, sqlConexionLocal, True)
            SqlObtenerUltimosValores(sqlConexionLocal, Me, False)
            Conexiones_Fox.SqlCerrarConexion(sqlConexionLocal)
        End If

    End Sub
    ''' <summary>
    ''' The order matters. The default INI file is rewritten first, then the stored initial values
    ''' are reset, and only then are the form's current values saved, all on one connection that is
    ''' closed at the end.
    ''' </summary>
    Private Sub GuardarValores_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles GuardarValores.ItemClick
        Dim Confirmado As String, sqlConexionLocal As SqlCeConnection

        Confirmado = MsgBox("¿Esta seguro que desea guardar los datos?", vbQuestion + vbYesNo, "Guardar Valores")

        If CDbl(Confirmado) = vbYes Then
            Inicializar_Valores_Default(PathINIDefault)
            Conexiones_Fox.SqlConexionNueva(sqlFile, sqlConexionLocal, True)
            SqlInicializarIniValores(sqlConexionLocal, False)
            SqlGuardarUltimosValores(sqlConexionLocal, Me, False)
            Conexiones_Fox.SqlCerrarConexion(sqlConexionLocal)
        End If
    End Sub
    ''' <summary>
    ''' File.Create truncates any existing file. Closing the writer also closes the underlying
    ''' stream and flushes the text.
    ''' </summary>
    Private Sub Inicializar_Valores_Default(ByVal PathIniDefault As String)
        Dim L As Stream = File.Create(PathIniDefault)
        Dim outStream As StreamWriter = New StreamWriter(L)
        Dim ValoresStr As String

        ' Combined with WriteLine's own line break, the file ends up holding "[VALORES]" followed
        ' by an empty line and nothing else.
        ValoresStr = "[VALORES]"
        ValoresStr &= vbCrLf
        outStream.WriteLine(ValoresStr)
        outStream.Close()
    End Sub

End Class
