' Handles the Matriz form's menu commands that act on the currently selected control, which is
' held in the shared field control. The commands set image alignment for buttons, check boxes and
' radio buttons, set tab style and tab position for tab controls, edit the stored key text, and
' copy the control. Alignment handlers change the live control first, then write the chosen
' position name into that control's record in DatosControles, keyed by control name. Copying
' writes the control, and the children of a group box or tab control, through a ClaseSerializable
' instance into a CC.con folder under DirectorioMatrices, along with their images and item tables.
Imports DevExpress.XtraBars
Imports System.IO
Imports FoxPro


Partial Public Class Matriz
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' The five image-alignment handlers below follow one pattern: change ImageAlign on the live
    ''' control, then store a position name in the control's AlinearImagen record so the choice is
    ''' kept with the form's data.
    ''' </summary>
    Private Sub ImagenMedioCentro_ItemClick(sender As Object, e As ItemClickEventArgs) Handles ImagenMedioCentro.ItemClick
        On Error GoTo ManejoError

        ' The Tag picks the cast; a Tag outside these four cases leaves the control unchanged on
        ' screen, but its record below is still updated.
        Select Case control.Tag
            Case "Button"
                DirectCast(control, Button).ImageAlign = ContentAlignment.MiddleCenter
            Case "Check"
                DirectCast(control, CheckBox).ImageAlign = ContentAlignment.MiddleCenter
            Case "Radio"
                DirectCast(control, RadioButton).ImageAlign = ContentAlignment.MiddleCenter
            Case "BtnExcel"
                DirectCast(control, Button).ImageAlign = ContentAlignment.MiddleCenter
        End Select
        Dim nombre As String = control.Name
        ' ItControles is a form-level field shared by the other handlers, so each handler
        ' overwrites it with the selected control's record.
        ItControles = DatosControles(nombre)
        ItControles.AlinearImagen = "MedioCentro"
        ' Remove comes before Add so the key is free when the updated record is stored again under
        ' the same name.
        DatosControles.Remove(nombre)
        DatosControles.Add(ItControles, nombre)
        Exit Sub
ManejoError:
        ' Error 5, such as a missing record for this name, ends the handler without storing. Any
        ' other error drops out of the Select to the message below and ends the handler.
        Select Case Err.Number
            Case 5
                Exit Sub
            Case Else


        End Select


        ' Slots 1 and 2 of Titulo carry the handler name and error text; the count 2 passed to
        ' Centrar_MsgBox matches those two slots.
        Titulo(1) = "ImagenMedioCentro_ItemClick"
        Titulo(2) = Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' Same steps as the middle-centre handler, with MiddleRight on screen and "MedioDerecha" in
    ''' the record.
    ''' </summary>
    Private Sub ImagenMedioDer_ItemClick(sender As Object, e As ItemClickEventArgs) Handles ImagenMedioDer.ItemClick
        On Error GoTo ManejoError

        Select Case control.Tag
            Case "Button"
                DirectCast(control, Button).ImageAlign = ContentAlignment.MiddleRight
            Case "Check"
                DirectCast(control, CheckBox).ImageAlign = ContentAlignment.MiddleRight
            Case "Radio"
                DirectCast(control, RadioButton).ImageAlign = ContentAlignment.MiddleRight
            Case "BtnExcel"
                DirectCast(control, Button).ImageAlign = ContentAlignment.MiddleRight
        End Select
        Dim nombre As String = control.Name
        ItControles = DatosControles(nombre)
        ' Each handler stores its own fixed name (MedioCentro, MedioDerecha, AbajoIzquierda,
        ' AbajoCentro, AbajoDerecha), so the record keeps these exact strings.
        ItControles.AlinearImagen = "MedioDerecha"
        DatosControles.Remove(nombre)
        DatosControles.Add(ItControles, nombre)
        Exit Sub
ManejoError:
        Select Case Err.Number
            Case 5
                Exit Sub
            Case Else


        End Select


        Titulo(1) = "ImagenMedioDer_ItemClick"
        Titulo(2) = Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' Same pattern, with BottomLeft on screen and "AbajoIzquierda" in the record.
    ''' </summary>
    Private Sub ImagenAbajoIzq_ItemClick(sender As Object, e As ItemClickEventArgs) Handles ImagenAbajoIzq.ItemClick
        On Error GoTo ManejoError

        Select Case control.Tag
            Case "Button"
                DirectCast(control, Button).ImageAlign = ContentAlignment.BottomLeft
            Case "Check"
                DirectCast(control, CheckBox).ImageAlign = ContentAlignment.BottomLeft
            Case "Radio"
                DirectCast(control, RadioButton).ImageAlign = ContentAlignment.BottomLeft
            Case "BtnExcel"
                DirectCast(control, Button).ImageAlign = ContentAlignment.BottomLeft
        End Select
        Dim nombre As String = control.Name
        ItControles = DatosControles(nombre)
        ItControles.AlinearImagen = "AbajoIzquierda"
        DatosControles.Remove(nombre)
        DatosControles.Add(ItControles, nombre)
        Exit Sub
