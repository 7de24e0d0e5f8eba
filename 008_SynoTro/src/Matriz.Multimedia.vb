' Handles formulas, tab pages, dynamic pictures, a web link and a sound file for the controls
' designed on Panel1. Each control is kept in step in three places: comboBox1 holds the control
' itself, lista holds a ListViewItem whose Tag carries its property object, and DatosControles
' holds a DatosControlesItems record keyed by the control's Name. DatosControles is a keyed
' collection (Add takes the item, then the key), so records are changed by removing and re-adding
' them under the same key. Several methods use On Error handlers that resume past a missing key
' (error 5) or a duplicate key (error 457). Image and sound files are copied between the
' application folder, a control's folder and DirectorioMatrices.
Imports System.Data.SqlServerCe
Imports System.IO
Imports DevExpress.XtraBars
Imports DevExpress.XtraNavBar


Partial Public Class Matriz
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' control is the control being edited; AsignarFormula exits at once when it is Nothing.
    ''' IndiceNombre is the running counter whose value, as text, becomes the Name of each new
    ''' control.
    ''' </summary>
    Public control As Control : Public IndiceNombre As Integer
    ''' <summary>
    ''' lista keeps one ListViewItem per control, with Text equal to the control's Name. DX and DY
    ''' give the position used when a picture is placed inside a parent control.
    ''' </summary>
    Public lista As New ListView : Public DX As Integer : Public DY As Integer
    ''' <summary>
    ''' PDX and PDY give the position used when a picture goes straight onto Panel1. Estado is reset
    ''' to 0 when an image copy fails.
    ''' </summary>
    Public PDX As Integer : Public PDY As Integer : Private Estado As Integer

    ''' <summary>
    ''' Opens the Expresion dialog preloaded with the selected control's formula. On Aceptar it
    ''' writes the edited text back into the property object of propertyGrid1, and writes comment,
    ''' unit and comment formatting into DatosControles.
    ''' </summary>
    Public Sub AsignarFormula()
        ' Error 5 (a key missing from DatosControles) sets Errores and continues. Error 457 (a key
        ' already present on Add) sets indice so the replace branch at the end runs. Any other
        ' error shows a message and ends the method.
        On Error GoTo L0
        Dim Errores As Boolean
        Errores = False

        Dim frm As New Expresion, nombre As String
        Dim indice As Boolean, texto As String

        nombre = ""

        If IsNothing(control) Then Exit Sub
        frm.Owner = Me

        frm.ControlActual = control.Text : frm.RepositoryItemComboBox1.Items.Clear()


        ItControles = DatosControles(control.Name)
        ' nombre keeps the expression as it was before editing; it is passed to
        ' Reasignar_Formula_Exp below together with the new one.
        nombre = ItControles.FormulaExp & ""

        RecorrerVariablesCuantitativasRep(Panel1, frm.RepositoryItemComboBox1, frm.RepositorFormulas)

        ' The property object in propertyGrid1 has a different type for each Tag. "BtnExcel"
        ' shares PropiedadesButton, and any tag not listed is read as PropiedadesColeccion.
        If control.Tag = "GroupBox" Then
            frm.txtExpresion.Text = CType(propertyGrid1.SelectedObject, PropiedadesGroup).Fórmula & ""
        Else
            Select Case control.Tag
                Case "TextBox"
                    frm.txtExpresion.Text = CType(propertyGrid1.SelectedObject, PropiedadesTextBox).Fórmula & ""
                Case "Button"
                    frm.txtExpresion.Text = CType(propertyGrid1.SelectedObject, PropiedadesButton).Fórmula & ""
                Case "TabControl"
                    frm.txtExpresion.Text = CType(propertyGrid1.SelectedObject, PropiedadesTabControl).Fórmula & ""
                Case "TabPage"
                    frm.txtExpresion.Text = CType(propertyGrid1.SelectedObject, PropiedadesTabPage).Fórmula & ""
                Case "BtnExcel"
                    frm.txtExpresion.Text = CType(propertyGrid1.SelectedObject, PropiedadesButton).Fórmula & ""
                Case Else
                    frm.txtExpresion.Text = CType(propertyGrid1.SelectedObject, PropiedadesColeccion).Fórmula & ""
            End Select
        End If


        ' texto is the Name of the control picked in comboBox1. Comment, unit and formatting are
        ' read from and saved to its record, while the TextBox expression goes to control's
        ' record.
        texto = CType(comboBox1.SelectedItem, Control).Name

        If DatosControles.Count > 0 Then
            ' If texto has no record, this read raises error 5, Errores becomes True and the
            ' dialog's comment fields stay empty.
            ItControles = DatosControles(texto)

            If Errores = False Then
                frm.txtComentario.Text = ItControles.Comentario : frm.txtUnidad.Text = ItControles.Unidad
                frm.Establecer_Formato_Comentario(ItControles.FormatoCo & "")
            End If
        End If

        frm.gridControl1.DataSource = MedTip : frm.TextConcepto.Caption = "" : frm.TextDescripción.Caption = ""
        frm.ShowDialog()

        ' Nothing is written back unless the dialog reports "Aceptar".
        If frm.Operacion = "Aceptar" Then
            Select Case control.Tag

                Case "TextBox"
                    CType(propertyGrid1.SelectedObject, PropiedadesTextBox).Fórmula = frm.txtExpresion.Text

                    ItControles = DatosControles(control.Name)

                    ' When substring reports "SELECT" in FormulaExp, the raw txtExpresion text is
                    ' stored instead and the reassignment below is skipped.
                    If Not substring("SELECT", frm.FormulaExp) Then
                        ItControles.FormulaExp = frm.FormulaExp
                    Else
                        ItControles.FormulaExp = frm.txtExpresion.Text
                    End If

                    ' A record is replaced by removing its key and adding the updated copy under
                    ' the same key.
                    DatosControles.Remove(control.Name)
                    DatosControles.Add(ItControles, control.Name)

                    ' Appending "" turns a Nothing FormulaExp into an empty string, so a missing
                    ' expression also skips the reassignment.
                    If frm.FormulaExp & "" <> "" Then
                        If Not substring("SELECT", frm.FormulaExp) Then
                            Reasignar_Formula_Exp(Panel1.Controls, frm.FormulaExp, control.Text, nombre)
                        End If
                    End If

                Case "Button"
                    CType(propertyGrid1.SelectedObject, PropiedadesButton).Fórmula = frm.txtExpresion.Text

                Case "GroupBox"
                    CType(propertyGrid1.SelectedObject, PropiedadesGroup).Fórmula = frm.txtExpresion.Text

                Case "TabControl"
                    CType(propertyGrid1.SelectedObject, PropiedadesTabControl).Fórmula = frm.txtExpresion.Text

                Case "TabPage"
                    CType(propertyGrid1.SelectedObject, PropiedadesTabPage).Fórmula = frm.txtExpresion.Text
                Case "BtnExcel"
                    CType(propertyGrid1.SelectedObject, PropiedadesButton).Fórmula = frm.txtExpresion.Text

                Case Else
                    CType(propertyGrid1.SelectedObject, PropiedadesColeccion).Fórmula = frm.txtExpresion.Text
            End Select
            ' The formula text is also kept in the selected control's AccessibleDescription.
            CType(comboBox1.SelectedItem, Control).AccessibleDescription = frm.txtExpresion.Text

            ' indice is cleared here so that only a duplicate key raised by the Add below can set
            ' it.
            indice = False : ItControles.Comentario = frm.txtComentario.Text & ""
            ItControles.Unidad = frm.txtUnidad.Text & "" : ItControles.Max = "" : ItControles.Min = ""
            Dim rtf As String
            rtf = frm.txtComentario.Rtf
            ItControles.FormatoCo = rtf

            ' For a key that already exists, Add raises error 457. The handler sets indice and
            ' resumes at the If below, which removes the old record and adds this one. For
            ' example, with texto "7" present: the Add fails, then Remove("7") and Add under "7".
            ' For a new key the Add simply succeeds.
            DatosControles.Add(ItControles, texto)

            If indice = True Then
                DatosControles.Remove(texto)

                ItControles.Comentario = frm.txtComentario.Text & ""
                ItControles.Unidad = frm.txtUnidad.Text & "" : ItControles.Max = "" : ItControles.Min = ""
                rtf = frm.txtComentario.Rtf
                ItControles.FormatoCo = rtf

                DatosControles.Add(ItControles, texto)
            End If

        End If
        ' A dialog shown with ShowDialog is only hidden: disposed here, before Mono's finalizer disposes it with its owner.
        frm.Dispose()
        Exit Sub
