' Runs the matrix-design form: loading sets up its bars, menus and the next free control index,
' closing asks whether to save, and the bar buttons restyle or align the selected controls in
' ColeccionControles. GuardarMatriz resets the panel's scroll, orders the controls with
' Ordenar_Ensamblados or Ordenar_Matrices, writes them with Controles.GuardarDTControles to the
' directory of NombreArchivoBin, then closes the form. CerrarMatriz, GuardarMatriz and
' Matriz_Closing share the flag GuardarClic: it is True once a save succeeded or the user declined
' to save, so the Close that follows does not prompt again. A failed save sets it back to False,
' which keeps the form open. The formatting and alignment buttons take the first selected control
' as the reference and copy its value to every selected control.
Partial Public Class Matriz
    Inherits DevExpress.XtraEditors.XtraForm

    Private Sub control_MouseHover(sender As Object, e As EventArgs) Handles Me.MouseHover
        ' Any error stores the sender's name in tip and resumes at the statement after the one
        ' that failed, so a hover never raises out of this handler.
        On Error GoTo manejaerror
        Dim nombre As String
        nombre = CType(sender, Control).Name
        Dim a, b As Object, tip, strtip As String
        ' A control with no entry in DatosControles gets a new DatosControlesItems, so the ToolTip
        ' read below always has an object to come from.
        a = DatosControles.Item(nombre)
        If (a Is Nothing) Then
            b = New DatosControlesItems
        Else
            b = CType(a, DatosControlesItems)
        End If
        strtip = b.ToolTip
        If strtip <> "" Then
            ToolTipController1.ShowHint(strtip, Control.MousePosition)
        End If
        Exit Sub
