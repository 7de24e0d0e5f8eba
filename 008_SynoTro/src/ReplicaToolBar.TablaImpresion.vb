' Turns the arbolHP tree list into a flat DataTable for printing and fills a summary data source
' from ".sub" files, one for each enabled button control. RecorreTablaImpresion walks the tree
' depth-first and shows progress in CI, adding each node's row and, when imprimirAnalisis is set,
' its breakdown rows. A ".sub" file holds five text lines; CreaArchivoSub writes them from shared
' fields and InsertaSubsidiariaEnResumen reads them back. Other handlers check or clear whole
' TreeView hierarchies, read an optional GenDesc.txt, and restore control values from a SQL CE
' table chosen by the ini flag.
Imports DevExpress.Utils.Extensions
Imports DevExpress.XtraEditors
Imports DevExpress.XtraPrinting.Native
Imports System.ComponentModel
Imports System.IO
Imports System.Data
Imports System.Data.SqlServerCe
Imports System.Math

Imports DevExpress.XtraBars
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes

Partial Public Class ReplicaToolBar
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Depth-first walk: the node's own row goes first, then its analysis rows, then each child in
    ''' order, so the table keeps tree order. The progress maximum is the total row count of
    ''' arbolHP's data source, and only the children in each loop move the bar. Each nested call
    ''' ends with CI.Hide, which is why the window is shown again after it returns.
    ''' </summary>
    Private Sub RecorreTablaImpresion(nodo As TreeListNode, ByRef tabla As DataTable)
        CI.Progreso.Properties.Minimum = 0
        CI.Progreso.Properties.Maximum = DirectCast(arbolHP.DataSource, DataTable).Rows.Count
        CI.Text = "SynoTro"
        CI.CI.Text = "Generando reporte...."
        CI.Show()
        ' When Ensamblado is false, imprimirAnalisis keeps whatever value it already had.
        If Ensamblado Then
            imprimirAnalisis = btnIncluirAnalisis.Checked
        End If
        InsertaFilaEnTablaImpresion(nodo, tabla)
        If imprimirAnalisis Then
            InsertaAnalisisEnTablaImpresion(tabla, nodo)
        End If

        For Each hijo As TreeListNode In nodo.Nodes
            ' A failure while updating the progress window is swallowed, so the report build
            ' carries on.
            Try
                CI.Progreso.Increment(1)
                CI.Refresh()
            Catch ex As Exception
            End Try
            ' A child with children is handled by the recursive call, which inserts that child's
            ' own row first. A leaf is inserted here. Either way each node appears once, followed
            ' by its analysis.
            If hijo.Nodes.Count > 0 Then
                RecorreTablaImpresion(hijo, tabla)
                CI.Show()
            Else
                InsertaFilaEnTablaImpresion(hijo, tabla)
                If imprimirAnalisis Then
                    InsertaAnalisisEnTablaImpresion(tabla, hijo)
                End If
            End If
        Next
        CI.Hide()
    End Sub
    ''' <summary>
    ''' Copies by position: tree column ic goes to table column ic. The table's first
    ''' arbolHP.Columns.Count columns must therefore match the tree's column order, and the table
    ''' needs at least that many columns.
    ''' </summary>
    Private Sub InsertaFilaEnTablaImpresion(ByVal nodo As TreeListNode, ByRef tabla As DataTable)
        Dim fila As DataRow
        Dim ic As Integer

        fila = tabla.NewRow
        For ic = 0 To arbolHP.Columns.Count - 1
            fila.Item(ic) = nodo.Item(ic)
        Next
        tabla.Rows.Add(fila)
    End Sub
    ''' <summary>
    ''' Picks the matrix to break down. A node whose EsMatriz is "1" uses NombreSubsidiario followed
    ''' by its Id, under DirectorioMatrices\SUB. Any other node uses its own Matriz and PathMatriz
    ''' fields. An empty matrix name adds nothing. Any error is shown in a message box, and rows
    ''' already added stay in the table.
    ''' </summary>
    Private Sub InsertaAnalisisEnTablaImpresion(ByRef tabla As DataTable, nodo As TreeListNode)
        Try
            Dim Matriz As String
            Dim Path As String
            ' Appending "" turns a null or DBNull field into an empty string, so the comparison
            ' does not throw.
            If nodo.Item("EsMatriz") & "" = "1" Then
                Matriz = NombreSubsidiario & nodo.Item("Id") & ""
                Path = DirectorioMatrices & "\SUB"
            Else
                Matriz = nodo.Item("Matriz") & ""
                Path = nodo.Item("PathMatriz") & ""
            End If
            If Matriz = "" Then Exit Sub
            Dim Nombre As String
            Nombre = nodo.Item("Nombre") & ""
            Dim DTLocal As DataTable = New DataTable()
            'Arma Desglose
            HP.ArmaDesglose(Matriz, Path, Nombre, DTLocal)
            Dim j As Integer
            For j = 0 To DTLocal.Rows.Count - 1
                ' Breakdown rows are placed one level below their node: a node at Nivel 2 gets
                ' rows at Nivel 3.
                InsertaFilaDesgloseEnTablaImpresion(tabla, DTLocal.Rows(j), nodo.Item("Nivel") + 1)
            Next

        Catch ex As Exception
            Titulo(1) = "InsertaAnalisisEnTablaImpresion"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
        End Try
    End Sub
    ''' <summary>
    ''' Maps the breakdown's columns (Componente, Descripcio and the rest) onto the print columns
    ''' and blanks the tree-only fields, with Tipo set to "0". Largo, Alto, Ancho and Piezas are
    ''' left unset. The table must have the columns built by CreaTablaImpresion.
    ''' </summary>
    Private Sub InsertaFilaDesgloseEnTablaImpresion(ByRef tabla As DataTable, fila As DataRow, nivel As Integer)
        Try
            Dim FilaImpresion As DataRow = tabla.NewRow
            FilaImpresion("Nombre") = fila("Componente") & ""
            FilaImpresion("Descripcion") = fila("Descripcio") & ""
            FilaImpresion("Unidad") = fila("Unidad") & ""
            FilaImpresion("Cantidad") = fila("Cantidad") & ""
            FilaImpresion("Precio") = fila("Precio") & ""
            FilaImpresion("Total") = fila("Total") & ""
            FilaImpresion("Matriz") = ""
            FilaImpresion("Formula") = ""
            FilaImpresion("PathMatriz") = ""
            FilaImpresion("Id") = ""
            FilaImpresion("IdPadre") = ""
            FilaImpresion("EsMatriz") = ""
            FilaImpresion("Tipo") = "0"
            FilaImpresion("Nivel") = nivel
            FilaImpresion("Posicion") = ""
            tabla.Rows.Add(FilaImpresion)
        Catch ex As Exception
            Titulo(1) = "InsertaFilaDesgloseEnTablaImpresion"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, vbCritical, "ERROR INESPERADO")
        End Try
    End Sub
    ''' <summary>
    ''' Builds 19 columns in a fixed order. The order matters because InsertaFilaEnTablaImpresion
    ''' copies tree values by position. No DataType is set, so every column holds strings and
    ''' numbers are stored as text.
    ''' </summary>
    Private Function CreaTablaImpresion() As DataTable
        Dim tabla As DataTable = New DataTable
        'Crea Columnas necesarias para desglose 
        Dim Columna As New DataColumn()
        Dim Columna2 As New DataColumn()
        Dim Columna3 As New DataColumn()
        Dim Columna4 As New DataColumn()
        Dim Columna5 As New DataColumn()
        Dim Columna6 As New DataColumn()
        Dim Columna7 As New DataColumn()
        Dim Columna8 As New DataColumn()
        Dim Columna9 As New DataColumn()
        Dim Columna10 As New DataColumn()
        Dim Columna11 As New DataColumn()
        Dim Columna12 As New DataColumn()
        Dim Columna13 As New DataColumn()
        Dim Columna14 As New DataColumn()
        Dim Columna15 As New DataColumn()
        Dim Columna16 As New DataColumn()
        Dim Columna17 As New DataColumn()
        Dim Columna18 As New DataColumn()
        Dim Columna19 As New DataColumn()
        'Crear Columnas como Treelist
        CrearColumna(Columna, "Nombre", "Nombre", "Clave", 0)
        CrearColumna(Columna2, "Descripcion", "Descripcion", "Descripción", 1)
        CrearColumna(Columna3, "Unidad", "Unidad", "Unidad", 2)
        CrearColumna(Columna4, "Cantidad", "Cantidad", "Cantidad", 3)
        CrearColumna(Columna5, "Precio", "Precio", "Precio", 4)
        CrearColumna(Columna6, "Total", "Total", "Total", 5)
        CrearColumna(Columna7, "Matriz", "Matriz", "Matriz", 6)
        CrearColumna(Columna8, "Formula", "Formula", "Fórmula", 7)
        CrearColumna(Columna9, "PathMatriz", "PathMatriz", "PathMatriz", -1)
        CrearColumna(Columna10, "Id", "Id", "ID", 1)
        CrearColumna(Columna11, "IdPadre", "IdPadre", "ID Padre", -1)
        CrearColumna(Columna12, "EsMatriz", "EsMatriz", "Es Matriz", -1)
        CrearColumna(Columna13, "Tipo", "Tipo", "Tipo", -1)
        CrearColumna(Columna14, "Nivel", "Nivel", "Nivel", -1)
        CrearColumna(Columna15, "Posicion", "Posicion", "Posición", -1)
        CrearColumna(Columna16, "colLargo", "Largo", "Largo", -1)
        CrearColumna(Columna17, "colAlto", "Alto", "Alto", -1)
        CrearColumna(Columna18, "colAncho", "Ancho", "Ancho", -1)
        CrearColumna(Columna19, "colPiezas", "Piezas", "Piezas", -1)
        tabla.Columns.Add(Columna)
        tabla.Columns.Add(Columna2)
        tabla.Columns.Add(Columna3)
        tabla.Columns.Add(Columna4)
        tabla.Columns.Add(Columna5)
        tabla.Columns.Add(Columna6)
        tabla.Columns.Add(Columna7)
        tabla.Columns.Add(Columna8)
        tabla.Columns.Add(Columna9)
        tabla.Columns.Add(Columna10)
        tabla.Columns.Add(Columna11)
        tabla.Columns.Add(Columna12)
        tabla.Columns.Add(Columna13)
        tabla.Columns.Add(Columna14)
        tabla.Columns.Add(Columna15)
        tabla.Columns.Add(Columna16)
        tabla.Columns.Add(Columna17)
        tabla.Columns.Add(Columna18)
        tabla.Columns.Add(Columna19)
        Return tabla
    End Function
    ''' <summary>
    ''' Only ColumnName and Caption are applied, so the Nombre column shows the caption "Clave".
    ''' </summary>
    Private Sub CrearColumna(ByRef columna As DataColumn, nombre As String, fieldName As String, caption As String, visibleIndex As Integer)
        columna.ColumnName = nombre
        columna.Caption = caption
    End Sub

    Private Sub btnDesglose_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnDesglose.ItemClick
        HP.Desglosar(arbolHP)
    End Sub

    ''' <summary>
    ''' None of these three handlers has a Handles clause. Each passes the work to HP with arbolHP,
    ''' except CerrarDesglose, which takes no arguments.
    ''' </summary>
    Sub SubirEnDesglose(sender As Object, e As EventArgs)
        HP.SubirEnDesglose(arbolHP)
    End Sub
    Sub BajarEnDesglose(sender As Object, e As EventArgs)
        HP.BajarEnDesglose(arbolHP)

    End Sub
    Sub CerrarDesglose(sender As Object, e As EventArgs)
        HP.CerrarDesglose()

    End Sub

    ''' <summary>
    ''' Recursive over nested containers. An enabled control tagged "Button" adds one summary row,
    ''' using its NombreUser from DatosControles as the file name. Controls tagged GroupBox,
    ''' TabControl or TabPage are searched in turn, and any other tag is ignored.
    ''' </summary>
    Public Sub CompletaDataSourceResumen(control As Control, ByRef dataSource As DataTable)
        Dim ctrl As Control
        Dim Texto As String
        For Each ctrl In control.Controls
            If ctrl.Tag = "Button" And ctrl.Enabled Then
                ItControles = DatosControles(ctrl.Name)
                Texto = ItControles.NombreUser
                InsertaSubsidiariaEnResumen(dataSource, Texto, ctrl)
            ElseIf ctrl.Tag = "GroupBox" Or ctrl.Tag = "TabControl" Or ctrl.Tag = "TabPage" Then
                CompletaDataSourceResumen(ctrl, dataSource)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Reads DirectorioMatrices\&lt;name&gt;.sub as five lines: name, description, unit, price,
    ''' quantity. No file means no row. Total starts as the price. An empty quantity line becomes
    ''' "1".
    ''' </summary>
    Private Sub InsertaSubsidiariaEnResumen(datasource As DataTable, nombreSub As String, control As Control)
        Dim PathSub As String
        PathSub = DirectorioMatrices & "\" & nombreSub & ".sub"

        If Not File.Exists(PathSub) Then
            Exit Sub
        End If

        Dim MatSub As Stream = File.OpenRead(PathSub)
        Dim MatSubReader As New StreamReader(MatSub)

        Dim NombreSubSidiario As String
        Dim NuevaDescripcion As String
        Dim Unidad As String
        Dim Precio As String
        Dim Cantidad As String
        Dim Total As Double

        Try
            NombreSubSidiario = MatSubReader.ReadLine
            NuevaDescripcion = MatSubReader.ReadLine
            Unidad = MatSubReader.ReadLine
            Precio = MatSubReader.ReadLine
            Cantidad = MatSubReader.ReadLine
            Total = CDbl(Precio)
            If Cantidad = "" Then Cantidad = 1

            ' A formula in the control's AccessibleDescription replaces the quantity and scales
            ' the total. For example, a formula that evaluates to 4 with price 12.5 gives a total
            ' of 50.
            If control.AccessibleDescription & "" <> "" Then
                Cantidad = Evaluar_Formula(control.AccessibleDescription & "")
                Total = CDbl(Cantidad) * CDbl(Precio)
            End If
        Finally
            MatSubReader.Close()
            MatSub.Close()
        End Try

        Dim FilaDiseno As DataRow = datasource.NewRow()
        FilaDiseno("Nombre") = NombreSubSidiario
        FilaDiseno("Descripcion") = NuevaDescripcion
        ' Descripcio gets the same text as Descripcion, because the data source has both columns.
        FilaDiseno("Descripcio") = FilaDiseno("Descripcion")
        FilaDiseno("Unidad") = Unidad
        FilaDiseno("Precio") = Precio
        FilaDiseno("Total") = Total
        FilaDiseno("Cantidad") = Cantidad
        ' Every summary row is marked visible with Prefijo 3, labelled "Matriz".
        FilaDiseno("Visible") = 1
        FilaDiseno("Prefijo") = 3
        FilaDiseno("PrefijoStr") = "Matriz"
        datasource.Rows.Add(FilaDiseno)
    End Sub
    ''' <summary>
    ''' Writes the five-line layout that InsertaSubsidiariaEnResumen reads back. The fourth line,
    ''' read there as the price, is totalSubsidiaria. MatSubWriter and MatSub must already be open,
    ''' and both are closed here, so each opened pair serves one write. Errors only show a message
    ''' box.
    ''' </summary>
    Private Sub CreaArchivoSub()
        Try
            MatSubWriter.WriteLine(NombreSubsidiario)
            MatSubWriter.WriteLine(NuevaDescripcion)
            MatSubWriter.WriteLine(Unidad)
            MatSubWriter.WriteLine(totalSubsidiaria)
            MatSubWriter.WriteLine(cantidadSub)
            MatSubWriter.Close()
            MatSub.Close()
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Stores the result in the shared cantidadSub, which CreaArchivoSub writes as the fifth line.
    ''' </summary>
    Private Sub ResuelveCantidadSubsidiaria(formula As String)
        cantidadSub = Evaluar_Formula(formula)
    End Sub
    ''' <summary>
    ''' GenDesc.txt is looked for next to the executable. If it is missing, desdeOpus is set to
    ''' False. If it is present, its first three lines fill the key, option and description fields
    ''' and desdeOpus is left as it was. The text is read with the system's default ANSI code page.
    ''' </summary>
    Private Sub DeterminaTipoLlamadaYValores()
        Dim pathGenDesc As String
        pathGenDesc = Application.StartupPath & "\GenDesc.txt"
        If Not File.Exists(pathGenDesc) Then
            desdeOpus = False
            Exit Sub
        End If
        Dim fichero As TextReader = New StreamReader(pathGenDesc, System.Text.Encoding.Default)
        claveGenDesc = fichero.ReadLine
        opcionGenDesc = fichero.ReadLine
        descripcionGenDesc = fichero.ReadLine
        fichero.Close()
    End Sub


    'Eventos treeview
    Private Sub SeleccionarTodoTree_ItemClick(sender As Object, e As ItemClickEventArgs) Handles SeleccionarTodoTree.ItemClick
        ' Starts at the top-level nodes of treeActual, and the helper descends through every
        ' level.
        SeleccionaEnTree(treeActual.Nodes)
    End Sub
    Private Sub EliminarSeleccionTree_ItemClick(sender As Object, e As ItemClickEventArgs) Handles EliminarSeleccionTree.ItemClick
        EliminarSeleccionEnTree(treeActual.Nodes)
    End Sub


    ''' <summary>
    ''' Recursive, so every node at every depth is checked. Each change can raise the TreeView's
    ''' check events.
    ''' </summary>
    Private Sub SeleccionaEnTree(nodos As TreeNodeCollection)
        For Each nodo As TreeNode In nodos
            nodo.Checked = True
            SeleccionaEnTree(nodo.Nodes)
        Next
    End Sub
    Private Sub EliminarSeleccionEnTree(nodos As TreeNodeCollection)
        For Each nodo As TreeNode In nodos
            nodo.Checked = False
            EliminarSeleccionEnTree(nodo.Nodes)
        Next
    End Sub

    ''' <summary>
    ''' Restores saved values into the controls of Contenedor, recursing into containers. ini picks
    ''' VALORESINI; otherwise VALORESDEFAULT is used. The progress maximum is the direct child count
    ''' and is reset by each nested call. An error jumps to this call's handler. That ends this
    ''' container's loop, but after a nested call the outer one goes on with its remaining controls.
    ''' </summary>
    Private Sub SqlObtenerUltimosValores(conexion As SqlCeConnection, Contenedor As Control, ini As Boolean)
        On Error GoTo ErrorHandler
        Dim ctrl As Control
        Dim ItControles As New DatosControlesItems
        Dim Texto As String
        muestraAvance.Progreso.Text = 0
        muestraAvance.Progreso.Properties.Minimum = 0
        muestraAvance.Progreso.Properties.Maximum = Contenedor.Controls.Count
        muestraAvance.CI.Text = "Cargando ultimos valores..."
        For Each ctrl In Contenedor.Controls
            muestraAvance.Progreso.Increment(1)
            Application.DoEvents()
            Select Case ctrl.Tag
                Case "GroupBox", "TabControl", "TabPage"
                    SqlObtenerUltimosValores(conexion, ctrl, ini)
                Case "TextBox", "Texto"
                    Texto = ObtenerValor(ctrl.Name, conexion, ini)
                    ' An empty result means no saved value or a failed query, and the control is
                    ' left unchanged.
                    If Texto <> "" Then
                        ctrl.Text = Texto
                    End If
                Case "Tree"
                    Texto = ObtenerValor(ctrl.Name, conexion, ini)
                    If Texto <> "" Then
                        Dim NodoXSeleccionado As New TreeNode
                        ' Finds the tree node whose stored text matches, selects it, shows its
                        ' text, keeps it in XIni and loads its image. If no node is found, only
                        ' the selection is cleared.
                        NodoXSeleccionado = CType(ctrl, Tree).Recuperar_Nodo(Texto)
                        CType(ctrl, Tree).TreeView1.SelectedNode = NodoXSeleccionado
                        If Not CType(ctrl, Tree).TreeView1.SelectedNode Is Nothing Then
                            CType(ctrl, Tree).popupContainerEdit1.Text = CType(ctrl, Tree).TreeView1.SelectedNode.Text
                            XIni = CType(ctrl, Tree).TreeView1.SelectedNode()
                            Cargar_Imagen_Tree(CType(ctrl, Tree))
                        End If
                    End If
                Case "ComboBox"
                    Texto = ObtenerValor(ctrl.Name, conexion, ini)
                    ItControles = DatosControles(ctrl.Name)
                    'Si el control tiene valores multiples
                    If ItControles.MultiSelect <> "True" Then
                        If CType(ctrl, ComboBox).Items.Count > 0 Then
                            If Texto <> "" Then
                                CType(ctrl, ComboBox).SelectedIndex = Texto
                            Else
                                CType(ctrl, ComboBox).SelectedIndex = 0
                            End If
                        End If
                    Else
                        ' Multi-select values are comma-separated indices of the matching
                        ' CheckedListBox. Each index is checked when its comma is reached, so
                        ' "0,2," checks items 0 and 2, while in "0,2" only 0 is checked.
                        Dim cl As CheckedListBox
                        cl = Busca_Check_List(ctrl.Name)
                        Dim i As Integer = 1
                        Dim Caracter As String = ""
                        Dim Valor As String = ""
                        If Not IsNothing(Texto) Then
                            Do While i <= Texto.Length
                                Caracter = Mid(Texto, i, 1)
                                If Caracter <> "," Then
                                    Valor = Valor & Caracter
                                Else
                                    cl.SetItemChecked(Valor, True)
                                    Valor = ""
                                End If
                                i = i + 1
                            Loop
                            Dim iA As Integer
                            For iA = 0 To cl.Items.Count - 1
                                If cl.GetItemChecked(iA) Then
                                    Texto = Texto & iA & ","
                                End If
                            Next
                        End If
                    End If
                Case "Check"
                    Texto = ObtenerValor(ctrl.Name, conexion, ini)
                    If Texto <> "" Then
                        ' The stored text is converted to Boolean, so "True", "False" or a number
                        ' work, and other text raises an error.
                        CType(ctrl, CheckBox).Checked = Texto
                    End If
                Case "Radio"
                    Texto = ObtenerValor(ctrl.Name, conexion, ini)
                    If Texto <> "" Then
                        CType(ctrl, RadioButton).Checked = Texto
                    End If
            End Select
        Next
        Exit Sub
