' Shows and edits the HP cost tree (arbolHP), and turns its amounts into prices and printouts.
' Custom-draw handlers pick fonts, colours and alignment from each node's "Nivel" and from the
' column. Mouse and drag handlers work as a pair: MouseDown stores the pressed hit info in
' dragStartHitInfo, MouseMove starts the drag from it, and DragDrop either links a matrix or moves
' nodes inside the tree. AplicaPorcentajesSobrecosto builds a sale price from the surcharge lines
' in Genio.ptj. Each print and export button first creates a DataTable, then fills it from the
' tree, then passes it to ResumenMatriz.
Imports DevExpress.XtraBars
Imports System.IO
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraEditors.Repository
Imports System.Text
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports SynoTro.HP
Imports SynoTro.General
Imports SynoTro.Utilerias
Imports System.Data.SqlClient
Imports DevExpress.XtraTreeList

Partial Public Class ReplicaToolBar
    Inherits XtraForm

    ''' <summary>
    ''' Only nodes with children get the bold font and a colour by "Nivel". Level 1 switches to bold
    ''' Arial, and values outside 1–8 keep bold Tahoma with the default colour. Every cell, leaf or
    ''' not, then gets its alignment from the column's field name.
    ''' </summary>
    Public Sub HP_CustomDrawNodeCell(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.CustomDrawNodeCellEventArgs)
        If e.Node.Nodes.Count <> 0 Then
            e.Appearance.Options.UseFont = True
            e.Appearance.Options.UseTextOptions = True
            e.Appearance.Font = New Font("Tahoma", 8, FontStyle.Bold)

            Dim nivel = e.Node.Item("Nivel")
            'Nivel 0 = Clave  1 = Titulo  2=Subtitulos   3=Materiales  4=Mano de Obra   5= Maquinaria   6= Indirectos 
            Select Case nivel
                Case 1
                    e.Appearance.ForeColor = Color.FromArgb(58, 0, 0)
                    e.Appearance.Font = New Font("Arial", 8, FontStyle.Bold)
                Case 2
                    e.Appearance.ForeColor = Color.FromArgb(58, 0, 128)
                Case 3
                    e.Appearance.ForeColor = Color.FromArgb(0, 0, 255)
                Case 4
                    e.Appearance.ForeColor = Color.FromArgb(128, 0, 0)
                Case 5
                    e.Appearance.ForeColor = Color.FromArgb(58, 128, 0)
                Case 6
                    e.Appearance.ForeColor = Color.FromArgb(58, 128, 128)
                Case 7
                    e.Appearance.ForeColor = Color.FromArgb(151, 0, 128)
                Case 8
                    e.Appearance.ForeColor = Color.FromArgb(128, 151, 173)
            End Select
        End If

        ' Text columns align left and numeric columns align right, so figures line up on their
        ' last digit.
        Select Case e.Column.FieldName
            Case "Nombre", "Descripcion", "Unidad", "Formula"
                e.Appearance.TextOptions.HAlignment = HorzAlignment.Near

            Case "Precio", "Cantidad", "Total"
                e.Appearance.TextOptions.HAlignment = HorzAlignment.Far

            Case "Matriz"
                ' Concatenating with "" makes a Nothing value compare as an empty string, so a
                ' node without the flag falls through without drawing.
                If e.Node.Item("EsMatriz") & "" = "1" Then
                    Dim bnd = e.Bounds

                    ' Matriz.gif is loaded from the startup folder each time a flagged cell is
                    ' drawn. It is painted at its own size from the cell's top-left corner, and
                    ' Handled = True stops the default text painting.
                    Dim imgPath As String = IO.Path.Combine(Application.StartupPath(), "Matriz.gif")

                    Dim img As Image
                    img = Image.FromFile(imgPath)

                    e.Graphics.DrawImageUnscaled(img, bnd)
                    e.Handled = True
                End If

            Case Else

        End Select

    End Sub

    Public Sub HP_CustomDrawColumnHeader(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.CustomDrawColumnHeaderEventArgs)
        ' Header areas that belong to no column are left to default drawing.
        If IsNothing(e.Column) Then Exit Sub

        ' Headers use the same bold font and the same per-field alignment as their cells, so each
        ' title sits over its values.
        e.Appearance.Options.UseFont = True
        e.Appearance.Options.UseTextOptions = True
        e.Appearance.Font = New Font("Tahoma", 8, FontStyle.Bold)

        Select Case e.Column.FieldName
            Case "Nombre", "Descripcion", "Unidad", "Formula"
                e.Appearance.TextOptions.HAlignment = HorzAlignment.Near

            Case "Precio", "Cantidad", "Total"
                e.Appearance.TextOptions.HAlignment = HorzAlignment.Far

            Case Else

        End Select

    End Sub

    ' Guardamos la clave del nodo arrastrado

    Public Sub HP_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' A right click opens the context menu at the screen cursor. A plain left click, with no
        ' Shift, Ctrl or Alt, records the hit info that HP_MouseMove needs; clicks with modifiers
        ' leave the stored hit info untouched.
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            menuHP.ShowPopup(Control.MousePosition) 'activar menu
        ElseIf (e.Button = System.Windows.Forms.MouseButtons.Left) And (ModifierKeys = Keys.None) Then
            Dim arbolOrigen As DevExpress.XtraTreeList.TreeList = DirectCast(sender, DevExpress.XtraTreeList.TreeList)
            Me.dragStartHitInfo = arbolOrigen.GetHitInfo(New Point(e.X, e.Y))
        End If
    End Sub

    Public Sub HP_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Verificamos que se haya presionado (al mover el cursor) el botón izquierdo del 
        ' mouse
        If e.Button = System.Windows.Forms.MouseButtons.Left AndAlso Not IsNothing(dragStartHitInfo) AndAlso Not IsNothing(dragStartHitInfo.Node) Then
            ' The box is the system drag size centred on the press point. With a 4×4 drag size and
            ' a press at (100,50), it starts at (98,48) and is 4 wide and 4 high; the drag begins
            ' only once the cursor leaves it.
            Dim dragSize As Size = SystemInformation.DragSize
            Dim dragRect As Rectangle = New Rectangle(New Point(CInt(dragStartHitInfo.MousePoint.X - dragSize.Width / 2), CInt(dragStartHitInfo.MousePoint.Y - dragSize.Height / 2)), dragSize)

            If Not dragRect.Contains(New Point(e.X, e.Y)) Then
                ' The data carried is arbolHP's whole selection, not only the node under the
                ' cursor. For that reason HP_DragDrop falls back to GetDragNodes when no single
                ' node is found in the data.
                DirectCast(sender, DevExpress.XtraTreeList.TreeList).DoDragDrop(Variables_Globales.arbolHP.Selection, DragDropEffects.Copy)
            End If
        End If
    End Sub

    Public Sub HP_DragEnter(sender As Object, e As DragEventArgs)

    End Sub

    Public Sub HP_DragOver(sender As Object, e As DragEventArgs)
        ' Always reporting Copy lets the drop cursor show anywhere over the tree.
        e.Effect = DragDropEffects.Copy
    End Sub

    Public Sub HP_BeforeDragNode(sender As Object, e As BeforeDragNodeEventArgs)
        e.CanDrag = True
    End Sub

    Public Sub HP_AfterDragNode(sender As Object, e As NodeEventArgs)
        DirectCast(sender, DevExpress.XtraTreeList.TreeList).Refresh()
    End Sub

    ''' <summary>
    ''' Two payload shapes are handled: a single TreeListNode, or a TreeListMultiSelection. In both
    ''' cases, nodes coming from treeMatrices link a matrix by its "FullName" instead of being
    ''' moved.
    ''' </summary>
    Public Sub HP_DragDrop(sender As Object, e As DragEventArgs)
        Dim arbolOrigen As DevExpress.XtraTreeList.TreeList = DirectCast(sender, DevExpress.XtraTreeList.TreeList)

        ' Obtenemos nodos arrastrados
        Dim Nodo As DevExpress.XtraTreeList.Nodes.TreeListNode = GetDragNode(e.Data)
        If Not IsNothing(Nodo) Then
            If Nodo.TreeList.Name = "treeMatrices" Then
                HP.AsociarMatriz(Variables_Globales.arbolHP, Nodo.Item("FullName"))
                Exit Sub
            End If

            e.Effect = DragDropEffects.None

            ' DragEventArgs gives screen coordinates, which must be converted to the tree's client
            ' space before hit-testing. The result is kept in the form field info.
            Dim punto As Point = arbolOrigen.PointToClient(New Point(e.X, e.Y))
            info = arbolOrigen.GetHitInfo(punto)

            ' Dropping a node onto itself, or onto no node, does nothing.
            If info.Node Is Nodo OrElse info.Node Is Nothing Then Exit Sub
            ' Ancestro(target, dragged) is True when the target is the dragged node or lies below
            ' it. Moving a node under itself or its own subtree is refused with a message.
            If Not Ancestro(info.Node, Nodo) Then
                HP.MoverNodo(Variables_Globales.arbolHP, Nodo, info.Node)
                Variables_Globales.arbolHP.RefreshDataSource()
                Variables_Globales.arbolHP.Refresh()
            Else
                MsgBox("Operación no válida", MsgBoxStyle.Information, "SynoTro")
            End If

            Exit Sub
        End If

        Dim Nodos As DevExpress.XtraTreeList.TreeListMultiSelection = GetDragNodes(e.Data)
        ' With a multi-selection, only the first selected node decides the source tree, the
        ' self-drop check and the ancestry check.
        If Nodos(0).TreeList.Name = "treeMatrices" Then
            HP.AsociarMatriz(Variables_Globales.arbolHP, Nodos(0).Item("FullName"))
            Exit Sub
        End If

        e.Effect = DragDropEffects.All

        Dim punto1 As Point = DirectCast(sender, DevExpress.XtraTreeList.TreeList).PointToClient(New Point(e.X, e.Y))
        info = Variables_Globales.arbolHP.GetHitInfo(punto1)

        If info.Node Is Nodos(0) OrElse info.Node Is Nothing Then Exit Sub

        Dim xresult As Boolean = Ancestro(info.Node, Nodos(0))
        If Not Ancestro(info.Node, Nodos(0)) Then
            HP.MoverNodos(Variables_Globales.arbolHP, Nodos, info.Node)
            Variables_Globales.arbolHP.RefreshDataSource()
            Variables_Globales.arbolHP.Refresh()
        Else
            MsgBox("Operación no válida", MsgBoxStyle.Information, "SynoTro")
        End If
    End Sub

    ''' <summary>
    ''' A double-click breaks down the focused node only when the focused column is "Precio"; it
    ''' does nothing on any other column.
    ''' </summary>
    Public Sub HP_DoubleClick(sender As Object, e As EventArgs)
        If Variables_Globales.arbolHP.FocusedColumn.FieldName <> "Precio" Then Exit Sub
        HP.Desglosar(Variables_Globales.arbolHP)
    End Sub

    ''' <summary>
    ''' GetData by type returns Nothing when the data holds no object of that type. HP_DragDrop
    ''' relies on this to test the single-node case first.
    ''' </summary>
    Private Function GetDragNodes(data As System.Windows.Forms.IDataObject) As DevExpress.XtraTreeList.TreeListMultiSelection
        Return DirectCast(data.GetData(GetType(DevExpress.XtraTreeList.TreeListMultiSelection)), DevExpress.XtraTreeList.TreeListMultiSelection)
    End Function

    Private Function GetDragNode(data As System.Windows.Forms.IDataObject) As DevExpress.XtraTreeList.Nodes.TreeListNode
        Return DirectCast(data.GetData(GetType(DevExpress.XtraTreeList.Nodes.TreeListNode)), DevExpress.XtraTreeList.Nodes.TreeListNode)
    End Function

    ''' <summary>
    ''' The sender object itself is passed on as the matrix to associate.
    ''' </summary>
    Public Sub Explorador_DoubleClick(sender As Object, e As EventArgs)
        HP.AsociarMatriz(Variables_Globales.arbolHP, sender)
    End Sub

    ''' <summary>
    ''' Climbs ParentNode links from nodoDescendiente and stops at the first match or at a root.
    ''' Example: C is under B, B is under A, and A is the dragged node; the walk C→B→A finds A and
    ''' returns True. Recursion depth equals the node's depth.
    ''' </summary>
    Private Function Ancestro(nodoDescendiente As DevExpress.XtraTreeList.Nodes.TreeListNode, nodoAncestro As DevExpress.XtraTreeList.Nodes.TreeListNode) As Boolean
        If nodoDescendiente Is nodoAncestro Then Return True
        If IsNothing(nodoDescendiente.ParentNode) Then Return False
        Return Ancestro(nodoDescendiente.ParentNode, nodoAncestro)         'averiguo por recursividad
    End Function
    'Fin Drag&Drop


    Private Sub MuestradescripcionOpus()
        Dim strDescripcionOpus As String = LeeDescripcionOpus()
        ' A file that is too short gives Nothing from ReadLine, which becomes an empty text box
        ' here.
        If IsNothing(strDescripcionOpus) Then strDescripcionOpus = ""
        Me.txtDescripcion.Text = strDescripcionOpus
    End Sub

    ''' <summary>
    ''' Returns the third line of the description file in the startup folder; the first two lines
    ''' are read and dropped. A missing file gives "".
    ''' </summary>
    Private Function LeeDescripcionOpus() As String
        LeeDescripcionOpus = ""

        Dim Reader As TextReader
        If File.Exists(Application.StartupPath + "\" + Variables_Globales.fileDescripcionOpus) Then
            Reader = New StreamReader(Application.StartupPath + "\" + Variables_Globales.fileDescripcionOpus, Encoding.Default)  'abrimos el archivo

            LeeDescripcionOpus = Reader.ReadLine()
            LeeDescripcionOpus = Reader.ReadLine()
            LeeDescripcionOpus = Reader.ReadLine()

            Reader.Close() 'cerramos el archivo
        End If
    End Function

    ''' <summary>
    ''' prcVta starts at costoTotal and changes once per line of Genio.ptj. Ordinary lines compound
    ''' on the running price; "Costo Directo" lines are figured on the original cost, summed apart,
    ''' and added at the end. Example: cost 1000, 10% ordinary gives 1100, then 5% ordinary gives
    ''' 1155, then 2% Costo Directo adds 20 for a price of 1175.
    ''' </summary>
    Public Sub AplicaPorcentajesSobrecosto(costoTotal As Double, ByRef prcVta As Double)
        'Se aplican los porcentajes de Sobrecosto de cada uno de los gastos que se extraen del 
        prcVta = costoTotal

        Dim CapPath As String
        Dim ptjReader As StreamReader
        Dim cLinea As String, xstring As String

        'LEEMOS LOS ELEMENTOS DE CAPITULO
        Try
            ' Assembled mode reads the file from the matrices directory; otherwise it reads it
            ' from the startup folder.
            If Variables_Globales.Ensamblado Then
                CapPath = IO.Path.Combine(Variables_Globales.DirectorioMatrices, "Genio.ptj")
            Else
                CapPath = IO.Path.Combine(Application.StartupPath, "Genio.ptj")
            End If

            Dim archivo As System.IO.Stream
            archivo = System.IO.File.OpenRead(CapPath)

            ptjReader = New StreamReader(archivo)
            cLinea = ptjReader.ReadLine

            Dim porcentaje2 As Double
            Dim costoDirectoPuro As Double = 0
            Dim monto As Double

            '¿Existe Sobrecosto?
            While IsNothing(cLinea) = False
                ' Fields are separated by backslashes. Mid is 1-based and IndexOf is 0-based, so
                ' Mid(s,1,pos) is the text before the backslash and Mid(s,pos+2) is the text after
                ' it. Example: "A\B\C" gives pos 1, the field "A" and the remainder "B\C".
                Dim posicion = cLinea.IndexOf("\")
                Dim strConcepto = Mid(cLinea, 1, posicion)  'VALOR
                cLinea = Mid(cLinea, posicion + 2, cLinea.Length)         'Nivel\Concepto

                posicion = cLinea.IndexOf("\")
                Dim strOperador = Mid(cLinea, 1, posicion)  '
                posicion = cLinea.IndexOf("\")
                Dim strPorcentaje = Mid(cLinea, 1, posicion)  'VALOR
                cLinea = Mid(cLinea, posicion + 2, cLinea.Length)         'Concepto\Default\Model

                '####################################################################################
                '################### Extraemos el Porcentaje ########################################
                Dim strPrc As String : Dim strCriterio As String
                ' If no backslash remains, the whole remainder is the percentage key; otherwise
                ' the text after it becomes the criterion.
                If cLinea.Length > 0 Then
                    strPrc = "" : strCriterio = False

                    posicion = cLinea.IndexOf("\") 'strPorcentaje, strCriterio
                    If posicion = -1 Then
                        strPrc = cLinea
                    Else
                        If cLinea.Length > 0 Then strPrc = Mid(cLinea, 1, posicion)  'VALOR
                        If Mid(cLinea, posicion + 2, cLinea.Length).Length > 0 Then strCriterio = Mid(cLinea, posicion + 2, cLinea.Length)
                    End If
                End If

                Dim bndAplicar As Boolean
                ' Only the exact criterion "Costo Directo" sends a line to the separate
                ' direct-cost sum.
                If strCriterio = "Costo Directo" Then
                    bndAplicar = True
                Else
                    bndAplicar = False
                End If

                ' A non-empty key is resolved through DeterminaPorcentaje. Otherwise the numeric
                ' field is parsed, and text that isn't a number counts as 0%.
                If (strPrc & "") <> "" Then 'esta en Clave de Sobrecosto
                    porcentaje2 = DeterminaPorcentaje(Me, strPrc)
                Else 'Esta en Gastos al Nivel Titulo
                    Try : porcentaje2 = CDbl(strPorcentaje) : Catch ex As Exception : porcentaje2 = 0 : End Try
                End If

                If bndAplicar = False Then
                    prcVta = prcVta + (prcVta * porcentaje2 / 100)
                Else
                    Dim monCosto As Double = (costoTotal * porcentaje2 / 100)
                    costoDirectoPuro = +costoDirectoPuro + monCosto
                End If

                cLinea = ptjReader.ReadLine
            End While
            ' The direct-cost amounts are added after all compounding, so they never receive
            ' further surcharges themselves.
            prcVta = prcVta + costoDirectoPuro

        Catch ex As Exception

        End Try
    End Sub

    Private Sub ActualizaTextosPrecios(costoDirecto As Double, importePorUnidad As Double, precioDeVenta As Double)
        ' The "Importe por" label is renamed only when a unit is set. All three amounts use
        ' Decimales_Precio decimals and show negatives with a minus sign, not parentheses.
        If Not (Variables_Globales.Unidad & "") = "" Then Variables_Globales.etiImportePorUnidad.Text = "Importe por " & Variables_Globales.Unidad
        Variables_Globales.lblCostoDirecto.Text = "$ " & FormatNumber(costoDirecto, Variables_Globales.Decimales_Precio, TriState.UseDefault, TriState.False, TriState.UseDefault)
        Variables_Globales.lblImportePorUnidad.Text = "$ " & FormatNumber(importePorUnidad, Variables_Globales.Decimales_Precio, TriState.UseDefault, TriState.False, TriState.UseDefault)
        Variables_Globales.lblPrecioVenta.Text = "$ " & FormatNumber(precioDeVenta, Variables_Globales.Decimales_Precio, TriState.UseDefault, TriState.False, TriState.UseDefault)
    End Sub


    Private Sub btnActualizarPrecios_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnActualizarPrecios.ItemClick
        ' In assembled mode prices update without asking. Otherwise the user must confirm, and
        ' resources are reloaded through GeneradorMatrices.CargaRecursos after the update.
        If Variables_Globales.Ensamblado Then
            ActualizaPreciosWebEnsamblados()
        Else
            If MsgBox("¿Desea actualizar los precios desde internet?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "SynoTro") = MsgBoxResult.Yes Then
                ActualizaPreciosWeb()
                GeneradorMatrices.CargaRecursos()
            End If
        End If
    End Sub


    ''Impresion

    Private Sub btnVistaPrevia_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnVistaPrevia.ItemClick
        ' Every print and export button follows the same steps: create the table, fill it from the
        ' tree, then pass it to ResumenMatriz. Errors are shown with the handler name and the full
        ' exception text.
        Try
            Dim tablaImp = CreaTablaImpresion()
            ArmaTablaImpresion(tablaImp)

            ResumenMatriz.ImpresionPrevia(tablaImp)
        Catch ex As Exception
            Titulo(1) = "btnVistaPrevia_ItemClick"
            Titulo(2) = ex.ToString()

            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try

    End Sub

    Private Sub btnImprimir_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnImprimir.ItemClick
        Try
            Dim tablaImp = CreaTablaImpresion()
            ArmaTablaImpresion(tablaImp)

            ResumenMatriz.Imprimir(tablaImp)

        Catch ex As Exception
            Titulo(1) = "btnImprimir_ItemClick"
            Titulo(2) = ex.ToString()

            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    '############################################################################
    Private Sub btnExcel_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnExcel.ItemClick
        Try
            Dim tablaImp = CreaTablaImpresion()
            ArmaTablaImpresion(tablaImp)

            ResumenMatriz.Exportar_Resumen("XLS", tablaImp)

        Catch ex As Exception
            Titulo(1) = "btnExcel_ItemClick"
            Titulo(2) = ex.ToString()

            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    Private Sub btnWord_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnWord.ItemClick
        Try
            Dim tablaImp = CreaTablaImpresion()
            ArmaTablaImpresion(tablaImp)

            ResumenMatriz.Exportar_Resumen("WORD", tablaImp)


        Catch ex As Exception
            Titulo(1) = "btnWord_ItemClick"
            Titulo(2) = ex.ToString()

            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try

    End Sub

    Private Sub btnHTML_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnHTML.ItemClick
        Try
            Dim tablaImp = CreaTablaImpresion()
            ArmaTablaImpresion(tablaImp)

            ResumenMatriz.Exportar_Resumen("HTML", tablaImp)

        Catch ex As Exception
            Titulo(1) = "btnHTML_ItemClick"
            Titulo(2) = ex.ToString()

            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    Private Sub btnPDF_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnPDF.ItemClick
        Try
            Dim tablaImp = CreaTablaImpresion()
            ArmaTablaImpresion(tablaImp)

            ResumenMatriz.Exportar_Resumen("PDF", tablaImp)

        Catch ex As Exception
            Titulo(1) = "btnPDF_ItemClick"
            Titulo(2) = ex.ToString()

            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    Private Sub btnTXT_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnTXT.ItemClick
        ' TXT export goes straight to ResumenMatriz without building the print table.
        ResumenMatriz.ExportarTXT()
    End Sub
    '############################################################################

    Private Sub ArmaTablaImpresion(ByRef tabla As DataTable)
        Dim Nodo As DevExpress.XtraTreeList.Nodes.TreeListNode

        ' Only root nodes are looped here; RecorreTablaImpresion receives each root together with
        ' the table being filled.
        For Each Nodo In Variables_Globales.arbolHP.Nodes
            RecorreTablaImpresion(Nodo, tabla)
        Next
    End Sub

End Class
