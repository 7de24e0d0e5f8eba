' Keeps the form's input controls in step with storage and checks what users type into them. One
' path walks the control tree, picks each control by its Tag, and writes one row per control into
' a SQL Server CE table; that table is emptied (or created) first by SqlInicializarIniValores.
' Text boxes are checked for numbers and ranges on Leave and LostFocus, and LostFocus also copies
' the value into a linked workbook cell. Another path walks the summary tree, takes web prices,
' and writes them into per-matrix dBase tables over OleDb. The remaining handlers forward toolbar
' clicks to the tree helper HP or open external windows and files.
Imports System.Data.SqlServerCe
Imports System.IO
Imports SynoTro.Conexiones_Fox
Imports SynoTro.Variables_Globales
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars.Docking
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraBars

Partial Public Class ReplicaToolBar
    Inherits DevExpress.XtraEditors.XtraForm

    Public Structure TempoItem
        Dim K As String
        Dim D As String
    End Structure


    ''' <summary>
    ''' Walks Contenedor recursively and saves one row per recognised control into the table chosen
    ''' by ini. Containers are only descended into, and controls whose Tag matches no case are
    ''' skipped. The table should be emptied with SqlInicializarIniValores first, since
    ''' InsertaValorIni only appends rows.
    ''' </summary>
    Private Sub SqlGuardarUltimosValores(conexion As SqlCeConnection, Contenedor As Control, ini As Boolean)
        Dim Control As Control
        Dim Valor As String
        Dim t As New Variables_Globales.DatosControlesItems
        On Error GoTo L0
        For Each Control In Contenedor.Controls

            Select Case Control.Tag

                Case "GroupBox", "TabControl", "TabPage"

                    SqlGuardarUltimosValores(conexion, Control, ini)

                Case "TextBox", "Texto"
                    InsertaValorIni(Control.Name, Control.Text, conexion, ini)

                Case "Tree"
                    Valor = ""
                    ' With no selected node this line raises an error; Resume Next continues at
                    ' the following line, so the empty Valor set just above is what gets saved.
                    Valor = "" & CType(Control, Tree).TreeView1.SelectedNode.Tag
                    InsertaValorIni(Control.Name, Valor, conexion, ini)

                Case "ComboBox"
                    ' DatosControles gives the per-control settings. A single-select combo stores
                    ' its SelectedIndex, so nothing selected is saved as "-1".
                    t = DatosControles(Control.Name)
                    If Not t.MultiSelect = "True" Then
                        Valor = "" & CType(Control, ComboBox).SelectedIndex
                        Valor = "" & Valor
                        Valor = "" & Valor
                    Else
                        Dim i As Integer
                        ' A multi-select combo stores the indices of its checked list items, each
                        ' followed by a comma: items 0 and 2 checked give "0,2,".
                        With Busca_Check_List(CType(Control, ComboBox).Name)
                            Valor = ""
                            For i = 0 To .Items.Count - 1
                                If .GetItemChecked(i) Then
                                    Valor = Valor & i & ","
                                End If
                            Next
                        End With
                    End If
                    InsertaValorIni(Control.Name, Valor, conexion, ini)

                Case "Check"
                    ' Boolean concatenation gives the text "True" or "False".
                    Valor = "" & CType(Control, CheckBox).Checked
                    Valor = "" & Valor
                    InsertaValorIni(Control.Name, Valor, conexion, ini)

                Case "Radio"
                    Valor = "" & CType(Control, RadioButton).Checked
                    Valor = "" & Valor
                    InsertaValorIni(Control.Name, Valor, conexion, ini)

            End Select
        Next

        Exit Sub