ErrorHandler:
        MsgBox("Obtener Ultimos Valores" & vbCr & Err.Number & "   " & Err.Description, vbCritical, "ERROR INSEPERADO")
    End Sub
    ''' <summary>
    ''' Parameterized lookup; a Nothing name is sent as "". Returns the first row's VALOR, or ""
    ''' when there is no row, the value is null, or the query fails, because errors are swallowed.
    ''' The command is disposed once the reader is open, and the reader is closed in Finally.
    ''' </summary>
    Private Function ObtenerValor(controlName As String, conexion As SqlCeConnection, ini As Boolean) As String
        Dim Reader As SqlCeDataReader = Nothing
        Dim comando As SqlCeCommand
        Dim TextoSql As String
        Dim ValorRecuperado As String = ""
        If ini Then
            TextoSql = "SELECT VALOR FROM VALORESINI WHERE CONTROL = @control"
        Else
            TextoSql = "SELECT VALOR FROM VALORESDEFAULT WHERE CONTROL = @control"
        End If
        comando = New SqlCeCommand(TextoSql, conexion)
        comando.Parameters.AddWithValue("@control", If(controlName, ""))
        Try
            Reader = comando.ExecuteReader()
            comando.Dispose()
            comando = Nothing
            If Reader.Read() Then
                ValorRecuperado = Reader.Item("VALOR") & ""
            End If

        Catch
        Finally
            If Reader IsNot Nothing Then Reader.Close()
        End Try
        Return ValorRecuperado
    End Function
End Class
