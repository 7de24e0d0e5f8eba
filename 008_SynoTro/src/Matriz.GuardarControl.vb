' Context-menu handlers of the Matriz form that edit the metadata of the selected control, held in
' the form-level field control, plus routines that register, count, save and unlist controls by
' walking their children. Per-control data lives in DatosControles keyed by the control's Name,
' and edits read the item, remove the key and add the changed item back under the same key, since
' adding a key already present raises error 457. GuardarControl picks a .con folder, copies linked
' picture files into it, feeds the control and its nested containers through InsertarEnGroup into
' a ClaseSerializable and a mapping table, then writes both plus an empty .ctr marker file.
' Container recursion follows the Tag values GroupBox, TabControl and TabPage, and controls tagged
' ControlPuntos are skipped.
Imports DevExpress.XtraEditors
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraBars
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraBars.Docking

Partial Public Class Matriz
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Opens the Constantes dialog in control mode on the selected control's variable string and,
    ''' on Aceptar, stores the edited string back in DatosControles and applies it with
    ''' AsignarConstantes. Any runtime error, including a name missing from DatosControles, jumps to
    ''' salir and is only reported.
    ''' </summary>
    Private Sub MenuCAsignarVariables_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCAsignarVariables.ItemClick
        On Error GoTo salir
        Dim itemControles As New DatosControlesItems
        Dim Constantes1 As New Constantes
        Constantes1.EsControl = True
        Constantes1.InitData()
        ' The key is captured before the modal dialog, because control is form-level and may point
        ' elsewhere once the dialog closes; the update below always uses this saved key.
        Dim CtrlAux As String = control.Name
        itemControles = DatosControles.Item(CtrlAux)
        If Not IsNothing(itemControles.Variables) Then
            Constantes1.Cargar_Variables(itemControles.Variables)
        Else
            ' A control with no variable string gets no dialog at all.
            Exit Sub
        End If
        ' Hides the third grid column and drops the editor of the second, so values are edited
        ' with the default cell editor.
        Constantes1.GridView1.Columns(2).VisibleIndex = -1
        Constantes1.GridView1.Columns(1).ColumnEdit = Nothing
        Constantes1.ShowDialog()
        If Constantes1.Orden = "Aceptar" Then
            If CtrlAux <> control.Name Then
                MsgBox("ctrlAux <> control.name (revisar si las variables de item estan bien")
            End If
            ' Remove comes before Add because the collection rejects a duplicate key; the item
            ' keeps its original key even if the warning above was shown.
            DatosControles.Remove(CtrlAux)
            itemControles.Variables = Constantes1.CadConst
            DatosControles.Add(itemControles, CtrlAux)
            AsignarConstantes(itemControles.Variables)
        End If
        Exit Sub
