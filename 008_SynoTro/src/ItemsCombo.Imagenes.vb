' Handles the image column and the row order of the items grid, keeping side collections so image
' edits can be applied or put back later. Removing an image blanks the row's cell, shows a
' placeholder picture and records the row handle with the file's full path in
' Coleccion_Eliminados. Pasar_Eliminados later moves those paths to Archivos_Eliminados only if
' the last removal was confirmed, while Recuperar_Imagenes_Eliminadas writes them back into the
' grid. Guardar_cambio and Recuperar_Imagenes_Cambiadas do the same for image changes, with one
' entry per control key. Cell edits fill empty fields and keep the concept grid Conceptos1 in
' step, and moving a row up swaps its values with the row above and renumbers the concepts that
' point at either row.
Partial Public Class ItemsCombo
    Inherits DevExpress.XtraEditors.XtraForm

    Private Sub MenuCEliminarImagen_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles MenuCEliminarImagen.ItemClick

        ' Error 5 is passed over with Resume Next, so the statement that raised it is skipped and
        ' the removal goes on; any other error shows its description and ends the handler.
        On Error GoTo L0
        Dim MatrizName As String
        Dim rowhandle As String
        Dim i() As Integer

        ' The first selected row handle drives everything below; an Imagen cell that is DBNull or
        ' empty leaves nothing to remove.
        i = gridView1.GetSelectedRows

        If IsNothing(i) Then
            Exit Sub
        Else
            If IsDBNull(gridView1.GetDataRow(i(0))("Imagen")) Then
                Exit Sub
            Else
                If gridView1.GetDataRow(i(0))("Imagen") = "" Then Exit Sub
            End If
            ' Only a single selected row is acted on; with two or more rows selected nothing
            ' happens.
            Select Case i.Length
                Case 1
                    MatrizName = ObtenerNombreMatriz(gridView1.GetDataRow(i(0))("Imagen"))
                    Dim Resp As Integer
                    ' The answer sets the shared PasarEliminados flag, so a later Pasar_Eliminados
                    ' call follows the answer to the most recent removal for every entry recorded
                    ' so far.
                    Resp = MsgBox("Confirma que desea eliminar el archivo multimedia del directorio ?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Eliminar Archivo Multimedia")
                    If Resp = MsgBoxResult.Yes Then
                        PasarEliminados = True
                    Else
                        PasarEliminados = False
                    End If
                    rowhandle = gridView1.FocusedRowHandle.ToString.Trim
                    ItEliminados.clave = rowhandle
                    ' The full path under the matrix directory is stored, and it is this path that
                    ' both the deleted list and the restore step use.
                    ItEliminados.Imagen = DirectorioMatrices & "\" & MatrizName
                    ' The key is the focused row handle as text. A second removal on the same row
                    ' is recorded without a key, so both removals are kept.
                    If Coleccion_Eliminados.Contains(rowhandle) Then
                        Coleccion_Eliminados.Add(ItEliminados)
                    Else
                        Coleccion_Eliminados.Add(ItEliminados, rowhandle)
                    End If
                    Dim ImgNull As String
                    ImgNull = Application.StartupPath & "\ImgNull.gif"
                    ' A placeholder picture from the application folder replaces the preview;
                    ' after the cell is blanked, the row click handler is run again with the same
                    ' arguments.
                    PictureBox1.Image = Image.FromFile(ImgNull)
                    PictureBox1.SizeMode = PictureBoxSizeMode.StretchImage
                    gridView1.SetRowCellValue(i(0), "Imagen", "")
                    gridView1_Click(sender, e)
            End Select
        End If


        Exit Sub
