' Copies and pastes an item's structure within the item tree, and also handles the form's Excel
' output fields, label edits and splitter layout. A copy is staged in auxiliary buffers first.
' Agregar_A_insumosAux fills the InsumosAux table from Conceptos1 rows, and Asignar_Imagen_Aux
' fills DatosImagenesAux, while NodoAux and DatosFormulasAux hold the tree node and formula items.
' Insumos and images are re-keyed to the new item number when they are staged, not when they are
' pasted. Pegar_Estructura moves the staged data into the live tree, DatosFormulas, Conceptos1 and
' DatosImagenes, and the paste menu handler then empties the buffers, so each copy can be pasted
' once.
Imports DevExpress.XtraNavBar
Imports System.Windows.Forms
Imports System.ComponentModel
Imports DevExpress.Printing.Core
Imports DevExpress.XtraPrinting

Partial Public Class ItemsTree
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Pairs a key with an image name; ColeccionC below has the same two fields.
    ''' </summary>
    Public Structure ColeccionE
        Public clave As String
        Public Imagen As String
    End Structure
    Public Structure ColeccionC
        Public clave As String
        Public Imagen As String
    End Structure

    ''' <summary>
    ''' Holds the text fields of one formula item; DatosAux below repeats them one for one.
    ''' </summary>
    Structure Datos
        Public Comentario As String
        Public Formula As String
        Public Constantes As String
        Public DescCorta As String
        Public UnidadFor As String
        Public tag As String
        Public FormatoCo As String
        Public UnidItems As String
        Public CeldaXLS As String
        Public TextoXLS As String
    End Structure

    Private Structure DatosAux
        Public Comentario As String
        Public Formula As String
        Public Constantes As String
        Public DescCorta As String
        Public UnidadFor As String
        Public tag As String
        Public FormatoCo As String
        Public UnidItems As String
        Public CeldaXLS As String
        Public TextoXLS As String
    End Structure

    ''' <summary>
    ''' Stages the Conceptos1 rows of item clave in InsumosAux under item number claveN, ready for
    ''' Pegar_Estructura. The owning Matriz form's control name must parse as an integer, because
    ''' CInt on it sets the control filter.
    ''' </summary>
    Private Sub Agregar_A_insumosAux(clave As String, claveN As String) 'se utiliza al Pegar Estructura de un Item

        On Error GoTo ErrorHandler

        Conceptos1.Control = CInt(CType(Owner, Matriz).control.Name)
        Conceptos1.Item = CInt(clave)
        Conceptos1.Filtrar()

        Dim i As Integer
        If Not Conceptos1.gridView1.RowCount = 0 Then
            For i = 0 To Conceptos1.gridView1.RowCount - 1
                ' Rows whose Descripcio is DBNull are skipped; every other row is copied whole.
                If Not IsDBNull(Conceptos1.gridView1.GetDataRow(i)("Descripcio")) Then

                    Dim Registro As DataRow = InsumosAux.NewRow
                    ' Appending an empty string turns DBNull into an empty string, so these text
                    ' columns are never null in InsumosAux.
                    Registro("Obra") = Conceptos1.gridView1.GetDataRow(i)("Obra") & ""
                    Registro("Concepto") = Conceptos1.gridView1.GetDataRow(i)("Concepto") & ""
                    Registro("Descripcio") = Conceptos1.gridView1.GetDataRow(i)("Descripcio") & ""
                    Registro("Control") = Conceptos1.gridView1.GetDataRow(i)("Control") & ""
                    ' The copy is filed under the new item number, not the source one; for
                    ' example, copying item 12 to 40 gives rows with Item 40.
                    Registro("Item") = CInt(claveN)
                    ' Prefijo is copied as is rather than as text, and a null becomes 0.
                    If Not IsDBNull(Conceptos1.gridView1.GetDataRow(i)("Prefijo")) Then
                        Registro("Prefijo") = Conceptos1.gridView1.GetDataRow(i)("Prefijo")
                    Else
                        Registro("Prefijo") = 0
                    End If
                    Registro("Directorio") = Conceptos1.gridView1.GetDataRow(i)("Directorio") & ""
                    Registro("Formula") = Conceptos1.gridView1.GetDataRow(i)("Formula") & ""
                    Registro("Formula1") = Conceptos1.gridView1.GetDataRow(i)("Formula1") & ""
                    Registro("Unidad") = Conceptos1.gridView1.GetDataRow(i)("Unidad") & ""
                    Registro("Comentario") = Conceptos1.gridView1.GetDataRow(i)("Comentario") & ""
                    Registro("Constantes") = Conceptos1.gridView1.GetDataRow(i)("Constantes") & ""
                    Registro("DescCorta") = Conceptos1.gridView1.GetDataRow(i)("DescCorta") & ""
                    Registro("UnidadFor") = Conceptos1.gridView1.GetDataRow(i)("UnidadFor") & ""
                    Registro("FormatoCo") = Conceptos1.gridView1.GetDataRow(i)("FormatoCo") & ""
                    Registro("UnidItems") = Conceptos1.gridView1.GetDataRow(i)("UnidItems") & ""
                    Registro("CeldaXLS") = Conceptos1.gridView1.GetDataRow(i)("CeldaXLS") & ""
                    Registro("TextoXLS") = Conceptos1.gridView1.GetDataRow(i)("TextoXLS") & ""
                    InsumosAux.Rows.Add(Registro)
                End If
            Next i
        End If
        Exit Sub

' Any failure shows the error number and text in a centred message box; rows added before the
' failure stay in InsumosAux.
ErrorHandler:
        Dim elError As Integer = Err.Number

        Titulo(1) = "Agregar_A_ColeccionAux"
        Titulo(2) = CStr(Err.Number) & "   " & Err.Description

        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR INESPERADO")

    End Sub


    ''' <summary>
    ''' Pastes once, then empties every staging buffer and disables the menu item, so a second paste
    ''' needs a fresh copy.
    ''' </summary>
    Private Sub MenuCPegarEstructura_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCPegarEstructura.ItemClick

        Pegar_Estructura()
        NodoAux = Nothing
        Limpiar_Coleccion(DatosFormulasAux)
        Limpiar_Coleccion(DatosImagenesAux)
        InsumosAux.Clear()

        Me.MenuCPegarEstructura.Enabled = False

    End Sub

    Private Sub Pegar_Estructura()
        On Error GoTo ErrorHandler

        ' Grid change events are suspended while concepts are created; the normal exit and the
        ' error handler both turn them back on.
        Conceptos1.Deshabilita_gridView1_CellValueChanged()

        ' With nothing copied there is nothing to paste; with no selected node the copied node is
        ' not attached, but the data below is still added.
        If IsNothing(NodoAux) Then Exit Sub
        If Not IsNothing(nodSelected) Then nodSelected.Nodes.Add(NodoAux)

        Dim i, h As Integer

        'Agrega Los Items de Formula al TreeView de items
        Dim Total As Integer = DatosFormulasAux.Count
        ' DatosFormulasAux is a 1-based collection; each staged item is copied field by field into
        ' ItFormulas and added to DatosFormulas under its tag. A tag already in DatosFormulas
        ' makes Add raise an error, which jumps to the handler and skips every remaining step.
        For i = 1 To Total
            ItFormulasAux = DatosFormulasAux.Item(i)
            ItFormulas.Comentario = ItFormulasAux.Comentario & ""
            ItFormulas.Constantes = ItFormulasAux.Constantes & ""
            ItFormulas.DescCorta = ItFormulasAux.DescCorta & ""
            ItFormulas.FormatoCo = ItFormulasAux.FormatoCo & ""
            ItFormulas.Formula = ItFormulasAux.Formula & ""
            ItFormulas.tag = ItFormulasAux.tag & ""
            ItFormulas.UnidItems = ItFormulasAux.UnidItems & ""
            ItFormulas.CeldaXLS = ItFormulasAux.CeldaXLS
            ItFormulas.TextoXLS = ItFormulasAux.TextoXLS
            DatosFormulas.Add(ItFormulas, ItFormulasAux.tag)
        Next i

        ' For each staged row, the grid is first filtered to the current control and that row's
        ' item, then CrearConcepto is called with the row's values and once more with no
        ' arguments.
        For i = 0 To InsumosAux.Rows.Count - 1
            Conceptos1.Control = CInt(CType(Owner, Matriz).control.Name)
            Conceptos1.Item = InsumosAux.Rows(i).Item("Item")

            Conceptos1.Filtrar()
            Conceptos1.CrearConcepto(
                InsumosAux.Rows(i).Item("Obra"),
                InsumosAux.Rows(i).Item("Concepto"),
                InsumosAux.Rows(i).Item("Descripcio"),
                InsumosAux.Rows(i).Item("Control"),
                InsumosAux.Rows(i).Item("Item"),
                InsumosAux.Rows(i).Item("Prefijo"),
                InsumosAux.Rows(i).Item("Directorio"),
                InsumosAux.Rows(i).Item("Formula"),
                InsumosAux.Rows(i).Item("Formula1"),
                InsumosAux.Rows(i).Item("Unidad"),
                InsumosAux.Rows(i).Item("Comentario"),
                InsumosAux.Rows(i).Item("Constantes"),
                InsumosAux.Rows(i).Item("DescCorta"),
                InsumosAux.Rows(i).Item("UnidadFor"),
                InsumosAux.Rows(i).Item("FormatoCo"),
                InsumosAux.Rows(i).Item("UnidItems"),
                InsumosAux.Rows(i).Item("CeldaXLS"),
                InsumosAux.Rows(i).Item("TextoXLS")
            )
            Conceptos1.CrearConcepto()
        Next i


        'Agrega Las Imagenes de los Items de Formula al TreeView de items
        Total = DatosImagenesAux.Count
        ' Images are added under the key control-item, for example control 3 and item 40 give
        ' 3-40, the same form Asignar_Imagen_Aux used when staging.
        For h = 1 To Total
            ItImagenesAux = DatosImagenesAux.Item(h)
            ItImagenes.control = CStr(ItImagenesAux.control) & ""
            ItImagenes.item = CStr(ItImagenesAux.item) & ""
            ItImagenes.imagen = ItImagenesAux.imagen & ""
            Dim ClaveImagen As String = CStr(ItImagenes.control).Trim & "-" & CStr(ItImagenes.item).Trim
            DatosImagenes.Add(ItImagenes, ClaveImagen)
        Next h
        ' Reselecting nodSelected leaves the paste target selected in the tree.
        TreeView1.SelectedNode = (nodSelected)

        Conceptos1.Habilita_gridView1_CellValueChanged()
        Exit Sub

' The grid events are re-enabled before the report, so a failed paste does not leave them off.
ErrorHandler:
        Dim elError As Integer = Err.Number

        Conceptos1.Habilita_gridView1_CellValueChanged()
        Titulo(1) = "Pegar_Estructura"
        Titulo(2) = CStr(Err.Number) & "   " & Err.Description

        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR INESPERADO")

    End Sub


    Public Structure DatosImagenesItemsAux
        Public control As Integer
        Public item As Integer
        Public imagen As String
    End Structure

    ''' <summary>
    ''' Stages the image of item tag under item tagN. The source key is the owner's control name and
    ''' the tag, trimmed and joined by a dash; for example, control 3, tag 12 and tagN 40 read 3-12
    ''' and store a copy under 3-40.
    ''' </summary>
    Private Sub Asignar_Imagen_Aux(tag As String, tagN As String)
        On Error GoTo ErrorHandler

        Dim ClaveImagen, ClaveImagenN As String

        ClaveImagen = CType(Owner, Matriz).control.Name.Trim & "-" & tag.Trim
        ItImagenes = DatosImagenes.Item(ClaveImagen)
        ItImagenesAux.control = ItImagenes.control
        ItImagenesAux.item = CInt(tagN)
        ItImagenesAux.imagen = ItImagenes.imagen & ""
        ClaveImagenN = CStr(ItImagenesAux.control).Trim & "-" & CStr(ItImagenesAux.item).Trim
        DatosImagenesAux.Add(ItImagenesAux, ClaveImagenN)
        Exit Sub

