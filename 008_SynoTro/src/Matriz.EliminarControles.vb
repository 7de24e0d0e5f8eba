' Removes designed controls from the Matriz form and handles context-menu commands that change the
' current control's enablement, alignment, ordering, linked matrix and button image.
' Eliminar_Controles walks ColeccionControles from last to first. For each control it hides and
' drops the matching Puntos entry, then passes the control to Eliminar_Control, which detaches it
' and its children recursively and purges their entries from comboBox1, DatosControles and related
' stores. Per-control settings live in Variables_Globales.DatosControles, keyed by control name.
' The alignment handlers write Alinear there, and ComboBox__DrawItem reads it back when painting
' items. Most handlers act on the form's current control field and report unexpected errors
' through Centrar_MsgBox and a critical message box.
Imports System.ComponentModel
Imports DevExpress
Imports DevExpress.XtraEditors
Imports System.Collections.Generic

Imports System.IO
Imports SpreadsheetGear

Imports System.Xml.Serialization
Imports System.Math
Partial Public Class Matriz
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Opens the Habilitar dialog for the current control, passing it the control and Panel1. The
    ''' checkbox is pre-set from the stored Habilitado text for that control.
    ''' </summary>
    Private Sub MenuCHabilitar_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCHabilitar.ItemClick
        Dim NForm As New Habilitar
        NForm.Ctrl = control
        NForm.CtrlCol = Panel1

        ' The control's settings are looked up by its Name. The result is cached in the shared
        ' ItControles slot, which the next lines read unqualified.
        Variables_Globales.ItControles = CType(Variables_Globales.DatosControles.Item(control.Name), Variables_Globales.DatosControlesItems)

        ' If() maps a Nothing Habilitado to "", so a missing value and an empty one both lead to
        ' the Checked state below.
        NForm.TextHabilitar.Text = If(ItControles.Habilitado, "")
        If NForm.TextHabilitar.Text = "" Then
            NForm.CheckHabilitacion.CheckState = CheckState.Checked
        Else
            NForm.CheckHabilitacion.CheckState = CheckState.Unchecked
        End If

        NForm.ShowDialog()
    End Sub
    ''' <summary>
    ''' Deletes every control registered in ColeccionControles. It then rebuilds the volume combo
    ''' list from whatever remains in Panel1, keeping the chosen volume only if it is still offered.
    ''' </summary>
    Private Sub Eliminar_Controles()
        On Error GoTo fin

        ' ColeccionControles is indexed from 1 to Count. Counting down means removing item i never
        ' shifts the items still to be visited; with 3 controls the loop visits 3, 2, 1 and stops
        ' at 0.
        Dim i = ColeccionControles.Count
        While (i > 0)
            Dim nombre As String
            nombre = ColeccionControles.Item(i).Name

            ' If no Puntos entry exists under this name, error 5 is raised here. The handler below
            ' resumes at the eliminar label, so the control itself is still deleted and the
            ' countdown continues.
            Dim module_ctrl As Puntos = ColeccionPuntos.Item(nombre)
            ' The selection points are hidden before the entry is dropped from both point
            ' collections, so nothing stays drawn on the panel for a deleted control.
            module_ctrl.mostrar_puntos(False)
            module_ctrl.Visible = False

            ColeccionPuntos.Remove(nombre)
            ColeccionPuntos_Padres.Remove(nombre)
eliminar:
            Eliminar_Control(ColeccionControles.Item(i))
            ColeccionControles.Remove(nombre)
            i -= 1
        End While

        'Se debe reconstituir la lista de VariblesCuantititativas al eliminar los controles
        Dim VolumenSeleccionado As String = VolumenPrincipal.EditValue
        RepositoryItemComboBox1.Items.Clear()
        VolumenPrincipal.EditValue = ""

        ' The list is refilled from the controls left in Panel1. If the chosen volume belonged to
        ' a deleted control, PerteneceVolPri returns False and the editor stays "".
        VariablesCuantitativasVolumen(Panel1, RepositoryItemComboBox1)

        If PerteneceVolPri(VolumenSeleccionado) Then
            VolumenPrincipal.EditValue = VolumenSeleccionado
        End If

        ' Conceptos1's control selection is set to -1 before Filtrar_Control runs, so the
        ' refiltering does not use a control that was just removed.
        Conceptos1.Control = -1
        Conceptos1.Filtrar_Control()

        Exit Sub
