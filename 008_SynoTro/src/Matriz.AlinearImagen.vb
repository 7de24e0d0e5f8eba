' Each handler here serves a menu item that sets where text or an image sits on the control
' currently held in the shared `control` field. It then writes the same choice, as a string, into
' that control's record in `DatosControles`. The `Menu…` handlers set `TextAlign` and store the
' string in `Alinear`. The `Imagen…` handlers set `ImageAlign` and store it in `AlinearImagen`, so
' a control's text and image positions are saved separately. Every handler follows the same order:
' cast by Tag, fetch the record by control name, edit it, remove it, re-add it under the same
' name. Errors go to one `claves` label.
Imports DevExpress.XtraBars

Partial Public Class Matriz
    Inherits DevExpress.XtraEditors.XtraForm


    ''' <summary>
    ''' Applies top-centre text alignment to the selected control and records "ArribaCentro" for it.
    ''' The handler reads no values from `sender` or `e`, so it relies on `control` having been set
    ''' before the menu opens.
    ''' </summary>
    Private Sub MEnuCArribaCen_ItemClick(sender As Object, e As ItemClickEventArgs) Handles MEnuCArribaCen.ItemClick
        On Error GoTo claves
        ' The Tag string, not the control's real type, picks the cast. "BtnExcel" is handled
        ' exactly like "Button". A Tag matching no case leaves the control unchanged, but the
        ' record below is still rewritten.
        Select Case control.Tag
            Case "Button"
                DirectCast(control, Windows.Forms.Button).TextAlign = ContentAlignment.TopCenter
            Case "Check"
                DirectCast(control, Windows.Forms.CheckBox).TextAlign = ContentAlignment.TopCenter
            Case "Radio"
                DirectCast(control, Windows.Forms.RadioButton).TextAlign = ContentAlignment.TopCenter
            Case "BtnExcel"
                DirectCast(control, Windows.Forms.Button).TextAlign = ContentAlignment.TopCenter
        End Select

        ' The control changes before its record does. If an error stops the record step, the
        ' control shows the new position while the saved list keeps the old one.
        Dim nombrecontrol As String
        nombrecontrol = control.Name
        ' The control's Name is the key into `DatosControles`, so a control whose name was never
        ' added as a key has no record to update.
        ItControles = DatosControles.Item(nombrecontrol)
        ItControles.Alinear = "ArribaCentro"
        ' The old entry is removed before the edited one is added back under the same name. Adding
        ' first would try to store a second entry under a key that is already taken.
        DatosControles.Remove(nombrecontrol)
        DatosControles.Add(ItControles, nombrecontrol)

        Exit Sub
claves:
        ' Error 5, such as a missing record for this name, ends the handler without storing. Any
        ' other error is reported and ends the handler.
        Select Case Err.Number
            Case 5
                ' A missing record ends the handler quietly, with no message box, while the
                ' alignment set above stays in place.
                Exit Sub
        End Select

        ' `Titulo` carries the handler's name and the error text into `Centrar_MsgBox`. That call
        ' builds the text for the critical message box below.
        Titulo(1) = "MEnuCArribaCen_ItemClick"
        Titulo(2) = Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")

    End Sub

    ''' <summary>
    ''' Sets `TextAlign` to TopRight and stores "ArribaDerecha". The stored string is the only link
    ''' between the saved record and the enum value, so both must be changed together.
    ''' </summary>
    Private Sub MenuCArribaDer_ItemClick(sender As Object, e As ItemClickEventArgs) Handles MenuCArribaDer.ItemClick
        On Error GoTo claves
        ' If the Tag names a type the control is not, for example "Check" on a Button, DirectCast
        ' fails. That jumps to `claves` with an error other than 5, so the user sees the error box
        ' and the record is left as it was.
        Select Case control.Tag
            Case "Button"
                DirectCast(control, Windows.Forms.Button).TextAlign = ContentAlignment.TopRight
            Case "Check"
                DirectCast(control, Windows.Forms.CheckBox).TextAlign = ContentAlignment.TopRight
            Case "Radio"
                DirectCast(control, Windows.Forms.RadioButton).TextAlign = ContentAlignment.TopRight
            Case "BtnExcel"
                DirectCast(control, Windows.Forms.Button).TextAlign = ContentAlignment.TopRight
        End Select

        Dim nombrecontrol As String
        nombrecontrol = control.Name
        ' `ItControles` is a shared field, not a local variable. Each handler overwrites it, so
        ' after a click it still holds the last record edited.
        ItControles = DatosControles.Item(nombrecontrol)
        ItControles.Alinear = "ArribaDerecha"
        DatosControles.Remove(nombrecontrol)
        DatosControles.Add(ItControles, nombrecontrol)

        Exit Sub
claves:
        Select Case Err.Number
            Case 5
                Exit Sub
        End Select

        Titulo(1) = "MenuCArribaDer_ItemClick"
        Titulo(2) = Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")

    End Sub

    ''' <summary>
    ''' Middle-left text alignment, stored as "MedioIzquierda". Example: for a control named "btnA"
    ''' with Tag "Radio", the RadioButton's TextAlign becomes MiddleLeft and the record under "btnA"
    ''' gets Alinear = "MedioIzquierda".
    ''' </summary>
    Private Sub MenuCMedioIzq_ItemClick(sender As Object, e As ItemClickEventArgs) Handles MenuCMedioIzq.ItemClick
        On Error GoTo claves
        Select Case control.Tag
            Case "Button"
                DirectCast(control, Windows.Forms.Button).TextAlign = ContentAlignment.MiddleLeft
            Case "Check"
                DirectCast(control, Windows.Forms.CheckBox).TextAlign = ContentAlignment.MiddleLeft
            Case "Radio"
                DirectCast(control, Windows.Forms.RadioButton).TextAlign = ContentAlignment.MiddleLeft
            Case "BtnExcel"
                DirectCast(control, Windows.Forms.Button).TextAlign = ContentAlignment.MiddleLeft
        End Select

        Dim nombrecontrol As String
        nombrecontrol = control.Name
        ' If this lookup fails with error 5, the TextAlign change above has already been made but
        ' is not saved. The control and its record then disagree until another alignment is
        ' chosen.
        ItControles = DatosControles.Item(nombrecontrol)
        ItControles.Alinear = "MedioIzquierda"
        DatosControles.Remove(nombrecontrol)
        DatosControles.Add(ItControles, nombrecontrol)

        Exit Sub
