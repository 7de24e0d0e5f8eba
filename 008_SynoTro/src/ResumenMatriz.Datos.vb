' Partial form class that works on two grids: a summary of priced rows and a lookup matrix.
' FiltraVisibles hides zero-quantity rows, sums the remaining prices and zero-pads each row's
' Orden so that it sorts correctly. The lookup methods repeatedly re-filter the matrix view by
' Control and Item, and FiltraPorNombre re-filters the summary by Nombre; each one leaves its
' filter in place until the next call clears it. ArmaColeccionP walks the summary and its "PF"
' child relation to gather every reachable name into coleccionP, then copies those rows into the
' caller's two tables.
Imports System.IO
Imports DevExpress.XtraGrid

Partial Public Class ResumenMatriz
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Closing without sending reports DialogResult.No through resultado; the send button sets Yes
    ''' instead.
    ''' </summary>
    Private Sub btnCerrar_Click(sender As Object, e As EventArgs) Handles btnCerrar1.Click
        resultado = DialogResult.No
        Me.Close()
    End Sub
    Public Sub ConectaDataSourceResumen(objeto As Object)
        gridResumen.DataSource = objeto
    End Sub
    Public Sub ConectaDataSourceMatriz(objeto As Object)
        gridMatriz.DataSource = objeto
    End Sub
    ''' <summary>
    ''' Totals are reset and recomputed from scratch on every call, so repeated calls do not
    ''' accumulate.
    ''' </summary>
    Public Sub FiltraVisibles()
        Total_Mat = 0
        Total_MO = 0
        Total_He = 0
        Total_Eq = 0
        Dim total As Double = 0.0
        ' Filters and sorting are removed first so that RowCount covers every row and rows do not
        ' move or drop out while Visible and Orden are written during the loop.
        gridViewResumen.ClearColumnsFilter()
        Dim columnaOrden As DevExpress.XtraGrid.Columns.GridColumn = gridViewResumen.SortedColumns(0)
        gridViewResumen.ClearSorting()
        For i As Integer = 0 To gridViewResumen.RowCount - 1
            Dim nombre As String = gridViewResumen.GetDataRow(i).Item("Nombre") & ""
            Dim unidad As String = gridViewResumen.GetDataRow(i).Item("Unidad") & ""
            Dim prefijo As String = gridViewResumen.GetDataRow(i).Item("Prefijo") & ""
            Dim precio As Double = 0.0
            ' Visible is only ever set to 0 here; a row that is already hidden stays hidden even
            ' if its quantity later becomes non-zero.
            If gridViewResumen.GetDataRow(i).Item("Cantidad") = 0 Then
                gridViewResumen.SetRowCellValue(i, "Visible", 0)
            Else

                ' Rows with one of these four unit markers are left out of the price total and out
                ' of Calcular_Totales_Tipo_Ptj.
                If unidad.Trim <> "(%)m" And
                    unidad.Trim <> "(%)mo" And
                    unidad.Trim <> "(%)he" And
                    unidad.Trim <> "(%)eq" Then
                    ' A null or non-numeric Cantidad or Precio makes the product throw, and the
                    ' row then counts as 0. For example, 2 × 15.5 adds 31 to total.
                    Try
                        precio = gridViewResumen.GetDataRow(i).Item("Cantidad") * gridViewResumen.GetDataRow(i).Item("Precio")
                    Catch ex As Exception
                        precio = 0
                    End Try
                    total += precio
                    Dim control As String = gridViewResumen.GetDataRow(i).Item("control") & ""
                    Dim item As String = gridViewResumen.GetDataRow(i).Item("item") & ""
                    Calcular_Totales_Tipo_Ptj(prefijo, precio)
                End If
            End If
            Try
                ' Rows whose Control is empty or "-1" keep their existing Orden.
                If (gridViewResumen.GetDataRow(i).Item("Control") & "" <> "") And (gridViewResumen.GetDataRow(i).Item("Control") & "" <> "-1") Then
                    Dim ordenAux As String = colOrden(gridViewResumen.GetDataRow(i).Item("Control")) & ""
                    Dim orden As String = ""
                    ' Left-pads to 8 characters so that string sorting matches numeric order. For
                    ' ordenAux "45", j runs 0 to 5, which gives "00000045". Values of 8 or more
                    ' characters are left unpadded.
                    For j As Integer = 0 To 7 - ordenAux.Length
                        orden = orden & "0"
                    Next
                    orden = orden & ordenAux
                    gridViewResumen.SetRowCellValue(i, "Orden", orden)
                End If
            Catch ex As Exception

            End Try

        Next
        gridResumen.RefreshDataSource()
        ' Only now, after all Visible values are written, is the view narrowed to visible rows.
        Me.gridViewResumen.Columns("Visible").FilterInfo = New Columns.ColumnFilterInfo(DevExpress.XtraGrid.Columns.ColumnFilterType.Custom, Nothing, "[Visible] = 1", "[Visible] = 1")
        If Not IsNothing(columnaOrden) Then
            ' A user-chosen sort on another column is restored. Otherwise rows are ordered by
            ' Orden, with ItemAux as the tiebreaker.
            If columnaOrden.FieldName <> "Orden" Then
                columnaOrden.SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
            Else
                gridViewResumen.Columns(("Orden")).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
                gridViewResumen.Columns(("ItemAux")).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
            End If
        Else
            gridViewResumen.Columns(("Orden")).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
            gridViewResumen.Columns(("ItemAux")).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
        End If
        If Es_Subsidiaria Then
            totalSubsidiaria = total
        End If
    End Sub
    Public Sub SeteaDescripcion(descripcion As String)
        txtDescripcion.Text = descripcion
    End Sub
    ''' <summary>
    ''' Linear scan over the rows the summary view currently shows. It returns the first Control
    ''' match, or "" when there is none.
    ''' </summary>
    Public Function GenDescCorta(nombreUser As String) As String
        Dim resultado As String = ""
        For i As Integer = 0 To gridViewResumen.RowCount - 1
            If gridViewResumen.GetDataRow(i).Item("Control") = nombreUser Then
                resultado = gridViewResumen.GetDataRow(i).Item("GenDescCorta") & ""
                Exit For
            End If
        Next

        Return resultado
    End Function
    Public Function GenDescCorta(control As String, item As String) As String
        Dim resultado As String = ObtieneValorGenio(control, item, "DescCorta")
        Return resultado
    End Function
    ''' <summary>
    ''' Filters the matrix view to one Control/Item pair and reads the requested column from the
    ''' first match. It returns "" when the view has no columns, and Nothing when nothing matches or
    ''' columna is not one of the three cases.
    ''' </summary>
    Public Function ObtieneValorGenio(control As String, item As String, columna As String) As String
        ' Only this lookup binds tablaGenio lazily; the other matrix lookups expect the grid to be
        ' bound already.
        If IsNothing(gridMatriz.DataSource) Then
            ConectaDataSourceMatriz(tablaGenio)
        End If
        If gridViewMatriz.Columns.Count = 0 Then
            Return ""
        End If
        gridViewMatriz.ClearColumnsFilter()
        gridMatriz.RefreshDataSource()
        ' control and item are inserted unquoted into the criteria, so they must be literals the
        ' criteria parser accepts, such as numbers.
        gridViewMatriz.Columns("Control").FilterInfo = New Columns.ColumnFilterInfo(DevExpress.XtraGrid.Columns.ColumnFilterType.Custom, Nothing, "[Control] = " & control, "[Control] = " & control)
        gridViewMatriz.Columns("Item").FilterInfo = New Columns.ColumnFilterInfo(DevExpress.XtraGrid.Columns.ColumnFilterType.Custom, Nothing, "[Item] = " & item, "[Item] = " & item)
        gridViewMatriz.ApplyColumnsFilter()
        If gridViewMatriz.RowCount = 0 Then
            Exit Function
        End If
        Select Case columna
            Case "Formula"
                Return gridViewMatriz.GetDataRow(0).Item("Formula")
            Case "Constantes"
                Return gridViewMatriz.GetDataRow(0).Item("Constantes") & ""
            Case "DescCorta"
                Return gridViewMatriz.GetDataRow(0).Item("DescCorta") & ""
        End Select
    End Function
    ''' <summary>
    ''' Returns the Concepto values of every row matching Control and Item, in view order. It
    ''' returns Nothing when there are no columns, no matches, or a columna other than "Concepto".
    ''' </summary>
    Public Function ObtieneListaGenio(control As String, item As String, columna As String) As String()
        If gridViewMatriz.Columns.Count = 0 Then
            Return Nothing
        End If
        gridViewMatriz.ClearColumnsFilter()
        gridMatriz.RefreshDataSource()
        gridViewMatriz.Columns("Control").FilterInfo = New Columns.ColumnFilterInfo(DevExpress.XtraGrid.Columns.ColumnFilterType.Custom, Nothing, "[Control] = " & control, "[Control] = " & control)
        gridViewMatriz.Columns("Item").FilterInfo = New Columns.ColumnFilterInfo(DevExpress.XtraGrid.Columns.ColumnFilterType.Custom, Nothing, "[Item] = " & item, "[Item] = " & item)
        gridViewMatriz.ApplyColumnsFilter()
        If gridViewMatriz.RowCount = 0 Then
            Exit Function
        End If
        gridViewMatriz.SelectAll()
        Select Case columna
            Case "Concepto"
                ' The array is sized to the match count: 3 matches give indexes 0 to 2.
                Dim lista(gridViewMatriz.RowCount - 1) As String
                For i As Integer = 0 To gridViewMatriz.RowCount - 1
                    lista(i) = gridViewMatriz.GetDataRow(i).Item("Concepto")
                Next
                Return lista
        End Select
    End Function
    ''' <summary>
    ''' Same as the three-argument lookup but also narrows the rows by Concepto, which is quoted as
    ''' a string literal. It does not bind the data source itself.
    ''' </summary>
    Public Function ObtieneValorGenio(control As String, item As String, concepto As String, columna As String) As String
        If gridViewMatriz.Columns.Count = 0 Then
            Return ""
        End If
        gridViewMatriz.ClearColumnsFilter()
        gridMatriz.RefreshDataSource()
        gridViewMatriz.Columns("Control").FilterInfo = New Columns.ColumnFilterInfo(DevExpress.XtraGrid.Columns.ColumnFilterType.Custom, Nothing, "[Control] = " & control, "[Control] = " & control)
        gridViewMatriz.Columns("Item").FilterInfo = New Columns.ColumnFilterInfo(DevExpress.XtraGrid.Columns.ColumnFilterType.Custom, Nothing, "[Item] = " & item, "[Item] = " & item)
        gridViewMatriz.Columns("Concepto").FilterInfo = New Columns.ColumnFilterInfo(DevExpress.XtraGrid.Columns.ColumnFilterType.Custom, Nothing, "[Concepto] = '" & concepto & "'", "[Concepto] = '" & concepto & "'")
        gridViewMatriz.ApplyColumnsFilter()
        If gridViewMatriz.RowCount = 0 Then
            Exit Function
        End If
        Select Case columna
            Case "Formula"
                Return gridViewMatriz.GetDataRow(0).Item("Formula")
            Case "Constantes"
                Return gridViewMatriz.GetDataRow(0).Item("Constantes") & ""
            Case "DescCorta"
                Return gridViewMatriz.GetDataRow(0).Item("DescCorta") & ""
        End Select
    End Function
    ''' <summary>
    ''' Unlike the other lookups, this one has no column-count guard and returns the whole DataRow,
    ''' or Nothing when there is no match.
    ''' </summary>
    Public Function ObtieneFilaGenio(control As String, item As String) As DataRow
        gridViewMatriz.ClearColumnsFilter()
        gridMatriz.RefreshDataSource()
        gridViewMatriz.Columns("Control").FilterInfo = New Columns.ColumnFilterInfo(DevExpress.XtraGrid.Columns.ColumnFilterType.Custom, Nothing, "[Control] = " & control, "[Control] = " & control)
        gridViewMatriz.Columns("Item").FilterInfo = New Columns.ColumnFilterInfo(DevExpress.XtraGrid.Columns.ColumnFilterType.Custom, Nothing, "[Item] = " & item, "[Item] = " & item)
        gridViewMatriz.ApplyColumnsFilter()
        If gridViewMatriz.RowCount > 0 Then
            Return gridViewMatriz.GetDataRow(0)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Sending requires a non-empty txtClave; the message names what is missing depending on
    ''' Ensamblado.
    ''' </summary>
    Private Sub btnEnviarOPUS_Click(sender As Object, e As EventArgs) Handles btnEnviarOPUS.Click
        If "" & txtClave.Text = "" Then
            If Ensamblado = False Then
                MsgBox("Falta ingresar la clave del concepto", MsgBoxStyle.Critical, "SynoTro")
            Else
                MsgBox("Falta ingresar la obra", MsgBoxStyle.Critical, "SynoTro")
            End If
        Else

            resultado = DialogResult.Yes
            enviadoOpus = True
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds coleccionP from every summary row and its components, then fills tablaP and tablaF
    ''' in collection order and writes "Genio" to Concepto.Gen.
    ''' </summary>
    Public Sub ArmaColeccionP(tablaP As DataTable, tablaF As DataTable)
        Limpiar_Coleccion(coleccionP)
        ci.Show()
        Dim tablaResumen As System.Data.DataTable = gridResumen.DataSource
        ' The loop bound is fixed at entry. InsertaEnColeccionP leaves the view filtered by
        ' Nombre, and FiltraVisibles after each insert restores the visible-row filter so that
        ' index i points into the visible rows again.
        For i As Integer = 0 To gridViewResumen.RowCount - 1
            Dim filaP As DataRow = gridViewResumen.GetDataRow(i)
            Dim nombre As String = filaP("Nombre").ToString.Trim
            InsertaEnColeccionP(nombre, filaP)
            FiltraVisibles()
        Next
        ArmaTablasOPUS(tablaP, tablaF)
        ConceptoTexto("Genio")
        ci.Close()
    End Sub
    ''' <summary>
    ''' coleccionP keys on the name, so adding a duplicate throws. error1 then stops the recursion,
    ''' which guarantees that cycles between components end and that each name appears once. For
    ''' example, if A has B and C and B has C, the order is A, B, C.
    ''' </summary>
    Private Sub InsertaEnColeccionP(nombre As String, filaP As DataRow)
        Dim error1 As Boolean = False
        Try
            coleccionP.Add(nombre, nombre)
        Catch ex As Exception
            error1 = True
        End Try
        If Not error1 Then
            ' Each child row in the "PF" relation names a component that is looked up again as a
            ' summary row. Components without a matching row, and lookup errors, are skipped.
            For Each filaF As DataRow In filaP.GetChildRows("PF")
                Dim nombreF As String = filaF("Componente").ToString.Trim
                Try
                    Dim filaP2 As DataRow = FiltraPorNombre(nombreF)
                    If Not IsNothing(filaP2) Then
                        InsertaEnColeccionP(nombreF, filaP2)
                    End If
                Catch ex As Exception
                End Try
            Next
        End If
    End Sub
    ''' <summary>
    ''' Starts from a row with AdoNet_Valores_Default values, then copies by position. The loop runs
    ''' over Dest's column count but takes names from Fuente's columns at the same index. Any name
    ''' missing in Dest, or any index past Fuente's columns, is skipped by the empty Catch, and that
    ''' field keeps its default.
    ''' </summary>
    Public Sub CopiaFilas(ByRef Fuente As DataRow, ByRef Dest As DataTable)
        Dim FilaNueva As DataRow = Dest.NewRow
        AdoNet_Valores_Default(FilaNueva)
        For i As Integer = 0 To FilaNueva.Table.Columns.Count - 1

            Try
                Dim columna As String = Fuente.Table.Columns(i).ColumnName
                FilaNueva(columna) = Fuente(columna)
            Catch ex As Exception

            End Try
        Next
        Dest.Rows.Add(FilaNueva)
    End Sub
    ''' <summary>
    ''' For each collected name, copies the summary row into tablaP and its "PF" child rows into
    ''' tablaF. The summary view is left filtered on the last name looked up.
    ''' </summary>
    Private Sub ArmaTablasOPUS(tablaP As DataTable, tablaF As DataTable)
        For Each componentePNombre As String In coleccionP
            Dim filaP As DataRow = FiltraPorNombre(componentePNombre)
            If Not IsNothing(filaP) Then
                CopiaFilas(filaP, tablaP)
                For Each filaF As DataRow In filaP.GetChildRows("PF")
                    CopiaFilas(filaF, tablaF)
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Replaces every column filter on the summary view with an exact Nombre match and leaves it in
    ''' place. Callers must restore the view themselves, as ArmaColeccionP does with FiltraVisibles.
    ''' </summary>
    Private Function FiltraPorNombre(nombre As String) As DataRow
        gridViewResumen.ClearColumnsFilter()
        gridViewResumen.Columns("Nombre").FilterInfo = New Columns.ColumnFilterInfo(DevExpress.XtraGrid.Columns.ColumnFilterType.Custom, Nothing, "[Nombre] = '" & nombre & "'", "[Nombre] = '" & nombre & "'")
        gridViewResumen.ApplyColumnsFilter()
        If gridViewResumen.RowCount > 0 Then
            Return gridViewResumen.GetDataRow(0)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Creates or overwrites Concepto.Gen under Variables_Globales.Path with a single ASCII line.
    ''' Closing the writer also closes the underlying stream.
    ''' </summary>
    Public Sub ConceptoTexto(Concepto As String)
        Dim Nombre_Archivo_Desti As String = Variables_Globales.Path + "\Concepto.Gen"
        Dim ot As Stream = File.Create(Nombre_Archivo_Desti)
        Dim ofs As New StreamWriter(ot, System.Text.Encoding.ASCII)
        ofs.WriteLine(Concepto)
        ofs.Close()
    End Sub
    Public Sub ExportToText(txtFile As String)
        For i As Integer = 0 To gridViewResumen.RowCount - 1
        Next
    End Sub

    Public Function ObtienePrecioMatriz() As Double
        Dim precio As Double = 0
        FiltraVisibles()
        For i As Integer = 0 To gridViewResumen.RowCount - 1
            Dim unidad As String = gridViewResumen.GetDataRow(i).Item("Unidad") & ""
            If unidad <> "(%)m" And unidad <> "(%)mo" And unidad <> "(%)he" And unidad <> "(%)eq" Then
                Dim filaPrecio As Double = Convert.ToDouble(gridViewResumen.GetDataRow(i).Item("Precio"))
                Dim filaCantidad As Double = Convert.ToDouble(gridViewResumen.GetDataRow(i).Item("Cantidad"))
                precio = precio + (filaPrecio * filaCantidad)
            End If
        Next

        Actualiza_Precios_Tipo_Ptj(gridViewResumen, precio)

        ' The second pass includes every row, marker rows too, with whatever prices they hold
        ' after that update. Rows 2×10 and 1×5 give a base of 25; if a marker row then has 1×3,
        ' the result is 28.
        precio = 0
        For i As Integer = 0 To gridViewResumen.RowCount - 1
            Dim filaPrecio As Double = Convert.ToDouble(gridViewResumen.GetDataRow(i).Item("Precio"))
            Dim filaCantidad As Double = Convert.ToDouble(gridViewResumen.GetDataRow(i).Item("Cantidad"))
            precio = precio + (filaPrecio * filaCantidad)
        Next
        Return precio
    End Function
End Class
