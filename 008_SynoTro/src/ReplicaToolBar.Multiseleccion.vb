' Handles the multi-select combo boxes of the ReplicaToolBar form and the button that recalculates
' generator numbers into the linked spreadsheet. When a combo flagged as multi-select in
' DatosControles drops down, a companion CheckedListBox named "Check" plus the combo's name is
' shown over it. ComboMultiSelect, CheckMultiSelect and ShowMultiSelect then hold the open pair
' until Verifica_MultiSelect hides it, which happens on clicks elsewhere, on leaving the list, or
' on selecting tabs, check boxes or radio buttons. A timer walks each multi-select combo through
' its checked items and shows the image tied to each one. The generator-number path resolves
' formulas, writes the general description cell, then walks the form's controls against the SQL CE
' matrix file.
Imports DevExpress.Utils
Imports System.Data.SqlServerCe
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraBars
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraNavBar
Imports System.ComponentModel
Imports SpreadsheetGear
Imports Microsoft.Office.Interop

Partial Public Class ReplicaToolBar
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Records the clicked tab control for later use, enables the Next button, and closes any open
    ''' multi-select list.
    ''' </summary>
    Public Sub TabControl_Click(sender As Object, e As EventArgs)
        On Error GoTo Err_Executed
        TabControlAux = sender
        BtnSiguiente.Enabled = True
        Verifica_MultiSelect()
        Exit Sub
Err_Executed:
        Variables_Globales.Titulo(1) = "TabControl_Click"
        Variables_Globales.Titulo(2) = Err.Number & "  " & Err.Description
        mensaje = Centrar_MsgBox(Variables_Globales.Titulo, 2)
        Estado = False
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    Public Sub TabPage_Click(sender As Object, e As EventArgs)
        On Error GoTo Err_Executed
        ' The sender here is a page, so its parent is taken as the tab control.
        TabControlAux = CType(DirectCast(sender, Control).Parent, TabControl)
        BtnSiguiente.Enabled = True
        Verifica_MultiSelect()
        Exit Sub
Err_Executed:
        Variables_Globales.Titulo(1) = "TabPage_Click"
        Variables_Globales.Titulo(2) = Err.Number & "  " & Err.Description
        mensaje = Centrar_MsgBox(Variables_Globales.Titulo, 2)
        Estado = False
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' Runs only for combos whose DatosControles entry has MultiSelect exactly "True"; any other
    ''' value leaves the normal drop-down alone.
    ''' </summary>
    Public Sub ComboBox_DropDown(sender As Object, e As EventArgs)
        On Error GoTo Err_Executed
        Dim CampoTabla As String = ""
        Dim Drv As Object = New DatosControlesItems
        CampoTabla = CType(sender, ComboBox).Name
        Drv = DatosControles(CampoTabla)

        If Drv.MultiSelect <> "True" Then Exit Sub

        ComboMultiSelect = CType(sender, ComboBox)
        ' Kept False while the list is being shown, so a Verifica_MultiSelect call triggered in
        ' between does not hide it again; it is set True only once the combo is disabled.
        ShowMultiSelect = False
        ' While the list is open the combo has no click handler; Verifica_MultiSelect adds it back
        ' when the list closes.
        RemoveHandler ComboMultiSelect.Click, AddressOf ControlMulti_Click
        Despliega_Check_List(Me, CampoTabla)
        CType(sender, ComboBox).DropDownStyle = ComboBoxStyle.DropDown
        CType(sender, ComboBox).DrawMode = DrawMode.OwnerDrawFixed
        CType(sender, ComboBox).Enabled = False
        ShowMultiSelect = True
        Exit Sub
