' Handles the ItemsTree form's menu, grid and button actions on the tree of items that belongs to
' the owner Matriz's current control: deleting items, their grid rows and their images, editing
' the control's variables, reordering nodes, linking grid rows to spreadsheet cells and copying a
' node's subtree. Every action casts Me.Owner to Matriz and reads control.Name, which also
' prefixes the DatosImagenes keys as "name-tag". Image deletions and image changes are queued in
' Coleccion_Eliminados and Coleccion_Cambios, and Pasar_Eliminados and the two Recuperar methods
' later read those queues. Copying fills NodoAux and the Aux collections with fresh tags taken
' from UltTag, then enables the paste menu. Several methods use On Error with Resume Next on
' Collection errors 5 (missing key) and 457 (duplicate key) as a branch.
Imports System.Windows.Forms
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns
Imports SpreadsheetGear

Partial Public Class ItemsTree
    Inherits DevExpress.XtraEditors.XtraForm


    ''' <summary>
    ''' Walks every descendant of nodo, depth first, and deletes each one's supplies by its Tag;
    ''' nodo itself is not deleted here.
    ''' </summary>
    Sub BorrarInsumosHijosTree(nodo As TreeNode)

        Dim nod As TreeNode

        For Each nod In nodo.Nodes()

            BorrarInsumosTree(CType(Me.Owner, Matriz).control.Name, nod.Tag)
            ' Recursion on the child handles grandchildren, so a whole subtree is covered by one
            ' call on its root.
            BorrarInsumosHijosTree(nod)

        Next
    End Sub

    Private Sub BorrarInsumosControl(control As Integer)

        ' RowCount counts only visible rows, so the filter is cleared first; otherwise
        ' filtered-out rows of this control would survive.
        Me.Conceptos1.GridView1.ClearColumnsFilter()

        Dim row As Integer
        Dim AuxRow As Integer = 0

        ' row starts at 0 and advances only when nothing is deleted, because DeleteRow shifts the
        ' following rows up into the same index. Example: rows 0 and 1 both match, so row 0 is
        ' deleted twice and the index stays at 0.
        Do Until row >= Me.Conceptos1.GridView1.RowCount
            If Not IsDBNull(Me.Conceptos1.GridView1.GetDataRow(row)(3)) Then
                If Me.Conceptos1.GridView1.GetDataRow(row)(3) = control Then
                    Me.Conceptos1.GridView1.DeleteRow(row)

                Else

                    row += 1
                End If
            Else

                row += 1
            End If
        Loop
    End Sub

    Private Sub MenuCEliminarTodos_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCEliminarTodos.ItemClick

        Dim ind As Integer

        On Error GoTo ErrHandler

        ' Clears the whole tree, then the grid rows of this control, then its image entries, and
        ' finally refilters the grid on the control.
        Me.TreeView1.Nodes.Clear()
        BorrarInsumosControl(CType(Me.Owner, Matriz).control.Name)

        ' Goes from Count down to 1 because removing from a 1-based Collection shifts the later
        ' items down, and walking backwards leaves the unvisited indexes unchanged.
        For ind = DatosImagenes.Count To 1 Step -1

            Dim valor As DatosImagenesItems = DirectCast(DatosImagenes.Item(ind), DatosImagenesItems)

            If valor.control = CType(Me.Owner, Matriz).control.Name Then

                Call DatosImagenes.Remove(ind)

            End If

        Next

        ' Resets the grid's control and refilters it, so it shows this control's (now empty) rows.
        Me.Conceptos1.Control = CType(Me.Owner, Matriz).control.Name

        Call Conceptos1.Filtrar_Control()

        Exit Sub