salir:
        MsgBox("MenuCAsignarVariables_ItemClick " & vbCr & Err().Number & "   " & Err().Description, MsgBoxStyle.Critical, " ERROR INSEPERADO")
    End Sub

    Private Sub MenuCAgregarHoja_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCAgregarHoja.ItemClick
        ' Adds a page to the TabControl currently held in control.
        AgregarHojaTabControl(control)
    End Sub

    Private Sub MenuCEliminarHoja_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCEliminarHoja.ItemClick
        Try
            ' control must be a TabPage here; any other control fails the cast and ends in the
            ' Catch. The parent is read before deletion so it can still be inspected afterwards.
            Dim tp As TabPage = control
            Dim tc As TabControl = tp.Parent
            Eliminar_Controles()
            ' When the last page was removed, the empty TabControl is passed to
            ' AgregarControlAColeccion and Eliminar_Controles runs a second time on it.
            If tc.TabCount = 0 Then
                AgregarControlAColeccion(tc)
                Eliminar_Controles()
            End If
        Catch ex As Exception
            ' Error report pattern shared by the Try blocks: slot 1 names the routine, slot 2
            ' holds the exception text, and Centrar_MsgBox formats both lines.
            Titulo(1) = "MenuCEliminarHoja_ItemClick"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    Private Sub MenuCCambiarToolTip_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCCambiarToolTip.ItemClick
        CambiarToolTip()
    End Sub

    ''' <summary>
    ''' Edits the tooltip text stored for the selected control in a resized DialogGroupBox and saves
    ''' it only when the text changed.
    ''' </summary>
    Private Sub CambiarToolTip()
        On Error GoTo salir
        Dim error_ As Boolean
        Dim dgb As New DialogGroupBox
        ' Enlarges the dialog and fills it with a multiline text box: 180 - 70 = 110 high and 230
        ' - 22 = 208 wide; both buttons move 85 down and 10 right to sit below the taller box.
        dgb.Width = 230
        dgb.Height = 180
        dgb.txtNombre.Multiline = True
        dgb.txtNombre.Height = dgb.Height - 70
        dgb.txtNombre.Width = dgb.Width - 22
        dgb.Text = "ToolTip"
        dgb.btnAceptar.Top = dgb.btnAceptar.Top + 85
        dgb.btnAceptar.Left = dgb.btnAceptar.Left + 10
        dgb.btnCancelar.Top = dgb.btnCancelar.Top + 85
        dgb.btnCancelar.Left = dgb.btnCancelar.Left + 10
        Dim Ctrl As String = control.Name
        Dim Texto As String
        ' With an empty DatosControles the text box starts empty and ItControles keeps whatever
        ' item it held before.
        If DatosControles.Count > 0 Then
            ItControles = DatosControles.Item(Ctrl)
            dgb.txtNombre.Text = ItControles.ToolTip
        End If
        ' The starting text is kept so an unchanged tooltip on Aceptar writes nothing.
        Texto = dgb.txtNombre.Text
        dgb.ShowDialog()
        If dgb.operacion = "Aceptar" Then
            If dgb.txtNombre.Text <> Texto Then
                ItControles.ToolTip = dgb.txtNombre.Text
                ' For an existing key this Add raises error 457; the handler sets error_ and
                ' resumes at the next statement, which then replaces the stored item by Remove
                ' plus Add.
                DatosControles.Add(ItControles, Ctrl)
                If error_ Then
                    DatosControles.Remove(Ctrl)
                    DatosControles.Add(ItControles, Ctrl)
                End If
            End If
            dgb.txtNombre.Text = ""
        End If
        Exit Sub