L0:
        Select Case Err.Number
            Case 5
                Resume Next
        End Select

        MsgBox(Err.Description)
    End Sub
    Private Sub Pasar_Eliminados()
        Dim i As Integer
        Dim x As Integer

        ' Collection indices start at 1, so the loop covers items 1 through Count. Nothing is
        ' copied when the flag is False, and the collection is not cleared here.
        If PasarEliminados = True Then
            x = Coleccion_Eliminados.Count()
            For i = 1 To x
                ItEliminados = Coleccion_Eliminados.Item(i)
                Archivos_Eliminados.Add(ItEliminados.Imagen)
            Next
        End If
    End Sub

    Private Sub Recuperar_Imagenes_Eliminadas()
        Dim i As Integer
        Dim x As Integer
        x = Coleccion_Eliminados.Count()
        ' Each entry writes its stored path back into the row whose handle was saved as text in
        ' the key. A row removed twice gets both values written in order and ends with the later
        ' one.
        For i = 1 To x
            ItEliminados = Coleccion_Eliminados.Item(i)
            gridView1.SetRowCellValue(ItEliminados.clave, "Imagen", ItEliminados.Imagen)
        Next
    End Sub
    Private Sub Guardar_cambio(ByVal control As String, ByVal imagen As String)
        Dim SW As Boolean
        On Error GoTo L0
        ' The shared ItCambios is filled before Add. Adding a key that is already present raises
        ' error 457; the handler then sets SW and resumes at the If below, which removes the old
        ' entry and adds it again, so the last image for each control wins. Example: calls with
        ' ("5","a.jpg") and then ("5","b.jpg") leave one entry for "5" that holds b.jpg.
        ItCambios.clave = control
        ItCambios.Imagen = imagen
        Coleccion_Cambios.Add(ItCambios, control)
        If SW = True Then
            Coleccion_Cambios.Remove(control)
            ItCambios.clave = control
            ItCambios.Imagen = imagen
            Coleccion_Cambios.Add(ItCambios, control)
        End If
        Exit Sub
L0:
        Select Case Err.Number
            Case 457
                SW = True
                Resume Next
        End Select
        ' Any other error is reported, and the change may not be recorded.
        MsgBox("Guardar_cambio-ItemCombo " & vbCr & Err.Number & "   " & Err.Description, MsgBoxStyle.Critical, " ERROR INSEPERADO")

    End Sub

    Private Sub Recuperar_Imagenes_Cambiadas()
        Dim i As Integer
        Dim x As Integer

        On Error GoTo L0

        ' Replays every recorded change onto the grid, using each key as the row handle; any error
        ' stops the loop and is shown in a message.
        x = Coleccion_Cambios.Count()
        For i = 1 To x
            ItCambios = Coleccion_Cambios.Item(i)
            gridView1.SetRowCellValue(ItCambios.clave, "Imagen", ItCambios.Imagen)
        Next
        Exit Sub
