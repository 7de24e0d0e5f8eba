' Handles the item tree form's context-menu actions and buttons: assigning constants and an image
' to the selected tree item, importing items picked in the Insumos dialog, and accepting or
' cancelling the form. Per-item data lives in the DatosFormulas collection, keyed by node tag. The
' Agregar* helpers fill the shared ItFormulas buffer and try Collection.Add. On duplicate-key
' error 457 they read the stored entry, remove it and re-add it with only their own field
' replaced. Each then filters Conceptos1 to the owning Matriz control and the tag and writes the
' same value into the first grid row, so the collection and the grid stay in step.
Imports System.Data.SqlServerCe
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports System.IO
Imports DevExpress.XtraEditors

Partial Public Class ItemsTree
    Inherits DevExpress.XtraEditors.XtraForm



    ''' <summary>
    ''' Opens the Constantes dialog preloaded with the item's stored constants, or with the owning
    ''' control's variables when the item has none. On Aceptar it stores the result and appends it
    ''' to GridView3. Nothing happens when no node is selected.
    ''' </summary>
    Private Sub MenuCAisgnarConstantes_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCAisgnarConstantes.ItemClick
        On Error GoTo Salir
        Dim variables As String
        Dim variab As String
        Dim itControl As DatosControlesItems
        Dim frmConst As Constantes
        Dim tag As String
        Dim estr As String
        If Not IsNothing(TreeView1.SelectedNode) Then
            itControl = New DatosControlesItems
            frmConst = New Constantes
            tag = CStr(TreeView1.SelectedNode.Tag)
            ParentCtrl = CType(Me.Owner, Matriz).control
            frmConst.InitData()
            frmConst.EsControl = False
            ' Only the fifth (constantes) argument is kept; estr just absorbs the other outputs.
            ' If the tag is not in DatosFormulas, variables stays Nothing.
            BuscarItemTree(tag, estr, estr, estr, variables, estr, estr)
            ' Nothing compares equal to "" here. For example, a tag with no stored entry still
            ' falls back to the control's Variables.
            If variables = "" Then
                itControl = CType(DatosControles.Item(ParentCtrl.Name), DatosControlesItems)
                variab = If(itControl.Variables, "")
                If Not If(variab, "") = "" Then
                    variables = variab
                End If
            End If
            ' Can still be Nothing when neither the item nor the control has constants; the dialog
            ' is then built without preloaded variables.
            If Not IsNothing(variables) Then
                frmConst.Cargar_Variables(variables)
            End If

            frmConst.ArmaGridVariables()
            frmConst.ShowDialog()
            ' Orden is set by the dialog itself; any other value (closing the window, cancelling)
            ' discards the edit.
            If frmConst.Orden = "Aceptar" Then
                AgregarConstantes(CStr(TreeView1.SelectedNode.Tag), frmConst.CadConst)
                frmConst.Copiar_Constantes(GridView3)
                ' Focuses the row that Copiar_Constantes just appended.
                GridView3.FocusedRowHandle = GridView3.RowCount - 1

            End If
        End If
        Exit Sub
Salir:
        ' Only error 457 resumes. Any other error ends the handler silently, with no message
        ' shown.
        Select Case Err.Number
            Case 457
                Resume Next
        End Select

    End Sub


    ''' <summary>
    ''' Upserts the Constantes field of the tag's DatosFormulas entry, keeping its other fields,
    ''' then mirrors the value into the Conceptos1 grid. For a new tag, the fields not set here keep
    ''' whatever the last caller left in ItFormulas.
    ''' </summary>
    Sub AgregarConstantes(ByVal tag As String, ByVal Constantes As String)
        On Error GoTo Salir
        Dim existe As Boolean = False
        Dim v_formula, v_Constantes, v_DescCorta, v_Comentario, v_UnidadFor, v_FormatoCo, v_UnidItems, v_CeldaXLS, v_TextoXLS As String
        ItFormulas.tag = tag
        ItFormulas.Constantes = Constantes
        ' A first Add on an existing tag raises 457. The handler sets existe and resumes here,
        ' which switches to the read-remove-re-add path below.
        DatosFormulas.Add(ItFormulas, tag)
        If existe = True Then
            v_formula = CType(DatosFormulas.Item(tag), Datos).Formula
            v_DescCorta = CType(DatosFormulas.Item(tag), Datos).DescCorta
            v_Comentario = CType(DatosFormulas.Item(tag), Datos).Comentario
            v_UnidadFor = CType(DatosFormulas.Item(tag), Datos).UnidadFor
            v_FormatoCo = CType(DatosFormulas.Item(tag), Datos).FormatoCo
            v_UnidItems = CType(DatosFormulas.Item(tag), Datos).UnidItems
            v_CeldaXLS = CType(DatosFormulas.Item(tag), Datos).CeldaXLS
            v_TextoXLS = CType(DatosFormulas.Item(tag), Datos).TextoXLS
            DatosFormulas.Remove(tag)
            ItFormulas.tag = tag
            ItFormulas.DescCorta = v_DescCorta
            ItFormulas.Formula = v_formula
            ItFormulas.Constantes = Constantes
            ItFormulas.Comentario = v_Comentario
            ItFormulas.UnidadFor = v_UnidadFor
            ItFormulas.FormatoCo = v_FormatoCo
            ItFormulas.UnidItems = v_UnidItems
            ItFormulas.CeldaXLS = v_CeldaXLS
            ItFormulas.TextoXLS = v_TextoXLS
            DatosFormulas.Add(ItFormulas, tag)
        End If
        ' Runs on both the new and the existing path. Errors raised inside it are caught by this
        ' sub's handler.
        Actualiza_constantes(tag, Constantes)
        Exit Sub
