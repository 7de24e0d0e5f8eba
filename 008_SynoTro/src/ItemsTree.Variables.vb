' Keeps one formula record per tree node in the DatosFormulas collection, keyed by the node's tag,
' and copies edits back into it from the text boxes, the Conceptos1 grid and the variables grid.
' Entries are never changed in place: a record is read, removed and added again under the same
' key. The Constantes field of a record is a packed string that Cargar_Variables splits into rows
' of TblConst, which GridView3 shows. InitDataConst must have created TblConst's four columns
' first, because parsing and editor setup address them by position. Deleting a node also deletes
' its concept rows and image entries.
Imports System.ComponentModel
Imports DevExpress.LookAndFeel
Imports DevExpress.Utils
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.DXErrorProvider
Imports SpreadsheetGear


Partial Public Class ItemsTree
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Stores the Excel output text for a node. Adding to a VB Collection under a key that is
    ''' already present raises error 457. The handler sets Opcion and resumes at the next line, so
    ''' the If block runs only for an existing tag. It copies every field of the old entry, removes
    ''' it, and re-adds it with just TextoXLS replaced.
    ''' </summary>
    Public Sub AgregarTextoXLS(tag As String, TextoXLS As String)
        On Error GoTo Error1

        Dim Opcion As Boolean = False
        ItFormulas.tag = tag
        ItFormulas.TextoXLS = TextoXLS
        DatosFormulas.Add(ItFormulas, tag)
        If Opcion Then
            Dim e1 As String = CType(DatosFormulas(tag), Datos).Formula
            Dim e2 As String = CType(DatosFormulas(tag), Datos).Constantes
            Dim e3 As String = CType(DatosFormulas(tag), Datos).Comentario
            Dim e4 As String = CType(DatosFormulas(tag), Datos).UnidadFor
            Dim e5 As String = CType(DatosFormulas(tag), Datos).FormatoCo
            Dim e6 As String = CType(DatosFormulas(tag), Datos).DescCorta
            Dim e7 As String = CType(DatosFormulas(tag), Datos).UnidItems
            Dim e8 As String = CType(DatosFormulas(tag), Datos).CeldaXLS
            DatosFormulas.Remove(tag)
            ItFormulas.tag = tag
            ItFormulas.DescCorta = e6
            ItFormulas.Formula = e1
            ItFormulas.Constantes = e2
            ItFormulas.Comentario = e3
            ItFormulas.UnidadFor = e4
            ItFormulas.FormatoCo = e5
            ItFormulas.UnidItems = e7
            ItFormulas.CeldaXLS = e8
            ItFormulas.TextoXLS = TextoXLS
            DatosFormulas.Add(ItFormulas, tag)
        End If

        ' Mirrors the value into the concepts grid. That grid is filtered to this control and
        ' item, so row 0 is this node's concept. The owner form must be a Matriz whose control
        ' Name parses as an integer.
        Conceptos1.Control = CType(CType(Owner, Matriz).control.Name, Integer)
        Conceptos1.Item = CInt(tag)
        Conceptos1.Filtrar()
        If Conceptos1.gridView1.RowCount > 0 Then
            Conceptos1.gridView1.SetRowCellValue(0, "TextoXLS", TextoXLS)
        End If
        Exit Sub