' Any error, including a failed insert, resumes at the statement after the one that failed, so one
' bad control does not stop the walk.
L0:
        Resume Next
    End Sub

    ''' <summary>
    ''' Appends one CONTROL/VALOR row to VALORESINI when ini is True, otherwise to VALORESDEFAULT.
    ''' Nothing nulls are stored as empty strings. Insert errors are not caught here and reach the
    ''' caller's handler.
    ''' </summary>
    Private Sub InsertaValorIni(control As String, valor As String, conexion As SqlCeConnection, ini As Boolean)

        Dim sqlString As String
        If ini Then
            sqlString = "INSERT INTO VALORESINI (CONTROL, VALOR) VALUES (@control, @valor)"
        Else
            sqlString = "INSERT INTO VALORESDEFAULT (CONTROL, VALOR) VALUES (@control, @valor)"
        End If

        Dim sqlcmd As New SqlCeCommand
        sqlcmd.Connection = conexion
        sqlcmd.CommandText = sqlString
        sqlcmd.Parameters.AddWithValue("@control", If(control, ""))
        sqlcmd.Parameters.AddWithValue("@valor", If(valor, ""))
        sqlcmd.ExecuteNonQuery()
        sqlcmd.Dispose()


    End Sub

    ''' <summary>
    ''' Empties the table chosen by ini before a new save. A failing DELETE is treated as a missing
    ''' table, so the first call on a new database creates the table empty. Any other failure,
    ''' including one while creating, is shown in a message box.
    ''' </summary>
    Public Sub SqlInicializarIniValores(conexion As SqlCeConnection, ini As Boolean)

        Try
            Dim sqlString As String
            If ini Then
                sqlString = "DELETE FROM VALORESINI"
            Else
                sqlString = "DELETE FROM VALORESDEFAULT"
            End If
            Dim sqlcmd As New SqlCeCommand
            sqlcmd.Connection = conexion
            sqlcmd.CommandText = sqlString

            Try
                sqlcmd.ExecuteNonQuery()
            Catch ex As Exception
                If ini Then
                    CrearTablaINI(conexion)
                Else
                    CrearTablaDefault(conexion)
                End If
            End Try
            sqlcmd.Dispose()

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Layout for VALORESINI: an identity Id plus Control and Valor text columns of up to 100
    ''' characters each. SqlCrearTabla builds it.
    ''' </summary>
    Private Sub CrearTablaINI(conexion As SqlCeConnection)
        Dim columnas As New List(Of String)
        columnas.Add("Id int identity(1,1)")
        columnas.Add("Control nvarchar(100) ")
        columnas.Add("Valor nvarchar(100) ")
        SqlCrearTabla(conexion, "VALORESINI", columnas)

    End Sub

    ''' <summary>
    ''' Same layout as CrearTablaINI, under the name VALORESDEFAULT.
    ''' </summary>
    Private Sub CrearTablaDefault(conexion As SqlCeConnection)
        Dim columnas As New List(Of String)
        columnas.Add("Id int identity(1,1)")
        columnas.Add("Control nvarchar(100) ")
        columnas.Add("Valor nvarchar(100) ")
        SqlCrearTabla(conexion, "VALORESDEFAULT", columnas)

    End Sub




    ''' <summary>
    ''' Opens its own connection to sqlFile and closes it when done. The UPDATE has no WHERE, so
    ''' every CONFIG row gets the three values.
    ''' </summary>
    Private Sub ActualizaPreciosEnConfig(costoDirecto As Double, importePorUnidad As Double, precioVenta As Double)
        Dim connStr As String = sqlFile
        Dim sqlConnect As SqlCeConnection
        Dim sqlString As String
        Call SqlConexionNueva(connStr, sqlConnect)
        sqlString = "UPDATE CONFIG SET COSTODIRECTO = @costoDirecto, IMPORTEPORUNIDAD = @importePorUnidad, PRECIOVENTA=@precioVenta"
        Dim SQLCommand As SqlCeCommand = New SqlCeCommand(sqlString, sqlConnect)
        SQLCommand.Parameters.AddWithValue("@costoDirecto", costoDirecto)
        SQLCommand.Parameters.AddWithValue("@importePorUnidad", importePorUnidad)
        SQLCommand.Parameters.AddWithValue("@precioVenta", precioVenta)
        SQLCommand.ExecuteNonQuery()
        SQLCommand.Dispose()
        SqlCerrarConexion(sqlConnect)
    End Sub


    ''' <summary>
    ''' Leave only validates. LostFocus also writes the workbook cell. The verificando flag keeps
    ''' the check from answering twice for one exit.
    ''' </summary>
    Public Sub TextBox_Leave(sender As Object, e As System.EventArgs)
        Call Verifica_Cantidades_Texto(sender, e)
    End Sub
    Public Sub TextBox_LostFocus(sender As Object, e As System.EventArgs)
        Call Verifica_Cantidades_Texto(sender, e)
        ActualizaSalidaExcelTextbox(CType(sender, TextBox))
    End Sub

    ' True from a refusal until its box has the focus back: the message box takes the focus from the box being left,
    ' and Mono raises Leave before that and LostFocus at it, so the check answers once per leaving.
    Private verificando As Boolean

    ''' <summary>
    ''' Runs through BeginInvoke after the refusal message. It clears the flag only once the box has
    ''' the focus again.
    ''' </summary>
    Private Sub Devolver_Foco(ByVal caja As Control)
        caja.Select()
        verificando = False
    End Sub

    ''' <summary>
    ''' Validates a text box on exit. Non-numeric text is refused and the box is cleared. Numeric or
    ''' empty text is checked against the control's Min/Max from DatosControles. Example: Min 1, Max
    ''' 10 and "12" gives the range message and sends the focus back.
    ''' </summary>
    Public Sub Verifica_Cantidades_Texto(sender As Object, e As System.EventArgs)
        On Error GoTo L0
        Dim resultadoControl As Boolean
        Dim Controles As New Variables_Globales.DatosControlesItems
        Dim cantTemp As Double = 0
        ' Re-entry guard. It is set here and cleared on every path, except a range refusal, which
        ' leaves the clearing to Devolver_Foco.
        If verificando Then Exit Sub
        verificando = True
        If Not IsNumeric(CType(sender, TextBox).Text) And Not CType(sender, TextBox).Text = "" Then
            MsgBox("Debe Ingresar una Cantidad", vbInformation, "SynoTro")
            CType(sender, TextBox).Text = ""
        Else
            ' Empty text raises error 13 here. The handler sets cantTemp to 0 and resumes at the
            ' next line, so an empty box with Min 1 is refused as out of range.
            cantTemp = CDbl(CType(sender, TextBox).Text)
            Controles = DatosControles(sender.name)
            ' The range applies only when Min or Max is nonzero. With both zero, any number
            ' passes.
            If Not Controles.Max = 0 Or Not Controles.Min = 0 Then
                If cantTemp < Controles.Min Or cantTemp > Controles.Max Then
                    If Controles.MultiSelect = "" Then
                        Titulo(1) = "El valor debe ser"
                        Titulo(2) = "mayor o igual que " & Controles.Min & " y menor o igual que " & Controles.Max
                        mensaje = Centrar_MsgBox(Titulo, 2)
                        MsgBox(mensaje, MsgBoxStyle.Critical, "Valor Incorrecto")
                    Else
                        ' A non-empty MultiSelect setting replaces the standard range text as the
                        ' message.
                        mensaje = Controles.MultiSelect
                        MsgBox(mensaje, MsgBoxStyle.Critical, "Valor Incorrecto")
                    End If
                    ' The focus goes back to the box once the focus change that left it has ended.
                    BeginInvoke(New Action(Of Control)(AddressOf Devolver_Foco), sender)
                    ' Leaves with verificando still True, so the Leave/LostFocus caused by the
                    ' message box returns at once.
                    Exit Sub
                End If
            End If
        End If
        ' Also reached after a non-numeric refusal, so that case does not send the focus back.
        verificando = False

        Exit Sub