Err_Executed:
        Variables_Globales.Titulo(1) = "ComboBoxs_Click"
        Variables_Globales.Titulo(2) = Err.Number & "  " & Err.Description
        mensaje = Centrar_MsgBox(Variables_Globales.Titulo, 2)
        Estado = False
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' Searches the controls recursively, descending only into children tagged GroupBox, TabControl
    ''' or TabPage. Exit For ends only the current level, so outer levels keep scanning after a
    ''' match.
    ''' </summary>
    Private Sub Despliega_Check_List(Ctrl As Control, NombreCombo As String)
        On Error GoTo Err_Executed
        Dim Control As Control
        For Each Control In Ctrl.Controls
            If Control.Name = "Check" & NombreCombo Then
                CheckMultiSelect = CType(Control, CheckedListBox)
                Control.Visible = True
                Control.BringToFront()
                Control.Focus()
                Exit For
            End If
            If Control.Tag = "GroupBox" Or Control.Tag = "TabControl" Or Control.Tag = "TabPage" Then
                Despliega_Check_List(Control, NombreCombo)
            End If
        Next
        Exit Sub
Err_Executed:
        Variables_Globales.Titulo(1) = "Despliega_Check_List"
        Variables_Globales.Titulo(2) = Err.Number & "  " & Err.Description
        mensaje = Centrar_MsgBox(Variables_Globales.Titulo, 2)
        Estado = False
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' Looks only at the form's direct children, so a list placed inside a group box or tab page is
    ''' not found. If nothing matches, the loop falls through and the function returns Nothing.
    ''' </summary>
    Private Function Busca_Check_List(NombreCombo As String) As CheckedListBox
        On Error GoTo Err_Executed
        Dim reg As Integer
        For reg = 0 To Me.Controls.Count - 1
            If Me.Controls(reg).Name = "Check" & NombreCombo Then
                Return CType(Me.Controls(reg), CheckedListBox)
            End If
        Next
        Exit Function
Err_Executed:
        Variables_Globales.Titulo(1) = "Busca_Check_List"
        Variables_Globales.Titulo(2) = Err.Number & "  " & Err.Description
        mensaje = Centrar_MsgBox(Variables_Globales.Titulo, 2)
        Estado = False
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Function

    ''' <summary>
    ''' A click on the form's own surface closes any open multi-select list.
    ''' </summary>
    Private Sub ReplicaToolBar_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        Verifica_MultiSelect()
    End Sub

    ''' <summary>
    ''' Closes the open check list and gives the combo back its drop-down-list style. This is safe
    ''' to call repeatedly because ShowMultiSelect is cleared on the first call, and any error, such
    ''' as no combo yet, is swallowed.
    ''' </summary>
    Private Sub Verifica_MultiSelect()
        Try
            If ShowMultiSelect Then
                ShowMultiSelect = False

                CheckMultiSelect.Visible = False
                CheckMultiSelect.SendToBack()
                ComboMultiSelect.Enabled = True
                ComboMultiSelect.DrawMode = DrawMode.OwnerDrawFixed
                ComboMultiSelect.DropDownStyle = ComboBoxStyle.DropDownList
            End If

            ' Taken off first, so the combo keeps one click handler however often this runs.
            If Not IsNothing(ComboMultiSelect) Then RemoveHandler ComboMultiSelect.Click, AddressOf ControlMulti_Click
            If Not IsNothing(ComboMultiSelect) Then AddHandler ComboMultiSelect.Click, AddressOf ControlMulti_Click
        Catch ex As Exception : End Try
    End Sub

    Public Sub CheckList_MouseLeave(sender As Object, e As EventArgs)
        On Error GoTo Err_Executed
        Verifica_MultiSelect()
        Exit Sub
Err_Executed:
        Variables_Globales.Titulo(1) = "CheckList_MouseLeave"
        Variables_Globales.Titulo(2) = Err.Number & "  " & Err.Description
        mensaje = Centrar_MsgBox(Variables_Globales.Titulo, 2)
        Estado = False
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    ''' <summary>
    ''' Re-registers its own handler so the combo keeps exactly one, then closes the list.
    ''' </summary>
    Public Sub ControlMulti_Click(sender As Object, e As EventArgs)
        On Error GoTo Err_Executed
        RemoveHandler ComboMultiSelect.Click, AddressOf ControlMulti_Click
        AddHandler ComboMultiSelect.Click, AddressOf ControlMulti_Click
        Verifica_MultiSelect()
        Exit Sub
