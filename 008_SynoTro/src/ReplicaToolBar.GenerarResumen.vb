' Builds the replica form's summary from the user's current control values and drives the steps
' that follow. RemplazarDescripcionGeneralNumGen walks DescripcionGeneral and replaces each
' bracketed name with the value of the matching control, which ObtenerSeleccionControlGeneradores
' finds by searching recursively through GroupBox, TabControl and TabPage containers.
' GeneraMatrizResumen saves the last values to an INI file and a SQL CE file, rebuilds constants
' and quantities, and then shows the summary, stores it as a subsidiary matrix, or passes it to
' assembly generation. AbrirEnsamblados and AbrirMatrizProy open another matrix through a
' temporary Principal form and save and restore the shared globals around that call. State passes
' between these methods mostly through shared fields such as NuevaDescripcion, ItControles,
' Estado, Titulo and mensaje.
Imports System.Data.SqlServerCe
Imports System.Runtime.InteropServices
Imports System.Windows
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList.Nodes
Imports System.IO
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.Controls
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraBars.ToolbarForm
Imports DevExpress.XtraBars.Forms
Imports DevExpress.Utils.Drawing
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.Preview
Imports DevExpress.XtraGrid
Imports SpreadsheetGear

Partial Public Class ReplicaToolBar
    Inherits DevExpress.XtraEditors.XtraForm


    ''' <summary>
    ''' Replaces the contents of tblConst with the Variable, Valor and SalidaExcel columns of the
    ''' constants loaded for the kind named in Cttes. tblConst must already define those three
    ''' columns.
    ''' </summary>
    Private Sub Recupera_Constantes(Cttes As String, ByRef tblConst As DataTable)


        Dim Cons As New Constantes 'Nueva Colección de datos paraFox
        Dim rwconstFox, rwconstTbl As DataRow
        ' The table is cleared first, so a repeated call replaces the earlier rows instead of
        ' adding to them.
        tblConst.Clear()
        ' InitTable runs before Cargar_Variables, and Cons.Tbl is read only after both calls.
        Cons.InitTable()
        Cons.Cargar_Variables(Cttes) ' Determinar el Tipo de Constante a leer y recuperar
        For Each rwconstFox In Cons.Tbl.Rows
            rwconstTbl = tblConst.NewRow
            ' Appending "" turns a DBNull or Nothing value into an empty string, so the target
            ' columns never receive null.
            rwconstTbl!Variable = rwconstFox!Variable & ""
            rwconstTbl!Valor = rwconstFox!Valor & ""
            rwconstTbl!SalidaExcel = rwconstFox!SalidaExcel & ""
            tblConst.Rows.Add(rwconstTbl)
        Next
    End Sub


    ''' <summary>
    ''' Writes into Seleccion the value of the control whose DatosControles entry has NombreUser. A
    ''' text box gives its text, or a worksheet cell when its formula starts with "{". A combo box
    ''' or tree gives the DESCCORTA column of the MatrizUsada row for that control and item. Cmd
    ''' must already be bound to an open connection; Cn is only passed down the recursion.
    ''' </summary>
    Private Sub ObtenerSeleccionControlGeneradores(NombreUser As String, ByRef Seleccion As String, control As Control, Cn As SqlCeConnection, Cmd As SqlCeCommand)
        Dim hoja, celda, Consulta As String

        ' At L0, two specific error numbers resume at the next statement, and one of them first
        ' clears Seleccion. Any other error ends the sub and leaves Seleccion as it was.
        On Error GoTo L0
        For Each ctrl As Control In control.Controls


            If ctrl.Tag = "ComboBox" OrElse ctrl.Tag = "Tree" OrElse ctrl.Tag = "TextBox" OrElse ctrl.Tag = "Texto" Then
                Dim nombreControl As String = ctrl.Name
                ' ItControles is a shared field, so after the search it holds the entry of the
                ' last control examined.
                ItControles = DatosControles(nombreControl)

                If ItControles.NombreUser = NombreUser Then

                    ' A matching control that is disabled gives an empty value and ends the search
                    ' at this level of recursion.
                    If Not ctrl.Enabled Then Seleccion = "" : Exit Sub

                    Select Case ctrl.Tag
                        Case "TextBox"
                            Seleccion = If(CType(ctrl, TextBox).Text, "")

                            Dim frm As String = If(DatosControles(nombreControl).FormulaExp, "")
                            If (If(frm, "")) = "" Then
                                Seleccion = If(CType(ctrl, TextBox).Text, "")
                            Else
                                ' Only a formula that starts with "{" is read as a sheet and cell
                                ' reference. Any other non-empty formula keeps the text value set
                                ' above.
                                If frm.StartsWith("{") Then
                                    Obtener_Hoja_y_Celda(frm, hoja, celda)
                                    Seleccion = utilsXls.GetCellValue(hoja, celda)
                                End If

                            End If
                        ' "Texto" controls always give their raw text, whatever formula is stored
                        ' for them.
                        Case "Texto"
                            Seleccion = If(CType(ctrl, TextBox).Text, "")

                        Case "ComboBox"
                            ' The table name has to be concatenated because SQL parameters cannot
                            ' name a table. The control name and the item still go through
                            ' parameters.
                            Consulta = "SELECT * FROM " & MatrizUsada
                            Consulta &= " WHERE control = @control AND item = @item"
                            Cmd.CommandText = Consulta
                            Cmd.Parameters.Clear()
                            Cmd.Parameters.AddWithValue("@control", CType(ctrl, ComboBox).Name)
                            ' Rows are matched by the position of the selected entry. With nothing
                            ' selected, SelectedIndex is -1.
                            Cmd.Parameters.AddWithValue("@item", CType(ctrl, ComboBox).SelectedIndex)
                            Estado = True
                            Dim rs As SqlCeDataReader = Cmd.ExecuteReader
                            ' Only the first matching row is used. When no row matches, Seleccion
                            ' keeps its previous value.
                            If rs.Read() Then    'Si existe el provedor

                                Seleccion = rs!DESCCORTA & ""
                            End If 'End If rs.RecordsAffected
                            rs.Close()


                        Case "Tree"


                            Consulta = "SELECT * FROM " & MatrizUsada
                            Consulta &= " WHERE control = @control AND item = @item"
                            Cmd.CommandText = Consulta
                            Cmd.Parameters.Clear()
                            Cmd.Parameters.AddWithValue("@control", CType(ctrl, Tree).Name)
                            ' The item is the Tag of the selected node. If no node is selected,
                            ' reading Tag raises an error that jumps to L0.
                            Cmd.Parameters.AddWithValue("@item", CType(ctrl, Tree).TreeView1.SelectedNode.Tag)
                            Estado = True
                            Dim rs As SqlCeDataReader = Cmd.ExecuteReader
                            If rs.Read() Then    'Si existe el provedor
                                Seleccion = rs!DESCCORTA & ""
                            End If 'End If rs.RecordsAffected
                            rs.Close()


                    End Select 'End Select Case ctrl.tag
                    ' Once a control with the name has been handled, the rest of this container is
                    ' not searched.
                    Exit For
                End If 'End If ItControles.NombreUser = NombreUser
            Else


                ' Recursion goes only into containers with these tags, so controls inside
                ' containers with other tags are never found.
                If ctrl.Tag = "GroupBox" OrElse ctrl.Tag = "TabControl" OrElse ctrl.Tag = "TabPage" Then
                    ObtenerSeleccionControlGeneradores(NombreUser, Seleccion, ctrl, Cn, Cmd)

                End If
            End If 'Fin If ctrl.Tag = "ComboBox"
        Next   'Next ctrl In control.Controls
        Exit Sub
L0:
        Select Case Err.Number
            Case 457
                Resume Next
            Case 5
                Seleccion = ""
                Resume Next
            Case Else
        End Select
    End Sub 'End ObtenerSeleccionControlGeneradores

    ''' <summary>
    ''' Copies DescripcionGeneral into NuevaDescripcion one character at a time and replaces each
    ''' [Name] with the selection of the control whose NombreUser is Name. For example, "Muro [Alto]
    ''' m" with Alto holding "3" appends "Muro 3 m". NuevaDescripcion is only appended to here, so
    ''' any earlier content stays in front of the new text.
    ''' </summary>
    Private Sub RemplazarDescripcionGeneralNumGen()

        Dim CnFox As SqlCeConnection, CmdFox As SqlCeCommand
        Try
            Dim x, y As Integer
            x = 0

            Dim NombreUser, campo As String, corchete As Boolean


            CmdFox = New SqlCeCommand()


            ' Opens its own connection to the SQL CE file in DirectorioMatrices, used by every
            ' placeholder lookup in this call.
            Dim strConexionLocal As String = DirectorioMatrices & "\" & sqlFileName
            SqlConexionNueva(strConexionLocal, CnFox, True)
            CmdFox.Connection = CnFox


            If DescripcionGeneral = "" Then
            Else
                While x < DescripcionGeneral.Length

                    corchete = False

                    ' Characters are collected until "]". If the closing bracket is missing, the
                    ' index runs past the end and the exception goes to the Catch below.
                    If DescripcionGeneral(x).ToString = "[" Then
                        x += 1
                        While DescripcionGeneral(x).ToString <> "]"
                            NombreUser &= DescripcionGeneral(x).ToString
                            x += 1
                        End While
                        'Buscar el Control relacionado con el nombre
                        campo = ""

                        ' campo is reset before each lookup, so a name with no matching control
                        ' adds nothing.
                        ObtenerSeleccionControlGeneradores(NombreUser, campo, Me, CnFox, CmdFox)


                        NuevaDescripcion &= campo
                        NombreUser = ""
                        ' Steps past "]". corchete then stops the same pass from copying a
                        ' character, so adjacent placeholders such as "[A][B]" are both replaced.
                        x += 1
                        corchete = True
                    End If
                    If corchete = False Then
                        ' The bounds check guards the case where x reached the end right after a
                        ' placeholder.
                        If x < DescripcionGeneral.Length Then
                            NuevaDescripcion &= DescripcionGeneral(x).ToString
                        End If
                        x += 1
                    End If
                End While
            End If
            SqlCerrarConexion(CnFox)
        Catch ex As Exception
            If CmdFox IsNot Nothing Then CmdFox.Dispose()
            If CnFox IsNot Nothing Then SqlCerrarConexion(CnFox)
            Titulo(1) = "RemplazarDescripcionGeneralNumGen"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, 0 + 16, "ERROR INESPERADO")
            ' Estado set to False reports the failure through the shared flag.
            Estado = False
        End Try

    End Sub
    ''' <summary>
    ''' Opens the matrix at PathMatriz in a temporary Principal form. Before the call it saves
    ''' Ensamblado, DirectorioMatrices, PathINI and DescripcionGeneral, and afterwards it restores
    ''' them, so this form keeps its own settings after UsarMatriz has run.
    ''' </summary>
    Public Sub AbrirEnsamblados(PathMatriz As String)
        On Error GoTo L0

        Dim frmbase As New Principal
        Dim Colecciones As New Colecciones


        Dim vEnsamblado As Boolean = Ensamblado
        Dim Directorio As String = DirectorioMatrices

        ' The INI path and the description are saved in shared fields, while the other two values
        ' are saved in locals.
        PathINIMain = PathINI
        DescGralMain = DescripcionGeneral


        ' Es_Subsidiaria is set to False both before and after opening, so the opened matrix is
        ' not treated as a subsidiary.
        Es_Subsidiaria = False


        ' Only a trailing MatrizName is removed, leaving the path UsarMatriz receives.
        If PathMatriz.EndsWith("\" & MatrizName, StringComparison.Ordinal) Then PathMatriz = PathMatriz.Remove(PathMatriz.Length - MatrizName.Length)
        frmbase.UsarMatriz(PathMatriz)
        frmbase.Dispose()

        Es_Subsidiaria = False
        DirectorioMatrices = Directorio
        Ensamblado = vEnsamblado
        PathINI = PathINIMain
        DescripcionGeneral = DescGralMain

        GC.Collect()
        Exit Sub
L0:
        Titulo(1) = "Abrir Matriz"
        Titulo(2) = Err.Number.ToString & "  " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
        ' On error, the form is disposed and the saved globals are restored, just as on the normal
        ' path.
        If frmbase IsNot Nothing Then
            frmbase.Dispose()
            Es_Subsidiaria = False
            DirectorioMatrices = Directorio
            Ensamblado = vEnsamblado
            PathINI = PathINIMain
            DescripcionGeneral = DescGralMain
        End If

    End Sub
    ''' <summary>
    ''' Uses the same save, open and restore pattern as AbrirEnsamblados. Here every occurrence of
    ''' MatrizName is removed from the path, and the error path only reports the error without
    ''' restoring the globals.
    ''' </summary>
    Public Sub AbrirMatrizProy(PathMatriz As String)

        On Error GoTo L0

        Dim frmbase As New Principal
        Dim Colecciones As New Colecciones


        Dim vEnsamblado As Boolean = Ensamblado
        Dim Directorio As String = DirectorioMatrices

        PathINIMain = PathINI
        DescGralMain = DescripcionGeneral

        Es_Subsidiaria = False


        PathMatriz = PathMatriz.Replace(MatrizName, "")
        frmbase.UsarMatriz(PathMatriz)
        frmbase.Dispose()
        Es_Subsidiaria = False
        DirectorioMatrices = Directorio
        Ensamblado = vEnsamblado
        PathINI = PathINIMain
        DescripcionGeneral = DescGralMain
        GC.Collect()
        Exit Sub
L0:
        Titulo(1) = "Abrir Matriz Proy"
        Titulo(2) = Err.Number.ToString & "  " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
    End Sub
    ''' <summary>
    ''' Collects the NombreUser of every TextBox-tagged control and shows them in the VisorCad
    ''' dialog. Measurements are copied back only when the dialog's Orden is set.
    ''' </summary>
    Private Sub Abre_CAD()

        Dim ColCantidades As New Collection, Vista As New VisorCad

        Limpiar_Coleccion(ColCantidades)

        CreaColCantidades(ColCantidades, Controls)
        Vista.ColControles = ColCantidades


        Vista.ShowDialog()
        If Vista.Orden Then Actualiza_Cantidades_Cad(Vista)

    End Sub
    ''' <summary>
    ''' Adds names in control order and recurses into GroupBox, TabControl and TabPage containers.
    ''' The names are added without keys, so duplicate names are kept.
    ''' </summary>
    Private Sub CreaColCantidades(ByRef ColCantidades As Collection, Cn As Control.ControlCollection)
        Dim tCtrl As Control, ItControles As New DatosControlesItems
        Try

            For Each tCtrl In Cn
                If tCtrl.Tag = "TextBox" Then
                    ItControles = DatosControles(tCtrl.Name)
                    ColCantidades.Add(ItControles.NombreUser)
                Else
                    If tCtrl.Tag = "GroupBox" OrElse tCtrl.Tag = "TabControl" OrElse tCtrl.Tag = "TabPage" Then
                        CreaColCantidades(ColCantidades, tCtrl.Controls)
                    End If
                End If

            Next
        Catch ex As Exception
            Titulo(1) = "CreaColCantidades"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")

        End Try
    End Sub
    ''' <summary>
    ''' For each grid row where both ColCantidad and ColEtiqueta are filled, writes ColMedicion into
    ''' the text box registered under ColCantidad in ControlesCad. For example, the row ("Largo",
    ''' "L1", "2.5") sets that box to 2.5. A measurement that is not numeric fails the Double
    ''' conversion and ends the loop in the Catch, and rows already written stay updated.
    ''' </summary>
    Private Sub Actualiza_Cantidades_Cad(VCad As VisorCad)
        Try

            Dim i As Integer
            Dim clave, COL5 As String
            Dim valor As Double

            For i = 0 To VCad.GridView1.RowCount - 1
                clave = VCad.GridView1.GetDataRow(i)("ColCantidad") & ""
                COL5 = VCad.GridView1.GetDataRow(i)("ColEtiqueta") & ""
                If clave <> "" And COL5 <> "" Then
                    valor = VCad.GridView1.GetDataRow(i)("ColMedicion") & ""

                    ItCad = ControlesCad(clave)

                    CType(ItCad.Control, System.Windows.Forms.TextBox).Text = valor
                End If
            Next
        Catch ex As Exception
            Titulo(1) = "Actualiza_Cantidades_Cad"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")

        End Try
    End Sub
    Private Sub BtnCad_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BtnCad.ItemClick
        Abre_CAD()
    End Sub
    Private Sub BtnExcelAsociado_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BtnExcelAsociado.ItemClick
        utilsXls.ShowXls("", "")
    End Sub
    ''' <summary>
    ''' Opens the Porcentajes dialog as a modal owned by this form, which is also its source of
    ''' controls, and marks the call as coming from "REPLICA".
    ''' </summary>
    Private Sub BtnPtj_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BtnPtj.ItemClick
        Try

            Dim VrPt As New Porcentajes
            VrPt.Llamado_Desde = "REPLICA"
            VrPt.colControles = Me
            VrPt.Owner = Me
            VrPt.ShowDialog()

        Catch ex As Exception
            Titulo(1) = "BtnPtj_ItemClick"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
        End Try
    End Sub
    ''' <summary>
    ''' Sets VolPriNum from the text box whose AccessibleName equals VolPri, ignoring case and
    ''' surrounding spaces. An empty box falls back to the value stored in DatosTextAux. The search
    ''' recurses through containers, a later match overwrites an earlier one, and exceptions are
    ''' swallowed.
    ''' </summary>
    Private Sub DeterminaVolPriNum(ctrl As Control)

        Try
            For Each tCtrl As Control In ctrl.Controls
                If tCtrl.Tag = "TextBox" Then
                    ItControles = DatosControles(tCtrl.Name)
                    If Not IsNothing(VolPri) Then
                        If Trim(tCtrl.AccessibleName.ToUpper) = Trim(VolPri.ToUpper) Then
                            If (tCtrl.Text) <> "" Then
                                VolPriNum = tCtrl.Text
                            Else
                                Dim ItAnt As DatosTextItems
                                ItAnt = DatosTextAux(tCtrl.AccessibleName)
                                VolPriNum = ItAnt.Valor
                            End If

                        End If
                    End If
                Else
                    If tCtrl.Tag = "GroupBox" OrElse tCtrl.Tag = "TabControl" OrElse tCtrl.Tag = "TabPage" Then
                        DeterminaVolPriNum(tCtrl)
                    End If
                End If
            Next

        Catch ex As Exception

        End Try
    End Sub

    Private Sub GeneraMatriz()
        CargaRecursos() 'Esto evalua los valores de las formulas
        SqlGenioInicializaConstantes(Me.Controls) 'Acomoda los valores de las constantes con las claves correspondientes
        ' Intermediate formulas are resolved last, after the formula values and constants above
        ' are in place.
        Reslover_Formulas_Intermedias()
    End Sub

    ''' <summary>
    ''' Saves the Tag of the node selected before the click and the tree that was clicked, then
    ''' opens PopupTree at the cursor on a right click.
    ''' </summary>
    Public Sub TreeView1_MouseDown(sender As Object, e As MouseEventArgs)
        'se ejecuta al principio
        indiceVisibleAnteriorTree = CType(sender, System.Windows.Forms.TreeView).SelectedNode.Tag
        treeActual = sender
        If e.Button = Windows.Forms.MouseButtons.Right Then
            PopupTree.ShowPopup(System.Windows.Forms.Control.MousePosition)
        End If

    End Sub
    Public Sub SelectedNodeChange(sender As Object, e As System.Windows.Forms.TreeNodeMouseClickEventArgs)
        'referencia del tree al grupo de variables
        Dim Inf As String = treeReplica
        Dim valor As Double

    End Sub
    Public Sub Tree_Leave(sender As Object, e As EventArgs)


    End Sub

    Public Sub Tree_AfterCheck(sender As Object, e As System.Windows.Forms.TreeViewEventArgs)


    End Sub

    Public Sub Tree_BeforeCheck(sender As Object, e As System.Windows.Forms.TreeViewCancelEventArgs)
        If e.Node.Nodes.Count > 0 Then
            ReseteaHijosNodo(e.Node)
        End If

    End Sub
    Private Sub ReseteaHijosNodo(nodo As TreeNode)
        For Each hijo As TreeNode In nodo.Nodes
            If hijo.Nodes.Count = 0 Then  ' es un nodo hoja
                If hijo.Checked Then
                End If
            Else
                'es un nodo padre
                ReseteaHijosNodo(hijo)
            End If
        Next
    End Sub

    Public Sub ComboBoxs_GotFocus(sender As Object, e As EventArgs)
        'es necesaria para Determinar el índice antes de comenzar
        'lo hace en el combobox o treeview, ingresa el indice desde el que se cancela
        indiceVisibleAnteriorCombo = CType(sender, System.Windows.Forms.ComboBox).SelectedIndex

    End Sub
    ''' <summary>
    ''' Reports each checked entry of the combo's companion checked list as selected, passing the
    ''' combo's Enabled state. Unchecked entries are not reported, and nothing happens when no list
    ''' is found.
    ''' </summary>
    Private Sub FiltraComboMultiselect(ctrl As Control)
        Dim nombreControl = CType(ctrl, System.Windows.Forms.ComboBox).Name
        Dim Cbox As System.Windows.Forms.CheckedListBox = Busca_Check_List(nombreControl)
        ' si es Nothing no hace nada
        If IsNothing(Cbox) Then Exit Sub

        For i As Integer = 0 To Cbox.CheckedIndices.Count - 1
            ActualizaySeteaCantidades(nombreControl, Cbox.CheckedIndices(i), True, ctrl.Enabled)  'Se usa para actualizar el valor de cantidad 
        Next
    End Sub

    ''' <summary>
    ''' Walks every descendant depth first. Each leaf is reported as (True, True) when checked and
    ''' (False, False) otherwise, while inner nodes are only descended into.
    ''' </summary>
    Private Sub FiltraTreeMultiselect(nombreControl As String, nodo As TreeNode)
        Dim hijo As TreeNode
        Dim padreSeleccionado As Boolean = nodo.TreeView.Enabled

        For Each hijo In nodo.Nodes

            If hijo.GetNodeCount(False) = 0 Then   ' es un nodo hoja.
                If hijo.Checked Then
                    ActualizaySeteaCantidades(nombreControl, hijo.Tag, True, True)
                Else
                    ActualizaySeteaCantidades(nombreControl, hijo.Tag, False, False)
                End If
            End If
            FiltraTreeMultiselect(nombreControl, hijo)
        Next
    End Sub

    Private Sub GeneraMatrizResumen()
        Try

            ' A subsidiary opened from an assembly gets its own INI file under
            ' directorioEnsamblado. For example, idMatriz 7 gives ...\INI\Ini7.ini, and the folder
            ' is created if it is missing.
            If Es_Subsidiaria Then

                If matrizPadre = TipoMatriz.Ensamblado Then

                    Variables_Globales.PathINI = IO.Path.Combine(directorioEnsamblado, "INI")

                    If Not Directory.Exists(PathINI) Then
                        Directory.CreateDirectory(PathINI)
                    End If

                    Dim fileIni As String = String.Format("Ini{0}.ini", idMatriz)

                    Variables_Globales.PathINI = IO.Path.Combine(PathINI, fileIni)
                End If
            End If

            inicializar_ini_valores(Variables_Globales.PathINI)

            Dim ini As New INIFile(Variables_Globales.PathINI)
            ' The last values are written to the INI file first and then to the SQL CE file below.
            Guardar_ultimos_Valores(ini, Me)

            Dim CNFox As SqlCeConnection
            SqlConexionNueva(Variables_Globales.sqlFile, CNFox, True)

            SqlInicializarIniValores(CNFox, True)
            SqlGuardarUltimosValores(CNFox, Me, True)

            SqlCerrarConexion(CNFox)


            ' The description is cleared before it is rebuilt, so placeholder text from an earlier
            ' run is not kept.
            NuevaDescripcion = ""

            RemplazarDescripcionGeneral()

            ' Constants are emptied before being re-initialised from the controls, so stale
            ' entries do not remain.
            Limpiar_Coleccion(DatosCttes)
            SqlGenioInicializaConstantes(Me.Controls)
            InicializaCantidad()


            DeterminaVisibles(Me)

            ' Both flags start False. If anything in the branches below sets either one, the form
            ' closes with Order "Aceptar".
            enviadoOpus = False
            enviadoEBook = False

            'Muestra la descripcion del reporte
            If Not Ensamblado Then
                If Not Es_Subsidiaria Then

                    If Not eBook Then
                        CargaColeccionInicial()
                    End If

                    ' When the matrix has subsidiaries, the summary data source is completed with
                    ' this form's values before it is shown.
                    If tieneSubsidiarias Then
                        Dim ds = CType(ObtenerDataSourceResumen(), DataTable)
                        CompletaDataSourceResumen(Me, ds)
                    End If

                    MuestraResumenMatriz(NuevaDescripcion, ImagenResumen, Unidad)

                Else

                    If tieneSubsidiarias Then

                        Dim ds = CType(ObtenerDataSourceResumen(), DataTable)
                        CompletaDataSourceResumen(Me, ds)

                    End If

                    ' A subsidiary saves its description and unit under idMatriz, writes its file
                    ' and closes, without showing a summary.
                    GuardaDatosMatrizSubsidiaria(idMatriz, NuevaDescripcion, Unidad)

                    CreaArchivoSub()
                    Me.Close()
                End If

            Else

                'para ensamblado
                GeneraEnsamblado()
            End If

            If enviadoOpus Or enviadoEBook Then
                Order = "Aceptar"
                Me.Close()
            End If


        Catch ex As Exception

            ' Any failure in the sequence is shown as the full exception text, and the remaining
            ' steps are skipped.
            MsgBox(ex.ToString)
        End Try

    End Sub


    ''' <summary>
    ''' Asks for the work and the directory. If either one is empty, nothing is generated.
    ''' </summary>
    Private Sub GeneraEnsamblado()
        Dim dlg As New DlgObra
        dlg.ShowDialog()

        If dlg.obra = "" Or dlg.directorio = "" Then
            Exit Sub
        End If

        HP.MuestraEnsamblado(NuevaDescripcion, arbolHP, dlg.obra, dlg.directorio)

    End Sub


    ''' <summary>
    ''' Looks up the item's stored formula and returns its evaluated value, or 0 when the formula is
    ''' empty or Nothing. No return type is declared, so the result is an Object.
    ''' </summary>
    Public Function ActualizaCantidad(control As String, item As String)
        Dim Formula As String
        Formula = GeneradorMatrices.ObtieneValorGenio(control, item, "Formula")
        If (If(Formula, "")) <> "" Then
            Return Evaluar_Formula(Formula)
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Same as the two-argument overload, but the formula lookup is also narrowed by concepto.
    ''' </summary>
    Public Function ActualizaCantidad(control As String, item As String, concepto As String)
        Dim Formula As String
        Formula = GeneradorMatrices.ObtieneValorGenio(control, item, concepto, "Formula")
        If (If(Formula, "")) <> "" Then
            Return Evaluar_Formula(Formula)
        End If
        Return 0

    End Function


End Class ' replica