L0:
        ' Errors 5 and 13 resume at the next statement. Any other error clears the guard, shows
        ' the number and description, and ends the check.
        Select Case Err.Number
            Case 5
                resultadoControl = False
                Resume Next
            Case 13
                cantTemp = 0
                Resume Next
            Case Else
                verificando = False
                Titulo(1) = "Verifica Cantidades Texto"
                Titulo(2) = Err.Number & ": " & Err.Description
                mensaje = Centrar_MsgBox(Titulo, 2)
                Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Select

    End Sub

    ''' <summary>
    ''' Blocks a keystroke when the current text with the new character appended cannot convert to
    ''' Double. For example, "12" plus "a" fails, so the key is dropped. Backspace (code 8) is
    ''' always let through. The character is tested at the end of the text, whatever the caret
    ''' position.
    ''' </summary>
    Public Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        On Error GoTo L0
        Dim T As Double

        T = CDbl(CType(sender, TextBox).Text & e.KeyChar)
        Exit Sub
L0:

        If Asc(e.KeyChar) <> 8 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Runs only when the form has a workbook linked and the control's SalidaXLS names a target.
    ''' Obtener_Hoja_y_Celda splits that target into sheet and cell. Empty text is not written. Each
    ''' write saves the workbook, and write or save errors are ignored. ItControles is a shared
    ''' field and is overwritten here.
    ''' </summary>
    Private Sub ActualizaSalidaExcelTextbox(texto As TextBox)

        If Not tieneExcelAsociado Then Exit Sub

        ItControles = DatosControles(texto.Name)
        Dim Hoja As String
        Dim Celda As String
        If Not ItControles.SalidaXLS = "" Then

            Obtener_Hoja_y_Celda(ItControles.SalidaXLS, Hoja, Celda)

            Dim xValor = "" & CType(texto, TextBox).Text
            If xValor & "" <> "" Then
                Try
                    Call utilsXls.SetCell(Hoja, Celda, xValor)
                    Call utilsXls.SaveXls()
                Catch
                End Try
            End If
        End If

    End Sub


    ''' <summary>
    ''' Disables the toolbar only when the program is protected and VerificaLicenciamiento(1, 2)
    ''' returns False.
    ''' </summary>
    Private Sub VisibilidadSegunProtecion()

        If Not isProtected Then Exit Sub
        If VerificaLicenciamiento(1, 2) Then Exit Sub

        DeshabilitaBotones()

    End Sub

    Private Sub DeshabilitaBotones()

        btnGenerar.Enabled = False
        BtnNumGen.Enabled = False
        BtnExcelAsociado.Enabled = False
        BtnCad.Enabled = False
        btnActualizarPrecios.Enabled = False
        btnImportarConceptos.Enabled = False
        btnRecalcular.Enabled = False


        btnDesglose.Enabled = False
        BtnAnterior.Enabled = False
        BtnSiguiente.Enabled = False
        btnVistaPrevia.Enabled = False
        btnImprimir.Enabled = False
        btnExportar.Enabled = False
        btnInsertarMismoNivel.Enabled = False
        btnInsertarSiguienteNivel.Enabled = False
        btnSonido.Enabled = False


        btnVerPagina.Enabled = False
        btnObra.Enabled = False
        btnPrecios.Enabled = False
        BtnPtj.Enabled = False
        ValoresDefault.Enabled = False
        LeerValores.Enabled = False
        GuardarValores.Enabled = False

    End Sub

    ''' <summary>
    ''' The collection is cleared first, so it stays empty when the condition below is false. The
    ''' connection object is created before the test so that Dispose runs in either case.
    ''' </summary>
    Private Sub CargaColeccionInicial()
        Dim Sql As String
        Dim c As OleDb.OleDbConnection = New OleDb.OleDbConnection
        ' Loads only in full mode and for OPUS's obra (a project's item has its own folder); the budget table is
        ' the work name with "P" appended.
        coleccionInicial.Clear()
        If Ejecucion_full And Not Proyecto Then
            Fox_Conexion_Nueva(Recibido_Directorio, c, Estado)
            Sql = "select * from `" & Recibido_Obra & "P`"
            ' Fills ObraP from the budget table. Cargar_Coleccion_Inicial then builds the
            ' collection from ObraP.
            LLenar_DataSet(DsObra, TablaP, Sql, c, ObraP, False)

            Sql = "select * from `" & TablaF & "` "
            Cargar_Coleccion_Inicial(coleccionInicial, ObraP)
        End If
        c.Dispose()
    End Sub

    ''' <summary>
    ''' Reads every non-empty NOMBRE from GENIOP in the matrices database and passes the names to
    ''' PreciosWeb. The connection is closed before the web call. With no rows, ReDim to -1 gives an
    ''' empty array.
    ''' </summary>
    Private Sub ActualizaPreciosWeb()
        Dim sqlString As String
        Dim sqlConnect As SqlCeConnection
        Dim dtServidor As New DataTable
        Dim dsServidor As New DataSet
        Dim dtConceptos As New DataTable
        Dim nombre() As String
        Dim nombreTabla As String = DirectorioMatrices & "\" & sqlFileName

        sqlString = "SELECT NOMBRE FROM GENIOP WHERE NOMBRE <> ''"
        Call SqlConexionNueva(nombreTabla, sqlConnect)
        SqlLLenarDataSet(dsServidor, "GenioP", sqlString, sqlConnect, dtServidor, False)
        ReDim nombre(dtServidor.Rows.Count - 1)
        Dim i As Integer
        For i = 0 To dtServidor.Rows.Count - 1

            nombre(i) = CStr(dtServidor.Rows(i)("Nombre"))

        Next
        Call SqlCerrarConexion(sqlConnect)
        PreciosWeb.ActualizaPreciosWeb(nombre)

    End Sub
    ''' <summary>
    ''' Prices the summary tree against the dBase tables in the SUB folder under the matrices
    ''' directory, using "MSC" as the table prefix.
    ''' </summary>
    Private Sub ActualizaPreciosWebEnsamblados()

        Dim directorio As String = IO.Path.Combine(DirectorioMatrices, "SUB")
        Dim conexion As OleDb.OleDbConnection
        Call Fox_Conexion_Nueva(directorio, conexion)
        PreciosArbolResumen(arbolHP, "MSC", conexion)
        conexion.Dispose()

    End Sub

    Private Sub PreciosArbolResumen(arbol As DevExpress.XtraTreeList.TreeList, obra As String, conexion As OleDb.OleDbConnection)

        ' The bar's maximum is the count of every node at any depth. Each visited node adds one,
        ' so the bar ends full.
        muestraAvance.Progreso.Properties.Maximum = ContarNodos(arbol.Nodes)
        muestraAvance.CI.Text = "Actualizando precios..."
        muestraAvance.Text = "SynoTro"
        muestraAvance.Progreso.Text = 0
        muestraAvance.Show()
        muestraAvance.BringToFront()
        Dim n As DevExpress.XtraTreeList.Nodes.TreeListNode
        For Each n In arbol.Nodes
            Call RecorrerNodosArbolResumen(n, obra, conexion)
        Next
        muestraAvance.Hide()

    End Sub

    ''' <summary>
    ''' Counts nodes at all depths. A level of 2 nodes, the first with 3 children, gives 2 + 3 = 5.
    ''' </summary>
    Private Function ContarNodos(nodos As DevExpress.XtraTreeList.Nodes.TreeListNodes) As Integer
        Dim total As Integer = nodos.Count
        For Each n As DevExpress.XtraTreeList.Nodes.TreeListNode In nodos
            total += ContarNodos(n.Nodes)
        Next
        Return total
    End Function

    Private Sub RecorrerNodosArbolResumen(nodo As DevExpress.XtraTreeList.Nodes.TreeListNode, obra As String, conexion As OleDb.OleDbConnection)

        muestraAvance.BringToFront()
        muestraAvance.Progreso.Increment(1)
        ' Refresh repaints the progress window, because the walk runs on the UI thread without
        ' yielding.
        muestraAvance.Refresh()


        ' Matrix nodes refresh the resources of their own subsidiary, the table "MSC" plus the node
        ' Id plus "P" (Id 15 gives "MSC15P"); other nodes are priced only when they are leaves.
        ' Children are walked in both cases.
        If nodo.Item("EsMatriz") & "" = "1" Then
            Call ActualizaPreciosSubsidarios("MSC" & nodo.Item("Id") & "P", conexion)
        Else

            If nodo.Nodes.Count = 0 Then
                Call ActualizaPrecioRecurso(nodo.Item("Nombre") & "", "MSC" & nodo.Item("Id") & "", conexion)
            End If

        End If

        Dim n As DevExpress.XtraTreeList.Nodes.TreeListNode
        For Each n In nodo.Nodes
            Call RecorrerNodosArbolResumen(n, obra, conexion)
        Next

    End Sub

    ''' <summary>
    ''' Updates the prices in one subsidiary table. It skips the table when its .dbf file is absent
    ''' from the connection's DataSource folder or holds no named rows. Returned row columns are
    ''' read as 0 name, 1 description, 2 price.
    ''' </summary>
    Private Sub ActualizaPreciosSubsidarios(tabla As String, conexion As OleDb.OleDbConnection)

        Dim sqlString As String
        Dim dtServidor As New DataTable
        Dim dsServidor As New DataSet
        Dim dtConceptos As New DataTable
        Dim nombre() As String
        Dim i As Integer

        If Not File.Exists(IO.Path.Combine(conexion.DataSource, tabla & ".dbf")) Then
            Exit Sub
        End If
        sqlString = String.Format("SELECT NOMBRE FROM '{0}' WHERE NOMBRE <> ''", tabla)
        LLenar_DataSet(dsServidor, "GenioP", sqlString, conexion, dtServidor, False)
        If dtServidor.Rows.Count = 0 Then
            Exit Sub
        Else
            ReDim nombre(dtServidor.Rows.Count - 1)
            For i = 0 To dtServidor.Rows.Count - 1
                nombre(i) = CStr(dtServidor.Rows(i)("Nombre"))
            Next
        End If

        If nombre.GetUpperBound(0) = 0 Then

        End If

        Dim precios As DataTable = PreciosWeb.ObtenerPreciosWeb(nombre)
        ' Nothing from the web service means no rows are changed.
        If IsNothing(precios) Then Exit Sub
        For Each r As DataRow In precios.Rows
            ActualizaSubsidiariaP(conexion, tabla, CStr(r(0)), CDbl(r(2)), CStr(r(1)))
        Next

    End Sub

    Private Sub ActualizaPrecioRecurso(nombre As String, tabla As String, conexion As OleDb.OleDbConnection)

    End Sub

    ''' <summary>
    ''' OleDb binds ? placeholders by position, so the parameters must be added in the order price,
    ''' description, name. Every row with that NOMBRE is updated. Nothing texts become empty
    ''' strings.
    ''' </summary>
    Private Sub ActualizaSubsidiariaP(conexion As OleDb.OleDbConnection, tabla As String, nombre As String, precio As Double, descripcion As String)

        Dim sqlString As String
        Dim sqlCmd = New OleDb.OleDbCommand

        sqlString = String.Format("UPDATE '{0}' SET PRECIO = ?, DESCRIPCIO = ?  WHERE NOMBRE = ? ", tabla)
        sqlCmd.CommandText = sqlString
        sqlCmd.Parameters.AddWithValue("?", precio)
        sqlCmd.Parameters.AddWithValue("?", If(descripcion, ""))
        sqlCmd.Parameters.AddWithValue("?", If(nombre, ""))
        sqlCmd.Connection = conexion
        sqlCmd.ExecuteNonQuery()
        sqlCmd.Dispose()

    End Sub

    ''' <summary>
    ''' Shows or hides the generator columns of arbolHP to match the button's checked state.
    ''' </summary>
    Private Sub btnGenreadores_CheckedChanged(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnGenreadores.CheckedChanged
        Call HP.MuestraColumnasGeneradoras(arbolHP, btnGenreadores.Checked)
    End Sub

    Private Sub btnAbrirCadPredeterminado_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnAbrirCadPredeterminado.ItemClick
        ' Opens the drawing file through the shell, so it goes to the program associated with its
        ' extension.
        System.Diagnostics.Process.Start((rutaPlano))
    End Sub


    Private Sub btnAbrirOpusCad_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnAbrirOpusCad.ItemClick
        Call AbrirOPUSCAD()
    End Sub

    ''' <summary>
    ''' Opens OPUS CAD (014) in its own window, beside the template in use, as the host of its events for the obra OPUS
    ''' started SynoTro with: Datos de obra shows the obra's budget in its OPUS panel; OPUS (cmdOPUS) writes the quantity
    ''' cell of each concept's sheet (named "ID &lt;pre_iduni&gt; - &lt;clave&gt;" by the panel) into the obra's budget;
    ''' Restablecer opens the program's base sheet in place of the open workbook.
    ''' </summary>
    Private Sub AbrirOPUSCAD()
        Dim opusCad As New Global.OPUSCAD.Form2
        Dim control As Global.OPUSCAD.OPUSCad = opusCad.OpusCad1
        AddHandler control.AgregarDatosOpus, Sub() control.CargaOPUS(Recibido_Obra, Recibido_Directorio, Recibido_Obra & "1")
        AddHandler control.ActualizaHPEvent,
            Sub()
                Dim hoja As Global.OPUSCAD.SpreadSheet = control.ObtenerControl()
                ' The quantity cell address comes from Config.Ini, section CELDAS, key CANTIDADES.
                ' The same cell is read on every sheet.
                Dim celda As String = New INIFile(Application.StartupPath & "\Config.Ini").GetString("CELDAS", "CANTIDADES", "")
                Dim cn As OleDb.OleDbConnection = Nothing
                Dim hojas As Integer
                Fox_Conexion_Nueva(Recibido_Directorio, cn)
                hoja.obtenerNoHojas(hojas)
                For i As Integer = 0 To hojas - 1
                    Dim nombre As String = "", cantidad As String = ""
                    hoja.ObtenerNombreHoja(i, nombre)
                    ' Only sheets whose names begin with "ID " carry a concept. All others are
                    ' skipped.
                    If Not nombre.StartsWith("ID ") Then Continue For
                    hoja.ObtenerValorCelda(nombre, celda, cantidad)
                    Dim cmd As New OleDb.OleDbCommand("UPDATE '" & Recibido_Obra & "1' SET PRE_VOL = ? WHERE PRE_IDUNI = ?", cn)
                    ' Val reads the leading number with a period as the decimal separator, so text
                    ' that is not a number stores 0.
                    cmd.Parameters.AddWithValue("?", Val(cantidad))
                    ' Takes the text between "ID " and the first hyphen: "ID 27 - X" gives "27 ",
                    ' and CInt turns it into 27.
                    cmd.Parameters.AddWithValue("?", CInt(nombre.Substring(3, nombre.IndexOf("-") - 3)))
                    cmd.ExecuteNonQuery()
                Next
                Conexion_Cerrar(cn)
            End Sub
        AddHandler control.RestablecerExcel, Sub() control.AbrirExcel(Application.StartupPath & "\SoldaTia.xls")
        opusCad.Show()
    End Sub

    Private Sub ReplicaToolBar_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        Try
            ' Hides any tooltip when the pointer moves over the form. Errors are ignored.
            ToolTipController1.HideHint()
        Catch ex As Exception

        End Try

    End Sub
    Public Sub Control_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove

        Try
            ToolTipController1.HideHint()
        Catch ex As Exception

        End Try

    End Sub

    Private Sub DockPanelDescripcion_DockChanged(sender As Object, e As EventArgs) Handles DockPanelDescripcion.DockChanged
        ' controlAnchor is the assembly's tab control; an assembly without one has nothing to anchor.
        If Not Ensamblado OrElse IsNothing(controlAnchor) Then Exit Sub
        ' While the description panel shows, the control keeps only its top-left anchor. When the
        ' panel is hidden, anchoring on all four sides lets it stretch with the form.
        If DockPanelDescripcion.Visibility = DevExpress.XtraBars.Docking.DockVisibility.Visible Then
            controlAnchor.Anchor = CType(AnchorStyles.Top Or AnchorStyles.Left, AnchorStyles)

        Else
            controlAnchor.Anchor = CType(AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right, AnchorStyles)
        End If
    End Sub

    Private Sub btnInsertarMismoNivel_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnInsertarMismoNivel.ItemClick
        ' Adds a node at the level of the selected node in arbolHP. The next handler adds it one
        ' level below instead.
        Call HP.InsertarNodoHermano(arbolHP)
    End Sub

    Private Sub btnInsertarSiguienteNivel_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnInsertarSiguienteNivel.ItemClick
        Call HP.InsertarNodoHijo(arbolHP)

    End Sub


End Class