Err_Executed:
        Variables_Globales.Titulo(1) = "ControlMulti_Click"
        Variables_Globales.Titulo(2) = Err.Number & "  " & Err.Description
        mensaje = Centrar_MsgBox(Variables_Globales.Titulo, 2)
    End Sub

    ''' <summary>
    ''' Stores the clicked control's name in CtrlReplica before Verifica_Habilitados runs against
    ''' the whole form.
    ''' </summary>
    Public Sub CheckBox_Click(sender As Object, e As EventArgs)
        Verifica_MultiSelect()
        Variables_Globales.CtrlReplica = CType(sender, Control).Name
        Verifica_Habilitados("", Me)
    End Sub

    Public Sub RadioButton_Click(sender As Object, e As EventArgs)
        Verifica_MultiSelect()
        Variables_Globales.CtrlReplica = CType(sender, Control).Name
        Verifica_Habilitados("", Me)
    End Sub

    ''' <summary>
    ''' Forces a garbage collection; any error is skipped with Resume Next.
    ''' </summary>
    Private Sub Limpieza_Replica()
        On Error GoTo Err_Executed
        GC.Collect()
        Exit Sub
Err_Executed:
        Resume Next
    End Sub

    Private Sub ReplicaToolBar_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Scrolls the form back to its top-left corner each time it is activated.
        Me.AutoScrollPosition = New System.Drawing.Point(0, 0)
    End Sub

    Private Sub btnAyuda_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnAyuda.ItemClick
        Obtener_Ayuda()
    End Sub
    ''' <summary>
    ''' On a right click, shows the select-all/clear popup and remembers the combo in ComboActual
    ''' for the two menu handlers below.
    ''' </summary>
    Public Sub ComboBox_MouseDown(sender As Object, e As MouseEventArgs)
        If e.Button = MouseButtons.Right Then
            PopupCombo.ShowPopup(Control.MousePosition)
            ComboActual = sender
        End If
    End Sub
    Private Sub SeleccionarTodo_ItemClick(sender As Object, e As ItemClickEventArgs) Handles SeleccionarTodo.ItemClick
        Dim check As CheckedListBox

        ' A combo tagged "ComboBox" is mapped to its companion list by name; any other control is
        ' treated as the CheckedListBox itself.
        If ComboActual.Tag = "ComboBox" Then check = Busca_Check_List(ComboActual.Name) Else check = CType(ComboActual, CheckedListBox)

        Dim i As Integer
        For i = 0 To check.Items.Count - 1
            check.SetItemChecked(i, True)
        Next

    End Sub
    ''' <summary>
    ''' Unchecks every item of the list resolved the same way as in SeleccionarTodo.
    ''' </summary>
    Private Sub EliminarSeleccion_ItemClick(sender As Object, e As ItemClickEventArgs) Handles EliminarSeleccion.ItemClick
        Dim check As CheckedListBox

        If ComboActual.Tag = "ComboBox" Then check = Busca_Check_List(ComboActual.Name) Else check = CType(ComboActual, CheckedListBox)

        Dim i As Integer
        For i = 0 To check.Items.Count - 1
            check.SetItemChecked(i, False)
        Next
    End Sub
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Imagen_Multiselect()
    End Sub

    ''' <summary>
    ''' On each timer tick, advances every multi-select control among DatosUser to its next checked
    ''' item. Controls not tagged "ComboBox" go to the tree routine.
    ''' </summary>
    Private Sub Imagen_Multiselect()
        On Error GoTo Err_Executed
        For Each ditem As DatosUserItems In DatosUser
            Dim drv As DatosControlesItems = DatosControles(ditem.Control.Name)
            If drv.MultiSelect = "True" Then
                If ditem.Control.Tag = "ComboBox" Then
                    SiguienteImagenMultiselectCombo(CType(ditem.Control, ComboBox))
                Else
                    SiguienteImagenMultiselectTree(ditem.Control)
                End If
            End If
        Next

        Exit Sub