ManejoError:
        Select Case Err.Number
            Case 5
                Exit Sub
            Case Else


        End Select


        Titulo(1) = "ImagenAbajoIzq_ItemClick"
        Titulo(2) = Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' Same pattern, with BottomCenter on screen and "AbajoCentro" in the record.
    ''' </summary>
    Private Sub ImagenAbajoCentro_ItemClick(sender As Object, e As ItemClickEventArgs) Handles ImagenAbajoCentro.ItemClick
        On Error GoTo ManejoError

        Select Case control.Tag
            Case "Button"
                DirectCast(control, Button).ImageAlign = ContentAlignment.BottomCenter
            Case "Check"
                DirectCast(control, CheckBox).ImageAlign = ContentAlignment.BottomCenter
            Case "Radio"
                DirectCast(control, RadioButton).ImageAlign = ContentAlignment.BottomCenter
            Case "BtnExcel"
                DirectCast(control, Button).ImageAlign = ContentAlignment.BottomCenter
        End Select
        Dim nombre As String = control.Name
        ItControles = DatosControles(nombre)
        ItControles.AlinearImagen = "AbajoCentro"
        DatosControles.Remove(nombre)
        DatosControles.Add(ItControles, nombre)
        Exit Sub
ManejoError:
        Select Case Err.Number
            Case 5
                Exit Sub
            Case Else


        End Select


        Titulo(1) = "ImagenAbajoCentro_ItemClick"
        Titulo(2) = Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' Same pattern, with BottomRight on screen and "AbajoDerecha" in the record.
    ''' </summary>
    Private Sub ImagenAbajoDer_ItemClick(sender As Object, e As ItemClickEventArgs) Handles ImagenAbajoDer.ItemClick
        On Error GoTo ManejoError

        Select Case control.Tag
            Case "Button"
                DirectCast(control, Button).ImageAlign = ContentAlignment.BottomRight
            Case "Check"
                DirectCast(control, CheckBox).ImageAlign = ContentAlignment.BottomRight
            Case "Radio"
                DirectCast(control, RadioButton).ImageAlign = ContentAlignment.BottomRight
            Case "BtnExcel"
                DirectCast(control, Button).ImageAlign = ContentAlignment.BottomRight
        End Select
        Dim nombre As String = control.Name
        ItControles = DatosControles(nombre)
        ItControles.AlinearImagen = "AbajoDerecha"
        DatosControles.Remove(nombre)
        DatosControles.Add(ItControles, nombre)
        Exit Sub
ManejoError:
        Select Case Err.Number
            Case 5
                Exit Sub
            Case Else


        End Select


        Titulo(1) = "ImagenAbajoDer_ItemClick"
        Titulo(2) = Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' The three tab-style handlers keep the chosen style in the control's AccessibleName, not in
    ''' DatosControles.
    ''' </summary>
    Private Sub EstiloPestaña_ItemClick(sender As Object, e As ItemClickEventArgs) Handles EstiloPestaña.ItemClick
        On Error GoTo ManejoError

        ' There is no Tag check here, so if the selected control is not a TabControl, the cast
        ' fails and the error message below is shown.
        DirectCast(control, TabControl).Appearance = TabAppearance.Normal
        control.AccessibleName = "Normal"
        Exit Sub