ErrorHandler:
        Dim elError As Integer = Err.Number
        ' Error 5 is what a Collection raises for a missing key, so an item with no image is
        ' skipped silently; other errors, such as a key already staged, are reported.
        If elError = 5 Then Exit Sub
        Titulo(1) = "Asignar_Imagen_Aux"
        Titulo(2) = CStr(Err.Number) & "   " & Err.Description

        mensaje = Centrar_MsgBox(Titulo, 2)
        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR INESPERADO")

    End Sub

    ''' <summary>
    ''' Links the selected node to an Excel cell. GetNodeCount(False) counts root nodes only, and
    ''' with nodes present but none selected, the first root node is selected first. Celda is passed
    ''' to Asociar_Celda_Excel and then stored against the selected node's tag through AgregarCelda.
    ''' </summary>
    Private Sub BtnSalidaXls_Click(sender As Object, e As System.EventArgs) Handles BtnSalidaXls.Click
        Dim Celda As String
        Dim tag As String
        Try

            If Me.TreeView1.GetNodeCount(False) > 0 Then
                If IsDBNull(Me.TreeView1.SelectedNode) Then
                    nodSelected = Me.TreeView1.Nodes(0)
                    Me.TreeView1.SelectedNode = Me.TreeView1.Nodes(0)
                End If

                If IsNothing(Me.TreeView1.SelectedNode) Then
                    nodSelected = Me.TreeView1.Nodes(0)
                    Me.TreeView1.SelectedNode = Me.TreeView1.Nodes(0)
                End If

                Dim texto As String = ""
                Asociar_Celda_Excel(Celda, texto)
                tag = Me.TreeView1.SelectedNode.Tag
                AgregarCelda(tag, Celda)
            End If

        Catch Excep As Exception
            Titulo(1) = "BtnSalidaXls_Click"
            Titulo(2) = Excep.Message
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR INESPERADO")
        End Try

    End Sub

    ''' <summary>
    ''' Stores the box's text as the selected node's Excel text on every change. When it has to fall
    ''' back to the first root node it also blanks the box, so that node gets an empty text.
    ''' </summary>
    Private Sub TxtSalidaXLS_TextChanged(sender As Object, e As EventArgs) Handles TxtSalidaXLS.TextChanged
        Dim tag As String
        Try

            If Me.TreeView1.GetNodeCount(False) > 0 Then
                If IsDBNull(Me.TreeView1.SelectedNode) Then
                    nodSelected = Me.TreeView1.Nodes(0)
                    Me.TreeView1.SelectedNode = Me.TreeView1.Nodes(0)
                    TxtSalidaXLS.Text = ""
                End If

                If IsNothing(Me.TreeView1.SelectedNode) Then
                    nodSelected = Me.TreeView1.Nodes(0)
                    Me.TreeView1.SelectedNode = Me.TreeView1.Nodes(0)
                    TxtSalidaXLS.Text = ""
                End If

                tag = Me.TreeView1.SelectedNode.Tag
                AgregarTextoXLS(tag, TxtSalidaXLS.Text & "")
            End If

        Catch Excep As Exception
            Titulo(1) = "TxtSalidaXLS_TextChanged"
            Titulo(2) = Excep.Message
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR INESPERADO")
        End Try

    End Sub

    ''' <summary>
    ''' e.Label is Nothing when the edit is cancelled or left unchanged; otherwise the new label
    ''' goes into txtDescCorta and that box's Leave handler is run on it.
    ''' </summary>
    Private Sub TreeView1_AfterLabelEdit(sender As System.Object, e As System.Windows.Forms.NodeLabelEditEventArgs) Handles TreeView1.AfterLabelEdit
        If (Not IsNothing(CType(sender, System.Windows.Forms.TreeView).SelectedNode) And Not IsNothing(e.Label)) Then
            Me.txtDescCorta.Text = e.Label
            txtDescCorta_Leave(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Keeps TreeView1 as wide as Panel2 and as tall as Panel2 less TextEdit1's height after the
    ''' splitter moves.
    ''' </summary>
    Private Sub Splitter1_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles Splitter1.SplitterMoved
        Me.TreeView1.Width = Panel2.Width
        Me.TreeView1.Height = Me.Panel2.Height - Me.TextEdit1.Height
    End Sub

    Private Sub Splitter2_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles Splitter2.SplitterMoved
        Me.TreeView1.Width = Panel2.Width
        Me.TreeView1.Height = Me.Panel2.Height - Me.TextEdit1.Height
        ' The move buttons follow the splitter at fixed offsets, 64 and 40 pixels to its left.
        Me.btnSubir.Left = Me.Splitter2.Left - 64
        Me.btnBajar.Left = Me.Splitter2.Left - 40
    End Sub


    ''' <summary>
    ''' Undocks TreeView1, so its bounds are no longer set by docking.
    ''' </summary>
    Private Sub btnTests_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnTests.ItemClick

        Me.TreeView1.Dock = DockStyle.None

    End Sub

End Class