L0:
        Select Case Err.Number

        End Select
        MsgBox("Recuperar_Imagenes_Cambiadas-ItemsTree " & vbCr & Err.Number & "   " & Err.Description, MsgBoxStyle.Critical, " ERROR INSEPERADO")


    End Sub


    Private Sub gridView1_CellValueChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles gridView1.CellValueChanged
        Dim i() As Integer
        i = gridView1.GetSelectedRows

        If IsNothing(i) Then
            Return
        Else
            If i.Length = 0 Then Return
            If i(0) < 0 Then Return
            ' SetRowCellValue raises CellValueChanged again, so the handler is detached while it
            ' writes to the grid and attached again at the end. The early Returns above leave the
            ' handler untouched.
            RemoveHandler gridView1.CellValueChanged, AddressOf gridView1_CellValueChanged
            ' DBNull in these text columns becomes an empty string, so the comparisons and
            ' concatenations below see text.
            If IsDBNull(gridView1.GetDataRow(i(0))("UnidItems")) Then gridView1.SetRowCellValue(i(0), "UnidItems", "")
            If IsDBNull(gridView1.GetDataRow(i(0))("CeldaXLS")) Then gridView1.SetRowCellValue(i(0), "CeldaXls", "")
            If IsDBNull(gridView1.GetDataRow(i(0))("TextoXLS")) Then gridView1.SetRowCellValue(i(0), "TextoXls", "")

            If IsDBNull(gridView1.GetDataRow(i(0))("DescCorta")) Then
                gridView1.SetRowCellValue(i(0), "DescCorta", "")
            End If

            ' An empty short description takes the row's Item text, and a new concept is created.
            ' Conceptos1 is filtered by the owner Matriz's control name read as an integer and by
            ' the focused row handle, and row 0 of its grid is filled before CrearConcepto runs.
            If gridView1.GetDataRow(i(0))("DescCorta") = "" Then
                Conceptos1.Control = CType(CType(MyBase.Owner, Matriz).control.Name, Integer)
                Conceptos1.Item = gridView1.FocusedRowHandle
                Conceptos1.Filtrar
                gridView1.SetRowCellValue(i(0), "DescCorta", gridView1.GetDataRow(i(0))("Item"))
                txtDescCorta.Text = gridView1.GetDataRow(i(0))("DescCorta") & ""
                Conceptos1.gridView1.SetRowCellValue(0, "DescCorta", gridView1.GetDataRow(i(0))("Item"))
                Conceptos1.gridView1.SetRowCellValue(0, "Descripcio", gridView1.GetDataRow(i(0))("Item"))
                Conceptos1.gridView1.SetRowCellValue(0, "Control", Conceptos1.Control)
                Conceptos1.gridView1.SetRowCellValue(0, "Item", Conceptos1.Item)
                Conceptos1.CrearConcepto()
            End If
            ' When row 0 of Conceptos1 has a description but no Concepto yet, its description
            ' follows the current Item text.
            If Not IsNothing(Conceptos1.gridView1.GetDataRow(0)) Then
                If Not IsDBNull(Conceptos1.gridView1.GetDataRow(0)("Descripcio")) Then
                    If Not IsDBNull(gridView1.GetDataRow(i(0))("Item")) Then
                        If Conceptos1.gridView1.GetDataRow(0)("Concepto") & "" = "" Then
                            If Conceptos1.gridView1.GetDataRow(0)("Descripcio") <> gridView1.GetDataRow(i(0))("Item") Then
                                Conceptos1.gridView1.SetRowCellValue(0, "Descripcio", gridView1.GetDataRow(i(0))("Item"))
                            End If
                        End If

                    End If


                End If
            End If

            ' The side text boxes are refreshed from the edited row.
            TxtUnidItems.Text = gridView1.GetDataRow(i(0))("UnidItems") & ""
            TxtSalidaXLS.Text = gridView1.GetDataRow(i(0))("TextoXLS") & ""

            AddHandler gridView1.CellValueChanged, AddressOf gridView1_CellValueChanged
        End If

    End Sub

    Private Sub ItemsCombo_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize

    End Sub

    Private Sub Splitter1_SplitterMoved(sender As System.Object, e As System.Windows.Forms.SplitterEventArgs)

    End Sub

    Private Sub Splitter2_SplitterMoved(sender As System.Object, e As System.Windows.Forms.SplitterEventArgs)
        ' Keeps the Item column as wide as the whole grid control.
        colItem.Width = gridControl1.Width

    End Sub

    Private Sub btnSubir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubir.Click
        Dim i() As Integer
        Dim ItemA As String
        Dim FormulaA As String
        Dim ComentarioA As String
        Dim ConstantesA As String
        Dim ClaveA As String
        Dim DescCortaA As String
        Dim ImagenA As String
        Dim UnidadForA As String
        Dim FormatoCoA As String
        Dim UnidItemsA As String
        Dim CeldaXLSA As String
        Dim TextoXLSA As String
        Try
            i = gridView1.GetSelectedRows
            If IsNothing(i) Then Return

            ' The values of the row above are saved first, then overwritten from the selected row,
            ' and the saved values then go into the selected row. All twelve columns are swapped
            ' and read as text, so DBNull becomes an empty string.
            ItemA = gridView1.GetDataRow(i(0) - 1)("Item") & ""
            FormulaA = gridView1.GetDataRow(i(0) - 1)("Formula") & ""
            ComentarioA = gridView1.GetDataRow(i(0) - 1)("Comentario") & ""
            ConstantesA = gridView1.GetDataRow(i(0) - 1)("Constantes") & ""
            ClaveA = gridView1.GetDataRow(i(0) - 1)("Clave") & ""
            DescCortaA = gridView1.GetDataRow(i(0) - 1)("DescCorta") & ""
            ImagenA = gridView1.GetDataRow(i(0) - 1)("Imagen") & ""
            UnidadForA = gridView1.GetDataRow(i(0) - 1)("UnidadFor") & ""
            FormatoCoA = gridView1.GetDataRow(i(0) - 1)("FormatoCo") & ""
            UnidItemsA = gridView1.GetDataRow(i(0) - 1)("UnidItems") & ""
            CeldaXLSA = gridView1.GetDataRow(i(0) - 1)("CeldaXLS") & ""
            TextoXLSA = gridView1.GetDataRow(i(0) - 1)("TextoXLS") & ""

            gridView1.SetRowCellValue(i(0) - 1, "Item", gridView1.GetDataRow(i(0))("Item") & "")
            gridView1.SetRowCellValue(i(0) - 1, "Formula", gridView1.GetDataRow(i(0))("Formula") & "")
            gridView1.SetRowCellValue(i(0) - 1, "Comentario", gridView1.GetDataRow(i(0))("Comentario") & "")
            gridView1.SetRowCellValue(i(0) - 1, "Constantes", gridView1.GetDataRow(i(0))("Constantes") & "")
            gridView1.SetRowCellValue(i(0) - 1, "Clave", gridView1.GetDataRow(i(0))("Clave") & "")
            gridView1.SetRowCellValue(i(0) - 1, "DescCorta", gridView1.GetDataRow(i(0))("DescCorta") & "")
            gridView1.SetRowCellValue(i(0) - 1, "Imagen", gridView1.GetDataRow(i(0))("Imagen") & "")
            gridView1.SetRowCellValue(i(0) - 1, "UnidadFor", gridView1.GetDataRow(i(0))("UnidadFor") & "")
            gridView1.SetRowCellValue(i(0) - 1, "FormatoCo", gridView1.GetDataRow(i(0))("FormatoCo") & "")
            gridView1.SetRowCellValue(i(0) - 1, "UnidItems", gridView1.GetDataRow(i(0))("UnidItems") & "")
            gridView1.SetRowCellValue(i(0) - 1, "CeldaXLS", gridView1.GetDataRow(i(0))("CeldaXLS") & "")
            gridView1.SetRowCellValue(i(0) - 1, "TextoXLS", gridView1.GetDataRow(i(0))("TextoXLS") & "")

            gridView1.SetRowCellValue(i(0), "Item", ItemA)
            gridView1.SetRowCellValue(i(0), "Formula", FormulaA)
            gridView1.SetRowCellValue(i(0), "Comentario", ComentarioA)
            gridView1.SetRowCellValue(i(0), "Constantes", ConstantesA)
            gridView1.SetRowCellValue(i(0), "Clave", ClaveA)
            gridView1.SetRowCellValue(i(0), "DescCorta", DescCortaA)
            gridView1.SetRowCellValue(i(0), "Imagen", ImagenA)
            gridView1.SetRowCellValue(i(0), "UnidadFor", UnidadForA)
            gridView1.SetRowCellValue(i(0), "FormatoCo", FormatoCoA)
            gridView1.SetRowCellValue(i(0), "UnidItems", UnidItemsA)
            gridView1.SetRowCellValue(i(0), "CeldaXLS", CeldaXLSA)
            gridView1.SetRowCellValue(i(0), "TextoXLS", TextoXLSA)

            ' Clearing column filters and filtering by control alone lets the loop walk every
            ' concept row of this control, not just one item.
            Conceptos1.gridView1.ClearColumnsFilter()
            Conceptos1.Control = CType(CType(MyBase.Owner, Matriz).control.Name, Integer)
            Conceptos1.Filtrar_Control()

            Dim ii As Integer
            ' Concept Item values hold row handles, so they are swapped to follow the rows. The
            ' Else keeps a row that was just set to i(0) - 1 from being matched again in the same
            ' pass. Example: moving row 3 up turns concepts with Item 3 into 2 and those with Item
            ' 2 into 3.
            For ii = 0 To Conceptos1.gridView1.RowCount - 1
                If Not IsDBNull(Conceptos1.gridView1.GetDataRow(ii)("Item")) Then
                    If Conceptos1.gridView1.GetDataRow(ii)("Item") = i(0) Then
                        Conceptos1.gridView1.SetRowCellValue(ii, "Item", i(0) - 1)
                    Else
                        If Conceptos1.gridView1.GetDataRow(ii)("Item") = i(0) - 1 Then
                            Conceptos1.gridView1.SetRowCellValue(ii, "Item", i(0))
                        End If
                    End If
                End If
            Next
            ' Afterwards the concept grid is filtered to the moved item's new position, and the
            ' grid focus follows the row up.
            Conceptos1.Control = CType(CType(MyBase.Owner, Matriz).control.Name, Integer)
            Conceptos1.Item = i(0) - 1
            Conceptos1.Filtrar()
            gridView1.FocusedRowHandle = i(0) - 1
        Catch ex As System.Exception
            ' Any exception ends the move with only a beep, and values already written stay as
            ' they are.
            Beep()
        End Try

    End Sub

End Class