ManejoError:
        Dim numero As Integer = Err.Number


        ' Unlike the alignment handlers, no error number is let through silently; every error ends
        ' in the message box.
        Titulo(1) = "EstiloPestaña_ItemClick"
        Titulo(2) = Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' Same as the normal-style handler, with TabAppearance.Buttons and the name "Botones".
    ''' </summary>
    Private Sub EstiloBotones_ItemClick(sender As Object, e As ItemClickEventArgs) Handles EstiloBotones.ItemClick
        On Error GoTo ManejoError

        DirectCast(control, TabControl).Appearance = TabAppearance.Buttons
        control.AccessibleName = "Botones"
        Exit Sub
ManejoError:
        Dim numero As Integer = Err.Number


        Titulo(1) = "EstiloBotones_ItemClick"
        Titulo(2) = Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' Same as the normal-style handler, with TabAppearance.FlatButtons and the name
    ''' "BotonesLizos".
    ''' </summary>
    Private Sub EstiloBotonesLizos_ItemClick(sender As Object, e As ItemClickEventArgs) Handles EstiloBotonesLizos.ItemClick
        On Error GoTo ManejoError

        DirectCast(control, TabControl).Appearance = TabAppearance.FlatButtons
        control.AccessibleName = "BotonesLizos"
        Exit Sub
ManejoError:
        Dim numero As Integer = Err.Number


        Titulo(1) = "EstiloBotonesLizos_ItemClick"
        Titulo(2) = Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' The four tab-position handlers change Alignment only for a control tagged "TabControl", then
    ''' store the side name in the record's Alinear field.
    ''' </summary>
    Private Sub ArribaPestañas_ItemClick(sender As Object, e As ItemClickEventArgs) Handles ArribaPestañas.ItemClick
        On Error GoTo ManejoError

        Select Case control.Tag
            Case "TabControl"
                DirectCast(control, TabControl).Alignment = TabAlignment.Top

        End Select
        Dim nombre As String = control.Name
        ItControles = DatosControles(nombre)
        ' The stored side names are Arriba, Abajo, Derecha and Izquierda, one per handler.
        ItControles.Alinear = "Arriba"
        DatosControles.Remove(nombre)
        DatosControles.Add(ItControles, nombre)
        Exit Sub
ManejoError:
        Select Case Err.Number
            Case 5
                Exit Sub
            Case Else


        End Select


        Titulo(1) = "ArribaPestañas_ItemClick"
        Titulo(2) = Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' Same as the top handler, with TabAlignment.Bottom and "Abajo".
    ''' </summary>
    Private Sub AbajoPestañas_ItemClick(sender As Object, e As ItemClickEventArgs) Handles AbajoPestañas.ItemClick
        On Error GoTo ManejoError

        Select Case control.Tag
            Case "TabControl"
                DirectCast(control, TabControl).Alignment = TabAlignment.Bottom

        End Select
        Dim nombre As String = control.Name
        ItControles = DatosControles(nombre)
        ItControles.Alinear = "Abajo"
        DatosControles.Remove(nombre)
        DatosControles.Add(ItControles, nombre)
        Exit Sub