ErrHandler:

        Select Case Err.Number
            ' Error 5 is skipped by resuming at the statement after the one that failed; any other
            ' error is shown and ends the method.
            Case 5

                Resume Next

            Case Else
                MsgBox("MenuCEliminarTodos_ItemClick " & Err.Number & "   " & Err.Description, MsgBoxStyle.Critical, " ERROR INSEPERADO")

        End Select
    End Sub

    Private Sub MenuCDefinirVariables_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCDefinirVariables.ItemClick

        On Error GoTo ErrWhitBook

        Dim constX As New DatosControlesItems

        ' The Constantes dialog is put into control mode and preloaded with the variables stored
        ' for this control in DatosControles, keyed by control name.
        Dim Frm As Constantes = New Constantes
        Frm.EsControl = True
        Call Frm.InitData()
        constX = DirectCast(DatosControles.Item(CType(Me.Owner, Matriz).control.Name), DatosControlesItems)

        If Not IsNothing(constX.Variables) Then

            Frm.Cargar_Variables(constX.Variables)

        End If

        ' Column 2 is hidden and column 1 loses its custom editor for this use of the dialog.
        Frm.GridView1.Columns(2).VisibleIndex = -1
        Frm.GridView1.Columns(1).ColumnEdit = Nothing

        Frm.ShowDialog()

        If Frm.Orden = "Aceptar" Then

            ' The entry is removed and re-added under the same key because a Collection has no
            ' replace-by-key operation; the new variables are then pushed to the owner.
            DatosControles.Remove(CType(Me.Owner, Matriz).control.Name)
            constX.Variables = Frm.CadConst
            DatosControles.Add(constX, CType(Me.Owner, Matriz).control.Name)

            CType(Me.Owner, Matriz).AsignarConstantes(constX.Variables)

        End If

        Frm.Dispose()

        Exit Sub

ErrWhitBook:

        MsgBox("MenuCDefinirVariables_ItemClick-ItemsTree " & vbCr & Err.Number & "   " & Err.Description, MsgBoxStyle.Critical, " ERROR INSEPERADO")

        ' On any error the dialog is still disposed.
        If Not IsNothing(Frm) Then Frm.Dispose()

    End Sub

    Private Sub ItemsTree_Closed(sender As Object, e As EventArgs) Handles Me.Closed

        ' On close, the owner's grid is pointed back at the whole control (Item -1) and
        ' refiltered.
        CType(Me.Owner, Matriz).Conceptos1.Control = CType(Me.Owner, Matriz).control.Name
        CType(Me.Owner, Matriz).Conceptos1.Item = -1
        CType(Me.Owner, Matriz).Conceptos1.Filtrar()

        If Not IsNothing(PictureBox1.Image) Then

            ' Releases the displayed image, since a bitmap loaded from a file keeps that file
            ' open.
            PictureBox1.Image.Dispose()

        End If

        Call Limpiar_Coleccion(DatosFormulasAux)
        Call Limpiar_Coleccion(DatosImagenesAux)
        Me.InsumosAux.Clear()

    End Sub

    Private Sub MenuCEliminarImagen_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCEliminarImagen.ItemClick

        Dim Archiverror As String
        Dim clave As String

        On Error GoTo ErrHandler

        ' Image key is the trimmed control name, a dash and the trimmed node tag, e.g. control
        ' "M1" and tag 7 give "M1-7".
        clave = CType(Me.Owner, Matriz).control.Name.Trim & "-" & CStr(Me.TreeView1.SelectedNode.Tag).Trim

        ' The answer applies to the whole queue: PasarEliminados keeps only the last answer given,
        ' and Pasar_Eliminados reads it.
        If MsgBox("Confirma que desea eliminar el archivo multimedia del directorio ?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Eliminar Archivo Multimedia") = vbYes Then
            PasarEliminados = True
        Else
            PasarEliminados = False
        End If

        Dim claveN As String = CStr(Me.TreeView1.SelectedNode.Tag).Trim
        ItEliminados.clave = claveN
        ' If the node has no image entry, the lookup raises error 5; the handler blanks Imagen and
        ' resumes, so nothing is queued below.
        ItEliminados.Imagen = Variables_Globales.DirectorioMatrices & "\" & CType(Variables_Globales.DatosImagenes.Item(clave), DatosImagenesItems).imagen

        If ItEliminados.Imagen <> "" Then
            ' A second deletion with the same tag raises 457, which is resumed, so the entry
            ' already queued is kept.
            Coleccion_Eliminados.Add(ItEliminados, claveN)
        End If

        Call DatosImagenes.Remove(clave)

        Archiverror = Application.StartupPath & "\ImgNull.gif"

        Dim ImagenAnterior As System.Drawing.Image = Me.PictureBox1.Image

        ' The placeholder from the startup folder replaces the picture; the old image is disposed
        ' afterwards unless it is the same object.
        Me.PictureBox1.Image = System.Drawing.Bitmap.FromFile(Archiverror)

        If Not IsNothing(ImagenAnterior) AndAlso Not ImagenAnterior Is Me.PictureBox1.Image Then ImagenAnterior.Dispose()

        Me.PictureBox1.SizeMode = PictureBoxSizeMode.StretchImage

        ' Re-runs the tree click handler so the form shows the selected node again after the
        ' change.
        Call TreeView1_Click(sender, e)

        Exit Sub