manejaerror:
        tip = CType(sender, Control).Name
        Resume Next
    End Sub
    Private Sub CerrarMatriz()
        Try
            ' Reset on every call so the caller only sees True when the user chose Cancel, closed
            ' the dialog or the save failed.
            CancelarSalir = False
            If GuardarClic = False Then
                Dim opcion As Integer
                ' OkCancel (1) plus AbortRetryIgnore (2) gives 3, the YesNoCancel button set, so
                ' the Select below sees Yes, No or Cancel.
                opcion = MsgBox("Desea Guardar los Cambios ?", MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Information, "Cerrar Matriz")
                Select Case opcion
                    Case MsgBoxResult.Yes
                        GuardarMatriz()
                        ' A failed save leaves GuardarClic False: the form stays open with its edits.
                        If GuardarClic = False Then
                            CancelarSalir = True
                            Exit Sub
                        End If
                        Eliminar_Archivos_Eliminados()
                        Dispose_Imagen(Panel1)
                    Case MsgBoxResult.No
                        ' Set before Me.Close so Matriz_Closing does not ask to save a second time.
                        GuardarClic = True
                        Dispose_Imagen(Panel1)
                        Me.Close()
                    Case MsgBoxResult.Cancel
                        CancelarSalir = True
                    ' Any other result, such as the dialog being dismissed, is treated like Cancel
                    ' and keeps the form open.
                    Case Else
                        CancelarSalir = True
                End Select
            End If
        Catch ex As Exception
            Titulo(1) = "CerrarMatriz"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub
    Private Sub GuardarMatriz()
        Try
            ' Scrolling to the origin first makes each child control's Location its unscrolled
            ' position in the panel, so the saved coordinates do not carry the current scroll
            ' offset.
            Panel1.AutoScrollPosition = New Point(0, 0)
            Controles.main()
            ' Set before Me.Close below, so Matriz_Closing does not ask to save a second time. The
            ' Catch sets it back when a later step fails, so the form is not taken as saved.
            GuardarClic = True
            If GuardarImgResumen = True Then
                Establece_Imagen_Resumen()
            End If
            Conceptos1.CargarTablaMapeo(Conceptos1.TablaMapeo)
            DirectorioMatrices = NombreArchivoBin
            ' Cutting the name returned by ObtenerNombreMatriz from the end of the file path leaves
            ' its directory.
            DirectorioMatrices = DirectorioMatrices.Substring(0, DirectorioMatrices.Length - ObtenerNombreMatriz(NombreArchivoBin).Length)
            If creandoMatriz = False Then
                Guardar_Tabla_Insumos()
            End If
            If Ensamblado = True Then
                ' Assemblies are ordered by their tree only. Plain matrices are also passed
                ' through Ordenar_Controles. Both read the root node at index 0, which Inicializar
                ' must have built first.
                Dim ordenarEnsamblados As New Ordenar_Ensamblados
                ordenarEnsamblados.Controles = Me.Panel1
                ordenarEnsamblados.Inicializar()
                ordenarEnsamblados.Ordena_Arbol(ordenarEnsamblados.TreeEns.Nodes.Item(0))
            Else
                Dim ordenarMatrices As New Ordenar_Matrices
                ordenarMatrices.Controles = Me.Panel1
                ordenarMatrices.Inicializar()
                ordenarMatrices.Ordena_Arbol(ordenarMatrices.TreeEns.Nodes.Item(0))
                ordenarMatrices.Ordenar_Controles(ordenarMatrices.Controles)
            End If
            InsertarControles(Panel1)
            DirectorioMatrices = NombreArchivoBin
            ' Same derivation as above, so GuardarDTControles gets the directory of
            ' NombreArchivoBin whatever the steps in between left in DirectorioMatrices.
            DirectorioMatrices = DirectorioMatrices.Substring(0, DirectorioMatrices.Length - ObtenerNombreMatriz(NombreArchivoBin).Length)
            Controles.GuardarDTControles(DirectorioMatrices, Me.NombreMatriz)
            Eliminar_Archivos_Eliminados()
            Dispose_Imagen(Panel1)
            Me.Close()
        Catch ex As Exception
            GuardarClic = False
            Titulo(1) = "GuardarMatriz"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    Private Sub Matriz_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' A corrupt matrix closes without asking to save: Matriz_Load calls Me.Close on it before
        ' any editing.
        If matrizCorrupta = False Then
            If GuardarClic = False Then
                Dim opcion As Integer
                opcion = MsgBox("Desea Guardar los Cambios ?", MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.Information, "Cerrar Matriz")
                Select Case opcion
                    Case MsgBoxResult.Yes
                        GuardarMatriz()
                        ' A failed save leaves GuardarClic False: the form stays open with its edits.
                        If GuardarClic = False Then
                            e.Cancel = True
                            Exit Sub
                        End If
                        Eliminar_Archivos_Eliminados()
                        Dispose_Imagen(Panel1)
                    Case MsgBoxResult.No
                        ' Setting GuardarClic first makes the nested Close started here pass
                        ' through without a second prompt.
                        GuardarClic = True
                        Dispose_Imagen(Panel1)
                        Me.Close()
                    ' Cancel or a dismissed dialog cancels the close, so the edits stay on screen.
                    Case Else
                        e.Cancel = True
                End Select
            End If
        End If
    End Sub

    Private Sub Matriz_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' The panel keeps fixed margins: an 800 by 600 form gives a 743 by 490 panel.
        Panel1.Width = Me.Width - 57
        Panel1.Height = Me.Height - 110
    End Sub
    Private Sub Matriz_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        NavBarRadio.Visible = False

        ' On this path the handler returns before the RemoveHandler/AddHandler pair below, so the
        ' CheckedChanged wiring is left unchanged.
        If matrizCorrupta = True Then
            MsgBox("La matriz o alguno de sus componentes está dañado", MsgBoxStyle.Critical, "SynoTro")
            Me.Close()
        Else
            sqlFile = DirectorioMatrices & "\" & sqlFileName
            ' Detached while the form loads so that setting MenuCHPExcel.Checked from hpExcel does
            ' not run its handler. It is attached again as the last step of the load.
            RemoveHandler MenuCHPExcel.CheckedChanged, AddressOf MenuCHPExcel_CheckedChanged
            Dim mtext As String = "Diseño de "

            If Ensamblado = False Then
                Bar8.Visible = False
                mtext = mtext & "Matriz Inteligente"
                NavBarHP.Visible = False
                NavBarPrecios.Visible = False
            Else
                mtext = mtext & "Ensamblado"

                ' Only assemblies fill the volume combo. A saved VolPri is put back only when the
                ' combo has items and VolPri is neither Nothing nor "".
                VariablesCuantitativasVolumen(Me.Panel1, Me.RepositoryItemComboBox1)

                If RepositoryItemComboBox1.Items.Count > 0 Then
                    If IsNothing(VolPri) Then VolPri = ""
                    If VolPri <> "" Then
                        Me.VolumenPrincipal.EditValue = VolPri
                    End If
                End If
                NavBarHP.Visible = True
                NavBarPrecios.Visible = True
            End If
            Me.Text = mtext & " - " & Titulo_De_La_Matriz
            ' A stored unit of "0" is shown as an empty unit.
            If Unidad = "0" Then Unidad = ""
            Me.TextUnidad.EditValue = Unidad

            FormularioMatrizActual = Me
            ' Reset before the scan so UltimoIndice leaves the highest control name found in
            ' Panel1 in IndiceNombre. For example, names 3, 12 and 7 leave 12.
            IndiceNombre = 0

            UltimoIndice(Panel1, IndiceNombre)
            Obtener_Formulas_Opus()
            Inicializar_Puntos()

            If DescripcionGeneral = "" Then DescripcionGeneral = NombreMatriz

            ' These control-level menu items start disabled when the form opens.
            MenuPAsignarInsumos.Enabled = False
            MenuPBuscarImagen.Enabled = False
            MenuPCambiarNombre.Enabled = False
            MenuPGuardarControl.Enabled = False
            MenuPObtenerControl.Enabled = False

            MenuCHPExcel.Checked = hpExcel
            MatrizActual = NombreMatriz
            ' Loads the custom colours into colorDlg, which the colour buttons below reuse.
            LeerColoresPersonalizador(Path & "\Config.Ini", colorDlg)
            OrdenarTabPages(Panel1)

            If Ensamblado = False Then
                If tieneExcelAsociado = True Then
                    NavBarAbreExcel.Visible = True
                Else
                    NavBarAbreExcel.Visible = False
                End If
            End If

            Ctl_Password = False
            Habilitar_Dibujar()
            ClearMemory()
            AddHandler MenuCHPExcel.CheckedChanged, AddressOf MenuCHPExcel_CheckedChanged
        End If
    End Sub
    Private Sub UltimoIndice(ByVal control As Control, ByRef Indice As Integer)
        For Each ctl As Control In control.Controls
            ' The String-to-Integer comparison converts Name to a number, so it assumes numeric
            ' control names. It compares "12" with 7 as 12 > 7, not as text.
            If ctl.Name > Indice Then
                Indice = ctl.Name
            End If
            ' Recurses only into containers tagged GroupBox, TabControl, TabPage or Precios.
            ' Children of other controls are not counted.
            If ctl.Controls.Count > 0 And (ctl.Tag = "GroupBox" Or ctl.Tag = "TabControl" Or ctl.Tag = "TabPage" Or ctl.Tag = "Precios") Then
                UltimoIndice(ctl, Indice)
            End If
        Next
    End Sub

    '-------------------------------------FORMATO DE CONTROL ---------------------------------

    Private Sub BarraCambiarLetra_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarraCambiarLetra.ItemClick
        Try
            Dim fuente As FontDialog
            ' ColeccionControles is indexed from 1. Its first control's font seeds the dialog.
            If ColeccionControles.Count > 0 Then
                fuente = New FontDialog
                fuente.Font = CType(ColeccionControles.Item(1), Control).Font
                ' The dialog result is not read. On Cancel the dialog's Font is still the first
                ' control's font, and that font is applied to every selected control.
                fuente.ShowDialog()
                Dim fuenteNueva As Font
                fuenteNueva = fuente.Font
                For ix As Integer = 1 To ColeccionControles.Count
                    CType(ColeccionControles.Item(ix), Control).Font = fuenteNueva
                    ' Tree controls also take the font on their inner TreeView1 and
                    ' popupContainerEdit1, which keep their own font settings.
                    If CType(ColeccionControles.Item(ix), Control).Tag = "Tree" Then
                        CType(ColeccionControles.Item(ix), Tree).TreeView1.Font = fuente.Font
                        CType(ColeccionControles.Item(ix), Tree).popupContainerEdit1.Font = fuente.Font
                    End If
                    SetearPropiedades(CType(ColeccionControles.Item(ix), Control))
                Next
            End If
        Catch ex As Exception
            Titulo(1) = "BarraCambiarLetra_ItemClick"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    Private Sub BarraColorLetra_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarraColorLetra.ItemClick
        Try
            If ColeccionControles.Count > 0 Then
                ' colorDlg is the shared dialog loaded with custom colours in Matriz_Load. The
                ' colour it holds after closing is applied whatever button closed it.
                colorDlg.ShowDialog()
                Dim colorN As Color = colorDlg.Color
                For ix As Integer = 1 To ColeccionControles.Count
                    CType(ColeccionControles.Item(ix), Control).ForeColor = colorN
                    If CType(ColeccionControles.Item(ix), Control).Tag = "Tree" Then
                        CType(ColeccionControles.Item(ix), Tree).TreeView1.ForeColor = colorN
                        CType(ColeccionControles.Item(ix), Tree).popupContainerEdit1.ForeColor = colorN
                    End If
                    SetearPropiedades(CType(ColeccionControles.Item(ix), Control))
                Next
            End If
        Catch ex As Exception
            Titulo(1) = "BarraColorLetra_ItemClick"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    Private Sub BarraColor_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarraColor.ItemClick
        If ColeccionControles.Count > 0 Then
            colorDlg.ShowDialog()
            Dim colorN As Color = colorDlg.Color
            For ix As Integer = 1 To ColeccionControles.Count
                ' Unlike the other colour handler, this one has no Try, so an error here is not
                ' caught in this handler.
                CType(ColeccionControles.Item(ix), Control).BackColor = colorN
                If CType(ColeccionControles.Item(ix), Control).Tag = "Tree" Then
                    CType(ColeccionControles.Item(ix), Tree).TreeView1.BackColor = colorN
                    CType(ColeccionControles.Item(ix), Tree).popupContainerEdit1.BackColor = colorN
                End If
                SetearPropiedades(CType(ColeccionControles.Item(ix), Control))
            Next
        End If
    End Sub

    Private Sub BarraTexto_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarraTexto.ItemClick
        Try
            CambiarTexto()
        Catch ex As Exception
            Titulo(1) = "BarraTexto_ItemClick"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    Private Sub BarraAlinearControles_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarraAlinearControles.ItemClick
        On Error GoTo manejaerror
        If ColeccionControles.Count > 0 Then
            Dim valor As Integer
            ' Left edges are aligned to the first selected control's Left.
            valor = CType(ColeccionControles.Item(1), Control).Left
            Dim key As String
            For ix As Integer = 1 To ColeccionControles.Count
                CType(ColeccionControles.Item(ix), Control).Left = valor
                key = CType(ColeccionControles.Item(ix), Control).Name
                ' A control without a key in ColeccionPuntos raises error 5 here. The handler
                ' skips that control's handles and goes on to the next statement.
                CType(ColeccionPuntos.Item(key), Puntos).cambiar_tamanio(CType(ColeccionControles.Item(ix), Control))
                SetearPropiedades(CType(ColeccionControles.Item(ix), Control))
            Next
        End If
        Exit Sub