' Error 5 is resumed past the failing line. Any other error leaves the Select and ends the sub
' without a message.
Error1:
        Select Case Err.Number
            Case 457
                Opcion = True
                Resume Next
            Case 5
                Resume Next
        End Select

    End Sub

    ''' <summary>
    ''' Same read–remove–re-add pattern as AgregarTextoXLS, but here the field replaced is CeldaXLS
    ''' and the stored TextoXLS is kept.
    ''' </summary>
    Public Sub AgregarCelda(tag As String, CeldaXLS As String)
        On Error GoTo Error1

        Dim Opcion As Boolean = False
        ItFormulas.tag = tag
        ItFormulas.CeldaXLS = CeldaXLS
        DatosFormulas.Add(ItFormulas, tag)
        If Opcion Then
            Dim e1 As String = CType(DatosFormulas(tag), Datos).Formula
            Dim e2 As String = CType(DatosFormulas(tag), Datos).Constantes
            Dim e3 As String = CType(DatosFormulas(tag), Datos).Comentario
            Dim e4 As String = CType(DatosFormulas(tag), Datos).UnidadFor
            Dim e5 As String = CType(DatosFormulas(tag), Datos).FormatoCo
            Dim e6 As String = CType(DatosFormulas(tag), Datos).DescCorta
            Dim e7 As String = CType(DatosFormulas(tag), Datos).UnidItems
            Dim e8 As String = CType(DatosFormulas(tag), Datos).TextoXLS
            DatosFormulas.Remove(tag)
            ItFormulas.tag = tag
            ItFormulas.DescCorta = e6
            ItFormulas.Formula = e1
            ItFormulas.Constantes = e2
            ItFormulas.Comentario = e3
            ItFormulas.UnidadFor = e4
            ItFormulas.FormatoCo = e5
            ItFormulas.UnidItems = e7
            ItFormulas.CeldaXLS = CeldaXLS
            ItFormulas.TextoXLS = e8
            DatosFormulas.Add(ItFormulas, tag)
        End If

        Conceptos1.Control = CType(CType(Owner, Matriz).control.Name, Integer)
        Conceptos1.Item = CInt(tag)
        Conceptos1.Filtrar()
        If Conceptos1.gridView1.RowCount > 0 Then
            Conceptos1.gridView1.SetRowCellValue(0, "CeldaXLS", CeldaXLS)
        End If

        Exit Sub

Error1:
        Select Case Err.Number
            Case 457
                Opcion = True
                Resume Next
            Case 5
                Resume Next
        End Select
    End Sub

    ''' <summary>
    ''' If the tree is not empty and nothing is selected, selection falls back to the first root
    ''' node and the box is cleared. The text is then stored against the selected node's tag. Every
    ''' exception is swallowed.
    ''' </summary>
    Private Sub txtDescCorta_Leave(sender As Object, e As EventArgs) Handles txtDescCorta.Leave
        Dim Opcion As Integer
        Dim tag As String
        Try
            If TreeView1.GetNodeCount(False) > 0 Then
                If IsDBNull(TreeView1.SelectedNode) Then
                    nodSelected = TreeView1.Nodes(0)     'buscoelnoddeltag
                    TreeView1.SelectedNode = TreeView1.Nodes(0)
                    txtDescCorta.Text = ""
                End If
                If IsNothing(TreeView1.SelectedNode) = True Then
                    nodSelected = TreeView1.Nodes(0)     'buscoelnoddeltag
                    TreeView1.SelectedNode = TreeView1.Nodes(0)
                    txtDescCorta.Text = ""
                End If
                tag = TreeView1.SelectedNode.Tag
                AgregarDescCorta(tag, txtDescCorta.Text)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same fallback and storing as txtDescCorta_Leave. Appending "" turns a Nothing Text into an
    ''' empty string.
    ''' </summary>
    Private Sub TxtUnidItems_Leave(sender As Object, e As EventArgs) Handles TxtUnidItems.Leave
        Dim Opcion As Integer
        Dim tag As String
        Try
            If TreeView1.GetNodeCount(False) > 0 Then
                If IsDBNull(TreeView1.SelectedNode) Then
                    nodSelected = TreeView1.Nodes(0)     'buscoelnoddeltag
                    TreeView1.SelectedNode = TreeView1.Nodes(0)
                    TxtUnidItems.Text = ""
                End If
                If IsNothing(TreeView1.SelectedNode) = True Then
                    nodSelected = TreeView1.Nodes(0)     'buscoelnoddeltag
                    TreeView1.SelectedNode = TreeView1.Nodes(0)
                    TxtUnidItems.Text = ""
                End If
                tag = TreeView1.SelectedNode.Tag
                AgregarUnidItems(tag, TxtUnidItems.Text & "")
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same fallback as the other Leave handlers; the text goes to AgregarTextoXLS.
    ''' </summary>
    Private Sub TxtSalidaXLS_Leave(sender As Object, e As EventArgs) Handles TxtSalidaXLS.Leave
        Dim Opcion As Integer
        Dim tag As String
        Try
            If TreeView1.GetNodeCount(False) > 0 Then
                If IsDBNull(TreeView1.SelectedNode) Then
                    nodSelected = TreeView1.Nodes(0)     'buscoelnoddeltag
                    TreeView1.SelectedNode = TreeView1.Nodes(0)
                    TxtSalidaXLS.Text = ""
                End If
                If IsNothing(TreeView1.SelectedNode) = True Then
                    nodSelected = TreeView1.Nodes(0)     'buscoelnoddeltag
                    TreeView1.SelectedNode = TreeView1.Nodes(0)
                    TxtSalidaXLS.Text = ""
                End If
                tag = TreeView1.SelectedNode.Tag
                AgregarTextoXLS(tag, TxtSalidaXLS.Text & "")
            End If

        Catch ex As Exception
        End Try
    End Sub


    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click

        On Error GoTo Error_imagen

        ' The last four characters are taken as the extension. For a 13-character path ending
        ' ".jpg", Mid starts at 10 and yields ".jpg". A path shorter than four characters gives
        ' Mid a start below 1, which fails into the handler.
        Dim Path As String = PathImagenActual
        Dim TipoArchivo As String

        TipoArchivo = Tipo_Archivo(Mid(Path, Path.Length - 3, Path.Length))

        ' Images open in the Imagen dialog, sized from this form's bounds. Video, audio and every
        ' other type are handed to the shell's file association through Process.Start.
        Select Case TipoArchivo
            Case "Video", "Audio"
                Process.Start(Path)
                Exit Sub

            Case "Imagen"
                Dim image As New Imagen(CType(sender, PictureBox), Me.Width, Me.Height, Me.Left, Me.Top)
                image.ShowDialog()
                image.Dispose()
                Exit Sub
            Case Else
                Process.Start(Path)
                Exit Sub

        End Select
        Exit Sub