ErrHandler:

        Select Case Err.Number

            Case 5
                ItEliminados.Imagen = ""

                Resume Next

            Case 457
                Resume Next

            Case Else
                MsgBox("MenuCEliminarImagen_ItemClick-ItemsTree " & vbCr & Err.Number & "   " & Err.Description, MsgBoxStyle.Critical, " ERROR INSEPERADO")

        End Select
    End Sub

    Private Sub Pasar_Eliminados()

        ' Only when the user confirmed file deletion are the queued full paths handed to
        ' Archivos_Eliminados.
        If PasarEliminados Then

            For ind As Integer = 1 To Coleccion_Eliminados.Count

                ItEliminados = DirectCast(Coleccion_Eliminados(ind), ColeccionE)


                Archivos_Eliminados.Add(ItEliminados.Imagen)

            Next
        End If
    End Sub

    Private Sub Recuperar_Imagenes_Eliminadas()

        Dim provoca_error As Boolean

        On Error GoTo ErrHandler

        ' Puts each queued deletion back into DatosImagenes under its "name-tag" key, storing the
        ' name ObtenerNombreMatriz returns for the saved path.
        For ind As Integer = 1 To Coleccion_Eliminados.Count

            ItEliminados = DirectCast(Coleccion_Eliminados(ind), ColeccionE)

            Dim Claveimagen As String = CType(Me.Owner, Matriz).control.Name.Trim & "-" & ItEliminados.clave

            ItImagenes.control = CType(Me.Owner, Matriz).control.Name
            ItImagenes.item = ItEliminados.clave
            ItImagenes.imagen = ObtenerNombreMatriz(ItEliminados.Imagen)

            DatosImagenes.Add(ItImagenes, Claveimagen)

            ' Add raising 457 (key exists) sets provoca_error and resumes here, so the existing
            ' entry is replaced, keeping its control and item. The flag is never reset, so every
            ' later entry in the loop also goes through remove and re-add.
            If provoca_error Then
                Dim Vcontrol As String = CType(DatosImagenes.Item(Claveimagen), DatosImagenesItems).control
                Dim Vitem As String = CType(DatosImagenes.Item(Claveimagen), DatosImagenesItems).item
                Dim Vimagen As String = ObtenerNombreMatriz(ItEliminados.Imagen)
                DatosImagenes.Remove(Claveimagen)
                ItImagenes.control = Vcontrol
                ItImagenes.item = Vitem
                ItImagenes.imagen = Vimagen

                DatosImagenes.Add(ItImagenes, Claveimagen)
            End If

        Next

        Exit Sub

ErrHandler:

        Select Case Err.Number

            Case 457
                provoca_error = True

                Resume Next

            Case Else
                MsgBox("Recuperar_Imagenes_Eliminadas-ItemsTree " & vbCr & Err.Number & "   " & Err.Description, MsgBoxStyle.Critical, " ERROR INSEPERADO")

        End Select
    End Sub

    Private Sub Guardar_cambio(control As String, imagen As String)


        Dim Existe_Item As Boolean

        On Error GoTo ErrHandler

        ' Queues an image change keyed by the control argument; on a duplicate key (457) the entry
        ' is replaced, so the latest image for a key wins.
        ItCambios.clave = control
        ItCambios.Imagen = imagen

        Coleccion_Cambios.Add(ItCambios, control)

        If Existe_Item Then

            Coleccion_Cambios.Remove(control)
            ItCambios.clave = control
            ItCambios.Imagen = imagen
            Coleccion_Cambios.Add(ItCambios, control)

        End If

        Exit Sub