fin:
        ' Error 5 during the loop jumps back to eliminar. Any other error ends the routine after
        ' the message, so the volume list is not rebuilt in that case.
        Select Case Err.Number
            Case 5  'El control no existe
                Resume eliminar
        End Select
        Titulo(1) = "Eliminar_Controles()"
        Titulo(2) = Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' Detaches c from its parent and removes its name from comboBox1, the EliminarDeLista list and
    ''' DatosControles. Children are handled first, deepest first, by recursion.
    ''' </summary>
    Private Sub Eliminar_Control(c As Control)
        'Esta rutina elimina los controles recursivamente   22/08/2011
        Dim C_hijo As Control
        Dim nombre As String
        Try
            ' A control tagged "Tree" counts as a leaf even when it has children. Its inner
            ' controls are removed with it instead of being unregistered one by one.
            If c.Controls.Count = 0 Or c.Tag = "Tree" Then
                nombre = c.Name
                c.Parent.Controls.Remove(c)
                comboBox1.Items.Remove(c)
                EliminarDeLista(c)
                Variables_Globales.DatosControles.Remove(nombre)
                If c.Tag = "Tree" Or c.Tag = "ComboBox" Then
                    ' CInt(c.Name) requires Tree and ComboBox controls to have numeric names. A
                    ' non-numeric name throws, and the Catch reports it after the control is
                    ' already detached.
                    BorrarInsumosControl(CInt(c.Name))
                End If

                If c.Tag = "PictureBox" Then
                    If c.AccessibleDescription <> "" Then
                        ' The picture's image is disposed before the prompt. The file is not
                        ' deleted here: on Yes, its full path under DirectorioMatrices is only
                        ' queued in Archivos_Eliminados.
                        CType(c, PictureBox).Image.Dispose()
                        If MsgBox("Confirma que desea eliminar el archivo del directorio ?", vbCritical + vbQuestion + vbYesNo, "Eliminar Imagen") = MsgBoxResult.Yes Then
                            Archivos_Eliminados.Add(DirectorioMatrices & "\" & c.AccessibleDescription)
                        End If
                    End If
                End If
            Else

                ' Children are walked from the last index down because each recursive call removes
                ' a child from c.Controls. Walking upward would skip the child that slides into
                ' the freed slot.
                For i = c.Controls.Count - 1 To 0 Step -1
                    C_hijo = c.Controls.Item(i)
                    If Not IsNothing(C_hijo) Then
                        ' Children tagged "ControlPuntos" are only detached. They are not recursed
                        ' into, and they are not removed from comboBox1, the list or
                        ' DatosControles.
                        If C_hijo.Tag <> "ControlPuntos" Then
                            Eliminar_Control(C_hijo)
                        Else
                            C_hijo.Parent.Controls.Remove(C_hijo)
                        End If
                    End If
                Next

                ' After its children are gone, the container receives the same cleanup as a leaf.
                nombre = c.Name
                c.Parent.Controls.Remove(c)
                comboBox1.Items.Remove(c)
                EliminarDeLista(c)
                Variables_Globales.DatosControles.Remove(nombre)
                If c.Tag = "Tree" Or c.Tag = "ComboBox" Then
                    BorrarInsumosControl(CInt(c.Name))
                End If

                If c.Tag = "PictureBox" Then
                    If c.AccessibleDescription <> "" Then
                        CType(c, PictureBox).Image.Dispose()
                        If MsgBox("Confirma que desea eliminar el archivo del directorio ?", vbCritical + vbQuestion + vbYesNo, "Eliminar Imagen") = MsgBoxResult.Yes Then
                            Archivos_Eliminados.Add(DirectorioMatrices & "\" & c.AccessibleDescription)
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            Titulo(1) = "Eliminar_Control"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the form's Unidad value in step with whatever the unit editor holds.
    ''' </summary>
    Private Sub TextUnidad_EditValueChanged(sender As Object, e As EventArgs) Handles TextUnidad.EditValueChanged
        Unidad = CType(TextUnidad.EditValue, String)
    End Sub

    ''' <summary>
    ''' Only a non-empty selection updates VolPri. Clearing the combo leaves the previous VolPri
    ''' value in place.
    ''' </summary>
    Private Sub RepositoryItemComboBox1_SelectedValueChanged(sender As Object, e As EventArgs) Handles RepositoryItemComboBox1.SelectedValueChanged
        Dim ComboBox = DirectCast(sender, DevExpress.XtraEditors.ComboBoxEdit)
        If ComboBox.SelectedText <> "" Then
            VolPri = DirectCast(sender, DevExpress.XtraEditors.ComboBoxEdit).SelectedText
        End If
    End Sub
    ''' <summary>
    ''' A linear scan of the rebuilt volume items using string equality. It returns False for an
    ''' empty list.
    ''' </summary>
    Private Function PerteneceVolPri(ByVal item As String) As Boolean
        Dim i As Integer

        For i = 0 To RepositoryItemComboBox1.Items.Count - 1
            If RepositoryItemComboBox1.Items(i) = item Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Ensamblado chooses which ordering dialog opens; both receive Panel1. The tab pages are
    ''' reordered only when the dialog's Operacion is "Aceptar", so a cancelled dialog changes
    ''' nothing.
    ''' </summary>
    Private Sub MenuCOrdenamiento_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCOrdenamiento.ItemClick
        If Ensamblado Then
            Dim oForm As New Ordenar_Ensamblados
            oForm.Controles = Panel1
            oForm.ShowDialog()
            If oForm.Operacion = "Aceptar" Then
                OrdenarTabPages(Panel1)
            End If
        Else
            Dim oForm As New Ordenar_Matrices
            oForm.Controles = Panel1
            oForm.ShowDialog()
            If oForm.Operacion = "Aceptar" Then
                OrdenarTabPages(Panel1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets left alignment on text-style controls and records "Izquierda" in the control's
    ''' DatosControles entry, where ComboBox__DrawItem also reads it.
    ''' </summary>
    Private Sub Izquierda_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles Izquierda.ItemClick
        On Error GoTo fin
        Select Case control.Tag
            Case "TextBox", "Label", "Texto"
                CType(control, TextBox).TextAlign = HorizontalAlignment.Left
        End Select
        Dim nombre As String
        nombre = control.Name
        Variables_Globales.ItControles = Variables_Globales.DatosControles.Item(nombre)
        Variables_Globales.ItControles.Alinear = "Izquierda"
        ' A Collection entry cannot be replaced in place, so the updated item is removed and
        ' re-added under the same key. The re-added entry moves to the end of the collection's
        ' order.
        Variables_Globales.DatosControles.Remove(nombre)
        Variables_Globales.DatosControles.Add(Variables_Globales.ItControles, nombre)
        Exit Sub
fin:
        ' Error 5, such as a missing entry for this name, ends the handler without storing. Any other
        ' error is reported and ends the handler.
        Select Case Err.Number
            Case 5
                Exit Sub
        End Select
        Titulo(1) = "Izquierda_ItemClick"
        Titulo(2) = Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' Centres text-style controls and records "Centro" for the control. Like the left handler, it
    ''' removes and re-adds the entry to store the change, and error 5 exits quietly.
    ''' </summary>
    Private Sub Centro_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles Centro.ItemClick
        On Error GoTo fin
        Select Case control.Tag
            Case "TextBox", "Label", "Texto"
                CType(control, TextBox).TextAlign = HorizontalAlignment.Center
        End Select
        Dim nombre As String
        nombre = control.Name
        Variables_Globales.ItControles = Variables_Globales.DatosControles.Item(nombre)
        Variables_Globales.ItControles.Alinear = "Centro"
        Variables_Globales.DatosControles.Remove(nombre)
        Variables_Globales.DatosControles.Add(Variables_Globales.ItControles, nombre)
        Exit Sub
fin:
        Select Case Err.Number
            Case 5
                Exit Sub
        End Select
        Titulo(1) = "Centro_ItemClick"
        Titulo(2) = Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' Owner-draw handler for ComboBox items. It paints each item's background and text, aligning
    ''' the text from the combo's stored Alinear value.
    ''' </summary>
    Sub ComboBox__DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs)
        On Error GoTo fin
        Dim nombre As String = DirectCast(sender, ComboBox).Name
        Dim FcColor As System.Drawing.Color = DirectCast(sender, ComboBox).ForeColor
        Dim BkColor As System.Drawing.Color = DirectCast(sender, ComboBox).BackColor
        Dim FcBrush As Brush = New SolidBrush(FcColor)
        Dim BkColorBrush As Brush = New SolidBrush(BkColor)

        Dim g = e.Graphics
        Dim s As String
        Dim txBrush As Brush = SystemBrushes.HighlightText
        Dim bkBrush As Brush

        Dim rec As Rectangle

        ' See if the ComboBox is selected.
        Dim selected As Boolean = (e.State And DrawItemState.Selected) <> 0

        ' The ComboBoxEdit state marks the closed edit area. Combining it with Selected keeps the
        ' highlight only for items in the open list.
        Dim IsComboBoxEdit As Boolean = (e.State And DrawItemState.ComboBoxEdit) <> 0

        Dim sf As New StringFormat

        ' "Inflate" the bounds of the item to draw
        ' to account for spacing between the items.
        Dim rect2 As RectangleF = e.Bounds
        rec = e.Bounds
        ' A highlighted item fills a rectangle shrunk by 1 pixel on each side, leaving a gap
        ' between neighbouring highlights. An unselected item fills its full bounds.
        rec.Inflate(-1, -1)

        ' If the ComboBox is selected, draw
        ' Me item's background in the system
        ' Highlight color. Otherwise draw the
        ' background in the ComboBox's BackColor.
        If selected And (Not IsComboBoxEdit) Then
            ' Draw the background in the selection color.
            bkBrush = SystemBrushes.Highlight
            g.FillRectangle(bkBrush, rec)
        Else
            ' Draw the background in the region's background
            ' color.
            bkBrush = BkColorBrush

            g.FillRectangle(bkBrush, e.Bounds)

        End If

        txBrush = Nothing
        bkBrush = Nothing
        rec = Nothing

        ' Get the item string from the item list.
        If e.Index <> -1 Then
            ' e.Index is -1 when there is no item to draw, for example an empty edit area, so the
            ' text becomes "".
            s = DirectCast(sender, ComboBox).Items(e.Index).ToString

        Else
            s = ""
        End If

        ' Any Alinear value other than Izquierda, Centro or Derecha draws near-aligned. This
        ' includes "ArribaIzquierda", stored by the button alignment menu. A combo with no
        ' DatosControles entry raises error 5, and the handler exits after disposing.
        Select Case CType(Variables_Globales.DatosControles.Item(nombre), Variables_Globales.DatosControlesItems).Alinear
            Case "Izquierda"
                sf.Alignment = StringAlignment.Near
            Case "Centro"
                sf.Alignment = StringAlignment.Center
            Case "Derecha"
                sf.Alignment = StringAlignment.Far
            Case Else
                sf.Alignment = StringAlignment.Near
        End Select

        ' The text uses rect2, the uninflated bounds, so text placement stays the same whether or
        ' not the background was shrunk.
        If selected And (Not IsComboBoxEdit) Then
            ' se debe definir esto porque si se deja el brush de color 
            ' segun el background, no se ve el texto en el bkcolor de seleccion
            g.DrawString(s, DirectCast(sender, ComboBox).Font, Brushes.White, rect2, sf)
        Else
            g.DrawString(s, DirectCast(sender, ComboBox).Font, FcBrush, rect2, sf)

        End If
        ' Only the brushes and StringFormat created here are disposed. SystemBrushes and
        ' Brushes.White are shared objects and are left alone.
        FcBrush.Dispose()
        BkColorBrush.Dispose()
        sf.Dispose()
        Exit Sub
fin:
        If FcBrush IsNot Nothing Then FcBrush.Dispose()
        If BkColorBrush IsNot Nothing Then BkColorBrush.Dispose()
        If sf IsNot Nothing Then sf.Dispose()
        Select Case Err.Number
            Case 5
                Exit Sub
        End Select
        Titulo(1) = "ComboBox__DrawItem"
        Titulo(2) = Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' Right-aligns text-style controls and records "Derecha" for the control. It uses the same
    ''' remove-and-re-add storage as the left handler, and error 5 exits quietly.
    ''' </summary>
    Private Sub Derecha_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles Derecha.ItemClick
        On Error GoTo fin
        Select Case control.Tag
            Case "TextBox", "Label", "Texto"
                CType(control, TextBox).TextAlign = HorizontalAlignment.Right
        End Select
        Dim nombre As String
        nombre = control.Name
        Variables_Globales.ItControles = Variables_Globales.DatosControles.Item(nombre)
        Variables_Globales.ItControles.Alinear = "Derecha"
        Variables_Globales.DatosControles.Remove(nombre)
        Variables_Globales.DatosControles.Add(Variables_Globales.ItControles, nombre)
        Exit Sub
fin:
        Select Case Err.Number
            Case 5
                Exit Sub
        End Select
        Titulo(1) = "Derecha_ItemClick"
        Titulo(2) = Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' Runs the same ordering dialog as the context menu entry.
    ''' </summary>
    Private Sub Orden_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles Orden.ItemClick
        MenuCOrdenamiento_ItemClick(sender, e)
    End Sub

    ''' <summary>
    ''' Sets TipoControl to "Button" when a link in NavBarMatriz is pressed.
    ''' </summary>
    Private Sub NavBarMatriz_LinkPressed(sender As Object, e As DevExpress.XtraNavBar.NavBarLinkEventArgs) Handles NavBarMatriz.LinkPressed
        TipoControl = "Button"
    End Sub

    Private Sub MenuCAsignarMatriz_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCAsignarMatriz.ItemClick
        Asignar_Matriz()
    End Sub
    ''' <summary>
    ''' Opens BuscarMatrizLink with this form as owner. Error 5 resumes at the next statement, so
    ''' disposal and exit still happen.
    ''' </summary>
    Private Sub Asignar_Matriz()
        On Error GoTo fin
        Dim NForm As New BuscarMatrizLink
        NForm.Owner = Me
        NForm.ShowDialog()
        ' A dialog shown with ShowDialog is only hidden: disposed here, before Mono's finalizer disposes it with its owner.
        NForm.Dispose()
        Exit Sub
fin:
        Select Case Err.Number
            Case 5
                Resume Next
        End Select
        Titulo(1) = "Asignar_matriz"
        Titulo(2) = Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
    End Sub

    Private Sub MenuCAsociarImagenButton_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCAsociarImagenButton.ItemClick
        AsociarImagenFondoButton()
    End Sub
    ''' <summary>
    ''' Lets the user pick a BMP, JPG or GIF file for the current Button, Check, Radio or BtnExcel
    ''' control. Any other tag does nothing.
    ''' </summary>
    Private Sub AsociarImagenFondoButton()
        Try
            Select Case control.Tag
                Case "Button"
                    OpenFileDialog1.Filter = "Archivos Multimedia (*.BMP;*.JPG;*.GIF)|*.BMP;*.JPG;*.GIF"
                    If (OpenFileDialog1.ShowDialog()) = Windows.Forms.DialogResult.OK Then
                        If OpenFileDialog1.FileName <> "" Then
                            ' The image is loaded from the chosen path, and AccessibleName keeps
                            ' the name ObtenerNombreMatriz derives from that path.
                            CType(control, Button).Image = CType(System.Drawing.Image.FromFile(OpenFileDialog1.FileName), Image)
                            control.AccessibleName = ObtenerNombreMatriz(OpenFileDialog1.FileName)
                        End If
                        ' The file is copied into DirectorioMatrices only when no file of that
                        ' name is there yet. An existing file with the same name is kept, even
                        ' though Copy is allowed to overwrite.
                        If Not System.IO.File.Exists(DirectorioMatrices & "\" & ObtenerNombreMatriz(OpenFileDialog1.FileName)) Then
                            System.IO.File.Copy(OpenFileDialog1.FileName, DirectorioMatrices & "\" & ObtenerNombreMatriz(OpenFileDialog1.FileName), True)
                        End If
                    End If
                Case "Check"
                    OpenFileDialog1.Filter = "Archivos Multimedia (*.BMP;*.JPG;*.GIF)|*.BMP;*.JPG;*.GIF"
                    If (OpenFileDialog1.ShowDialog()) = Windows.Forms.DialogResult.OK Then
                        If OpenFileDialog1.FileName <> "" Then
                            CType(control, CheckBox).Image = CType(System.Drawing.Image.FromFile(OpenFileDialog1.FileName), Image)
                            control.AccessibleName = ObtenerNombreMatriz(OpenFileDialog1.FileName)
                        End If
                        If Not System.IO.File.Exists(DirectorioMatrices & "\" & ObtenerNombreMatriz(OpenFileDialog1.FileName)) Then
                            System.IO.File.Copy(OpenFileDialog1.FileName, DirectorioMatrices & "\" & ObtenerNombreMatriz(OpenFileDialog1.FileName), True)
                        End If
                    End If
                Case "Radio"
                    OpenFileDialog1.Filter = "Archivos Multimedia (*.BMP;*.JPG;*.GIF)|*.BMP;*.JPG;*.GIF"
                    If (OpenFileDialog1.ShowDialog()) = Windows.Forms.DialogResult.OK Then
                        If OpenFileDialog1.FileName <> "" Then
                            CType(control, RadioButton).Image = CType(System.Drawing.Image.FromFile(OpenFileDialog1.FileName), Image)
                            control.AccessibleName = ObtenerNombreMatriz(OpenFileDialog1.FileName)
                        End If
                        If Not System.IO.File.Exists(DirectorioMatrices & "\" & ObtenerNombreMatriz(OpenFileDialog1.FileName)) Then
                            System.IO.File.Copy(OpenFileDialog1.FileName, DirectorioMatrices & "\" & ObtenerNombreMatriz(OpenFileDialog1.FileName), True)
                        End If
                    End If
                Case "BtnExcel"
                    OpenFileDialog1.Filter = "Archivos Multimedia (*.BMP;*.JPG;*.GIF)|*.BMP;*.JPG;*.GIF"
                    If (OpenFileDialog1.ShowDialog()) = Windows.Forms.DialogResult.OK Then
                        If OpenFileDialog1.FileName <> "" Then
                            CType(control, Button).Image = CType(System.Drawing.Image.FromFile(OpenFileDialog1.FileName), Image)
                            control.AccessibleName = ObtenerNombreMatriz(OpenFileDialog1.FileName)
                        End If
                        If Not System.IO.File.Exists(DirectorioMatrices & "\" & ObtenerNombreMatriz(OpenFileDialog1.FileName)) Then
                            System.IO.File.Copy(OpenFileDialog1.FileName, DirectorioMatrices & "\" & ObtenerNombreMatriz(OpenFileDialog1.FileName), True)
                        End If
                    End If
            End Select
        Catch ex As Exception
            Titulo(1) = "AsociarImagenFondoButton()"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
        End Try
    End Sub

    ''' <summary>
    ''' Sets top-left content alignment on button-like controls and stores "ArribaIzquierda" under
    ''' the control's name. It uses the same remove-and-re-add step and error 5 handling as the
    ''' other alignment handlers.
    ''' </summary>
    Private Sub MenuCArribaIzq_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCArribaIzq.ItemClick
        On Error GoTo fin
        Select Case control.Tag
            Case "Button"
                CType(control, Button).TextAlign = ContentAlignment.TopLeft
            Case "Check"
                CType(control, CheckBox).TextAlign = ContentAlignment.TopLeft
            Case "Radio"
                CType(control, RadioButton).TextAlign = ContentAlignment.TopLeft
            Case "BtnExcel"
                CType(control, Button).TextAlign = ContentAlignment.TopLeft
        End Select
        Dim nombre As String
        nombre = control.Name
        Variables_Globales.ItControles = Variables_Globales.DatosControles.Item(nombre)
        Variables_Globales.ItControles.Alinear = "ArribaIzquierda"
        Variables_Globales.DatosControles.Remove(nombre)
        Variables_Globales.DatosControles.Add(Variables_Globales.ItControles, nombre)
        Exit Sub
fin:
        Select Case Err.Number
            Case 5
                Exit Sub
        End Select
        Titulo(1) = "MenuCArribaIzq_ItemClick"
        Titulo(2) = Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
    End Sub

End Class