' Any failure, such as a missing file or no association, only sets Estado to False.
Error_imagen:
        Estado = False
    End Sub


    Private Sub AsignarConceptos(Item As Integer)
        Dim c As Integer = -1
        Dim Tagbusc As Integer = -1

        Try
            ' Runs only when the tree holds more than one node, counting all levels. It refilters
            ' the concepts to the item, creates its concept, then reloads the variables grid.
            If TreeView1.GetNodeCount(True) > 1 Then
                Conceptos1.Item = Item
                Conceptos1.Filtrar()
                Conceptos1.CrearConcepto()
                Asignar_variables_de_item()
            End If
        Catch ex As Exception
            Titulo(1) = "AsignarConceptos"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try

    End Sub

    ''' <summary>
    ''' Fills TblConst from the selected node's Constantes string. If that is empty, it falls back
    ''' to the Variables string stored for the parent control in DatosControles.
    ''' </summary>
    Public Sub Asignar_variables_de_item()
        Dim tag As String
        'Asigna las variables de la formula a la tabla variables
        Dim Variables As String
        Dim Control_Actual As String
        Dim Item_Actual As String
        Dim DatosControl_Items As DatosControlesItems = New DatosControlesItems
        On Error GoTo Error_
        tag = TreeView1.SelectedNode.Tag
        If IsDBNull(tag) Then
            Exit Sub
        End If
        If IsNothing(tag) Then
            Exit Sub

        End If

        TblConst.Clear()
        ParentCtrl = CType(Owner, Matriz).control
        ' If the tag has no entry, the Collection lookup raises error 5. The handler resumes past
        ' this line, so Variables stays Nothing, and VB compares Nothing equal to "", which
        ' triggers the control-level fallback.
        Variables = CType(DatosFormulas(tag), Datos).Constantes & ""
        If Variables = "" Then
            DatosControl_Items = DatosControles(ParentCtrl.Name)
            Dim VarMatriz As String = DatosControl_Items.Variables & ""
            If VarMatriz & "" <> "" Then
                Variables = VarMatriz
            End If
        End If
        ' If Variables is still Nothing, no rows are parsed and the grid is rebound to the empty
        ' table.
        If IsNothing(Variables) = False Then
            Cargar_Variables(Variables)
        End If
        ArmaGridVariables()
        Exit Sub