ErrHandler:

        Select Case Err.Number

            Case 457
                Existe_Item = True
                Resume Next

            Case Else
                MsgBox("Guardar_cambio-ItemsTree " & vbCr & Err.Number & "   " & Err.Description, MsgBoxStyle.Critical, " ERROR INSEPERADO")

        End Select

    End Sub

    Private Sub Recuperar_Imagenes_Cambiadas()

        Dim provoca_error As Boolean

        On Error GoTo ErrHandler

        ' Same restore pattern as Recuperar_Imagenes_Eliminadas, but the queued image name is
        ' stored as is.
        For ind As Integer = 1 To Coleccion_Cambios.Count

            ItCambios = DirectCast(Coleccion_Cambios(ind), ColeccionC)

            Dim Claveimagen As String = CType(Me.Owner, Matriz).control.Name.Trim & "-" & ItCambios.clave

            ItImagenes.control = CType(Me.Owner, Matriz).control.Name
            ItImagenes.item = ItCambios.clave
            ItImagenes.imagen = ItCambios.Imagen

            DatosImagenes.Add(ItImagenes, Claveimagen)

            If provoca_error Then
                Dim Vcontrol As String = CType(DatosImagenes.Item(Claveimagen), DatosImagenesItems).control
                Dim Vitem As String = CType(DatosImagenes.Item(Claveimagen), DatosImagenesItems).item
                Dim Vimagen As String = ItCambios.Imagen
                DatosImagenes.Remove(Claveimagen)
                ItImagenes.control = Vcontrol
                ItImagenes.item = Vitem
                ItImagenes.imagen = Vimagen

                DatosImagenes.Add(ItImagenes, Claveimagen)
            End If

        Next

        Exit Sub

