' Edits the list of combo items in gridView1 and keeps each item's detail rows in Conceptos1 in
' step with it, linked by the owner Matriz form's control name parsed as an integer and by the
' item's row index. Importing appends rows from the Insumos selection table to both grids, and
' deleting removes an item with its detail rows and then moves higher item numbers down by one. An
' item's variables are parsed from a "~"-separated string into TblConst and shown in GridView3.
' When GridControl2 loses focus they are written back to the item's "Constantes" column. The
' handlers assume Owner is a Matriz whose control name is numeric.
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid

Partial Public Class ItemsCombo
    Inherits DevExpress.XtraEditors.XtraForm

    'Carga los insumos del combo buscados en la form SeleccionConceptos
    Private Sub MenuCImportar_ItemClick(sender As Object, e As ItemClickEventArgs) Handles MenuCImportar.ItemClick
        ' Any runtime error jumps to the message at the end, and rows already added stay in the
        ' grids.
        On Error GoTo VerError

        ' The row count is taken before the dialog opens, so only the rows the dialog appends are
        ' imported: with 3 rows before and 5 after, rows 3 and 4 are imported.
        Dim Ultimo = Insumos.TablaSeleccionMapeo.Rows.Count

        Insumos.CargaLocal = True
        Insumos.ShowDialog()

        ' Clearing the filter makes RowCount count every row, so the handles assigned below are
        ' the positions right after the existing items.
        gridView1.ClearColumnsFilter()

        Dim u As Integer
        Dim item = gridView1.RowCount
        ' ItemPadre keeps the same start so the second loop can link each detail row to the item
        ' row the first loop created for it.
        Dim ItemPadre = item
        Dim ItemInsumo As Integer

        For u = Ultimo To Insumos.TablaSeleccionMapeo.Rows.Count - 1
            gridView1.AddNewRow()
            gridControl1.RefreshDataSource()
            ' Fields are chosen by column position: columns 0, 1 and 5 get selection column 1, and
            ' column 4 gets selection column 0. Reordering gridView1's columns changes where the
            ' values land.
            SetDataSource(item, gridView1.Columns(0).FieldName, Insumos.TablaSeleccionMapeo.Rows(u)(1), gridView1)
            SetDataSource(item, gridView1.Columns(1).FieldName, Insumos.TablaSeleccionMapeo.Rows(u)(1), gridView1)
            SetDataSource(item, gridView1.Columns(4).FieldName, Insumos.TablaSeleccionMapeo.Rows(u)(0), gridView1)
            SetDataSource(item, gridView1.Columns(5).FieldName, Insumos.TablaSeleccionMapeo.Rows(u)(1), gridView1)

            item += 1

        Next
        ' Moving to the first row and updating it posts the last added row before the detail rows
        ' are built.
        gridView1.MoveFirst()
        gridView1.UpdateCurrentRow()
        ' Second pass: it creates one Conceptos1 row for each imported item, keyed by the owner
        ' control and by ItemPadre.
        For u = Ultimo To Insumos.TablaSeleccionMapeo.Rows.Count - 1
            Conceptos1.Control = CInt((CType(Me.Owner, Matriz).control.Name))
            Conceptos1.Item = ItemPadre
            Conceptos1.Filtrar()

            ' Values go to row 0 of the filtered Conceptos1 view, so the new row is expected to be
            ' the first row shown for this item.
            ItemInsumo = 0
            ' BeginUpdate and EndUpdate around the add stop the detail grid from repainting until
            ' the row exists and the source is refreshed.
            Conceptos1.gridControl1.BeginUpdate()
            AddNewRow(Conceptos1.gridControl1.DataSource, CInt((CType(Me.Owner, Matriz).control.Name)), ItemPadre, "")

            Conceptos1.gridControl1.RefreshDataSource()
            Conceptos1.gridControl1.EndUpdate()


            SetDataSource(ItemInsumo, "Obra", Insumos.Obra, CType(Conceptos1.gridView1, GridView))

            SetDataSource(ItemInsumo, "Concepto", Insumos.TablaSeleccionMapeo.Rows(u)("Nombre"), CType(Conceptos1.gridView1, GridView))
            SetDataSource(ItemInsumo, "Descripcio", Insumos.TablaSeleccionMapeo.Rows(u)("Descripcion"), CType(Conceptos1.gridView1, GridView))
            SetDataSource(ItemInsumo, "Control", CInt((CType(Me.Owner, Matriz).control.Name)), CType(Conceptos1.gridView1, GridView))
            SetDataSource(ItemInsumo, "Item", ItemPadre, CType(Conceptos1.gridView1, GridView))
            SetDataSource(ItemInsumo, "Prefijo", Insumos.TablaSeleccionMapeo.Rows(u)("Prefijo"), CType(Conceptos1.gridView1, GridView))
            SetDataSource(ItemInsumo, "Directorio", Insumos.TablaSeleccionMapeo.Rows(u)("DirObra"), CType(Conceptos1.gridView1, GridView))
            SetDataSource(ItemInsumo, "Unidad", Insumos.TablaSeleccionMapeo.Rows(u)("Unidad"), CType(Conceptos1.gridView1, GridView))
            ' DescCorta is copied from column 5 of the parent item, which the first loop filled
            ' with the selection's column 1.
            SetDataSource(ItemInsumo, "DescCorta", gridView1.GetDataRow(ItemPadre).Item(5), CType(Conceptos1.gridView1, GridView))
            ItemPadre += 1


        Next
        ' Focus and the Conceptos1 filter both go back to item 0, so the detail grid matches the
        ' focused row.
        gridView1.FocusedRowHandle = 0
        Conceptos1.Control = CInt((CType(Me.Owner, Matriz).control.Name))
        Conceptos1.Item = 0
        Conceptos1.Filtrar()

        SetearBarra()
        Exit Sub