Error_:
        ' Error 5 is resumed. Every other error, such as no selected node (error 91), falls
        ' through to the centred message box.
        Select Case Err.Number
            Case 5
                Resume Next
            Case Else

        End Select
        Titulo(1) = "Asignar_variables_de_item()"
        Titulo(2) = Err.Number & "   " & Err.Description
        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")


    End Sub
    Private Sub GridControl2_Leave(sender As Object, e As EventArgs) Handles GridControl2.Leave

        Dim Tagbusc As String
        ' Moving focus to the last row makes the grid post the row being edited before the strings
        ' are built from it.
        GridView3.MoveLast()
        If ActualizandoConstantes Then
            ' CadConst is rebuilt only while ActualizandoConstantes is set. Otherwise the previous
            ' CadConst is written below.
            GenerarCadenasVarsyConst(GridView3, CadVars, CadConst)
        End If
        If IsNothing(NodeConst) Then

        Else
            Tagbusc = NodeConst.Tag
            If IsNothing(Tagbusc) Then

            Else

                ' Replaces the entry for NodeConst's tag with the new Constantes.
                ' Actualiza_constantes then receives the same string, and the update flag is
                ' reset.
                ItFormulas = DatosFormulas(Tagbusc)
                DatosFormulas.Remove(Tagbusc)


                ItFormulas.Constantes = CadConst
                DatosFormulas.Add(ItFormulas, Tagbusc)
                Actualiza_constantes(Tagbusc, CadConst)
                ActualizandoConstantes = False

            End If
        End If
    End Sub
    Public Sub InitDataConst()
        'Inicializa la grilla del panel
        TblConst.Clear()
        ' Column positions matter: 0 Variable, 1 Valor, 2 Referencia, 3 SalidaExcel. Adding them a
        ' second time throws, and that exception is swallowed, so repeated calls keep the existing
        ' schema.
        Try
            TblConst.Columns.Add("Variable", GetType(String))
            TblConst.Columns.Add("Valor", GetType(String))
            TblConst.Columns.Add("Referencia", GetType(String))
            TblConst.Columns.Add("SalidaExcel", GetType(String))


        Catch
        End Try
        ArmaGridVariables()
    End Sub
    Private Sub ArmaGridVariables()
        Arma_Referencias_TBL(TblConst)
        GridControl2.DataSource = TblConst
        Try

        Catch ex As Exception
        End Try

        GridView3.ClearColumnsFilter()


        GridView3.OptionsNavigation.AutoFocusNewRow = True
        GridView3.OptionsNavigation.AutoMoveRowFocus = True

        ' PopulateColumns rebuilds the grid columns from the table. Editors can only be assigned
        ' after it, by position: Valor, Referencia and SalidaExcel each get their own repository
        ' editor.
        GridView3.PopulateColumns()

        GridView3.Columns(2).ColumnEdit = RepositorExcel
        GridView3.Columns(1).ColumnEdit = RepositorAbrirExcel
        GridView3.Columns(3).ColumnEdit = RepositorSalidaExcel
    End Sub
    ''' <summary>
    ''' Parses segments of the form Label=Value~ into rows with Variable, Valor and an empty
    ''' Referencia. Text after the last "~" is dropped.
    ''' </summary>
    Public Sub Cargar_Variables_Old(ByVal Variables As String)
        Dim i As Integer
        Dim c As Char
        Dim CommentIndex As Integer
        Dim cant As Integer
        Dim Comentario As String
        Dim Label As String
        Dim rowNew As DataRow
        Dim flag As Boolean
        Dim SalidaExcel As String
        cant = Variables.Length
        i = 1
        flag = True
        While i <= cant
            c = Mid(Variables, i, 1)
            If c <> "~" Then
                If c <> "=" Then
                    If flag = True Then
                        Label = Label & c
                    Else
                        Comentario = Comentario & c
                    End If
                Else
                    flag = False
                End If
            Else
                rowNew = TblConst.NewRow
                rowNew(0) = Label
                rowNew(1) = Comentario
                rowNew(2) = ""
                TblConst.Rows.Add(rowNew)
                Label = ""
                Comentario = ""
                flag = True
            End If
            i = i + 1
        End While
        GridView3.FocusedRowHandle = 0
    End Sub
    ''' <summary>
    ''' Parses segments of the form Label=Value;Output~. For "A=5;B1~X=2~" the rows are (A, 5, "",
    ''' B1) and (X, 2, "", Nothing). Each "=" only switches to the value part and is not kept. A
    ''' segment without a closing "~" is never added.
    ''' </summary>
    Public Sub Cargar_Variables(ByVal Variables As String)
        Dim i As Integer
        Dim c As Char
        Dim cant As Integer
        Dim Recortar As String
        Dim Comentario As String
        Dim Label As String
        Dim SalidaExcel As String
        Dim rowNew As DataRow
        Dim flag As Boolean
        Dim flagPyC As Boolean = False

        cant = Variables.Length
        i = 1
        flag = True
        While i <= cant
            c = Mid(Variables, i, 1)
            ' Once a ";" is seen, every later character up to the next "~", including the ";"
            ' itself, goes to SalidaExcel. The semicolons are stripped when the row is added.
            If c = ";" Then
                flagPyC = True
            End If
            If c <> "~" Then
                If c <> "=" Then
                    If flag = True Then
                        Label = Label & c
                    Else
                        If flagPyC = False Then
                            Comentario = Comentario & c
                        Else
                            SalidaExcel = SalidaExcel + c
                        End If
                    End If
                Else
                    flag = False
                End If
            Else
                rowNew = TblConst.NewRow()
                rowNew.Item(0) = Label
                rowNew.Item(2) = ""
                If SalidaExcel & "" <> "" Then
                    SalidaExcel = SalidaExcel.Replace(";", "")
                End If
                rowNew.Item(3) = SalidaExcel

                ' The text after "=" goes to Valor, trimmed. Label is stored untrimmed.
                rowNew.Item(1) = Trim(Comentario)
                TblConst.Rows.Add(rowNew)
                Label = ""
                Comentario = ""
                SalidaExcel = ""
                flag = True
                flagPyC = False
            End If
            i = i + 1
        End While
        GridView3.FocusedRowHandle = 0
    End Sub
    ''' <summary>
    ''' A Valor entry that CDbl cannot convert jumps to the handler, which blanks that cell. Other
    ''' columns are not checked.
    ''' </summary>
    Private Sub GridView3_CellValueChanged(sender As Object, e As CellValueChangedEventArgs) Handles GridView3.CellValueChanged
        Dim valor As Double
        On Error GoTo Erro_

        Dim Accion As String
        If e.Column Is GridView3.Columns(1) Then
            valor = CDbl(e.Value)
        End If
        Exit Sub
Erro_:
        GridView3.SetRowCellValue(e.RowHandle, "Valor", "")
    End Sub

    Private Sub GridView3_ShowingEditor(sender As Object, e As CancelEventArgs) Handles GridView3.ShowingEditor
        Try
            Dim view As New GridView()
            view = CType(sender, GridView)
            ' Variable names are never edited in the grid. Valor can be edited only when the row
            ' has a Variable name; DBNull concatenated with "" counts as empty. Any exception,
            ' such as a row handle without a DataRow, also cancels editing.
            If view.FocusedColumn.FieldName = "Variable" Then
                e.Cancel = True
            End If
            If view.FocusedColumn.FieldName = "Valor" Then
                Dim rowhandle As Integer = view.FocusedRowHandle
                If Not IsNothing(view.GetDataRow(rowhandle).Item(0)) Then
                    If view.GetDataRow(rowhandle).Item(0) & "" = "" Then
                        e.Cancel = True
                    End If
                Else
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            e.Cancel = True
        End Try
    End Sub

    Private Sub gridView3_KeyDown(sender As Object, e As KeyEventArgs) Handles GridView3.KeyDown
        ' The Delete key removes the focused row at once, with no confirmation, and beeps.
        If e.KeyData = Keys.Delete Then
            GridView3.DeleteRow(GridView3.FocusedRowHandle)
            Beep()
        End If
    End Sub

    Private Sub Conceptos1_Leave(sender As Object, e As EventArgs) Handles Conceptos1.Leave
        Actualiza_formula_en_treeview1()
    End Sub

    ''' <summary>
    ''' Copies the Formula of the concepts grid's first row into the selected node's entry. This
    ''' relies on the grid being filtered to that node. A tag with no entry makes the Collection
    ''' lookup throw, and nothing here catches it.
    ''' </summary>
    Private Sub Actualiza_formula_en_treeview1()
        If IsNothing(TreeView1.SelectedNode) Then

        Else
            Dim tagbusc As String = TreeView1.SelectedNode.Tag

            If IsNothing(tagbusc) Then

            Else
                Dim Formula As String = Conceptos1.gridView1.GetDataRow(0).Item("Formula") & ""
                ItFormulas = DatosFormulas(tagbusc)
                DatosFormulas.Remove(tagbusc)

                ItFormulas.Formula = Formula
                DatosFormulas.Add(ItFormulas, tagbusc)

            End If
        End If
    End Sub

    Private Sub MenuCEliminarItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCEliminarItem.ItemClick
        If IsNothing(TreeView1.SelectedNode) Then
        Else

            Dim tagbusc As String = TreeView1.SelectedNode.Tag
            Eliminar_Item(CType(Owner, Matriz).control.Name, tagbusc)

        End If
    End Sub


    ''' <summary>
    ''' Works on the nodSelected field. It deletes the concept and image data for that node and for
    ''' each direct child, passes each child to BorrarInsumosHijosTree, then removes the node from
    ''' the tree.
    ''' </summary>
    Private Sub Eliminar_Item(ctrl As String, item As String)
        On Error GoTo Error1
        Dim Nodo As TreeNode

        If Not IsNothing(nodSelected) Then
            BorrarInsumosTree(CInt(ctrl), CInt(nodSelected.Tag))
            For Each Nodo In nodSelected.Nodes
                BorrarInsumosTree(CInt(ctrl), CInt(Nodo.Tag))
                BorrarInsumosHijosTree(Nodo)
            Next
            nodSelected.Remove()

            SetearBarra()
            If TreeView1.GetNodeCount(False) = 0 Then
                Conceptos1.Filtrar()
            End If

        Else
            MsgBox("Seleccione el nodo que desee eliminar")
        End If

        ' If nodes remain, the concepts grid is refiltered with Item 0 for the control, and the
        ' first root is selected.
        If TreeView1.GetNodeCount(False) <> 0 Then
            Conceptos1.Control = CInt(ctrl)
            Conceptos1.Item = 0
            Conceptos1.Filtrar()
            TreeView1.SelectedNode = TreeView1.Nodes(0)

        End If
        Exit Sub

Error1:
        Select Case Err.Number
            ' Error 91, an object reference that is Nothing, is resumed at the next line. Other
            ' errors show their number and description.
            Case 91
                Resume Next
            Case Else
                MsgBox("Eliminar_Item " & Err.Number & "   " & Err.Description, MsgBoxStyle.Critical, " ERROR INSEPERADO")
        End Select


    End Sub

    Public Sub BorrarInsumosTree(control As Integer, item As Integer)
        Dim row As Integer
        Dim Key As String

        On Error GoTo Error1

        ' Image entries are keyed "control-item", so control 3 and item 12 give "3-12". A missing
        ' key raises error 5, which is resumed.
        Key = control.ToString.Trim & "-" & item.ToString.Trim
        DatosImagenes.Remove(Key)
        ' The filter is cleared so that the scan sees every concept row, not just the current
        ' item's rows.
        Conceptos1.gridView1.ClearColumnsFilter()
        row = 0
        While row < Conceptos1.gridView1.RowCount
            If Not IsDBNull(Conceptos1.gridView1.GetDataRow(row).ItemArray(3)) Then
                ' Columns 3 and 4 hold the control and the item. After DeleteRow the following
                ' rows shift up, so the index advances only when the current row is kept. Rows
                ' with DBNull in column 3 are skipped.
                If Conceptos1.gridView1.GetDataRow(row).ItemArray(3) = control And
                    Conceptos1.gridView1.GetDataRow(row).ItemArray(4) = item Then
                    Conceptos1.gridView1.DeleteRow(row)
                Else
                    row = row + 1
                End If
            Else
                row = row + 1
            End If

        End While
        Exit Sub

Error1:

        ' Error 5 is resumed. Any other error reaches the message box and ends the scan.
        Select Case Err.Number
            Case 5
                Resume Next
            Case Else
        End Select
        MsgBox("BorrarInsumosTree " & Err.Number & "   " & Err.Description, MsgBoxStyle.Critical, " ERROR INSEPERADO")
    End Sub

End Class