claves:
        Select Case Err.Number
            Case 5
                Exit Sub
        End Select

        Titulo(1) = "MenuCMedioIzq_ItemClick"
        Titulo(2) = Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")

    End Sub

    ''' <summary>
    ''' Middle-centre text alignment, saved as "MedioCentro". It uses the same Tag-driven cast as
    ''' the other handlers, so it only affects the four Tag values listed.
    ''' </summary>
    Private Sub MenuCMedioCen_ItemClick(sender As Object, e As ItemClickEventArgs) Handles MenuCMedioCen.ItemClick
        On Error GoTo claves
        Select Case control.Tag
            Case "Button"
                DirectCast(control, Windows.Forms.Button).TextAlign = ContentAlignment.MiddleCenter
            Case "Check"
                DirectCast(control, Windows.Forms.CheckBox).TextAlign = ContentAlignment.MiddleCenter
            Case "Radio"
                DirectCast(control, Windows.Forms.RadioButton).TextAlign = ContentAlignment.MiddleCenter
            Case "BtnExcel"
                DirectCast(control, Windows.Forms.Button).TextAlign = ContentAlignment.MiddleCenter
        End Select

        Dim nombrecontrol As String
        nombrecontrol = control.Name
        ItControles = DatosControles.Item(nombrecontrol)
        ItControles.Alinear = "MedioCentro"
        DatosControles.Remove(nombrecontrol)
        ' Re-adding under `nombrecontrol` keeps the name as the key, so later lookups by the same
        ' control name still find this record.
        DatosControles.Add(ItControles, nombrecontrol)

        Exit Sub
