' Part of the Matriz design form. It copies controls into the CC.con clipboard folder and pastes
' them back, links an Excel workbook, and edits per-control settings kept in DatosControles by
' control name. It also runs rubber-band selection on Panel1: while dibujando is set, mouse moves
' resize Rectangulo and redraw it, and mouse up gathers every control lying wholly inside it into
' ColeccionControles. Each control's Tag string decides how it is handled: "ControlPuntos"
' selection handles are always skipped, and GroupBox, TabControl and TabPage tags cause recursion
' into children. The form also lists media files in the matrices directory that no image item or
' picture box uses.
Imports System.Windows.Forms
Imports DevExpress.XtraEditors
Imports System.Data.SqlClient
Imports FoxPro
Imports DevExpress.Utils.Drawing
Imports System.Collections.Generic

Partial Public Class Matriz
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Walks the children of c depth-first and inserts each one into clase under its parent's name,
    ''' so the nesting can be rebuilt later. A parent is inserted before its children. ByRef clase
    ''' and TablaControles gather results across the whole recursion.
    ''' </summary>
    Private Sub InsertarEnGroupCopia(ByRef clase As ClaseSerializable, ByVal c As Control, ByRef TablaControles As DataTable)
        Dim ctrl As Control
        ' CT is the clipboard folder. The paste handler reads it back, and only when it holds
        ' Genio.sdf.
        Dim CT As String = DirectorioMatrices & "\CC.con"

        For Each ctrl In c.Controls

            If ctrl.Tag <> "ControlPuntos" Then

                If ctrl.Tag = "ComboBox" Or ctrl.Tag = "Tree" Then

                    ' Combo and tree controls must have numeric names for CInt. A non-numeric name
                    ' throws here, and with no handler the exception leaves this method.
                    Conceptos1.CargarTablaControl(TablaControles, CInt(ctrl.Name))
                    CargarImagenesItems(ctrl.Name, CT)
                End If

                If ctrl.Tag = "PictureBox" Then
                    ' AccessibleDescription holds the picture's file name relative to
                    ' DirectorioMatrices. Empty means the box has no image, so nothing is copied.
                    If ctrl.AccessibleDescription <> "" Then
                        If System.IO.File.Exists(CT & "\" & ctrl.AccessibleDescription) Then
                        Else
                            ' This branch runs only when the file is not yet in the clipboard
                            ' folder, so each image is copied at most once per folder state.
                            System.IO.File.Copy(DirectorioMatrices & "\" & ctrl.AccessibleDescription, CT & "\" & ctrl.AccessibleDescription, True)
                        End If
                    End If
                End If
                clase.Inserta(ctrl, c.Name)

                ' A container is inserted first and then recursed into, which keeps parent entries
                ' ahead of their children in clase.
                If ctrl.Tag = "GroupBox" Or ctrl.Tag = "TabControl" Or ctrl.Tag = "TabPage" Then
                    InsertarEnGroupCopia(clase, ctrl, TablaControles)
                End If

            End If
        Next

    End Sub

    ''' <summary>
    ''' Pastes from the clipboard folder into the currently selected control. If Genio.sdf is absent
    ''' the click does nothing and shows no message. Replace removes every ".mat" in the name, so
    ''' "Obra.mat" becomes "Obra".
    ''' </summary>
    Private Sub menucPegarControl_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCPegarControl.ItemClick

        Try
            Dim NombreMatriz = MatrizName
            NombreMatriz = NombreMatriz.Replace(".mat", "")
            If System.IO.File.Exists(DirectorioMatrices & "\CC.con\Genio.sdf") Then
                ObtenerControl(Me.control, NombreMatriz, DirectorioMatrices & "\CC.con")
            End If

        Catch ex As Exception
            ' Standard error report: Titulo(1) names the method, Titulo(2) carries the exception
            ' text, and Centrar_MsgBox formats both into the message shown.
            Titulo(1) = "menucPegarControl_ItemClick"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try

    End Sub

    ''' <summary>
    ''' The panel's context menu reuses the same paste logic.
    ''' </summary>
    Private Sub MenuCPegarControlPanel_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCPegarControlPanel.ItemClick
        menucPegarControl_ItemClick(sender, e)
    End Sub

    ''' <summary>
    ''' On the first association a new UtilXls is created. When a workbook is already linked, the
    ''' user must confirm, and the running workbook is quit before a new UtilXls replaces it.
    ''' </summary>
    Private Sub MenuCAsociarExcel_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCAsociarExcel.ItemClick
        Try
            OpenFileDialog1.Filter = "Archivos Excel|*.xls*"
            If OpenFileDialog1.ShowDialog = DialogResult.OK Then
                If Not (OpenFileDialog1.FileName = "") Then
                    Dim rutaXls As String = OpenFileDialog1.FileName
                    If Not tieneExcelAsociado Then
                        utilsXls = New UtilXls
                        AsociarExcel(rutaXls)
                        NavBarAbreExcel.Visible = True
                    Else
                        If MsgBox("Ya Existe un Archivo Excel Asociado. Desea Remplazarlo?",
                                   MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Asociar Excel") = vbYes Then
                            utilsXls.QuitXls()
                            utilsXls = New UtilXls
                            AsociarExcel(rutaXls)
                            NavBarAbreExcel.Visible = True
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            Titulo(1) = "MenuCAsociarExcel_ItemClick"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try

    End Sub

    ''' <summary>
    ''' The order matters: the workbook is stored in the database first, so that extracting it to
    ''' sqlFile returns the new file before it is opened.
    ''' </summary>
    Private Sub AsociarExcel(ByVal rutaXls As String)
        utilsXls.InsertaXlsEnBD(rutaXls)
        utilsXls.ExtraeXlsDeBD(sqlFile)
        utilsXls.OpenXls("SynoTro", False)
    End Sub

    Private Sub MenuCProtegerMatriz_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCProtegerMatriz.ItemClick
        Seguridad.ProtegerMatriz(Me, 3)
    End Sub

    Private Sub MenuCDesprotegerMatriz_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCDesprotegerMatriz.ItemClick
        Seguridad.DesprotegerMatriz(Me, 3)
    End Sub


#Region "Panel"

    ''' <summary>
    ''' Sets Habilitado to "TRUE" or "FALSE" for the selected control's entry in the DatosControles
    ''' Collection, keyed by name. Errors drive the flow: a missing key yields a fresh item (error
    ''' 5). A duplicate Add (error 457) sets NoEsta, so the old entry is removed and the updated one
    ''' is added in its place.
    ''' </summary>
    Private Sub Estado_Control(ByVal estado As Boolean)
        ' NoEsta starts False, and only the 457 handler sets it.
        Dim NoEsta As Boolean
        On Error GoTo Err

        Dim Name As String = control.Name
        ItControles = DatosControles(Name)

        If estado = True Then
            ItControles.Habilitado = "TRUE"
        Else
            ItControles.Habilitado = "FALSE"
        End If

        ' For a control with no entry this Add succeeds. For an existing key it raises 457, and
        ' Resume Next continues at the NoEsta check below.
        DatosControles.Add(ItControles, Name)

        If NoEsta = True Then
            DatosControles.Remove(Name)
            DatosControles.Add(ItControles, Name)
        End If

        Exit Sub
Err:
        Select Case Err.Number
            ' 457 is the Collection error for adding a key that already exists.
            Case 457
                NoEsta = True
                Resume Next
            ' Error 5 is what a Collection lookup raises for a missing key. The control then starts
            ' from a blank entry, not from the entry of the control read before it.
            Case 5
                ItControles = New DatosControlesItems
                Resume Next
            ' Any other error is reported, and the method ends without storing the change.
            Case Else
                MsgBox("Estado_Control " & Err.Number & "   " & Err.Description, MsgBoxStyle.Critical, " ERROR INSEPERADO")
        End Select

    End Sub

    Private Sub MenuCHabilitada_CheckedChanged(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCHabilitada.CheckedChanged

        If Not IsNothing(control) Then
            Estado_Control(MenuCHabilitada.Checked)
        End If

    End Sub

    ''' <summary>
    ''' Stores MultiSelect as the string "True" or "False" and hides the dynamic-units menu while
    ''' multi-select is on. There is no error handling, so a control with no DatosControles entry
    ''' raises from the lookup. Remove followed by Add replaces the entry under the same key.
    ''' </summary>
    Private Sub MenuCMultiSelect_CheckedChanged(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCMultiSelect.CheckedChanged

        Dim ItControles As New DatosControlesItems
        ItControles = DatosControles(control.Name)

        If MenuCMultiSelect.Checked Then
            ItControles.MultiSelect = "True"
            MenuCUnidadesDinamicas.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        Else
            ItControles.MultiSelect = "False"
            MenuCUnidadesDinamicas.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
        End If

        DatosControles.Remove(control.Name)
        DatosControles.Add(ItControles, control.Name)

    End Sub

    ''' <summary>
    ''' Without a linked workbook, toggling changes only the menu check state. Checking moves focus
    ''' to A1 of the sheet named by hojaPresupuesto. Unchecking clears that sheet name.
    ''' </summary>
    Private Sub MenuCHPExcel_CheckedChanged(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCHPExcel.CheckedChanged
        If Not tieneExcelAsociado Then Exit Sub
        If MenuCHPExcel.Checked Then
            hpExcel = True
            utilsXls.FocusInCell(hojaPresupuesto, "A1")
        Else
            hpExcel = False
            hojaPresupuesto = ""
        End If

    End Sub

#End Region

#Region "SeleccionarControl"

    ''' <summary>
    ''' True only when the control lies wholly inside Rectangulo. Example: with Rectangulo at
    ''' (10,10) sized 100x50, a 30x20 control at (20,15) ends at (50,35), inside (110,60), so it is
    ''' true. The same control at (100,15) ends at x=130 &gt; 110, so it is false. Location is
    ''' relative to the control's own parent. After a drag up or left, Width or Height is negative,
    ''' and no control of positive size passes.
    ''' </summary>
    Private Function Dentro_De_Rectangulo(ByVal control As Control) As Boolean

        Try

            If control.Location.X < Rectangulo.X Then
                Dentro_De_Rectangulo = False
                Exit Function
            End If

            If control.Location.Y < Rectangulo.Y Then
                Dentro_De_Rectangulo = False
                Exit Function
            End If

            If control.Location.X + control.Width > Rectangulo.X + Rectangulo.Width Then
                Dentro_De_Rectangulo = False
                Exit Function
            End If

            If control.Location.Y + control.Height > Rectangulo.Y + Rectangulo.Height Then
                Dentro_De_Rectangulo = False
                Exit Function
            End If

            Dentro_De_Rectangulo = True

        Catch ex As Exception
            Titulo(1) = "Dentro_De_Rectangulo"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try

    End Function

    ''' <summary>
    ''' alto is the drag's starting Y and ancho its starting X. Example: a start of (40,30) and a
    ''' mouse at (140,90) give Width 100 and Height 60.
    ''' </summary>
    Private Sub Panel1_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Panel1.MouseMove

        Try
            If dibujando Then
                Rectangulo.Height = e.Y - alto
                Rectangulo.Width = e.X - ancho
                DrawRectangulo(Panel1)
            End If
        Catch ex As Exception
            Titulo(1) = "Panel1_MouseMove"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try

    End Sub

    ''' <summary>
    ''' The previous selection is cleared before the walk, so only controls inside the new rectangle
    ''' stay selected. FlagControl is raised only for the span of the walk.
    ''' </summary>
    Private Sub Panel1_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Panel1.MouseUp
        If Not dibujando Then Exit Sub

        dibujando = False
        Limpiar_Coleccion(ColeccionControles)
        FlagControl = True
        Seleccionar_Controles_En_Cuadro(Panel1)
        FlagControl = False

    End Sub

    ''' <summary>
    ''' Reloading Puntos.jpg as Panel1's background makes the panel repaint, which erases the
    ''' previous frame's rectangle. The box is then filled with the target's back color and outlined
    ''' with a dashed pen. Error 5 is skipped and drawing continues. g and myPen are kept in fields
    ''' that Limpieza disposes.
    ''' </summary>
    Sub DrawRectangulo(ByVal control As Control)
        On Error GoTo Err

        Dim oBrush As Brush = New SolidBrush(control.BackColor)
        g = control.CreateGraphics
        Panel1.BackgroundImage = Image.FromFile(IO.Path.Combine(Application.StartupPath, "Puntos.jpg"))
        myPen = New Pen(Drawing.Color.Black, 1)
        myPen.DashStyle = Drawing2D.DashStyle.Dash
        g.FillRectangle(oBrush, Rectangulo.X, Rectangulo.Y, Rectangulo.Width, Rectangulo.Height)
        g.DrawRectangle(myPen, Rectangulo.X, Rectangulo.Y, Rectangulo.Width, Rectangulo.Height)

        Exit Sub
Err:
        If Err.Number = 5 Then Resume Next

        Titulo(1) = "DrawRectangulo"
        Titulo(2) = Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' dibujar arms drawing mode and dibujando marks an active drag. The rectangle starts empty so
    ''' no stale bounds from an earlier drag remain.
    ''' </summary>
    Private Sub Habilitar_Dibujar()
        Try

            dibujar = True
            Rectangulo = New Rectangle(0, 0, 0, 0)

        Catch ex As Exception
            Titulo(1) = "Habilitar_Dibujar"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    ''' <summary>
    ''' Clears both flags, restores the background to erase any rectangle, empties the selection and
    ''' hides all selection handles.
    ''' </summary>
    Private Sub Deshabilitar_Dibujar()
        dibujar = False
        dibujando = False
        Panel1.BackgroundImage = Image.FromFile(IO.Path.Combine(Application.StartupPath, "Puntos.jpg"))

        Limpiar_Coleccion(ColeccionControles)

        Limpiar_todos_los_puntos()

    End Sub

    ''' <summary>
    ''' Containers are tested themselves and then recursed into, so a group box wholly inside the
    ''' rectangle is selected together with those children whose own coordinates pass the test. Any
    ''' error is reported and ends the walk.
    ''' </summary>
    Private Sub Seleccionar_Controles_En_Cuadro(ByVal control As Control)

        Dim ctrl As Control
        On Error GoTo Err

        For Each ctrl In control.Controls

            If ctrl.Tag <> "ControlPuntos" Then
                If Dentro_De_Rectangulo(ctrl) Then
                    AgregarControlAColeccion(ctrl)
                End If

                If ctrl.Tag = "TabControl" Or ctrl.Tag = "TabPage" Or ctrl.Tag = "GroupBox" Then
                    Seleccionar_Controles_En_Cuadro(ctrl)
                End If
            End If
        Next

        Exit Sub

Err:
        Titulo(1) = "Seleccionar_Controles_En_Cuadro"
        Titulo(2) = Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' Same resizing as the panel handler, but the rectangle is drawn on the sender.
    ''' </summary>
    Sub Control_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove

        Try
            If dibujando Then
                Rectangulo.Height = e.Y - alto
                Rectangulo.Width = e.X - ancho
                DrawRectangulo(sender)
            End If

        Catch ex As Exception
            Titulo(1) = "Control_MouseMove"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    ''' <summary>
    ''' After the walk, the sender itself joins the selection and its handles in ColeccionPuntos are
    ''' shown. Error 457 (already selected) and error 5 (no handles entry) are skipped so the
    ''' remaining steps still run.
    ''' </summary>
    Sub Control_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp

        On Error GoTo Err

        If dibujando = False Then Exit Sub
        dibujando = False

        FlagControl = True
        Seleccionar_Controles_En_Cuadro(sender)
        FlagControl = False

        ColeccionControles.Add(sender, sender.Name)
        CType(ColeccionPuntos(sender.Name), Puntos).mostrar_puntos(True)
        CType(ColeccionPuntos(sender.Name), Puntos).Visible = True

        Exit Sub
Err:
        If Err.Number = 5 Or Err.Number = 457 Then Resume Next
        Titulo(1) = "Control_MouseUp"
        Titulo(2) = Err.Number & ":" & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")

    End Sub

#End Region
    ''' <summary>
    ''' These handlers only record a tool type string in TipoControl.
    ''' </summary>
    Private Sub NavBarCheck_LinkPressed(ByVal sender As Object, ByVal e As DevExpress.XtraNavBar.NavBarLinkEventArgs) Handles NavBarCheck.LinkPressed
        TipoControl = "Check"
    End Sub

    Private Sub NavBarRadio_LinkPressed(ByVal sender As Object, ByVal e As DevExpress.XtraNavBar.NavBarLinkEventArgs) Handles NavBarRadio.LinkPressed
        TipoControl = "Radio"
    End Sub

    ''' <summary>
    ''' On Error Resume Next lets every later Dispose run even when an earlier object is Nothing or
    ''' fails.
    ''' </summary>
    Private Sub Limpieza()
        On Error Resume Next

        colorDlg.Dispose()

        control.Dispose()
        lista.Dispose()
        Controles.DTControles.Dispose()
        itemsTree.Dispose()

        DtControlesAux.Dispose()

        Tbl.Clear()
        Tbl.Dispose()

        TokensFormula.Clear()

        FormItemCombo.Dispose()

        ResumenImg.Dispose()

        g.Dispose()
        myPen.Dispose()

        MyBase.Dispose()
        GC.Collect()

        Me.Dispose(False)

    End Sub

#Region "ICONOS"

    Private Sub btnAyuda_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnAyuda.ItemClick
        Obtener_Ayuda()
    End Sub

    Private Sub MenuPAyudaOpusG_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuPAyudaOpusG.ItemClick
        Obtener_Ayuda()
    End Sub

    Private Sub MenuPAcercaDe_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuPAcercaDe.ItemClick
        Dim Acdd As New AcercaDe
        Acdd.ShowDialog()
    End Sub

    Private Sub MenuPLineaDJalrerex_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuPLineaDJalrerex.ItemClick
        Mostrar_Pagina("www.jalrerex.example")
    End Sub

    Private Sub Matriz_KeyDown(ByVal sender As Object, _
                            ByVal e As System.Windows.Forms.KeyEventArgs) _
                            Handles Me.KeyDown
        ' The prompt is plural once two or more controls are selected. A result of 1 is
        ' MsgBoxResult.Ok, and only then are controls deleted.
        If e.KeyCode = Keys.Delete Then
            Dim x As Integer
            If ColeccionControles.Count >= 2 Then
                x = MsgBox("Desea eliminar los controles ?", MsgBoxStyle.OkCancel, "Eliminar Controles")
            Else
                x = MsgBox("Desea eliminar el control ?", MsgBoxStyle.OkCancel, "Eliminar Control")
            End If

            If x = 1 Then
                Eliminar_Controles()
            End If
        End If
    End Sub

    Private Sub BtnPtj_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BtnPtj.ItemClick

        Try
            ' The percentages dialog receives Panel1 as its control container, with the caller
            ' string exactly as written.
            Dim Ptj As New Porcentajes

            Ptj.Llamado_Desde = "MARTRIZ"
            Ptj.colControles = Panel1
            Ptj.ShowDialog()

        Catch ex As Exception
            Titulo(1) = "BtnPtj_ItemClick"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try

    End Sub

    Private Sub btnDepurar_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnDepurar.ItemClick
        Depura()
    End Sub

    ''' <summary>
    ''' Builds the set of files still in use: every image in DatosImagenes plus every picture box
    ''' image. Each is keyed by its full path, and an image that two items share is listed once.
    ''' </summary>
    Private Sub ArmaColeccionDepurar()
        For Each m In DatosImagenes
            ItImagenes = CType(m, DatosImagenesItems)
            If Not coleccionDepurar.Contains(DirectorioMatrices & "\" & ItImagenes.imagen) Then coleccionDepurar.Add(DirectorioMatrices & "\" & ItImagenes.imagen, DirectorioMatrices & "\" & ItImagenes.imagen)
        Next
        ArmaColeccionDepurarDesdeControles(Panel1)
    End Sub

    ''' <summary>
    ''' On Error Resume Next makes a duplicate key from Add a silent skip, so an image shared by two
    ''' picture boxes is listed once. Recursion covers images inside containers.
    ''' </summary>
    Private Sub ArmaColeccionDepurarDesdeControles(ByVal ctrl As Control)
        Dim subCTRL As Control
        On Error Resume Next

        For Each subCTRL In ctrl.Controls
            If subCTRL.Tag = "PictureBox" Then
                coleccionDepurar.Add(DirectorioMatrices & "\" & subCTRL.AccessibleDescription,
                                    DirectorioMatrices & "\" & subCTRL.AccessibleDescription)
            End If

            If subCTRL.Tag = "GroupBox" Or
                subCTRL.Tag = "TabControl" Or
                subCTRL.Tag = "TabPage" Then
                ArmaColeccionDepurarDesdeControles(subCTRL)
            End If

        Next
    End Sub

    ''' <summary>
    ''' Lists matching files only in the top level of DirectorioMatrices, with no subfolders. With a
    ''' three-letter pattern such as "*.xls" or "*.doc", GetFiles also returns longer extensions
    ''' that begin with it, such as .xlsx or .docx.
    ''' </summary>
    Private Sub ObtieneDatosDirectorio()
        Dim dirMatriz As String = DirectorioMatrices
        Dim extensiones As String = "*.jpg;*.gif;*.png;*.xls;*.doc;*.avi;*.mpg;*.mp3"

        Dim arrExt As String() = extensiones.Split(";")
        Dim ext As String
        Dim arrArchivos As String()
        Dim archivoAAnalizar As String

        For Each ext In arrExt

            arrArchivos = System.IO.Directory.GetFiles(dirMatriz, ext)

            For Each archivoAAnalizar In arrArchivos
                ' Nothing as the key adds the item without a key. The values are the full paths
                ' returned by GetFiles.
                coleccionArchivos.Add(archivoAAnalizar, Nothing)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Every file in the directory that has no matching key in coleccionDepurar is reported in its
    ''' own message box. Collection key lookup ignores case. Example: foto.jpg used by a picture box
    ''' is skipped, while an unused viejo.png is reported.
    ''' </summary>
    Private Sub Depura()
        ' Both sets are built afresh on each click.
        coleccionDepurar.Clear()
        coleccionArchivos.Clear()

        ArmaColeccionDepurar()

        ObtieneDatosDirectorio()

        Dim item As String
        For Each item In coleccionArchivos
            If Not coleccionDepurar.Contains(item) Then
                MsgBox("Voy a borrar: " & item)
            End If
        Next

    End Sub


    Private Sub btnReasociarExcel_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnReasociarExcel.ItemClick
        ReasociarExcel()
    End Sub

    ''' <summary>
    ''' Answering No leaves the link as it is. Otherwise the workbook is reinserted from sqlFile,
    ''' and any error is shown as raw exception text.
    ''' </summary>
    Private Sub ReasociarExcel()
        Try
            If MsgBox("¿Desea volver a asociar la hoja de cálculo?",
                      MsgBoxStyle.YesNo + MsgBoxStyle.Question, "SynoTro") = vbNo Then
                Exit Sub
            End If
            utilsXls.ReinsertarXls(sqlFile)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Quits the linked workbook when the form closes. e.Cancel is never set, so a failure is shown
    ''' but does not stop the close.
    ''' </summary>
    Private Sub Matriz_FormClosing(ByVal sender As Object, _
                                ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                                Handles Me.FormClosing
        Try
            If tieneExcelAsociado Then
                utilsXls.QuitXls()
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the flag as the text "True" or "False" in the selected control's AccessibleName.
    ''' Unlike the Habilitada handler there is no Nothing check, so a control must be selected.
    ''' </summary>
    Private Sub MenuCEsPlano_CheckedChanged(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCEsPlano.CheckedChanged
        If MenuCEsPlano.Checked = True Then
            control.AccessibleName = "True"
        Else
            control.AccessibleName = "False"
        End If
    End Sub
End Class
