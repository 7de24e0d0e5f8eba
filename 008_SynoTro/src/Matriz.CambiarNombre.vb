' Keeps the form's designer controls and their stored records in step when the user resizes,
' retitles or renames them. Each control's settings live in an item of lista. That item's Text
' equals the control's Name, and its Tag holds a property object whose class is chosen by the
' control's Tag string. SetearPropiedades copies the live control onto that object after a layout
' change. A control's user-facing name is kept separately in DatosControles, keyed by the
' control's Name, and renaming a button there also renames its .sub file. Retitling a control
' rewrites its old text inside the formulas of the Conceptos1 grid, and both rename paths use On
' Error handlers that turn collection errors 5 and 457 into a blank entry and a replace.
Imports System.ComponentModel
Imports DevExpress.XtraEditors.Repository
Imports System.Drawing.Drawing2D
Imports DevExpress.XtraEditors.Mask
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports System.IO
Imports DevExpress.XtraBars
Imports DevExpress.Utils.Win

Partial Public Class Matriz
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Finds the lista item whose Text matches control.Name and copies the control's location,
    ''' colours, font, size and, for text-bearing kinds, its text into the property object held in
    ''' that item's Tag. The Tag string decides which class the object is cast to, so an object of
    ''' another class raises InvalidCastException, which the Catch reports. A Tag with no case, or a
    ''' name with no item, leaves everything unchanged.
    ''' </summary>
    Public Sub SetearPropiedades(ByRef control As System.Windows.Forms.Control)


        Try
            Dim i As Integer = 0
            While (i < lista.Items.Count)
                ' Only the first matching item is updated, because the Exit While after the Select
                ' stops the scan.
                If lista.Items(i).Text = control.Name Then
                    Select Case control.Tag
                        Case "TextBox"
                            CType(lista.Items(i).Tag, PropiedadesTextBox).Ubicación = control.Location
                            CType(lista.Items(i).Tag, PropiedadesTextBox).Color = control.BackColor
                            CType(lista.Items(i).Tag, PropiedadesTextBox).colorLetra = control.ForeColor
                            CType(lista.Items(i).Tag, PropiedadesTextBox).Letra = control.Font
                            CType(lista.Items(i).Tag, PropiedadesTextBox).Tamaño = control.Size
                        Case "Label"
                            CType(lista.Items(i).Tag, Propiedades).Ubicación = control.Location
                            CType(lista.Items(i).Tag, Propiedades).Color = control.BackColor
                            CType(lista.Items(i).Tag, Propiedades).colorLetra = control.ForeColor
                            CType(lista.Items(i).Tag, Propiedades).Letra = control.Font
                            CType(lista.Items(i).Tag, Propiedades).Tamaño = control.Size
                            CType(lista.Items(i).Tag, Propiedades).Texto = control.Text
                        Case "GroupBox"
                            CType(lista.Items(i).Tag, PropiedadesGroup).Ubicación = control.Location
                            CType(lista.Items(i).Tag, PropiedadesGroup).Color = control.BackColor
                            CType(lista.Items(i).Tag, PropiedadesGroup).colorLetra = control.ForeColor
                            CType(lista.Items(i).Tag, PropiedadesGroup).Letra = control.Font
                            CType(lista.Items(i).Tag, PropiedadesGroup).Tamaño = control.Size
                        ' ComboBox and Tree share PropiedadesColeccion and no text is stored for
                        ' them, so CambiarTexto has no case for them either.
                        Case "ComboBox", "Tree"
                            CType(lista.Items(i).Tag, PropiedadesColeccion).Ubicación = control.Location
                            CType(lista.Items(i).Tag, PropiedadesColeccion).Color = control.BackColor
                            CType(lista.Items(i).Tag, PropiedadesColeccion).ColorLetra = control.ForeColor
                            CType(lista.Items(i).Tag, PropiedadesColeccion).Letra = control.Font
                            CType(lista.Items(i).Tag, PropiedadesColeccion).Tamaño = control.Size
                        ' A picture keeps only its position and size; its colours and font are not
                        ' stored.
                        Case "PictureBox"
                            CType(lista.Items(i).Tag, PropiedadesFigura).Ubicación = control.Location
                            CType(lista.Items(i).Tag, PropiedadesFigura).Tamaño = control.Size
                        Case "TabPage"
                            CType(lista.Items(i).Tag, PropiedadesTabPage).Color = control.BackColor
                            CType(lista.Items(i).Tag, PropiedadesTabPage).colorLetra = control.ForeColor
                            CType(lista.Items(i).Tag, PropiedadesTabPage).Texto = control.Text
                            CType(lista.Items(i).Tag, PropiedadesTabPage).Letra = control.Font
                        ' For a tab control the TabIndex is stored as Indice, and no colours are
                        ' copied.
                        Case "TabControl"

                            CType(lista.Items(i).Tag, PropiedadesTabControl).Indice = control.TabIndex
                            CType(lista.Items(i).Tag, PropiedadesTabControl).Tamaño = control.Size
                            CType(lista.Items(i).Tag, PropiedadesTabControl).Ubicación = control.Location
                            CType(lista.Items(i).Tag, PropiedadesTabControl).Letra = control.Font
                            CType(lista.Items(i).Tag, PropiedadesTabControl).Texto = control.Text

                        Case "Button"
                            CType(lista.Items(i).Tag, PropiedadesButton).Ubicación = control.Location
                            CType(lista.Items(i).Tag, PropiedadesButton).Color = control.BackColor
                            CType(lista.Items(i).Tag, PropiedadesButton).colorLetra = control.ForeColor
                            CType(lista.Items(i).Tag, PropiedadesButton).Letra = control.Font
                            CType(lista.Items(i).Tag, PropiedadesButton).Tamaño = control.Size
                        Case "Texto"
                            CType(lista.Items(i).Tag, PropiedadesTexto).Ubicación = control.Location
                            CType(lista.Items(i).Tag, PropiedadesTexto).Color = control.BackColor
                            CType(lista.Items(i).Tag, PropiedadesTexto).colorLetra = control.ForeColor
                            CType(lista.Items(i).Tag, PropiedadesTexto).Letra = control.Font
                            CType(lista.Items(i).Tag, PropiedadesTexto).Tamaño = control.Size
                            CType(lista.Items(i).Tag, PropiedadesTexto).Texto = control.Text
                        Case "TextBox"
                            CType(lista.Items(i).Tag, PropiedadesTextBox).Ubicación = control.Location
                            CType(lista.Items(i).Tag, PropiedadesTextBox).Color = control.BackColor
                            CType(lista.Items(i).Tag, PropiedadesTextBox).colorLetra = control.ForeColor
                            CType(lista.Items(i).Tag, PropiedadesTextBox).Letra = control.Font
                            CType(lista.Items(i).Tag, PropiedadesTextBox).Tamaño = control.Size
                        Case "Check"
                            CType(lista.Items(i).Tag, PropiedadesCheck).Ubicación = control.Location
                            CType(lista.Items(i).Tag, PropiedadesCheck).Color = control.BackColor
                            CType(lista.Items(i).Tag, PropiedadesCheck).colorLetra = control.ForeColor
                            CType(lista.Items(i).Tag, PropiedadesCheck).Letra = control.Font
                            CType(lista.Items(i).Tag, PropiedadesCheck).Tamaño = control.Size
                            CType(lista.Items(i).Tag, PropiedadesCheck).Texto = control.Text
                        Case "Radio"
                            CType(lista.Items(i).Tag, PropiedadesRadio).Ubicación = control.Location
                            CType(lista.Items(i).Tag, PropiedadesRadio).Color = control.BackColor
                            CType(lista.Items(i).Tag, PropiedadesRadio).colorLetra = control.ForeColor
                            CType(lista.Items(i).Tag, PropiedadesRadio).Letra = control.Font
                            CType(lista.Items(i).Tag, PropiedadesRadio).Tamaño = control.Size
                            CType(lista.Items(i).Tag, PropiedadesRadio).Texto = control.Text
                        ' The Excel button reuses the ordinary button's property class, and
                        ' Precios reuses the group box class, so items with those Tags must hold
                        ' objects of those classes.
                        Case "BtnExcel"
                            CType(lista.Items(i).Tag, PropiedadesButton).Ubicación = control.Location
                            CType(lista.Items(i).Tag, PropiedadesButton).Color = control.BackColor
                            CType(lista.Items(i).Tag, PropiedadesButton).colorLetra = control.ForeColor
                            CType(lista.Items(i).Tag, PropiedadesButton).Letra = control.Font
                            CType(lista.Items(i).Tag, PropiedadesButton).Tamaño = control.Size
                        Case "Precios"
                            CType(lista.Items(i).Tag, PropiedadesGroup).Ubicación = control.Location
                            CType(lista.Items(i).Tag, PropiedadesGroup).Color = control.BackColor
                            CType(lista.Items(i).Tag, PropiedadesGroup).colorLetra = control.ForeColor
                            CType(lista.Items(i).Tag, PropiedadesGroup).Letra = control.Font
                            CType(lista.Items(i).Tag, PropiedadesGroup).Tamaño = control.Size
                    End Select

                    Exit While
                End If
                i = i + 1
            End While
        Catch ex As Exception
            ' Slots 1 and 2 of Titulo carry the method name and the full exception text, which are
            ' passed with a count of 2 to Centrar_MsgBox, and its result is shown.
            Titulo(1) = "Setear Propiedades"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
        End Try

    End Sub

    ''' <summary>
    ''' Gives every control in the current selection the width of the first one. For each control it
    ''' then refreshes its handles through the Puntos object keyed by the control's Name in
    ''' ColeccionPuntos and saves the new size into lista with SetearPropiedades. ColeccionControles
    ''' is a one-based VB Collection, so item 1 sets the width: widths 80, 120 and 60 all become 80.
    ''' </summary>
    Private Sub BarraIgualarTamanio_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarraIgualarTamanio.ItemClick
        On Error GoTo oops
        Dim nombre As String
        Dim width As Integer
        If ColeccionControles.Count > 0 Then
            width = CType(ColeccionControles.Item(1), System.Windows.Forms.Control).Width

            Dim i As Integer
            For i = 1 To ColeccionControles.Count
                CType(ColeccionControles.Item(i), System.Windows.Forms.Control).Width = width
                nombre = CType(ColeccionControles.Item(i), System.Windows.Forms.Control).Name
                CType(ColeccionPuntos(nombre), Puntos).cambiar_tamanio(CType(ColeccionControles.Item(i), System.Windows.Forms.Control))
                SetearPropiedades(CType(ColeccionControles.Item(i), System.Windows.Forms.Control))
            Next
        End If
        Exit Sub
oops:
        ' Error 5, such as a name missing from ColeccionPuntos, skips only the failing statement,
        ' and the loop goes on with that control's remaining steps. Any other error shows a
        ' message and ends the method.
        Select Case Err.Number
            Case 5
                Resume Next
            Case Else
                MsgBox("BarraIgualarTamanio_ItemClick " & Err.Number & "   " & Err.Description, vbCritical, " ERROR INSEPERADO")

                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Runs the search inside the selected control when it is a group box, tab control or tab page.
    ''' Otherwise, and when nothing is selected, the search covers Panel1. The IsNothing check comes
    ''' first because the Tag comparisons would fail on a null control.
    ''' </summary>
    Private Sub Buscar_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles Buscar.ItemClick
        Dim bm As BuscarMatriz
        If IsNothing(control) Then
            bm = New BuscarMatriz(Me, Panel1, "C")
            bm.ShowDialog()
            Exit Sub
        End If
        If control.Tag = "GroupBox" Or control.Tag = "TabControl" Or control.Tag = "TabPage" Then
            bm = New BuscarMatriz(Me, control, "C")
            bm.ShowDialog()
        Else
            bm = New BuscarMatriz(Me, Panel1, "C")
            bm.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Asks for new text for the selected control and, on Aceptar, applies it in a fixed order. For
    ''' every kind except Button the user name follows the text; then the control text changes, the
    ''' old text is swapped for the new in Cambiar_Item_VolPri and in the grid formulas, and last
    ''' the Texto field of the control's lista entry is updated.
    ''' </summary>
    Private Sub CambiarTexto()
        Dim dg As DialogGroupBox = New DialogGroupBox
        Dim anterior As String
        Try
            If Not (IsNothing(control)) Then
                dg.Text = "Introduzca Nuevo Texto"
                ' The old text is captured before the dialog so the item and formula rewrites can
                ' search for it; appending an empty string turns a null Text into an empty string.
                anterior = control.Text & ""
                dg.txtNombre.Text = control.Text
                dg.ShowDialog()
                If dg.operacion = "Aceptar" Then
                    ' A button keeps its user name when its caption changes; that name only
                    ' changes through CambiarNombre, which also renames the button's .sub file.
                    If control.Tag <> "Button" Then CambiarNombreDesdeTexto(dg.txtNombre.Text)
                    control.Text = dg.txtNombre.Text
                    Cambiar_Item_VolPri(anterior, control.Text)
                    Reemplaza_Nombre_En_Formula(anterior, control.Text)
                    dg.txtNombre.Text = ""
                    Dim i As Integer = 0
                    While (i < lista.Items.Count)
                        If lista.Items(i).Text = control.Name Then
                            Select Case control.Tag
                                Case "Label"
                                    CType(lista.Items(i).Tag, Propiedades).Texto = control.Text
                                Case "GroupBox"
                                    CType(lista.Items(i).Tag, PropiedadesGroup).Texto = control.Text
                                Case "TextBox"
                                    CType(lista.Items(i).Tag, PropiedadesTextBox).Texto = control.Text
                                Case "TabPage"
                                    CType(lista.Items(i).Tag, PropiedadesTabPage).Texto = control.Text
                                Case "TabControl"
                                    CType(lista.Items(i).Tag, PropiedadesTabControl).Texto = control.Text
                                Case "Button"
                                    CType(lista.Items(i).Tag, PropiedadesButton).Texto = control.Text
                                Case "Texto"
                                    CType(lista.Items(i).Tag, PropiedadesTexto).Texto = control.Text
                                Case "Check"
                                    CType(lista.Items(i).Tag, PropiedadesCheck).Texto = control.Text
                                Case "Radio"
                                    CType(lista.Items(i).Tag, PropiedadesRadio).Texto = control.Text
                                Case "BtnExcel"
                                    CType(lista.Items(i).Tag, PropiedadesButton).Texto = control.Text
                                Case "Precios"
                                    CType(lista.Items(i).Tag, PropiedadesGroup).Texto = control.Text
                            End Select
                            ' The property grid is refreshed for any matched item, including kinds
                            ' with no case above, such as a picture or combo box.
                            propertyGrid1.Refresh()
                            Exit While
                        End If
                        i = i + 1
                    End While

                End If
            End If
        Catch ex As Exception
            Titulo(1) = "CambiarTexto"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
        End Try
    End Sub

    ''' <summary>
    ''' Sets the user name of the selected control to NewName unless another control already uses
    ''' that name, in which case a message is shown and the name stays. The entry is looked up in
    ''' DatosControles by the control's Name, and storing it back relies on the handler below.
    ''' </summary>
    Private Sub CambiarNombreDesdeTexto(NewName As String)
        Dim remp As Boolean
        On Error GoTo oops
        Dim nombre As String = control.Name
        If DatosControles.Count > 0 Then ItControles = DatosControles.Item(nombre)

        Dim anterior As String = ItControles.NombreUser
        If NewName <> anterior Then
            If Not ExisteNombreUser(NewName) Then
                ItControles.NombreUser = NewName

                ' Add succeeds for a new key. When the key already exists VB raises error 457, and
                ' the handler sets remp and resumes at the next statement, so the old entry is
                ' removed and the updated one is added in its place.
                DatosControles.Add(ItControles, nombre)
                If remp Then
                    DatosControles.Remove(nombre)
                    DatosControles.Add(ItControles, nombre)
                End If
            Else
                MsgBox("Ya existe ese nombre", vbCritical, "Error Cambiar Nombre")
            End If
        End If
        Exit Sub
oops:
        Select Case Err.Number
            ' 457 is the Collection error for a key that is already present; setting remp turns
            ' the failed Add into a replace.
            Case 457
                remp = True
                Resume Next
            ' Error 5 is what the lookup raises when the control has no entry. The control then
            ' starts from a blank entry, not from the entry of the control read before it.
            Case 5
                ItControles = New DatosControlesItems
                Resume Next
            Case Else
                MsgBox("CambiarNombre " & Err.Number & "   " & Err.Description, vbCritical, " ERROR INSEPERADO")
        End Select

    End Sub

    ''' <summary>
    ''' Prompts for a new user name for the selected control, starting from its current one, and
    ''' stores it in DatosControles under the control's Name. A name that another control already
    ''' uses is rejected, and so is a button name longer than 20 characters. Either case shows a
    ''' message and calls CambiarNombre again, so the dialog reopens until the name is accepted,
    ''' left unchanged or cancelled.
    ''' </summary>
    Private Sub CambiarNombre()
        Dim remp As Boolean
        On Error GoTo oops
        Dim dg As DialogGroupBox = New DialogGroupBox
        dg.Text = "Introduzca Nuevo Nombre"
        Dim nombre As String = control.Name
        Dim anterior As String
        If DatosControles.Count > 0 Then
            ItControles = DatosControles.Item(nombre)
            dg.txtNombre.Text = ItControles.NombreUser
        End If
        ' When DatosControles is empty the box starts blank, so anterior is empty and any nonblank
        ' entry counts as a change.
        anterior = dg.txtNombre.Text

        dg.ShowDialog()
        If dg.operacion = "Aceptar" Then
            If dg.txtNombre.Text <> anterior Then
                ' The 20-character limit binds only buttons, because the Or lets any length
                ' through for other Tags: a 25-character name is accepted for a Label but rejected
                ' for a Button.
                If dg.txtNombre.Text.Length <= 20 Or control.Tag <> "Button" Then
                    If Not ExisteNombreUser(dg.txtNombre.Text) Then
                        ItControles.NombreUser = dg.txtNombre.Text

                        DatosControles.Add(ItControles, nombre)
                        If remp Then
                            DatosControles.Remove(nombre)
                            DatosControles.Add(ItControles, nombre)
                        End If
                        ' A button's user name is also the file name of its .sub file in
                        ' DirectorioMatrices, so that file is renamed too, with spaces at either
                        ' end trimmed from both names.
                        If control.Tag = "Button" Then RenombrarArchivoSub(Trim(anterior), Trim(dg.txtNombre.Text))
                    Else
                        MsgBox("Ya existe ese nombre", vbCritical, "Error Cambiar Nombre")
                        dg.txtNombre.Text = ""
                        CambiarNombre()
                    End If
                Else
                    MsgBox("La longitud debe ser menor o igual a 20", vbCritical, "Error Cambiar Nombre")
                    dg.txtNombre.Text = ""
                    CambiarNombre()
                End If
                dg.txtNombre.Text = ""
            End If
        End If
        Exit Sub