salir:
        ' 457 (duplicate key) is turned into the replace path above; error 5 is skipped and
        ' execution continues at the next statement; anything else is reported and ends the
        ' routine.
        Select Case Err().Number
            Case 457
                error_ = True
                Resume Next
            Case 5
                Resume Next
            Case Else
                MsgBox("Cambiar Tooltip " & Err().Number & "   " & Err().Description, MsgBoxStyle.Critical, " ERROR INSEPERADO")
        End Select
    End Sub

    Private Sub MenuCUnidadesDinamicas_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCUnidadesDinamicas.ItemClick
        ' When the item is found unchecked, the user may clear the stored dynamic-unit data
        ' (UnidItems) of the selected control; answering No keeps it.
        If MenuCUnidadesDinamicas.Checked = False Then
            Dim Opcion As Integer
            Opcion = MsgBox("Desea Elmiminar la Información de Unidades Dinámicas ?", MsgBoxStyle.YesNo, "IMAGENES DINAMICAS")
            If Opcion = vbYes Then
                ItControles = DatosControles.Item(control.Name)
                DatosControles.Remove(control.Name)
                ItControles.UnidItems = ""
                DatosControles.Add(ItControles, control.Name)
            End If
        End If
        ' CtrlUnDin holds the name of the control receiving dynamic units, or -1 when none; the
        ' CheckedChanged handler below sets it the same way.
        If MenuCUnidadesDinamicas.Checked Then
            CtrlUnDin = control.Name
        Else
            CtrlUnDin = -1
        End If
    End Sub

    Private Sub MenuCUnidadesDinamicas_CheckedChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCUnidadesDinamicas.CheckedChanged
        ' Guards against a check change while no control is selected, since control.Name would
        ' then fail.
        If IsNothing(control) Then Exit Sub
        If MenuCUnidadesDinamicas.Checked Then
            CtrlUnDin = control.Name
        Else
            CtrlUnDin = -1
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick the Excel cell linked to the selected control and stores it in its
    ''' SalidaXLS field.
    ''' </summary>
    Private Sub MenuCAsociarCelda_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCAsociarCelda.ItemClick
        Try
            ItControles = DatosControles.Item(control.Name)
            Dim Ent As String = ItControles.SalidaXLS
            Dim Sal As String = ""
            ' Ent carries the current cell in and is read back afterwards as the chosen cell; Sal
            ' is not used after the call.
            Asociar_Celda_Excel(Ent, Sal)
            DatosControles.Remove(control.Name)
            ItControles.SalidaXLS = Ent
            DatosControles.Add(ItControles, control.Name)
        Catch ex As Exception
            Titulo(1) = "MenuCAsociarCelda_ItemClick"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
            ' Estado is reset to 0 whenever the association fails.
            Estado = 0
        End Try
    End Sub

    ''' <summary>
    ''' Same cell picker as above, but for the form-wide description cell DescGralXLS instead of a
    ''' per-control value.
    ''' </summary>
    Private Sub MenuCDescripcionXLS_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCDescripcionXLS.ItemClick
        Try
            Dim Ent As String = DescGralXLS
            Dim Sal As String = ""
            Asociar_Celda_Excel(Ent, Sal)
            DescGralXLS = Ent
        Catch ex As Exception
            Titulo(1) = "MenuCDescripcionXLS_ItemClick"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
            Estado = 0
        End Try
    End Sub

    Private Sub Establece_Imagen_Resumen()
        Try
            Dim NombreCtrl As String = ResumenImg.Name
            ' An empty name leaves Control_Imagen_Resumen at its previous value.
            If NombreCtrl <> "" Then Control_Imagen_Resumen = NombreCtrl
        Catch ex As Exception
            Titulo(1) = "Establece_Imagen_Resumen"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    ''' <summary>
    ''' Only acts when the selected control is tagged PictureBox: shows the chosen file in it and
    ''' copies the file into DirectorioMatrices under the name ObtenerNombreMatriz gives it.
    ''' </summary>
    Private Sub BuscarImagen()
        Try
            If control.Tag = "PictureBox" Then
                OpenFileDialog1.Filter = "Archivos (*.*)|*.*"
                If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    If OpenFileDialog1.FileName <> "" Then
                        Dim rutaimagen As String
                        rutaimagen = OpenFileDialog1.FileName
                        Asignar_Imagen(CType(control, PictureBox), rutaimagen)
                        ' The copy is skipped when a file of that name already exists, so an
                        ' earlier file with the same name is kept rather than replaced.
                        If Not IO.File.Exists(DirectorioMatrices & "\" & ObtenerNombreMatriz(OpenFileDialog1.FileName)) Then IO.File.Copy(OpenFileDialog1.FileName, DirectorioMatrices & "\" & ObtenerNombreMatriz(OpenFileDialog1.FileName), True)
                    End If
                End If
            End If
        Catch ex As Exception
            Titulo(1) = "BuscarImagen"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    ''' <summary>
    ''' Registers c's children in Controles with c's name as parent, descending into containers, and
    ''' resolves the formula of each ComboBox and Tree. A root named "0" or "Panel1" is first
    ''' renamed "0", tagged Panel1 and registered under itself.
    ''' </summary>
    Public Sub InsertarControles(ByVal c As Control)
        Try
            If c.Name = "0" Or c.Name = "Panel1" Then
                c.Name = "0"
                c.Tag = "Panel1"
                Controles.Inserta(c, c.Name)
            End If
            For Each control In c.Controls
                If control.Tag <> "ControlPuntos" Then
                    Controles.Inserta(control, c.Name)
                    Select Case control.Tag
                        Case "ComboBox"
                            ' The raw formula stays in AccessibleDescription and the
                            ' token-replaced result goes to AccessibleName, so repeated calls
                            ' always start from the unreplaced text.
                            Dim FV As String = CType(control, ComboBox).AccessibleDescription
                            Reemplaza_Tokens_Formula(FV)
                            CType(control, ComboBox).AccessibleName = FV
                        Case "Tree"
                            Dim FV As String = CType(control, Tree).AccessibleDescription
                            Reemplaza_Tokens_Formula(FV)
                            CType(control, Tree).AccessibleName = FV
                        Case "GroupBox", "TabControl", "TabPage", "Precios"
                            InsertarControles(control)
                    End Select
                End If
            Next
            ' In wizard mode DtControlesAux is refreshed after each call, nested calls included.
            If Wizard Then DtControlesAux = Controles.DTControles
        Catch ex As Exception
            Titulo(1) = "InsertarControles"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    ''' <summary>
    ''' Adds to cantidad the number of ComboBox and Tree controls under c, descending only into
    ''' GroupBox containers; the caller initialises cantidad. Example: two combos plus a GroupBox
    ''' holding one Tree add 3.
    ''' </summary>
    Private Sub ContarControles(ByVal c As Control, ByRef cantidad As Integer)
        Try
            For Each control In c.Controls
                If control.Tag = "ComboBox" Or control.Tag = "Tree" Then
                    cantidad += 1
                End If
                If control.Tag = "GroupBox" Then
                    ContarControles(control, cantidad)
                End If
            Next
        Catch ex As Exception
            Titulo(1) = "ContarControles"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    ''' <summary>
    ''' Saves the selected control, with its children when it is a GroupBox or TabControl, into a
    ''' folder whose name is the .con path chosen in the save dialog.
    ''' </summary>
    Private Sub GuardarControl()
        If Not IsDBNull(control) Then
            Dim Controles1 As New ClaseSerializable
            Dim DirCn As String
            Dim Cantidad As Integer = -1
            Dim TabCont As New DataTable
            ' TabCont gets the mapping-table columns and collects the item rows of every ComboBox
            ' and Tree saved.
            Conceptos1.Genera_Columnas_Tabla_Mapeo(TabCont)
            Controles1.main()

            SaveFileDialog1.Title = "Ingrese el nombre del control"
            SaveFileDialog1.Filter = "Archivo de Control *.con|*.con"
            SaveFileDialog1.FileName = ""
            If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                DirCn = SaveFileDialog1.FileName
                ' The .con path is used as a folder; when it already exists the user must confirm,
                ' and answering No aborts before anything is written.
                If Not IO.Directory.Exists(DirCn) Then
                    MkDir(DirCn)
                Else
                    Dim op As MsgBoxResult
                    op = MsgBox("El Control ya Existe. Desea Remplazarlo?", MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question, "Guardar Control")
                    If op = MsgBoxResult.No Then Exit Sub
                End If
                If control.Tag = "PictureBox" Then
                    If control.AccessibleDescription <> "" Then
                        ' A linked picture is copied from DirectorioMatrices into the control
                        ' folder unless a file with that name is already there.
                        If Not IO.File.Exists(DirCn & "\" & control.AccessibleDescription) Then IO.File.Copy(DirectorioMatrices & "\" & control.AccessibleDescription, DirCn & "\" & control.AccessibleDescription, True)
                    End If
                End If
                ' The top control is registered with parent "0", the same root name
                ' InsertarControles uses.
                If control.Tag <> "ControlPuntos" Then Controles1.Inserta(control, "0")
                If control.Tag = "ComboBox" Or control.Tag = "Tree" Then
                    ' CInt(control.Name) needs a numeric name for ComboBox and Tree controls;
                    ' otherwise the conversion raises an exception, which nothing in this routine
                    ' catches.
                    Conceptos1.CargarTablaControl(TabCont, CInt(control.Name))
                    CargarImagenesItems(control.Name, SaveFileDialog1.FileName.Trim)
                End If
                ' Direct children are handled here and deeper containers through InsertarEnGroup;
                ' children tagged ControlPuntos are not registered but are still checked for
                ' pictures and item tables.
                If control.Tag = "GroupBox" Or control.Tag = "TabControl" Then
                    For Each ctrl As Control In control.Controls
                        If ctrl.Tag = "PictureBox" Then
                            If ctrl.AccessibleDescription <> "" Then
                                If Not IO.File.Exists(DirCn & "\" & ctrl.AccessibleDescription) Then IO.File.Copy(DirectorioMatrices & "\" & ctrl.AccessibleDescription, DirCn & "\" & ctrl.AccessibleDescription, True)
                            End If
                        End If
                        If ctrl.Tag <> "ControlPuntos" Then Controles1.Inserta(ctrl, control.Name)
                        If ctrl.Tag = "ComboBox" Or ctrl.Tag = "Tree" Then
                            Conceptos1.CargarTablaControl(TabCont, CInt(ctrl.Name))
                            CargarImagenesItems(ctrl.Name, SaveFileDialog1.FileName.Trim)
                        End If
                        If ctrl.Tag = "GroupBox" Or ctrl.Tag = "TabControl" Or ctrl.Tag = "TabPage" Then
                            InsertarEnGroup(Controles1, ctrl, TabCont)
                        End If
                    Next
                End If
                Dim NomCon As String
                Dim StrCnxSdf As Object
                Dim Matriz As String
                Matriz = MatrizName
                ' The saved files are named after the open matrix without its .mat extension.
                NomCon = Matriz.Replace(".mat", "")
                StrCnxSdf = DirCn & "\" & "Genio.sdf"
                ' CopiarVacio runs before the control list and the mapping table are written into
                ' the folder.
                CopiarVacio(DirCn)
                Controles1.GuardarDTControles(DirCn, NomCon)
                Guardar_Tabla_Control(TabCont, DirCn, NomCon)
                Try
                    Dim s As System.IO.Stream
                    Dim sw As System.IO.StreamWriter
                    Dim DirCon As String
                    ' Mid is 1-based and LastIndexOf is 0-based, so +2 starts just after the last
                    ' backslash. For example, "C:\x\Valvula.con" gives 4 + 2 = 6, so the result is
                    ' "Valvula.con", which becomes "Valvula.ctr". The empty marker file is created
                    ' beside DirCn, in its parent folder, where Obtener Control looks for it.
                    DirCon = Mid(DirCn, DirCn.LastIndexOf("\") + 2, DirCn.Length)
                    DirCon = DirCon.Replace(".con", ".ctr")
                    s = System.IO.File.Create(System.IO.Path.Combine(System.IO.Path.GetDirectoryName(DirCn), DirCon))
                    sw = New System.IO.StreamWriter(s, System.Text.Encoding.UTF8)
                    sw.Close()
                Catch ex As Exception
                    MsgBox(ex.ToString)
                End Try
            End If
        End If

    End Sub

    ''' <summary>
    ''' Recursive part of GuardarControl: registers each child of c with c's name as parent, adds
    ''' ComboBox and Tree item rows to TablaControles, and copies linked pictures. Children tagged
    ''' ControlPuntos are skipped together with anything inside them.
    ''' </summary>
    Private Sub InsertarEnGroup(ByRef clase As ClaseSerializable, ByVal c As Control, ByRef TablaControles As DataTable)
        ' The target folder is read again from the save dialog, so SaveFileDialog1.FileName must
        ' still hold the path chosen in GuardarControl.
        Dim ruta As String = SaveFileDialog1.FileName
        For Each ctrl As Control In c.Controls
            If ctrl.Tag <> "ControlPuntos" Then
                If ctrl.Tag = "ComboBox" Or ctrl.Tag = "Tree" Then
                    Conceptos1.CargarTablaControl(TablaControles, CInt(ctrl.Name))
                    CargarImagenesItems(ctrl.Name, SaveFileDialog1.FileName.Trim)
                End If
                If ctrl.Tag = "PictureBox" Then
                    If ctrl.AccessibleDescription <> "" Then
                        If Not IO.File.Exists(ruta & "\" & ctrl.AccessibleDescription) Then IO.File.Copy(DirectorioMatrices & "\" & ctrl.AccessibleDescription, ruta & "\" & ctrl.AccessibleDescription, True)
                    End If
                End If
                clase.Inserta(ctrl, c.Name)
                If ctrl.Tag = "GroupBox" Or ctrl.Tag = "TabControl" Or ctrl.Tag = "TabPage" Then
                    InsertarEnGroup(clase, ctrl, TablaControles)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Removes the first list entry whose text equals control.Name and, for containers, the entries
    ''' of its children recursively.
    ''' </summary>
    Private Sub EliminarDeLista(ByVal control As Control)
        Dim i As Integer = 0
        Do While i < lista.Items.Count
            If lista.Items(i).Text = control.Name Then
                lista.Items.RemoveAt(i)
                ' The property grid is cleared whenever comboBox1 has items, whichever object it
                ' was showing.
                If comboBox1.Items.Count > 0 Then
                    propertyGrid1.SelectedObject = Nothing
                End If
                ' Children are only visited when the container itself was found in the list.
                If control.Tag = "GroupBox" Or control.Tag = "TabControl" Or control.Tag = "TabPage" Then
                    For Each ctrl As Control In control.Controls
                        EliminarDeLista(ctrl)
                    Next
                End If
                ' Stops at the first match, so later entries with the same text stay in the list.
                Exit Do
            End If
            i += 1
        Loop
    End Sub

End Class