Err_Executed:
        Variables_Globales.Titulo(1) = "Imagen MultiSelect"

        Variables_Globales.Titulo(2) = Err.Number & "  " & Err.Description

        mensaje = Centrar_MsgBox(Variables_Globales.Titulo, 2)

        Estado = False

    End Sub

    ''' <summary>
    ''' Finds the next checked item after the current one, wrapping to the start. Example: with five
    ''' items, 1 and 3 checked and 3 selected, the first loop scans only index 4, and the second
    ''' loop finds 1. When nothing is selected (-1), the first loop starts at 0.
    ''' </summary>
    Private Sub SiguienteImagenMultiselectCombo(C As ComboBox)
        On Error GoTo Err_Executed

        Dim check As CheckedListBox = Busca_Check_List(C.Name)

        If IsNothing(check) Then Exit Sub

        Dim Actual As Integer = C.SelectedIndex
        Dim i As Integer

        ' Check-list indexes are read with the combo's indexes, so both must list the same items
        ' in the same order.
        For i = Actual + 1 To C.Items.Count - 1
            If check.GetItemCheckState(i) <> CheckState.Unchecked Then
                C.SelectedIndex = i
                Determina_Imagen_Multiselect(C)
                Exit Sub
            End If
        Next

        ' Stops before Actual, so if only the current item is checked, the selection stays as it
        ' is.
        For i = 0 To Actual - 1
            If check.GetItemCheckState(i) <> CheckState.Unchecked Then
                C.SelectedIndex = i
                Determina_Imagen_Multiselect(C)
                Exit Sub
            End If
        Next

        Exit Sub


Err_Executed:
        Variables_Globales.Titulo(1) = "Siguiente Imagen MultiSelect Combo"
        Variables_Globales.Titulo(2) = Err.Number & "  " & Err.Description
        mensaje = Centrar_MsgBox(Variables_Globales.Titulo, 2)
        Estado = False
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    Private Sub SiguienteImagenMultiselectTree(C As Control)
        On Error GoTo Err_Executed


        Exit Sub


Err_Executed:
        Variables_Globales.Titulo(1) = "Siguiente Imagen MultiSelect Tree"
        Variables_Globales.Titulo(2) = Err.Number & "  " & Err.Description
        mensaje = Centrar_MsgBox(Variables_Globales.Titulo, 2)
        Estado = False
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
    End Sub

    Private Sub DeterminaImagen()


    End Sub

    ''' <summary>
    ''' Shows the image for the combo's selected item in the picture control named by the combo's
    ''' ImgCtrl entry.
    ''' </summary>
    Private Sub Determina_Imagen_Multiselect(C As ComboBox)
        On Error GoTo Err_Executed

        Dim CampoTabla As String = C.Name

        If IsNothing(CampoTabla) Then Exit Sub

        ' Also sets the global CtrlReplica to this combo's name, as the check box and radio button
        ' handlers do.
        CtrlReplica = CampoTabla

        ItControles = DatosControles(CampoTabla)

        Dim ImgControl As String = ItControles.ImgCtrl

        ' An empty ImgCtrl means the combo has no image control, so nothing is shown.
        If ImgControl = "" Then Exit Sub

        ' ImgCtrl is converted to a number, and any non-zero value counts as True. For example,
        ' "3" proceeds, while "0" skips the image.
        If CInt(ImgControl) Then
            ' Image keys combine the control name and the item index. For example, combo
            ' "Material" at index 2 gives "Material-2".
            Dim sInd As String = CampoTabla & "-" & C.SelectedIndex
            Dim sSecc As Boolean = True

            ItImagenes = DatosImagenes(sInd)

            Dim ImagenName As String

            If sSecc Then
                ImagenName = ItImagenes.imagen
                ImagenName = DirImg & "\" & ImagenName
            End If

            Asignar_Imagen(Me, ImagenName, ImgControl)

            ' When the target is the summary image control, the path is also kept in
            ' ImagenResumen.
            If ImgControl = Control_Imagen_Resumen Then
                Me.ImagenResumen = ImagenName
            End If
        End If
        Exit Sub

Err_Executed:
        Variables_Globales.Titulo(1) = "Determina Imagen MultiSelect"
        Variables_Globales.Titulo(2) = Err.Number & "  " & Err.Description
        mensaje = Centrar_MsgBox(Variables_Globales.Titulo, 2)
        Estado = False
        Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
    End Sub

#Region "Números Generadores"

    ''' <summary>
    ''' Sets numGenSinGenerar before starting the recalculation.
    ''' </summary>
    Private Sub BtnNumGen_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BtnNumGen.ItemClick
        numGenSinGenerar = True
        Numeros_Generadores()
    End Sub

    Public Sub Numeros_Generadores()
        Dim Hoja As String
        Dim CeldaXLS As String
        Try
            ' Does nothing unless the form has a spreadsheet associated with it.
            If Not tieneExcelAsociado Then Exit Sub

            ' Formulas are resolved both before the traversal and again after the workbook is
            ' saved.
            Reslover_Formulas_Intermedias()
            ' NumGeneradores stays True only while the description is written and the controls are
            ' walked.
            NumGeneradores = True

            If DescGralXLS <> "" Then
                ' Any failure while writing the description is swallowed, so the control traversal
                ' still runs.
                Try
                    UtilidadesExcel.Obtener_Hoja_y_Celda(DescGralXLS, Hoja, CeldaXLS)
                    NuevaDescripcion = ""
                    RemplazarDescripcionGeneralNumGen()
                    Dim ValorADejarCasoEncontrarFuncionGeneradora As String = NuevaDescripcion
                    utilsXls.SetCell(Hoja, CeldaXLS, ValorADejarCasoEncontrarFuncionGeneradora)
                Catch
                End Try
            End If

            ' Saving happens only after the traversal has written its values.
            Recorrer_controles_Numeros_Generadores(Me.Controls)
            NumGeneradores = False
            utilsXls.SaveXls()
            Reslover_Formulas_Intermedias()
        Catch ex As Exception
            Titulo(1) = "Numeros_Generadores"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
            Estado = False
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Shows a progress form sized to the top-level control count. It opens the SQL CE matrix file
    ''' and fills a four-column string table of variables, then hands everything to the per-control
    ''' pass.
    ''' </summary>
    Public Sub Recorrer_controles_Numeros_Generadores(Ctrl As Control.ControlCollection)

        Dim ActualizarNumGen As Boolean = False

        Dim Etapa As String = ""

        Dim FormaProgress As New CopiandoInsumos
        FormaProgress.CI.Text = "Actualizando hoja de cálculo"
        FormaProgress.Text = "Números generadores"
        FormaProgress.Progreso.Properties.Minimum = 0
        FormaProgress.Progreso.Properties.Maximum = Ctrl.Count
        FormaProgress.Show()

        Dim con As New SqlServerCe.SqlCeConnection, cmd As New SqlServerCe.SqlCeCommand
        ' The matrix database path is DirectorioMatrices joined with sqlFileName.
        Dim dt As New DataTable, Matriz As String = DirectorioMatrices & "\" & sqlFileName

        Conexiones_Fox.SqlConexionNueva(Matriz, con, True)
        cmd.Connection = con

        dt.Columns.Add("Variable", GetType(String))
        dt.Columns.Add("Valor", GetType(String))
        dt.Columns.Add("Ref", GetType(String))
        dt.Columns.Add("SalidaExcel", GetType(String))

        ' Item output variables are updated into dt before the main per-control pass, which
        ' receives the same connection and command.
        ActualizaSalidasDeVariablesDeItem(Ctrl, dt, con)

        Recorrer_controles_Numeros_Generadores_Efe(Ctrl, ActualizarNumGen, FormaProgress, Etapa, con, cmd)

        FormaProgress.Close()

    End Sub
End Class