oops:
        Select Case Err.Number
            Case 457
                remp = True
                Resume Next
            ' A control without an entry gets a blank one. Execution resumes at the line that
            ' copies its NombreUser into the dialog, so the box starts empty.
            Case 5
                ItControles = New DatosControlesItems
                Resume Next
            Case Else
                MsgBox("CambiarNombre " & Err.Number & "   " & Err.Description, vbCritical, " ERROR INSEPERADO")
        End Select

    End Sub

    ''' <summary>
    ''' Renames DirectorioMatrices\nombreAnt.sub to nombreNew.sub by copying with overwrite and then
    ''' deleting the source, so an existing file under the new name is replaced rather than causing
    ''' a failure. If the source is missing, Copy throws and the delete never runs; the exception
    ''' goes to the calling method's error handler.
    ''' </summary>
    Private Sub RenombrarArchivoSub(ByVal nombreAnt As String, ByVal nombreNew As String)
        Dim source As String = DirectorioMatrices & "\" & nombreAnt & ".sub"
        Dim destination As String = DirectorioMatrices & "\" & nombreNew & ".sub"
        System.IO.File.Copy(source, destination, True)

        System.IO.File.Delete(source)
    End Sub

    ''' <summary>
    ''' Replaces every occurrence of the old name in the Formula column of the Conceptos1 grid and
    ''' then passes the same pair to Reemplaza_Nombre_En_Formula_Control for Panel1. Last, it
    ''' filters the grid again for the selected control when that control's Name is a nonzero
    ''' number.
    ''' </summary>
    Private Sub Reemplaza_Nombre_En_Formula(ByVal NombreAnt As String, ByVal NombreNuevo As String)
        Try

            ' The filter is cleared first because RowCount and the row handles cover only visible
            ' rows; without this, formulas in filtered-out rows would keep the old name.
            Conceptos1.gridView1.ClearColumnsFilter()
            Dim columnNumber As Integer
            Dim Formula As String
            For columnNumber = 0 To Conceptos1.gridView1.RowCount - 1

                ' The loop variable is a row handle, not a column. Appending an empty string makes
                ' an empty cell read as an empty string.
                Formula = Conceptos1.gridView1.GetDataRow(columnNumber).Item("Formula") & ""
                ' Empty old names are skipped because String.Replace rejects an empty search
                ' string with ArgumentException; empty formulas have nothing to replace.
                If (NombreAnt & "" <> "" And Formula & "" <> "") Then
                    If substring(NombreAnt & "", Formula & "") Then
                        ' Replace is plain, case-sensitive text matching, so it also hits longer
                        ' names that contain the old one: renaming A to B turns A1+A into B1+B.
                        Formula = Formula.Replace(NombreAnt, NombreNuevo)
                        Conceptos1.gridView1.SetRowCellValue(columnNumber, "Formula", Formula)
                    End If
                End If
            Next
            Reemplaza_Nombre_En_Formula_Control(Panel1, NombreAnt, NombreNuevo)

            Try
                ' CDbl throws for a Name that is not numeric, and the empty Catch then skips the
                ' filtering, so the grid stays unfiltered. A Name of 0 also leaves it unfiltered.
                If CDbl(control.Name) <> 0 Then
                    Conceptos1.Control = control.Name
                    Conceptos1.Filtrar()
                End If
            Catch

            End Try

        Catch ex As Exception
            Titulo(1) = "Reemplaza_Nombre_En_Formula"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
        End Try


    End Sub

End Class