Salir:
        Select Case Err.Number
            Case 457  'Elemento duplicado en este conjunto 
                existe = True
                Resume Next
            ' 5 is what Collection.Item raises for a missing key; the step is skipped.
            Case 5
                Resume Next

        End Select
    End Sub
    ''' <summary>
    ''' Writes the constants into the first row shown after filtering Conceptos1 to the owner's
    ''' control and this tag. The write happens only when that row exists and its third column is
    ''' not DBNull.
    ''' </summary>
    Private Sub Actualiza_constantes(tag As String, constantes As String)
        Conceptos1.Control = CType(Owner, Matriz).control.Name
        Conceptos1.Item = tag
        Conceptos1.Filtrar()
        If Not IsNothing(Conceptos1.gridView1.GetDataRow(0)) Then
            If IsDBNull(Conceptos1.gridView1.GetDataRow(0).Item(2)) Then
            Else
                Conceptos1.gridView1.SetRowCellValue(0, "Constantes", constantes)

            End If

        End If


    End Sub

    ''' <summary>
    ''' Lets the user pick any file as the item's image. It shows the file and records its name
    ''' under the key "control-item". It copies the file into DirectorioMatrices, overwriting any
    ''' file of the same name, and refreshes the view through the tree click handler.
    ''' </summary>
    Private Sub MenuCAsignarImagen_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCAsignarImagen.ItemClick
        On Error GoTo Salir
        Dim archivo As String
        Dim item As String
        Dim control As String
        Dim imagen As String
        Dim existe As Boolean
        Dim key As String
        Dim ruta As String

        OpenFileDialog1.Filter = "Archivos (*.*)|*.*"
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            archivo = OpenFileDialog1.FileName
            If Not archivo = "" Then
                Asignar_Imagen(PictureBox1, archivo)
                ItImagenes.control = CType(Owner, Matriz).control.Name
                ItImagenes.item = TreeView1.SelectedNode.Tag
                ItImagenes.imagen = ObtenerNombreMatriz(archivo)
                ' Both parts are trimmed before joining, so control "3" and tag " 12" give the key
                ' "3-12".
                key = CStr(ItImagenes.control).Trim & "-" & CStr(ItImagenes.item).Trim
                DatosImagenes.Add(ItImagenes, key)
                ' For a replaced image, the old stored name is handed to Guardar_cambio before the
                ' entry is removed and re-added with the new name.
                If existe = True Then
                    control = CStr(CType(DatosImagenes.Item(key), DatosImagenesItems).control)
                    item = CStr(CType(DatosImagenes.Item(key), DatosImagenesItems).item)
                    imagen = ObtenerNombreMatriz(archivo)
                    Guardar_cambio(item, CType(DatosImagenes.Item(key), DatosImagenesItems).imagen)
                    DatosImagenes.Remove(key)
                    ItImagenes.control = control
                    ItImagenes.item = item
                    ItImagenes.imagen = imagen
                    DatosImagenes.Add(ItImagenes, key)
                End If
                ruta = DirectorioMatrices
                ' Uses ItImagenes.imagen, the ObtenerNombreMatriz result, as the destination name,
                ' not the source file's name.
                System.IO.File.Copy(archivo, ruta & "\" & ItImagenes.imagen, True)
                TreeView1_Click(sender, e)
            End If
        End If

        Exit Sub
Salir:
        ' 57 is the VB runtime's number for I/O exceptions such as a failed File.Copy; it is
        ' skipped. Any other error, for instance from no node being selected, is reported in a
        ' message box.
        Select Case Err.Number
            Case 457
                existe = True
                Resume Next
            Case 5
                Resume Next
            Case 57
                Resume Next
            Case Else
                MsgBox("MenuCAsignarImagen_ItemClick: " & vbCr & Err.Number & "  " & Err.Description, vbCritical, "ERROR INESPERADO")
        End Select
    End Sub


    ''' <summary>
    ''' Imports the rows chosen in the Insumos dialog as new tree items under the owning control.
    ''' The first loop creates each item and its DatosFormulas entry. The second loop adds and saves
    ''' a matching Conceptos1 row, reading the description the first loop stored.
    ''' </summary>
    Private Sub MenuCImportar_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCImportar.ItemClick
        On Error GoTo Salir
        Dim item, constantesControl, desc_concepto As String
        Dim desde, i As Integer

        If TreeView1.GetNodeCount(False) > 0 Then


            If IsDBNull(TreeView1.SelectedNode) Then
                nodSelected = TreeView1.Nodes.Item(0)
                TreeView1.SelectedNode = TreeView1.Nodes.Item(0)
            End If
            ' With no selection, the first root node is selected so later Expand calls have a
            ' target.
            If IsNothing(TreeView1.SelectedNode) Then
                nodSelected = TreeView1.Nodes.Item(0)
                TreeView1.SelectedNode = TreeView1.Nodes.Item(0)

            End If

            ' The dialog appends to TablaSeleccionMapeo, so rows from index desde onward are the
            ' ones picked in this session. For example, 4 rows before and 7 after means rows 4 to
            ' 6 are new and cantselec is 3.
            desde = Insumos.TablaSeleccionMapeo.Rows.Count
            Insumos.CargaLocal = True
            Insumos.ShowDialog()

            cantselec = Insumos.TablaSeleccionMapeo.Rows.Count - desde
            ' TagAux is the first tag this import will use.
            TagAux = UltTag + 1

            For i = desde To Insumos.TablaSeleccionMapeo.Rows.Count - 1
                item = CStr(Insumos.TablaSeleccionMapeo.Rows(i).Item(1))

                AgregarItem(item)
                ' UltTag, read after AgregarItem, is the tag under which this row's description
                ' and constants are stored.
                AgregarDescCorta(UltTag, item)
                ParentCtrl = CType(Owner, Matriz).control
                ItControles = CType(DatosControles(ParentCtrl.Name), DatosControlesItems)
                constantesControl = ItControles.Variables
                ' Each imported item starts with the owning control's Variables as its constants.
                AgregarConstantes(UltTag, constantesControl)
                ' Column 4 remembers the new tag, so the second loop can filter and look up
                ' DescCorta for the same item.
                Insumos.TablaSeleccionMapeo.Rows(i).Item(4) = UltTag

            Next

            For i = desde To Insumos.TablaSeleccionMapeo.Rows.Count - 1
                Conceptos1.Control = CType(Owner, Matriz).control.Name
                Conceptos1.Item = Insumos.TablaSeleccionMapeo.Rows(i).Item(4)
                Conceptos1.Filtrar()
                Dim fil As Integer
                desc_concepto = CStr(Insumos.TablaSeleccionMapeo.Rows(i).Item(4))

                Conceptos1.gridView1.AddNewRow()
                fil = Conceptos1.gridView1.FocusedRowHandle
                Conceptos1.gridView1.SetRowCellValue(fil, "Obra", Insumos.Obra)
                Conceptos1.gridView1.SetRowCellValue(fil, "Concepto", Insumos.TablaSeleccionMapeo.Rows(i).Item("Nombre"))
                Conceptos1.gridView1.SetRowCellValue(fil, "Descripcio", Insumos.TablaSeleccionMapeo.Rows(i).Item("Descripcion"))
                ' The control's name is converted with CInt, so a non-numeric name raises an
                ' error. That error goes to the message box and ends the import.
                Conceptos1.gridView1.SetRowCellValue(fil, "Control", CInt(CType(Owner, Matriz).control.Name))
                Conceptos1.gridView1.SetRowCellValue(fil, "Item", Insumos.TablaSeleccionMapeo.Rows(i).Item(4))
                Conceptos1.gridView1.SetRowCellValue(fil, "Prefijo", Insumos.TablaSeleccionMapeo.Rows(i).Item("Prefijo"))
                Conceptos1.gridView1.SetRowCellValue(fil, "Directorio", Insumos.TablaSeleccionMapeo.Rows(i).Item("DirObra"))
                Conceptos1.gridView1.SetRowCellValue(fil, "Formula", "")
                Conceptos1.gridView1.SetRowCellValue(fil, "Formula1", "")

                Conceptos1.gridView1.SetRowCellValue(fil, "Unidad", Insumos.TablaSeleccionMapeo.Rows(i).Item("Unidad"))
                Conceptos1.gridView1.SetRowCellValue(fil, "Comentario", "")
                Conceptos1.gridView1.SetRowCellValue(fil, "Constantes", "")
                ' If the tag has no DatosFormulas entry, error 5 skips this assignment and
                ' DescCorta stays unset.
                Conceptos1.gridView1.SetRowCellValue(fil, "DescCorta", CType(DatosFormulas.Item(desc_concepto), Datos).DescCorta)

                Conceptos1.gridView1.SetRowCellValue(fil, "UnidadFor", "")
                Conceptos1.gridView1.SetRowCellValue(fil, "FormatoCo", "")
                Conceptos1.gridView1.SetRowCellValue(fil, "UnidItems", "")

                Conceptos1.CrearConcepto()

            Next
            ' Leaves the tree on the root and the grid filtered to item 0 once the import
            ' finishes.
            TreeView1.SelectedNode.Expand()
            TreeView1.SelectedNode = TreeView1.Nodes.Item(0)
            Conceptos1.Control = CType(Owner, Matriz).control.Name
            Conceptos1.Item = 0
            Conceptos1.Filtrar()
            SetearBarra()
        End If


        Exit Sub
Salir:
        ' Error 5 resumes at the next statement. Every other error shows the message and leaves
        ' the handler at whatever point the import reached.
        Select Case Err.Number
            Case 5
                Resume Next
        End Select
        MsgBox("MenuCImportar_ItemClick " & vbCr & Err.Number & "  " & Err.Description, vbCritical, "ERROR INESPERADO")

    End Sub


    ''' <summary>
    ''' Sets Operacion to "Aceptar", calls Pasar_Eliminados and saves the form's layout before
    ''' closing.
    ''' </summary>
    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        Operacion = "Aceptar"
        Pasar_Eliminados()

        FormatoFormularios.Guardar_Formato(Me)
        Close()
    End Sub

    ''' <summary>
    ''' Instead of Pasar_Eliminados, runs the two image-recovery routines before closing.
    ''' </summary>
    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        Operacion = "Cancelar"
        Recuperar_Imagenes_Eliminadas()
        Recuperar_Imagenes_Cambiadas()
        Close()
    End Sub


    ''' <summary>
    ''' Copies the tag's DatosFormulas fields into the ByRef outputs, turning Nothing into "".
    ''' </summary>
    Sub BuscarItemTree(ByVal tag As String, ByRef formula As String, ByRef comentario As String, ByVal unidadFor As String, ByRef constantes As String, ByRef DescCorta As String, ByRef FormatoCo As String)
        On Error GoTo Salir

        ' With an empty collection, or a missing tag (error 5 ends the sub), the outputs keep the
        ' values the caller passed in.
        If DatosFormulas.Count > 0 Then
            formula = If(CType(DatosFormulas.Item(tag), Datos).Formula, "")
            comentario = If(CType(DatosFormulas.Item(tag), Datos).Comentario, "")
            constantes = If(CType(DatosFormulas.Item(tag), Datos).Constantes, "")
            DescCorta = If(CType(DatosFormulas.Item(tag), Datos).DescCorta, "")
            unidadFor = If(CType(DatosFormulas.Item(tag), Datos).UnidadFor, "")
            FormatoCo = If(CType(DatosFormulas.Item(tag), Datos).FormatoCo, "")

        End If
        Exit Sub
Salir:
        Select Case Err.Number

            Case 457  'Elemento duplicado en este conjunto 
                Resume Next
        End Select

    End Sub

    ''' <summary>
    ''' Upserts the short description for a tag and mirrors it into the Conceptos1 grid.
    ''' </summary>
    Sub AgregarDescCorta(ByVal tag As String, ByVal DescCorta As String)
        On Error GoTo Salir
        Dim existe As Boolean = False
        Dim v_formula, v_Constantes, v_Comentario, v_UnidadFor, v_FormatoCo, v_UnidItems, v_CeldaXLS, v_TextoXLS As String
        ItFormulas.tag = tag
        ItFormulas.DescCorta = DescCorta
        ' A new entry gets blank UnidItems, CeldaXLS and TextoXLS. An existing entry keeps its
        ' stored values through the path below.
        ItFormulas.UnidItems = ""
        ItFormulas.CeldaXLS = ""
        ItFormulas.TextoXLS = ""
        DatosFormulas.Add(ItFormulas, tag)
        If existe = True Then
            v_formula = CType(DatosFormulas.Item(tag), Datos).Formula
            v_Constantes = CType(DatosFormulas.Item(tag), Datos).Constantes
            v_Comentario = CType(DatosFormulas.Item(tag), Datos).Comentario
            v_UnidadFor = CType(DatosFormulas.Item(tag), Datos).UnidadFor
            v_FormatoCo = CType(DatosFormulas.Item(tag), Datos).FormatoCo
            v_UnidItems = CType(DatosFormulas.Item(tag), Datos).UnidItems
            v_CeldaXLS = CType(DatosFormulas.Item(tag), Datos).CeldaXLS
            v_TextoXLS = CType(DatosFormulas.Item(tag), Datos).TextoXLS
            DatosFormulas.Remove(tag)
            ItFormulas.tag = tag
            ItFormulas.DescCorta = DescCorta
            ItFormulas.Formula = v_formula
            ItFormulas.Constantes = v_Constantes
            ItFormulas.Comentario = v_Comentario
            ItFormulas.UnidadFor = v_UnidadFor
            ItFormulas.FormatoCo = v_FormatoCo
            ItFormulas.UnidItems = v_UnidItems
            ItFormulas.CeldaXLS = v_CeldaXLS
            ItFormulas.TextoXLS = v_TextoXLS
            DatosFormulas.Add(ItFormulas, tag)
        End If

        Conceptos1.Control = CType(Owner, Matriz).control.Name
        Conceptos1.Item = tag
        Conceptos1.Filtrar()

        ' Writes only when the filter leaves at least one row; an item with no concept row is
        ' stored in DatosFormulas only.
        If Conceptos1.gridView1.RowCount > 0 Then
            Conceptos1.gridView1.SetRowCellValue(0, "DescCorta", DescCorta)

        End If

        Exit Sub
Salir:
        Select Case Err.Number
            Case 457  'Elemento duplicado en este conjunto 
                existe = True
                Resume Next
            Case 5
                Resume Next

        End Select
    End Sub

    ''' <summary>
    ''' Same upsert-and-mirror pattern as AgregarDescCorta, but for UnidItems. All other stored
    ''' fields are preserved on an existing tag.
    ''' </summary>
    Sub AgregarUnidItems(ByVal tag As String, ByVal UnidItems As String)
        On Error GoTo Salir
        Dim existe As Boolean = False
        Dim v_formula, v_Constantes, v_DescCorta, v_Comentario, v_UnidadFor, v_FormatoCo, v_CeldaXLS, v_TextoXLS As String

        ItFormulas.tag = tag


        ' On a new tag, the remaining ItFormulas fields are whatever the previous helper left in
        ' the buffer.
        ItFormulas.UnidItems = UnidItems
        DatosFormulas.Add(ItFormulas, tag)
        If existe = True Then
            v_formula = CType(DatosFormulas.Item(tag), Datos).Formula
            v_Constantes = CType(DatosFormulas.Item(tag), Datos).Constantes
            v_Comentario = CType(DatosFormulas.Item(tag), Datos).Comentario
            v_UnidadFor = CType(DatosFormulas.Item(tag), Datos).UnidadFor
            v_FormatoCo = CType(DatosFormulas.Item(tag), Datos).FormatoCo
            v_DescCorta = CType(DatosFormulas.Item(tag), Datos).DescCorta
            v_CeldaXLS = CType(DatosFormulas.Item(tag), Datos).CeldaXLS
            v_TextoXLS = CType(DatosFormulas.Item(tag), Datos).TextoXLS
            DatosFormulas.Remove(tag)
            ItFormulas.tag = tag
            ItFormulas.DescCorta = v_DescCorta
            ItFormulas.Formula = v_formula
            ItFormulas.Constantes = v_Constantes
            ItFormulas.Comentario = v_Comentario
            ItFormulas.UnidadFor = v_UnidadFor
            ItFormulas.FormatoCo = v_FormatoCo
            ItFormulas.UnidItems = UnidItems
            ItFormulas.CeldaXLS = v_CeldaXLS
            ItFormulas.TextoXLS = v_TextoXLS
            DatosFormulas.Add(ItFormulas, tag)
        End If


        Conceptos1.Control = CType(Owner, Matriz).control.Name
        Conceptos1.Item = tag
        Conceptos1.Filtrar()

        If Conceptos1.gridView1.RowCount > 0 Then
            Conceptos1.gridView1.SetRowCellValue(0, "UnidItems", UnidItems)

        End If


        Exit Sub
Salir:
        ' 457 selects the merge path. 5 (missing key) skips the failing step; other errors end the
        ' sub silently.
        Select Case Err.Number
            Case 457  'Elemento duplicado en este conjunto 
                existe = True
                Resume Next
            Case 5
                Resume Next

        End Select
    End Sub

End Class