ManejoError:
        Select Case Err.Number
            Case 5
                Exit Sub
            Case Else


        End Select


        Titulo(1) = "AbajoPestañas_ItemClick"
        Titulo(2) = Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' Same as the top handler, with TabAlignment.Right and "Derecha".
    ''' </summary>
    Private Sub DerechaPestañas_ItemClick(sender As Object, e As ItemClickEventArgs) Handles DerechaPestañas.ItemClick
        On Error GoTo ManejoError

        Select Case control.Tag
            Case "TabControl"
                DirectCast(control, TabControl).Alignment = TabAlignment.Right

        End Select
        Dim nombre As String = control.Name
        ItControles = DatosControles(nombre)
        ItControles.Alinear = "Derecha"
        DatosControles.Remove(nombre)
        DatosControles.Add(ItControles, nombre)
        Exit Sub
ManejoError:
        Select Case Err.Number
            Case 5
                Exit Sub
            Case Else


        End Select


        Titulo(1) = "DerechaPestañas_ItemClick"
        Titulo(2) = Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' Same as the top handler, with TabAlignment.Left and "Izquierda".
    ''' </summary>
    Private Sub IzquierdaPestañas_ItemClick(sender As Object, e As ItemClickEventArgs) Handles IzquierdaPestañas.ItemClick
        On Error GoTo ManejoError

        Select Case control.Tag
            Case "TabControl"
                DirectCast(control, TabControl).Alignment = TabAlignment.Left

        End Select
        Dim nombre As String = control.Name
        ItControles = DatosControles(nombre)
        ItControles.Alinear = "Izquierda"
        DatosControles.Remove(nombre)
        DatosControles.Add(ItControles, nombre)
        Exit Sub