ErrHandler:

        Select Case Err.Number

            Case 457
                provoca_error = True

                Resume Next

            Case Else
                MsgBox("Recuperar_Imagenes_Cambiadas-ItemsTree " & vbCr & Err.Number & "   " & Err.Description, MsgBoxStyle.Critical, " ERROR INSEPERADO")

        End Select
    End Sub

    Private Sub GridView3_MouseDown(sender As Object, e As MouseEventArgs) Handles GridView3.MouseDown

        ' Remembers the node being edited and raises the flag that marks an ongoing constants
        ' update.
        NodeConst = Me.TreeView1.SelectedNode
        ActualizandoConstantes = True

    End Sub

    Private Sub ItemsTree_Resize(sender As Object, e As EventArgs) Handles Me.Resize

    End Sub

    Private Sub Conceptos1_Resize(sender As Object, e As EventArgs) Handles Conceptos1.Resize

        ' Keeps both buttons at a fixed offset from the right edge: with Width 500, btnBajar sits
        ' at 460 and btnSubir at 436.
        Me.Conceptos1.btnBajar.Left = Me.Conceptos1.Width - 40
        Me.Conceptos1.btnSubir.Left = Me.Conceptos1.Width - 64

    End Sub

    Private Sub btnSubir_Click(sender As Object, e As EventArgs) Handles btnSubir.Click

        Dim nodo As TreeNode
        Dim nodoPadre As TreeNode
        Dim Indice As Integer

        Try

            nodo = Me.TreeView1.SelectedNode
            If IsNothing(nodo) Then

                Beep()
                Exit Sub

            ElseIf nodo.Index = 0 Then
                Me.TreeView1.Select()
                Beep()
                Exit Sub

            End If

            nodoPadre = nodo.Parent
            Indice = nodoPadre.Nodes.IndexOf(nodo)
            If Indice > 0 Then
                nodo.Remove()
                ' Moves the node one place up among its siblings, e.g. index 2 is removed and
                ' reinserted at 1.
                nodoPadre.Nodes.Insert(Indice - 1, nodo)
                Me.TreeView1.SelectedNode = nodo
                Me.TreeView1.Select()
            End If

            Me.TreeView1.Select()
            Me.TreeView1.ExpandAll()

        Catch ex As Exception

            Titulo(1) = "BtnSubir Click"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)

            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")

        End Try

    End Sub

    Private Sub btnBajar_Click(sender As Object, e As EventArgs) Handles btnBajar.Click

        Dim nodo As TreeNode
        Dim nodoPadre As TreeNode
        Dim Indice As Integer
        Dim Ultimo_indice As Integer

        Try

            nodo = Me.TreeView1.SelectedNode
            If IsNothing(nodo) Then
                Exit Sub
            End If

            nodoPadre = nodo.Parent
            Indice = nodoPadre.Nodes.IndexOf(nodo)
            ' Passing False counts only the parent's direct children, not the whole subtree.
            Ultimo_indice = nodoPadre.GetNodeCount(False)
            If Indice < Ultimo_indice Then
                nodo.Remove()
                ' Moves the node one place down, e.g. index 1 of 4 is reinserted at 2. Errors here
                ' only beep and are not reported.
                nodoPadre.Nodes.Insert(Indice + 1, nodo)
                Me.TreeView1.SelectedNode = nodo
            End If

            Me.TreeView1.Select()
            Me.TreeView1.ExpandAll()

        Catch ex As Exception
            Beep()
        End Try

    End Sub

    Private Sub RepositorExcel_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles RepositorExcel.ButtonClick

        Try
            Dim valor As String = ""
            Dim Referencia As String


            ' Does nothing unless a workbook is associated.
            If tieneExcelAsociado = False Then
                Exit Sub
            End If

            Dim filas() As Integer = Me.GridView3.GetSelectedRows()

            Referencia = ""

            If Not IsNothing(filas) Then

                ' Appending "" turns a DBNull cell into an empty string; only the first selected
                ' row is used.
                Referencia = Me.GridView3.GetDataRow(filas(0))(2) & ""

            End If

            Call Asociar_Celda_Excel(Referencia, valor)

            ' Comparing a String with Nothing in VB tests for an empty string, so the grid is
            ' updated only when a reference is returned.
            If Referencia <> Nothing Then

                If Not IsNothing(filas) Then

                    Me.GridView3.SetRowCellValue(filas(0), "Referencia", Referencia)
                    Me.GridView3.SetRowCellValue(filas(0), "Valor", valor)
                    ' A row holds either an input reference or an output cell: setting Referencia
                    ' clears SalidaExcel, and the output handler below does the reverse.
                    Me.GridView3.SetRowCellValue(filas(0), "SalidaExcel", "")

                End If

            End If

        Catch ex As Exception

            Titulo(1) = "RepositorExcel_ButtonClick"
            Titulo(2) = ex.ToString

            mensaje = Centrar_MsgBox(Titulo, 2)

            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")

        End Try
    End Sub

    Private Sub RepositorSalidaExcel_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles RepositorSalidaExcel.ButtonClick

        Try

            If tieneExcelAsociado = False Then
                Exit Sub
            End If

            Dim filas() As Integer = Me.GridView3.GetSelectedRows()

            Dim valor As String = ""

            If Not IsNothing(filas) Then

                valor = Me.GridView3.GetDataRow(filas(0))(3) & ""
                ' The stored output cell's square brackets become braces before it goes to the
                ' cell picker, and the result is converted back before saving; e.g. "[A1]" is
                ' passed as "{A1}".
                valor = valor.Replace("[", "{")
                valor = valor.Replace("]", "}")

            End If

            Dim valor2 As String = ""

            Call Asociar_Celda_Excel(valor, valor2)

            If valor <> Nothing Then
                If Not IsNothing(filas) Then

                    valor = valor.Replace("{", "[")
                    valor = valor.Replace("}", "]")

                    Me.GridView3.SetRowCellValue(filas(0), "SalidaExcel", valor)
                    Me.GridView3.SetRowCellValue(filas(0), "Referencia", "")

                End If

            End If

        Catch ex As Exception

            Titulo(1) = "RepositorSalidaExcel_ButtonClick"
            Titulo(2) = ex.ToString

            mensaje = Centrar_MsgBox(Titulo, 2)

            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")

        End Try
    End Sub

    Private Sub RepositorAbrirExcel_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles RepositorAbrirExcel.ButtonClick

        If tieneExcelAsociado = False Then
            Exit Sub
        End If

        ' Opens the associated workbook with empty arguments.
        Call utilsXls.ShowXls("", "")

    End Sub

    Private Sub MenuCCopiarEstructura_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCCopiarEstructura.ItemClick

        If Not IsNothing(nodSelected) Then

            ' An untagged node is given Tag 0 so its data is copied under key 0.
            If IsNothing(nodSelected.Tag) Then
                nodSelected.Tag = 0
            End If

            NodoAux = New TreeNode
            ' Copies get fresh tags from the UltTag counter: with UltTag 10 the copied root gets
            ' 11 and its descendants 12, 13 and so on in preorder.
            NodoAux.Tag = UltTag + 1
            UltTag += 1
            NodoAux.Text = nodSelected.Text

            ' Clears the Aux collections first, so only one copied structure is held at a time.
            Call Limpiar_Coleccion(DatosFormulasAux)
            Call Limpiar_Coleccion(DatosImagenesAux)
            Me.InsumosAux.Clear()

            Call Agregar_A_ColeccionAux(nodSelected.Tag, NodoAux.Tag)
            Call Agregar_A_insumosAux(nodSelected.Tag, NodoAux.Tag)
            Call Asignar_Imagen_Aux(nodSelected.Tag, NodoAux.Tag)
            Call Crear_Estructura(nodSelected, NodoAux)
            Me.MenuCPegarEstructura.Enabled = True

        End If
    End Sub

    ''' <summary>
    ''' Mirrors nodo's children under nodoN in preorder; each new node gets the next tag and copies
    ''' of its source's formulas, supplies and image.
    ''' </summary>
    Private Sub Crear_Estructura(nodo As TreeNode, ByRef nodoN As TreeNode)

        On Error GoTo ErrHandler

        For Each nod As TreeNode In nodo.Nodes()

            nodoN.Nodes.Add(nod.Text)
            ' LastNode is the node added on the line above, so it is the one that receives the tag
            ' and the recursion.
            nodoN.LastNode.Tag = UltTag + 1
            UltTag += 1

            Dim clave As String = nod.Tag
            Dim claveN As String = UltTag

            Call Agregar_A_ColeccionAux(clave, claveN)
            Call Agregar_A_insumosAux(clave, claveN)
            Call Asignar_Imagen_Aux(clave, claveN)

            If nod.GetNodeCount(False) > 0 Then
                Call Crear_Estructura(nod, nodoN.LastNode)

            End If

        Next

        Exit Sub