manejaerror:
        Select Case Err.Number
            ' Error 5 (invalid procedure call or argument) resumes at the next statement. Any
            ' other error shows its number and description and ends the loop.
            Case 5
                Resume Next
        End Select
        MsgBox("BarraAlinearControles_ItemClick " & Err.Number & "   " & Err.Description, MsgBoxStyle.Critical, " ERROR INSEPERADO")
    End Sub
    Private Sub BarraAlinearVertical_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarraAlinearVertical.ItemClick
        On Error GoTo manejaerror
        If ColeccionControles.Count > 0 Then
            Dim valor As Integer
            ' Top edges are aligned to the first selected control's Top, and each control's
            ' handles are moved to follow it.
            valor = CType(ColeccionControles.Item(1), Control).Top
            Dim key As String
            For ix As Integer = 1 To ColeccionControles.Count
                CType(ColeccionControles.Item(ix), Control).Top = valor
                key = CType(ColeccionControles.Item(ix), Control).Name
                CType(ColeccionPuntos.Item(key), Puntos).Mover_Puntos()
                SetearPropiedades(CType(ColeccionControles.Item(ix), Control))
            Next
        End If
        Exit Sub
manejaerror:
        Select Case Err.Number
            Case 5
                Resume Next
        End Select
        MsgBox("BarraAlinearVertical_ItemClick " & Err.Number & "   " & Err.Description, MsgBoxStyle.Critical, " ERROR INSEPERADO")
    End Sub

    Private Sub BarraAlinearDerecha_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarraAlinearDerecha.ItemClick
        On Error GoTo manejaerror
        If ColeccionControles.Count > 0 Then
            Dim valor As Integer
            ' Right edges are aligned: a first control at Left 100 and Width 50 gives 150, so a
            ' control 80 wide gets Left 70.
            valor = CType(ColeccionControles.Item(1), Control).Left + CType(ColeccionControles.Item(1), Control).Width
            Dim key As String
            For ix As Integer = 1 To ColeccionControles.Count
                CType(ColeccionControles.Item(ix), Control).Left = valor - CType(ColeccionControles.Item(ix), Control).Width
                key = CType(ColeccionControles.Item(ix), Control).Name
                CType(ColeccionPuntos.Item(key), Puntos).Mover_Puntos()
                SetearPropiedades(CType(ColeccionControles.Item(ix), Control))
            Next
        End If
        Exit Sub