ManejoError:
        Select Case Err.Number
            Case 5
                Exit Sub
            Case Else


        End Select


        Titulo(1) = "IzquierdaPestañas_ItemClick"
        Titulo(2) = Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' Lets the user edit the Comentario text of the selected control's record in a dialog. There
    ''' is no error handler, so a name missing from DatosControles raises out of this handler.
    ''' </summary>
    Private Sub MenuCAsociaClave_ItemClick(sender As Object, e As ItemClickEventArgs) Handles MenuCAsociaClave.ItemClick
        Dim Dato As New DialogGroupBox
        ItControles = DatosControles(control.Name)
        Dato.Text = "Introduzca Nueva Clave"
        ' The dialog opens pre-filled with the current text, so accepting without edits stores the
        ' same value.
        Dato.txtNombre.Text = ItControles.Comentario
        Dato.ShowDialog()

        ' Only an "Aceptar" result writes back; any other result leaves the record as it was.
        If Dato.operacion = "Aceptar" Then
            ItControles.Comentario = Dato.txtNombre.Text
            DatosControles.Remove(control.Name)
            DatosControles.Add(ItControles, control.Name)
        End If
        ' A form shown with ShowDialog is not disposed on close, so it is disposed here whatever
        ' the outcome.
        Dato.Dispose()
    End Sub

    Private Sub menuCCopiarControl_ItemClick(sender As Object, e As ItemClickEventArgs) Handles MenuCCopiarControl.ItemClick
        Try
            ' With no control selected, nothing is copied and no message appears.
            If Not IsNothing(control) Then
                CopiarControl()
            End If
        Catch ex As System.Exception
            ' The full exception text, stack included, goes into the message, so errors raised
            ' anywhere in CopiarControl before its inner Try are reported here.
            Titulo(1) = "menuCCopiarControl_ItemClick"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    Private Sub CopiarControl()
        If Not IsDBNull(control) Then
            Dim aclase As New ClaseSerializable
            Dim em As Integer = -1
            Dim Tabla As New DataTable
            ' Tabla gets the mapping columns first, then collects item rows for every ComboBox or
            ' Tree met below, and is saved once after all controls are processed.
            Conceptos1.Genera_Columnas_Tabla_Mapeo(Tabla)
            aclase.main()
            ' Despite the ".con" ending, this path is used as a folder that receives the copied
            ' images and tables.
            Dim dConex2 As String = DirectorioMatrices & "\CC.con"
            If Not Directory.Exists(dConex2) Then MkDir(dConex2)

            If control.Tag = "PictureBox" Then
                If control.AccessibleDescription <> "" Then
                    ' An image already in the copy folder is kept; only missing files are copied
                    ' from DirectorioMatrices.
                    If Not File.Exists(dConex2 & "\" & control.AccessibleDescription) Then
                        File.Copy(DirectorioMatrices & "\" & control.AccessibleDescription, dConex2 & "\" & control.AccessibleDescription, True)
                    End If
                End If
            End If
            If control.Tag <> "ControlPuntos" Then
                ' "0" marks the selected control as top level; its children are inserted below
                ' with the container's name as the second argument.
                aclase.Inserta(control, "0")

            End If
            If control.Tag = "ComboBox" Or control.Tag = "Tree" Then
                Conceptos1.CargarTablaControl(Tabla, control.Name)
                CargarImagenesItems(control.Name, dConex2)


            End If
            If control.Tag = "GroupBox" Or control.Tag = "TabControl" Then
                ' Only direct children are walked here; a nested group box, tab control or tab
                ' page is passed to InsertarEnGroupCopia with the same serializer and table.
                For Each ct As System.Windows.Forms.Control In control.Controls
                    If ct.Tag = "PictureBox" Then
                        If ct.AccessibleDescription <> "" Then
                            If Not File.Exists(dConex2 & "\" & ct.AccessibleDescription) Then
                                File.Copy(DirectorioMatrices & "\" & ct.AccessibleDescription, dConex2 & "\" & ct.AccessibleDescription, True)
                            End If
                        End If
                    End If

                    If ct.Tag <> "ControlPuntos" Then
                        aclase.Inserta(ct, control.Name)

                    End If
                    If ct.Tag = "ComboBox" Or ct.Tag = "Tree" Then
                        Conceptos1.CargarTablaControl(Tabla, ct.Name)
                        CargarImagenesItems(ct.Name, dConex2)


                    End If
                    If ct.Tag = "GroupBox" Or ct.Tag = "TabControl" Or ct.Tag = "TabPage" Then InsertarEnGroupCopia(aclase, ct, Tabla)


                Next

            End If

            Dim Name As String = MatrizName
            Dim File1 As String = Name.Replace(".mat", "")
            ' If a table for this matrix already exists in the copy folder, its rows are emptied
            ' before new data is saved, so an earlier copy's rows are replaced rather than added
            ' to.
            If System.IO.File.Exists(dConex2 & "\" & Name) Then
                Dim bdconex As OleDbConnection = Nothing
                Fox_Conexion_Nueva(dConex2, bdconex)

                Vaciar_Tabla(bdconex, File1)
                Conexion_Cerrar(bdconex)
            End If
            ' Order matters: CopiarVacio runs before the item table and control data are written
            ' into the same folder.
            CopiarVacio(dConex2)
            Guardar_Tabla_Control(Tabla, dConex2, File1)
            aclase.GuardarDTControles(dConex2, File1)

            Try
                Dim FicheroXML As Stream
                Dim ficheroStreamWriterXML As StreamWriter

                ' LastIndexOf is zero-based and Mid is one-based, so +2 starts just after the last
                ' backslash. For "C:\M\CC.con", LastIndexOf gives 4, Mid starts at 6 and returns
                ' "CC.con", which the next line turns into "CC.ctr".
                Dim Nombre_Copia_Matriz As String = Mid(dConex2, dConex2.LastIndexOf("\") + 2, dConex2.Length)
                Nombre_Copia_Matriz = Nombre_Copia_Matriz.Replace(".con", ".ctr")
                ' The file is created beside dConex2, in its parent folder, and any earlier
                ' content is discarded.
                FicheroXML = System.IO.File.Create(System.IO.Path.Combine(System.IO.Path.GetDirectoryName(dConex2), Nombre_Copia_Matriz))
                ficheroStreamWriterXML = New System.IO.StreamWriter(FicheroXML, System.Text.Encoding.UTF8)

                ' Nothing is written through the writer; closing it also closes the underlying
                ' file stream.
                ficheroStreamWriterXML.Close()
            Catch ex As Exception
                ' Errors in creating this file are shown here and not passed on, so the caller's
                ' handler does not see them.
                MsgBox(ex.ToString)
            End Try

        End If
    End Sub


End Class