VerError:

        MsgBox("MenuCImportar_ItemClick: " & vbCr & CStr(Err.Number) & "  " & Err.Description, MsgBoxStyle.Critical, Title:="ERROR INESPERADO")

    End Sub
    ''' <summary>
    ''' Copies the short description into the single selected item and into the first Conceptos1 row
    ''' of the focused item. If several rows are selected, nothing changes.
    ''' </summary>
    Private Sub txtDescCorta_Leave(sender As Object, e As EventArgs) Handles txtDescCorta.Leave
        Dim Filas() As Integer = gridView1.GetSelectedRows()
        If Filas.Length = 0 Then
            Exit Sub
        End If
        If Not IsNothing(Filas) Then
            If Filas.Length = 1 Then
                gridView1.SetRowCellValue(Filas(0), "DescCorta", txtDescCorta.Text)
                Conceptos1.Control = CInt((CType(Me.Owner, Matriz).control.Name))
                Conceptos1.Item = gridView1.FocusedRowHandle
                Conceptos1.Filtrar()
                If Conceptos1.gridView1.RowCount > 0 Then
                    Conceptos1.gridView1.SetRowCellValue(0, "DescCorta", txtDescCorta.Text)
                End If

            End If
        End If
    End Sub
    ''' <summary>
    ''' Works like txtDescCorta_Leave but for the UnidItems field of the item and of its first
    ''' detail row.
    ''' </summary>
    Private Sub TxtUnidItems_Leave(sender As Object, e As EventArgs) Handles TxtUnidItems.Leave
        Dim Filas() As Integer = gridView1.GetSelectedRows()
        If Filas.Length = 0 Then
            Exit Sub
        End If
        If Not IsNothing(Filas) Then
            If Filas.Length = 1 Then
                gridView1.SetRowCellValue(Filas(0), "UnidItems", TxtUnidItems.Text)
                Conceptos1.Control = CInt((CType(Me.Owner, Matriz).control.Name))
                Conceptos1.Item = gridView1.FocusedRowHandle
                Conceptos1.Filtrar()
                If Conceptos1.gridView1.RowCount > 0 Then
                    Conceptos1.gridView1.SetRowCellValue(0, "UnidItems", TxtUnidItems.Text)
                End If
            End If
        End If
    End Sub
    Private Sub btnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        ' Operacion records which button closed the form before the deletions are applied and the
        ' layout is saved.
        Operacion = "Aceptar"
        Pasar_Eliminados()
        Guardar_Formato(Me)
        Me.Close()
    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        ' Cancel restores the deleted and changed images before closing.
        Operacion = "Cancelar"
        Recuperar_Imagenes_Eliminadas()
        Recuperar_Imagenes_Cambiadas()

        Me.Close()
    End Sub


    ''' <summary>
    ''' A negative item is ignored. Otherwise Conceptos1 is filtered to the item and CrearConcepto
    ''' is called before the item's variables are loaded, and errors are shown through
    ''' Centrar_MsgBox using Titulo slots 1 and 2.
    ''' </summary>
    Public Sub AsignarConceptos(Item As Integer)
        If Item < 0 Then Exit Sub
        Dim controlObra As Integer = -1
        Dim ItemObra As Integer = -1


        Try


            Conceptos1.Item = Item
            Conceptos1.Filtrar()
            Conceptos1.CrearConcepto()


            Asignar_variables_de_item()


        Catch ex As Exception
            Titulo(1) = "AsignarConceptos"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, Title:="ERROR INESPERADO")

        End Try


    End Sub

    ''' <summary>
    ''' Takes the first selected item's "Constantes" string, or the owner control's default
    ''' Variables from DatosControles when that string is empty, parses it into TblConst and rebinds
    ''' GridView3.
    ''' </summary>
    Public Sub Asignar_variables_de_item()
        ' Muestra las variables del Item en el Grid correspondiente
        Try

            Dim filas() As Integer = gridView1.GetSelectedRows()
            Dim cadena As String
            Dim DatosControlesItems As New DatosControlesItems
            ' GetUpperBound(0) is -1 for an empty array, so no selection means no change.
            If filas.GetUpperBound(0) < 0 Then Exit Sub

            If IsDBNull(gridView1.GetDataRow(filas(0))) Then Exit Sub
            ' Rows are cleared so the parsed variables replace the previous item's rows instead of
            ' being appended to them.
            TblConst.Clear()
            ParentCtrl = CType(Me.Owner, Matriz).control

            ' Concatenating "" turns a null cell into an empty string, which triggers the fallback
            ' to the control's defaults.
            cadena = gridView1.GetDataRow(filas(0)).Item("Constantes") & ""
            If cadena = "" Then

                DatosControlesItems = DatosControles(ParentCtrl.Name)

                With DatosControlesItems
                    Dim Variables = .Variables & ""
                    If Variables & "" <> "" Then
                        cadena = Variables
                    End If
                End With
            End If
            If Not IsNothing(cadena) Then
                Cargar_Variables(cadena)
            End If

            ArmaGridVariables()


        Catch ex As Exception
            MsgBox("Asignar variables de item" & vbCr & ex.ToString, MsgBoxStyle.Exclamation, "SynoTro")

        End Try


    End Sub
    'Guarda las Variables y constantes en los datasource del grid del objeto seleccionado

    Private Sub GridControl2_Leave(sender As Object, e As EventArgs) Handles GridControl2.Leave
        ' Moving to the last row shifts focus off the edited row so its pending edit is posted
        ' before the strings are built.
        GridView3.MoveLast()
        ' Only CadConst is stored in the item row below.
        GenerarCadenasVarsyConst(GridView3, CadVars, CadConst) 'Esta funcion esta en Variables_Globales.vb

        Dim Filas() As Integer = gridView1.GetSelectedRows()
        If Filas.Length = 0 Then
            Exit Sub
        End If

        If Not IsNothing(Filas) Then
            ' The view handle is converted to a DataTable index so the value reaches the right row
            ' even when the view is sorted or filtered.
            Dim fila = gridView1.GetDataSourceRowIndex(Filas(0))
            Dim dtConceptos As DataTable = gridControl1.DataSource
            dtConceptos.Rows(fila).Item("Constantes") = CadConst

            gridControl1.RefreshDataSource()
            Dim FormMatriz As Matriz = CType(Me.Owner, Matriz)
            ActualizarConstantes(Filas(0), FormMatriz)
        End If

    End Sub
    ' Inicia el DataTable que focaliza el gridView3
    Public Sub InitDataConst()
        TblConst.Clear()
        ' Clear removes rows but not columns, so on a second call the Adds throw for duplicate
        ' names and the empty Catch keeps the existing columns.
        Try
            TblConst.Columns.Add("Variable", GetType(String))
            TblConst.Columns.Add("Valor", GetType(String))

            TblConst.Columns.Add("Ref", GetType(String))
            TblConst.Columns.Add("salidaExcel", GetType(String))
        Catch
        End Try
        ArmaGridVariables()

    End Sub

    ''' <summary>
    ''' PopulateColumns rebuilds the columns from TblConst on every call, so the editors are
    ''' reassigned by position each time: 1 is Valor, 2 is Ref and 3 is salidaExcel, in the order
    ''' InitDataConst added them.
    ''' </summary>
    Private Sub ArmaGridVariables()

        Arma_Referencias_TBL(TblConst)

        GridControl2.DataSource = TblConst
        GridView3.ClearColumnsFilter()

        GridView3.OptionsNavigation.AutoFocusNewRow = True
        GridView3.OptionsNavigation.AutoMoveRowFocus = True

        GridView3.PopulateColumns()


        GridView3.Columns.Item(1).ColumnEdit = repositorAbrirExcel
        GridView3.Columns.Item(2).ColumnEdit = RepositorExcel
        GridView3.Columns.Item(3).ColumnEdit = RepositorSalidaExcel

    End Sub

    ''' <summary>
    ''' Each row whose column 1 starts with "{" is treated as a reference: column 1 receives
    ''' Obtener_Valor_Excel's result and the original text moves to column 2. Other rows are left as
    ''' they are.
    ''' </summary>
    Private Sub Arma_Referencias(ByRef GV As GridView)
        Try
            Dim i As Integer
            Dim Ref As String
            Dim Valor As String
            For i = 0 To GV.RowCount - 1
                If Not IsNothing(GV.GetDataRow(i)) Then
                    If GV.GetDataRow(i).Item(1) & "" <> "" Then
                        Ref = (CStr(GV.GetDataRow(i).Item(1) & ""))
                        If Ref.StartsWith("{") Then
                            Valor = Obtener_Valor_Excel(Ref)
                            GV.SetRowCellValue(i, GV.Columns(1), Valor)
                            GV.SetRowCellValue(i, GV.Columns(2), Ref)
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            Titulo(1) = "Arma Referencias"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, Title:="ERROR INESPERADO")

        End Try


    End Sub
    ''' <summary>
    ''' Each entry ends with "~". Characters before "=" form the name and those after it form the
    ''' value, and once a ";" appears in the value part, the rest goes to the Excel output column.
    ''' For example, "A=5;X~B=2~" yields rows (A, "5", "", "X") and (B, "2", "", ""). Every "=" is
    ''' dropped, and text after the last "~" is discarded.
    ''' </summary>
    Public Sub Cargar_Variables(Variables As String)
        Dim NVar As Integer
        Dim i As Integer
        Dim C As Char
        Dim Variable As String
        Dim Valor As String
        Dim RefExcel As String
        NVar = Variables.Length
        Dim filaConst As DataRow
        Dim VerSalidaExcel As Boolean = False
        i = 1
        Dim nombre As Boolean = True
        While Not (i > NVar)
            C = Mid(Variables, i, 1)


            If C = ";" Then VerSalidaExcel = True



            If C <> "~" Then

                If C <> "=" Then

                    If nombre Then
                        Variable += C
                    Else

                        If VerSalidaExcel = False Then
                            Valor += C
                        Else
                            RefExcel += C
                        End If

                    End If

                Else
                    nombre = False
                End If

            Else

                filaConst = TblConst.NewRow
                filaConst(0) = Variable
                filaConst(2) = ""
                If RefExcel & "" <> "" Then
                    ' The leading ";" was collected with the reference, so it is stripped here.
                    RefExcel = RefExcel.Replace(";", "")
                End If
                filaConst(3) = RefExcel
                ' TblConst must already have the four columns created by InitDataConst, since
                ' cells are set by index.
                filaConst(1) = Trim(Valor)
                TblConst.Rows.Add(filaConst)
                Variable = ""
                Valor = ""
                RefExcel = ""
                nombre = True
                VerSalidaExcel = False


            End If

            i += 1
        End While
        GridView3.FocusedRowHandle = 0

    End Sub

    ''' <summary>
    ''' Uses the same "~" and "=" parsing without the ";" split. The value is stored untrimmed and
    ''' column 3 is left empty.
    ''' </summary>
    Public Sub Cargar_VariablesOLD(Variables As String)
        Dim NVar As Integer
        Dim i As Integer
        Dim C As Char
        Dim Variable As String
        Dim Valor As String
        NVar = Variables.Length
        i = 1
        Dim nombre As Boolean = True
        While Not (i > NVar)
            C = Mid(Variables, i, 1)

            If C <> "~" Then

                If C <> "=" Then
                    If nombre Then
                        Variable += C
                    Else
                        Valor += C
                    End If

                Else
                    nombre = False
                End If
            Else

                Dim filaConst As DataRow = TblConst.NewRow
                filaConst(0) = Variable
                filaConst(2) = ""
                filaConst(1) = Valor
                filaConst(3) = "" ' SE MUESTRA EN EL GRID COMO ULTIMA COLUMNA
                TblConst.Rows.Add(filaConst)
                Variable = ""
                Valor = ""
                nombre = True
            End If
            i += 1
        End While
        GridView3.FocusedRowHandle = 0

    End Sub
    ''' <summary>
    ''' The Variable column is never editable, and Valor is editable only when the row has a
    ''' variable name. An exception, such as on the new-item row where GetDataRow returns Nothing,
    ''' also cancels editing.
    ''' </summary>
    Private Sub GridView3_ShowingEditor(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles GridView3.ShowingEditor
        Try
            Dim VIew As New GridView
            VIew = sender

            If VIew.FocusedColumn.FieldName = "Variable" Then e.Cancel = True
            If VIew.FocusedColumn.FieldName = "Valor" Then
                Dim fila As Integer = VIew.FocusedRowHandle
                If Not IsNothing(VIew.GetDataRow(fila).Item(0)) Then
                    If VIew.GetDataRow(fila).Item(0) & "" = "" Then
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


        ' The focused row is deleted at once. The change reaches the item's Constantes only when
        ' GridControl2 loses focus.
        If e.KeyData = Keys.Delete Then
            GridView3.DeleteRow(GridView3.FocusedRowHandle)
            Beep()
        End If
    End Sub

    ''' <summary>
    ''' Over all unfiltered Conceptos1 rows of the given control, the detail rows of itemInicio get
    ''' -1 and higher item numbers drop by one. With itemInicio 2, items 2, 3 and 4 become -1, 2 and
    ''' 3.
    ''' </summary>
    Public Sub DesplazarItem(control As Integer, itemInicio As Integer)
        Conceptos1.Control = control

        Conceptos1.gridView1.ClearColumnsFilter()
        Dim i As Integer

        For i = 0 To Conceptos1.gridView1.RowCount - 1

            If Not IsDBNull(Conceptos1.gridView1.GetDataRow(i).Item(4)) Then
                If Not IsDBNull(Conceptos1.gridView1.GetDataRow(i).Item(3)) Then
                    If Conceptos1.gridView1.GetDataRow(i).Item(3) = control Then
                        If Conceptos1.gridView1.GetDataRow(i).Item(4) = itemInicio Then
                            Conceptos1.gridView1.SetRowCellValue(i, Conceptos1.gridView1.Columns(4), -1)
                        End If
                        If Conceptos1.gridView1.GetDataRow(i).Item(4) > itemInicio Then
                            Conceptos1.gridView1.SetRowCellValue(i, Conceptos1.gridView1.Columns(4), Conceptos1.gridView1.GetDataRow(i).Item(4) - 1)
                        End If
                    End If
                End If
            End If
        Next

    End Sub

    Private Sub MenuCEliminar_ItemClick(sender As Object, e As ItemClickEventArgs) Handles MenuCEliminar.ItemClick
        ' Nothing happens on an empty grid. The first selected handle is passed as the item,
        ' converted to a string.
        If gridView1.RowCount = 0 Then Exit Sub
        Eliminar_Item(CType(Me.Owner, Matriz).control.Name, gridView1.GetSelectedRows()(0))
    End Sub

    ''' <summary>
    ''' Deletes the single selected item and its detail rows, then resets Conceptos1 to item 0 and
    ''' focuses the first row.
    ''' </summary>
    Sub Eliminar_Item(ctrl As String, item As String)

        Dim Filas() As Integer = gridView1.GetSelectedRows()


        If Not IsNothing(Filas) Then
            If Filas.Length = 1 Then
                gridView1.DeleteRow(Filas(0))
                ' Filas(0) still holds the deleted row's former index, which is also its item
                ' number in Conceptos1.
                BorrarInsumosCombo(CInt(ctrl), Filas(0))
            Else
                MsgBox("Seleccione lel insumo que desee eliminar")
            End If
        End If
        Conceptos1.Control = CInt(ctrl)
        Conceptos1.Item = 0
        Conceptos1.Filtrar()
        If gridView1.RowCount > 0 Then
            gridView1.FocusedRowHandle = 0
        End If

    End Sub

    ''' <summary>
    ''' Deletes the control's detail rows for the item, then moves higher item numbers down so they
    ''' match gridView1's new row indices. Deleting item 1 from items 0 to 3 removes item 1's rows
    ''' and turns 2 into 1 and 3 into 2.
    ''' </summary>
    Public Sub BorrarInsumosCombo(control As Integer, item As Integer)
        Conceptos1.gridView1.ClearColumnsFilter()

        Dim i As Integer
        Dim j As Integer = 0


        ' The index advances only when no row is deleted, because deleting moves the next row into
        ' position i.
        While i < Conceptos1.gridView1.RowCount
            If Not IsDBNull(Conceptos1.gridView1.GetDataRow(i).Item(3)) AndAlso Not IsDBNull(Conceptos1.gridView1.GetDataRow(i).Item(4)) Then

                If Conceptos1.gridView1.GetDataRow(i).Item(3) = control And Conceptos1.gridView1.GetDataRow(i).Item(4) = item Then
                    Conceptos1.gridView1.DeleteRow(i)
                Else
                    i += 1
                End If
            Else
                i += 1
            End If
        End While

        For i = 0 To Conceptos1.gridView1.RowCount - 1
            If IsDBNull(Conceptos1.gridView1.GetDataRow(i).Item(4)) OrElse IsDBNull(Conceptos1.gridView1.GetDataRow(i).Item("Control")) Then Continue For
            Dim itemins As Integer = CInt(Conceptos1.gridView1.GetDataRow(i).Item(4))
            If Conceptos1.gridView1.GetDataRow(i).Item("Control") = control Then


                If itemins > item Then
                    Dim Fila As Integer = CInt(GetDataSourceIndex(i, CType(Conceptos1.gridView1, GridView)))
                    SetDataSource(i, "Item", itemins - 1, CType(Conceptos1.gridView1, GridView))

                End If

            End If


        Next

    End Sub

    ''' <summary>
    ''' Leaving the detail grid copies its first row's Formula into the selected item.
    ''' </summary>
    Private Sub Conceptos1_Leave(sender As Object, e As EventArgs) Handles Conceptos1.Leave

        Actualiza_formula_en_gridview1()
    End Sub

    Private Sub Actualiza_formula_en_gridview1()
        Dim Filas() As Integer = gridView1.GetSelectedRows()
        If IsNothing(Filas) Then Exit Sub
        If Filas.Length = 0 Then Exit Sub
        If IsNothing(Conceptos1.gridView1.GetDataRow(0)) Then Exit Sub

        gridView1.SetRowCellValue(Filas(0), "Formula", Conceptos1.gridView1.GetDataRow(0)("Formula") & "")

    End Sub
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click

        On Error GoTo L1

        Dim SCIRD As String = PathImagenActual
        ' Mid starting at Length-3 takes the last four characters, so "foto.jpg" gives ".jpg". A
        ' path shorter than four characters raises an error and goes to L1.
        Select Case Tipo_Archivo(Mid(SCIRD, SCIRD.Length - 3, SCIRD.Length))
            Case "Video", "Audio"

                ' Video, audio and unrecognised types are opened with Process.Start using the
                ' system's associated program. Images open in the Imagen dialog sized to this
                ' form.
                Process.Start(SCIRD)

            Case "Imagen"
                Dim Sigla As Imagen
                Sigla = New Imagen(sender, Me.Width, Me.Height, Me.Left, Me.Top)
                Sigla.ShowDialog()
                Sigla.Dispose()
            Case Else
                Process.Start(SCIRD)

        End Select
        Exit Sub
L1:
        ' Any failure to open the file only sets Estado to False.
        Estado = False

    End Sub

    Private Sub ItemsCombo_Closed(sender As Object, e As EventArgs) Handles Me.Closed
        ' On close, the owner's Conceptos1 is filtered back to its control and item 0, and the
        ' shown image is disposed to free its resources.
        CType(Me.Owner, Matriz).Conceptos1.Control = CInt(CType(Me.Owner, Matriz).control.Name)
        CType(Me.Owner, Matriz).Conceptos1.Item = 0
        CType(Me.Owner, Matriz).Conceptos1.Filtrar()
        If Not IsNothing(PictureBox1.Image) Then
            PictureBox1.Image.Dispose()

        End If
    End Sub
End Class