claves:
        Select Case Err.Number
            Case 5
                Exit Sub
        End Select

        Titulo(1) = "MenuCMedioCen_ItemClick"
        Titulo(2) = Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")

    End Sub

    ''' <summary>
    ''' Middle-right text alignment, saved as "MedioDerecha". As in every handler here, only the
    ''' Alinear field of the record changes; the other fields are carried over from the fetched
    ''' copy.
    ''' </summary>
    Private Sub MenuCMedioDer_ItemClick(sender As Object, e As ItemClickEventArgs) Handles MenuCMedioDer.ItemClick
        On Error GoTo claves
        Select Case control.Tag
            Case "Button"
                DirectCast(control, Windows.Forms.Button).TextAlign = ContentAlignment.MiddleRight
            Case "Check"
                DirectCast(control, Windows.Forms.CheckBox).TextAlign = ContentAlignment.MiddleRight
            Case "Radio"
                DirectCast(control, Windows.Forms.RadioButton).TextAlign = ContentAlignment.MiddleRight
            Case "BtnExcel"
                DirectCast(control, Windows.Forms.Button).TextAlign = ContentAlignment.MiddleRight
        End Select

        Dim nombrecontrol As String
        nombrecontrol = control.Name
        ItControles = DatosControles.Item(nombrecontrol)
        ItControles.Alinear = "MedioDerecha"
        DatosControles.Remove(nombrecontrol)
        DatosControles.Add(ItControles, nombrecontrol)

        Exit Sub
claves:
        Select Case Err.Number
            Case 5
                Exit Sub
        End Select

        Titulo(1) = "MenuCMedioDer_ItemClick"
        Titulo(2) = Err.Description
        ' The message text is built from the handler name set just above, so the box shows which
        ' menu item failed.
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")

    End Sub

    ''' <summary>
    ''' Bottom-left text alignment, saved as "AbajoIzquierda". A CheckBox or RadioButton accepts the
    ''' same ContentAlignment values as a Button, so each case sets the same value.
    ''' </summary>
    Private Sub MenuCAbajoIzq_ItemClick(sender As Object, e As ItemClickEventArgs) Handles MenuCAbajoIzq.ItemClick
        On Error GoTo claves
        Select Case control.Tag
            Case "Button"
                DirectCast(control, Windows.Forms.Button).TextAlign = ContentAlignment.BottomLeft
            Case "Check"
                DirectCast(control, Windows.Forms.CheckBox).TextAlign = ContentAlignment.BottomLeft
            Case "Radio"
                DirectCast(control, Windows.Forms.RadioButton).TextAlign = ContentAlignment.BottomLeft
            Case "BtnExcel"
                DirectCast(control, Windows.Forms.Button).TextAlign = ContentAlignment.BottomLeft
        End Select

        Dim nombrecontrol As String
        nombrecontrol = control.Name
        ItControles = DatosControles.Item(nombrecontrol)
        ItControles.Alinear = "AbajoIzquierda"
        DatosControles.Remove(nombrecontrol)
        DatosControles.Add(ItControles, nombrecontrol)

        Exit Sub
claves:
        Select Case Err.Number
            Case 5
                Exit Sub
        End Select

        Titulo(1) = "MenuCAbajoIzq_ItemClick"
        Titulo(2) = Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")

    End Sub

    ''' <summary>
    ''' Bottom-centre text alignment, saved as "AbajoCentro". The rest follows the pattern of the
    ''' handlers above: cast by Tag, look up by Name, remove, re-add.
    ''' </summary>
    Private Sub MenuCAbajoCentro_ItemClick(sender As Object, e As ItemClickEventArgs) Handles MenuCAbajoCentro.ItemClick
        On Error GoTo claves
        Select Case control.Tag
            Case "Button"
                DirectCast(control, Windows.Forms.Button).TextAlign = ContentAlignment.BottomCenter
            Case "Check"
                DirectCast(control, Windows.Forms.CheckBox).TextAlign = ContentAlignment.BottomCenter
            Case "Radio"
                DirectCast(control, Windows.Forms.RadioButton).TextAlign = ContentAlignment.BottomCenter
            Case "BtnExcel"
                DirectCast(control, Windows.Forms.Button).TextAlign = ContentAlignment.BottomCenter
        End Select

        Dim nombrecontrol As String
        nombrecontrol = control.Name
        ItControles = DatosControles.Item(nombrecontrol)
        ItControles.Alinear = "AbajoCentro"
        DatosControles.Remove(nombrecontrol)
        DatosControles.Add(ItControles, nombrecontrol)

        Exit Sub
claves:
        Select Case Err.Number
            Case 5
                Exit Sub
        End Select

        ' This is the name shown in the error box for this handler; it is the text to search for
        ' when tracing a report back here.
        Titulo(1) = "MenuCAbajoCen_ItemClick"
        Titulo(2) = Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")

    End Sub

    ''' <summary>
    ''' Bottom-right text alignment, saved as "AbajoDerecha". A control with no Tag matches no case,
    ''' so only its record changes.
    ''' </summary>
    Private Sub MenuCAbajoDer_ItemClick(sender As Object, e As ItemClickEventArgs) Handles MenuCAbajoDer.ItemClick
        On Error GoTo claves
        Select Case control.Tag
            Case "Button"
                DirectCast(control, Windows.Forms.Button).TextAlign = ContentAlignment.BottomRight
            Case "Check"
                DirectCast(control, Windows.Forms.CheckBox).TextAlign = ContentAlignment.BottomRight
            Case "Radio"
                DirectCast(control, Windows.Forms.RadioButton).TextAlign = ContentAlignment.BottomRight
            Case "BtnExcel"
                DirectCast(control, Windows.Forms.Button).TextAlign = ContentAlignment.BottomRight
        End Select

        Dim nombrecontrol As String
        nombrecontrol = control.Name
        ItControles = DatosControles.Item(nombrecontrol)
        ItControles.Alinear = "AbajoDerecha"
        DatosControles.Remove(nombrecontrol)
        DatosControles.Add(ItControles, nombrecontrol)

        Exit Sub
claves:
        Select Case Err.Number
            Case 5
                Exit Sub
        End Select

        Titulo(1) = "MenuCAbajoDer_ItemClick"
        Titulo(2) = Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")

    End Sub

    ''' <summary>
    ''' The image handlers start here. They set `ImageAlign` instead of `TextAlign` and write
    ''' `AlinearImagen`, so a control's saved text alignment is untouched by them. This one uses
    ''' TopLeft, saved as "ArribaIzquierda".
    ''' </summary>
    Private Sub ImagenArribaIzq_ItemClick(sender As Object, e As ItemClickEventArgs) Handles ImagenArribaIzq.ItemClick
        On Error GoTo claves
        Select Case control.Tag
            Case "Button"
                DirectCast(control, Windows.Forms.Button).ImageAlign = ContentAlignment.TopLeft
            Case "Check"
                DirectCast(control, Windows.Forms.CheckBox).ImageAlign = ContentAlignment.TopLeft
            Case "Radio"
                DirectCast(control, Windows.Forms.RadioButton).ImageAlign = ContentAlignment.TopLeft
            Case "BtnExcel"
                DirectCast(control, Windows.Forms.Button).ImageAlign = ContentAlignment.TopLeft
        End Select

        Dim nombrecontrol As String
        nombrecontrol = control.Name
        ItControles = DatosControles.Item(nombrecontrol)
        ' `AlinearImagen` holds the image position apart from `Alinear`. For example, a button can
        ' keep Alinear = "MedioCentro" while AlinearImagen becomes "ArribaIzquierda".
        ItControles.AlinearImagen = "ArribaIzquierda"
        DatosControles.Remove(nombrecontrol)
        DatosControles.Add(ItControles, nombrecontrol)

        Exit Sub