manejaerror:
        Select Case Err.Number
            Case 5
                Resume Next
        End Select
        MsgBox("BarraAlinearDerecha_ItemClick " & Err.Number & "   " & Err.Description, MsgBoxStyle.Critical, " ERROR INSEPERADO")
    End Sub

    Private Sub BarraAlinearAbajo_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarraAlinearAbajo.ItemClick
        On Error GoTo manejaerror
        If ColeccionControles.Count > 0 Then
            Dim valor As Integer
            ' Bottom edges are aligned the same way: a first control at Top 40 and Height 20 gives
            ' 60, so a control 30 high gets Top 30.
            valor = CType(ColeccionControles.Item(1), Control).Top + CType(ColeccionControles.Item(1), Control).Height
            Dim key As String
            For ix As Integer = 1 To ColeccionControles.Count
                CType(ColeccionControles.Item(ix), Control).Top = valor - CType(ColeccionControles.Item(ix), Control).Height
                key = CType(ColeccionControles.Item(ix), Control).Name
                CType(ColeccionPuntos.Item(key), Puntos).Mover_Puntos()
                SetearPropiedades(CType(ColeccionControles.Item(ix), Control))
            Next
        End If
        Exit Sub
manejaerror:
        Select Case Err.Number
            Case 5
                Resume Next
        End Select
        MsgBox("BarraAlinearAbajo_ItemClick " & Err.Number & "   " & Err.Description, MsgBoxStyle.Critical, " ERROR INSEPERADO")
    End Sub

    Private Sub BarraIgualaralto_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarraIgualaralto.ItemClick
        On Error GoTo manejaerror
        If ColeccionControles.Count > 0 Then
            Dim valor As Integer
            ' Every selected control takes the first control's Height. cambiar_tamanio then
            ' updates the handles for the new size.
            valor = CType(ColeccionControles.Item(1), Control).Height
            Dim key As String
            For ix As Integer = 1 To ColeccionControles.Count
                CType(ColeccionControles.Item(ix), Control).Height = valor
                key = CType(ColeccionControles.Item(ix), Control).Name
                CType(ColeccionPuntos.Item(key), Puntos).cambiar_tamanio(CType(ColeccionControles.Item(ix), Control))
                SetearPropiedades(CType(ColeccionControles.Item(ix), Control))
            Next
        End If
        Exit Sub
manejaerror:
        Select Case Err.Number
            Case 5
                Resume Next
        End Select
        MsgBox("BarraIgualaralto_ItemClick " & Err.Number & "   " & Err.Description, MsgBoxStyle.Critical, " ERROR INSEPERADO")
    End Sub
End Class