' An error shows a message and ends this level, so the remaining siblings at that level are not
' copied, while callers higher up continue.
ErrHandler:

        Titulo(1) = "Crear_Estructura"
        Titulo(2) = (Err.Number & "   " & Err.Description)

        mensaje = Centrar_MsgBox(Titulo, 2)

        Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")

    End Sub

    Private Sub Agregar_A_ColeccionAux(clave As String, claveN As String)

        Dim ExisteClave As Boolean

        On Error GoTo ErrHandler

        ' A missing source key raises error 5; the handler sets ExisteClave and resumes, and the
        ' Add below is then skipped, so no Aux entry exists for claveN.
        ItFormulas = DirectCast(Me.DatosFormulas(clave), Datos)

        ' Each field is copied with Nothing replaced by "", so the Aux copy never holds Nothing
        ' strings.
        ItFormulasAux.Comentario = If(ItFormulas.Comentario IsNot Nothing, ItFormulas.Comentario, "")
        ItFormulasAux.Constantes = If(ItFormulas.Constantes IsNot Nothing, ItFormulas.Constantes, "")
        ItFormulasAux.DescCorta = If(ItFormulas.DescCorta IsNot Nothing, ItFormulas.DescCorta, "")
        ItFormulasAux.FormatoCo = If(ItFormulas.FormatoCo IsNot Nothing, ItFormulas.FormatoCo, "")
        ItFormulasAux.Formula = If(ItFormulas.Formula IsNot Nothing, ItFormulas.Formula, "")
        ItFormulasAux.UnidItems = If(ItFormulas.UnidItems IsNot Nothing, ItFormulas.UnidItems, "")
        ItFormulasAux.CeldaXLS = If(ItFormulas.CeldaXLS IsNot Nothing, ItFormulas.CeldaXLS, "")
        ItFormulasAux.TextoXLS = If(ItFormulas.TextoXLS IsNot Nothing, ItFormulas.TextoXLS, "")
        ItFormulasAux.tag = claveN

        If Not ExisteClave Then

            Me.DatosFormulasAux.Add(ItFormulasAux, claveN)

        End If


        Exit Sub

ErrHandler:

        Select Case Err.Number

            Case 5
                ExisteClave = True
                Resume Next

            ' Any other error, including a duplicate claveN on Add (457), is shown to the user
            ' instead of being skipped.
            Case Else
                Titulo(1) = "Agregar_A_ColeccionAux"
                Titulo(2) = (Err.Number & "   " & Err.Description)

                mensaje = Centrar_MsgBox(Titulo, 2)

                Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")


        End Select
    End Sub

End Class