claves:
        Select Case Err.Number
            Case 5
                Exit Sub
        End Select

        Titulo(1) = "ImagenArribaIzq_ItemClick"
        Titulo(2) = Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")

    End Sub

    ''' <summary>
    ''' Top-centre image alignment, saved as "ArribaCentro". It is the same string the text handler
    ''' stores, but in the other field.
    ''' </summary>
    Private Sub ImagenArribaCentro_ItemClick(sender As Object, e As ItemClickEventArgs) Handles ImagenArribaCentro.ItemClick
        On Error GoTo claves
        Select Case control.Tag
            Case "Button"
                DirectCast(control, Windows.Forms.Button).ImageAlign = ContentAlignment.TopCenter
            Case "Check"
                DirectCast(control, Windows.Forms.CheckBox).ImageAlign = ContentAlignment.TopCenter
            Case "Radio"
                DirectCast(control, Windows.Forms.RadioButton).ImageAlign = ContentAlignment.TopCenter
            Case "BtnExcel"
                DirectCast(control, Windows.Forms.Button).ImageAlign = ContentAlignment.TopCenter
        End Select

        Dim nombrecontrol As String
        nombrecontrol = control.Name
        ItControles = DatosControles.Item(nombrecontrol)
        ItControles.AlinearImagen = "ArribaCentro"
        DatosControles.Remove(nombrecontrol)
        ' The image field is saved with the same remove-then-add step as the text handlers, so the
        ' name stays the only key for the record.
        DatosControles.Add(ItControles, nombrecontrol)

        Exit Sub