L0:
        Select Case Err.Number
            Case 5
                Errores = True : Resume Next
            Case 457
                indice = True : Resume Next
            Case Else
                Titulo(1) = "Asignar Formula" : Titulo(2) = Err.Number & "  " & Err.Description
                mensaje = Centrar_MsgBox(Titulo, 2)
                Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Select
    End Sub

    ''' <summary>
    ''' Each drop on a run-time tab page is passed to Manejador_Drag_Drop; an exception there is
    ''' shown in a message box instead of leaving the event.
    ''' </summary>
    Sub TabPagesDragDropEventCatcher(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Try
            Manejador_Drag_Drop(sender, e)
        Catch ex As Exception
            Titulo(1) = "TabPagesDragDropEventCatcher" : Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    ''' <summary>
    ''' Accepts a drag only when its data yields a NavBarItemLink whose item is enabled, showing the
    ''' Copy effect.
    ''' </summary>
    Sub TabPagesDragEnterEventCatcher(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Try
            Dim link As NavBarItemLink
            link = GetItemLink(e.Data)
            ' Effect starts as None so that data without a link, or with a disabled item, is
            ' refused.
            e.Effect = DragDropEffects.None
            If Not link Is Nothing Then
                If (link.Item.Enabled) Then e.Effect = DragDropEffects.Copy
            End If
        Catch ex As Exception
            Titulo(1) = "TabPagesDragEnterEventCatcher" : Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    ''' <summary>
    ''' Adds a new page to a TabControl and registers it in comboBox1, lista and DatosControles. tab
    ''' must be the TabControl itself or a control whose Parent is one; anything else fails the cast
    ''' and the exception reaches the caller.
    ''' </summary>
    Private Sub AgregarHojaTabControl(ByRef tab As Control)
        Dim TabPage As New TabPage
        ' The page Name is the incremented IndiceNombre as text: 41 becomes 42 and the page is
        ' named "42". The caption uses the separate ContadorTabPages count.
        TabPage.Tag = "TabPage" : IndiceNombre = IndiceNombre + 1 : TabPage.Name = IndiceNombre
        ContadorTabPages = ContadorTabPages + 1 : TabPage.Text = "Nueva Página " & ContadorTabPages.ToString
        TabPage.AllowDrop = True : TabPage.AutoScroll = True
        ' Puntos.jpg must exist in the application folder, or Image.FromFile throws.
        TabPage.BackgroundImage = Image.FromFile(IO.Path.Combine(Application.StartupPath, "Puntos.jpg"))
        If tab.Tag = "TabControl" Then
            CType(tab, TabControl).TabPages.Add(TabPage)
        Else
            CType(tab.Parent, TabControl).TabPages.Add(TabPage)
        End If
        AddHandler TabPage.DragDrop, AddressOf TabPagesDragDropEventCatcher
        AddHandler TabPage.DragEnter, AddressOf TabPagesDragEnterEventCatcher

        AsignarEventos(TabPage)

        comboBox1.Items.Add(TabPage)

        ' The PropiedadesTabPage object copies the page's colours, font and caption, and starts
        ' with an empty formula.
        Dim Item As ListViewItem : Item = lista.Items.Add(TabPage.Name) : Item.Tag = New PropiedadesTabPage : Item.Text = TabPage.Name
        CType(Item.Tag, PropiedadesTabPage).Color = TabPage.BackColor
        CType(Item.Tag, PropiedadesTabPage).Letra = TabPage.Font
        CType(Item.Tag, PropiedadesTabPage).colorLetra = TabPage.ForeColor
        CType(Item.Tag, PropiedadesTabPage).Texto = TabPage.Text : CType(Item.Tag, PropiedadesTabPage).Fórmula = ""

        ' ItControles is shared, so every text field is set here; Orden keeps the value last
        ' assigned to it.
        ItControles.FormulaExp = ""
        ItControles.Unidad = "" : ItControles.FormatoCo = "" : ItControles.ImgCtrl = "" : ItControles.ImgItems = ""
        ItControles.Alinear = "" : ItControles.Habilitado = "" : ItControles.ToolTip = "" : ItControles.LinkMatriz = ""
        ItControles.AlinearImagen = "" : ItControles.MultiSelect = "" : ItControles.UnidItems = "" : ItControles.SalidaXLS = ""
        ItControles.NombreUser = IndiceNombre : ItControles.Visible = True : ItControles.Variables = "" : ItControles.Comentario = ""
        ItControles.Max = "" : ItControles.Min = ""

        ' There is no handler here, so a duplicate Name makes this Add raise to the caller.
        DatosControles.Add(ItControles, TabPage.Name)

    End Sub

    ''' <summary>
    ''' Walks a control tree. Each TabControl found is passed to OrdenaTab, while tab pages and
    ''' group boxes are searched recursively; children of other controls are not visited.
    ''' </summary>
    Public Sub OrdenarTabPages(ByVal Ctrl As Control)
        On Error GoTo L0
        Dim Ix As Control
        For Each Ix In Ctrl.Controls
            If Ix.Tag = "TabControl" Then
                OrdenaTab(Ix)
            Else
                If Ix.Tag = "TabPage" Or Ix.Tag = "GroupBox" Then
                    OrdenarTabPages(Ix)
                End If
            End If
        Next
        Exit Sub
L0:
        Titulo(1) = "OrdenarTabPages" : Titulo(2) = Err.Number & "   " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' Links the current PictureBox with another control chosen in the Lista_Combos_Trees dialog,
    ''' so that each record's ImgCtrl names the other. It then shows the default dynamic-images
    ''' picture.
    ''' </summary>
    Private Sub ImagenesDinamicas()
        Dim NL As New Lista_Combos_Trees
        Dim vV(100) As String, cont As Integer
        Dim nx As String, ImgItems As String, itimg As New DatosControlesItems
        Dim Itimgtemp As New DatosControlesItems

        With Me

            With control
                nx = .Name

                ' Cargar_Combos_Trees fills the dialog's combo and fills vV with each entry's
                ' record key. vV is read by the combo's SelectedIndex, so both must keep the same
                ' order.
                Cargar_Combos_Trees(Panel1, NL.ComboControles, vV, cont)

                itimg = DatosControles(nx)

                ' An ImgCtrl that is Nothing, "" or "0" means no link, so no entry is preselected;
                ' otherwise the linked control's NombreUser is selected.
                If itimg.ImgCtrl & "" <> "" And itimg.ImgCtrl & "" <> "0" Then

                    Itimgtemp = DatosControles(itimg.ImgCtrl)

                    NL.ComboControles.SelectedItem = Itimgtemp.NombreUser

                Else
                    NL.ComboControles.SelectedIndex = -1
                End If

                NL.ShowDialog()


                ' Cancelling, choosing nothing, or choosing an entry with no key in vV leaves both
                ' records untouched.
                If NL.Orden = "Aceptar" Then

                    If NL.ComboControles.SelectedIndex = -1 Then Exit Sub

                    If Not IsNothing(vV(NL.ComboControles.SelectedIndex)) Then

                        ImgItems = vV(NL.ComboControles.SelectedIndex)
                        ItControles = DatosControles(ImgItems)

                        ' Both records are replaced by remove-then-add. For example, picture "12"
                        ' linked to combo "9" leaves record "9" with ImgCtrl "12" and record "12"
                        ' with ImgCtrl "9".
                        DatosControles.Remove(ImgItems)

                        ItControles.ImgCtrl = nx

                        DatosControles.Add(ItControles, ImgItems)

                        DatosControles.Remove(nx)
                        itimg.ImgCtrl = ImgItems
                        DatosControles.Add(itimg, nx)

                        Dim nombredefecto As String
                        nombredefecto = Application.StartupPath & "\" & "Imagenesdinamicas.gif"

                        ' The default gif is copied into DirectorioMatrices only when it is not
                        ' there yet.
                        If Not File.Exists(DirectorioMatrices & "\" & "Imagenesdinamicas.gif") Then
                            File.Copy(nombredefecto, DirectorioMatrices & "\" & "Imagenesdinamicas.gif")
                        End If

                        If File.Exists(nombredefecto) Then
                            ' The old image is disposed before a new one is assigned.
                            ' AccessibleDescription records only the file name.
                            If Not IsNothing(CType(control, PictureBox).Image) Then CType(control, PictureBox).Image.Dispose()
                            CType(control, PictureBox).Image = Image.FromFile(nombredefecto)
                            CType(control, PictureBox).SizeMode = PictureBoxSizeMode.StretchImage
                            CType(control, PictureBox).AccessibleDescription = "Imagenesdinamicas.gif"
                        End If
                    End If
                End If
            End With

        End With
    End Sub

    ''' <summary>
    ''' Exceptions from ImagenesDinamicas are reported here, including a failed cast when control is
    ''' not a PictureBox.
    ''' </summary>
    Private Sub MenuCImagenesDinamicas_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCImagenesDinamicas.ItemClick
        Try
            ImagenesDinamicas()
        Catch ex As Exception
            Titulo(1) = "MenuCImagenesDinamicas_ItemClick" : Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    ''' <summary>
    ''' Creates a grey PictureBox showing the default gif and registers it in DatosControles,
    ''' comboBox1 and lista. The new name is returned through nameimagen.
    ''' </summary>
    Private Sub InsertarImagen(controlPadre As Control, ByRef nameimagen As String)
        Dim ItemImg As New DatosControlesItems, imgdefecto As String

        On Error GoTo L0
        Dim figura As New PictureBox
        IndiceNombre = IndiceNombre + 1

        ' The increment above takes the number the calling combo or tree is named with; the
        ' picture gets the next one, which the caller's own increment afterwards takes.
        figura.Name = IndiceNombre + 1 : nameimagen = figura.Name

        figura.Tag = "PictureBox"
        figura.BackColor = Color.LightGray

        ' The record's ImgCtrl starts as the picture's own name until ImagenesDinamicas links it
        ' to another control.
        ItemImg.Habilitado = "" : ItemImg.ImgCtrl = figura.Name : ItemImg.ImgItems = ""
        ItemImg.ToolTip = "" : ItemImg.NombreUser = figura.Name : ItemImg.Visible = True : ItemImg.Variables = ""
        ItemImg.Comentario = "" : ItemImg.Max = "" : ItemImg.Min = ""

        ' A duplicate name raises error 457 here; the handler reports it and the picture is not
        ' created.
        DatosControles.Add(ItemImg, figura.Name)

        imgdefecto = Application.StartupPath & "\" & "Imagenesdinamicas.gif"
        If Not File.Exists(DirectorioMatrices & "\" & "Imagenesdinamicas.gif") Then
            File.Copy(imgdefecto, DirectorioMatrices & "\" & "Imagenesdinamicas.gif")
        End If

        If File.Exists(imgdefecto) Then
            figura.Image = Image.FromFile(imgdefecto) : figura.SizeMode = PictureBoxSizeMode.StretchImage
            figura.AccessibleDescription = "Imagenesdinamicas.gif"
        End If

        ' With a parent, the picture goes at DX, DY inside it; without one, it goes at PDX, PDY on
        ' Panel1.
        If Not IsNothing(controlPadre) Then
            figura.Left = DX : figura.Top = DY
            controlPadre.Controls.Add(figura)

            agregar_control_de_Puntos(figura, controlPadre)

        Else
            figura.Left = PDX : figura.Top = PDY

            Panel1.Controls.Add(figura)
            agregar_control_de_Puntos(figura, Panel1)
        End If


        AsignarEventos(figura)
        comboBox1.Items.Add(figura)
        Dim Item As ListViewItem : Item = lista.Items.Add(figura.Name)
        Item.Tag = New PropiedadesFigura
        CType(Item.Tag, PropiedadesFigura).Ubicación = New Point(figura.Left, figura.Top)
        CType(Item.Tag, PropiedadesFigura).Indice = figura.TabIndex
        ' The PropiedadesFigura object records location, tab index and size as they are after
        ' placement.
        Item.Text = figura.Name : CType(Item.Tag, PropiedadesFigura).Tamaño = New Size(figura.Width, figura.Height)

        Exit Sub

L0:
        ' Only error 5 is resumed; any other error is shown and ends the method.
        Select Case Err.Number
            Case 5
                Resume Next
            Case Else
        End Select
        MsgBox("InsertarImagen: " & vbCr & Err.Number & "  " & Err.Description, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' Copies every image listed in DatosImagenes for nombrecontrol from DirectorioMatrices into
    ''' path, overwriting files there. Images not found in DirectorioMatrices are skipped.
    ''' </summary>
    Private Sub CargarImagenesItems(ByVal nombrecontrol As String, path As String)
        On Error GoTo L0
        Dim matway As String, newway As String
        Dim nombrematriz As String = ObtenerNombreMatriz(path)

        matway = DirectorioMatrices
        If Directory.Exists(matway) Then
            ' A missing path only produces a warning; the loop still runs, and a copy into that
            ' path fails into the handler.
            If Not Directory.Exists(path) Then
                Titulo(1) = "No Existe el Directorio del Control" : Titulo(2) = path
                mensaje = Centrar_MsgBox(Titulo, 2)
                Opcion = MsgBox(mensaje, MsgBoxStyle.Exclamation, "ADVERTENCIA")
            End If

            For Each it As DatosImagenesItems In DatosImagenes
                ItImagenes = it
                If ItImagenes.control = nombrecontrol Then
                    newway = ItImagenes.imagen
                    If File.Exists(matway & "\" & newway) Then
                        File.Copy(matway & "\" & newway, path & "\" & newway, True)
                    End If
                End If
            Next
        End If

        Exit Sub

L0:
        Select Case Err.Number
            Case 5
                Resume Next
            Case Else
        End Select
        MsgBox("CargarImagenesItems " & vbCr & Err.Number & "  " & Err.Description, MsgBoxStyle.Critical, "ERROR INESPERADO")
        Estado = 0
    End Sub

    ''' <summary>
    ''' Copies in the opposite direction to CargarImagenesItems. Each listed image for nombrecontrol
    ''' comes from the ".con" counterpart of pathControl and goes into DirectorioMatrices,
    ''' overwriting.
    ''' </summary>
    Private Sub CopiarImagenes(ByVal pathControl As String, ByVal nombrecontrol As String)
        On Error GoTo L0

        Dim matway As String, mategin As String, newway As String
        matway = DirectorioMatrices

        Dim nombrematriz As String = ObtenerNombreMatriz(pathControl)

        ' Each occurrence of the matrix name in the path is replaced by that name with ".ctr"
        ' changed to ".con". If ObtenerNombreMatriz gives "A.ctr", then "C:\M\A.ctr" becomes
        ' "C:\M\A.con".
        mategin = pathControl.Replace(nombrematriz, nombrematriz.Replace(".ctr", ".con"))

        ' A missing DirectorioMatrices only produces a warning; the copy loop still runs.
        If Not Directory.Exists(matway) Then
            Titulo(1) = "No Existe el Directorio de la Matriz" : Titulo(2) = matway
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Exclamation, "ADVERTENCIA")
        End If
        For Each it As DatosImagenesItems In DatosImagenes
            ItImagenes = it
            If ItImagenes.control = nombrecontrol Then
                newway = ItImagenes.imagen
                If File.Exists(mategin & "\" & newway) Then
                    File.Copy(mategin & "\" & newway, matway & "\" & newway, True)
                End If
            End If
        Next

        Exit Sub

L0:
        ' Errors 5 and 57 resume at the next statement, so the loop carries on past a failed copy.
        ' Any other error is shown and resets Estado.
        Select Case Err.Number
            Case 5
                Resume Next
            Case 57
                Resume Next
            Case Else
                MsgBox("CopiarImagenes " & vbCr & Err.Number & "  " & Err.Description, MsgBoxStyle.Critical, "ERROR INESPERADO")
                Estado = 0
        End Select
    End Sub

    ''' <summary>
    ''' Reuses DialogGroupBox as a one-line input, widened to 400 pixels, to edit LinkPagina. The
    ''' value is trimmed and changes only on Aceptar.
    ''' </summary>
    Private Sub Ingresar_Link()
        On Error GoTo L0
        Dim frm As New DialogGroupBox()
        frm.txtNombre.Text = LinkPagina : frm.Width = 400 : frm.Height = 100
        frm.txtNombre.Width = 370
        frm.Text = "Ingresar Vínculo Web"
        ' The Aceptar button ends at x=170 and Cancelar starts at x=230.
        frm.txtNombre.Left = 15 : frm.btnAceptar.Left = 170 - frm.btnAceptar.Width : frm.btnCancelar.Left = 230
        frm.ShowDialog()
        If frm.operacion = "Aceptar" Then LinkPagina = frm.txtNombre.Text.Trim
        Exit Sub
L0:
        Select Case Err.Number
            Case Else
        End Select
        MsgBox("link " & vbCr & Err.Number & "  " & Err.Description, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    Private Sub IngresarLink_ItemClick(sender As Object, e As ItemClickEventArgs) Handles IngresarLink.ItemClick
        Ingresar_Link()
    End Sub

    Private Sub Sonido_ItemClick(sender As Object, e As ItemClickEventArgs) Handles Sonido.ItemClick
        Ingresar_Sonido()
    End Sub


    ''' <summary>
    ''' Lets the user pick a sound file and copies it into DirectorioMatrices, overwriting any file
    ''' of the same name. SonidoMatriz keeps the name that ObtenerNombreMatriz returns for it.
    ''' </summary>
    Private Sub Ingresar_Sonido()
        On Error GoTo L0
        OpenFileDialog1.Filter = "Archivos de Sonido (*.WAV;*.AVI;*.MP3)|*.WAV;*.AVI;*.MP3"
        OpenFileDialog1.Title = "Ingresar el archivo de sonido"
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            If OpenFileDialog1.FileName <> "" Then

                SonidoMatriz = ObtenerNombreMatriz(OpenFileDialog1.FileName)

                ' SonidoMatriz is already updated before this copy, so a failed copy still leaves
                ' the new name in place.
                File.Copy(OpenFileDialog1.FileName, DirectorioMatrices & "\" & SonidoMatriz, True)

            End If
        End If

        Exit Sub

L0:
        Select Case Err.Number
            Case Else
        End Select
        MsgBox("Sonido " & vbCr & Err.Number & "  " & Err.Description, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

End Class