claves:
        Select Case Err.Number
            Case 5
                Exit Sub
        End Select

        Titulo(1) = "ImagenArribaCentro_ItemClick"
        Titulo(2) = Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")

    End Sub

    ''' <summary>
    ''' Top-right image alignment, saved as "ArribaDerecha". The cast still depends on the Tag, so a
    ''' "BtnExcel" control is treated as a plain Button here too.
    ''' </summary>
    Private Sub ImagenArribaDer_ItemClick(sender As Object, e As ItemClickEventArgs) Handles ImagenArribaDer.ItemClick
        On Error GoTo claves
        Select Case control.Tag
            Case "Button"
                DirectCast(control, Windows.Forms.Button).ImageAlign = ContentAlignment.TopRight
            Case "Check"
                DirectCast(control, Windows.Forms.CheckBox).ImageAlign = ContentAlignment.TopRight
            Case "Radio"
                DirectCast(control, Windows.Forms.RadioButton).ImageAlign = ContentAlignment.TopRight
            Case "BtnExcel"
                DirectCast(control, Windows.Forms.Button).ImageAlign = ContentAlignment.TopRight
        End Select

        Dim nombrecontrol As String
        nombrecontrol = control.Name
        ItControles = DatosControles.Item(nombrecontrol)
        ItControles.AlinearImagen = "ArribaDerecha"
        DatosControles.Remove(nombrecontrol)
        DatosControles.Add(ItControles, nombrecontrol)

        Exit Sub
claves:
        ' Error 5 exits quietly here too. Any cast failure or other error is reported in the box
        ' below.
        Select Case Err.Number
            Case 5
                Exit Sub
        End Select

        Titulo(1) = "ImagenArribaDer_ItemClick"
        Titulo(2) = Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")

    End Sub

    ''' <summary>
    ''' Middle-left image alignment, saved as "MedioIzquierda". It keeps the same order of steps:
    ''' control first, then the stored record.
    ''' </summary>
    Private Sub ImagenMedioIzq_ItemClick(sender As Object, e As ItemClickEventArgs) Handles ImagenMedioIzq.ItemClick
        On Error GoTo claves
        Select Case control.Tag
            Case "Button"
                DirectCast(control, Windows.Forms.Button).ImageAlign = ContentAlignment.MiddleLeft
            Case "Check"
                DirectCast(control, Windows.Forms.CheckBox).ImageAlign = ContentAlignment.MiddleLeft
            Case "Radio"
                DirectCast(control, Windows.Forms.RadioButton).ImageAlign = ContentAlignment.MiddleLeft
            Case "BtnExcel"
                DirectCast(control, Windows.Forms.Button).ImageAlign = ContentAlignment.MiddleLeft
        End Select

        Dim nombrecontrol As String
        nombrecontrol = control.Name
        ItControles = DatosControles.Item(nombrecontrol)
        ItControles.AlinearImagen = "MedioIzquierda"
        DatosControles.Remove(nombrecontrol)
        ' After this Add, the record under the control's name has AlinearImagen =
        ' "MedioIzquierda", and the control's ImageAlign is MiddleLeft.
        DatosControles.Add(ItControles, nombrecontrol)

        Exit Sub
claves:
        Select Case Err.Number
            Case 5
                Exit Sub
        End Select

        Titulo(1) = "ImagenMedioIzq_ItemClick"
        Titulo(2) = Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")

    End Sub

End Class
