' Handles events of the ItemsCombo form: reordering item rows in gridView1 and linking item rows
' to Excel cells. Moving an item down exchanges all twelve fields with the next row. It then
' renumbers matching Item values in Conceptos1's grid so those concepts follow their item.
' GridView3 rows hold either an input cell (text in column 2, address in column 1) or an output
' text (column 3). The two Excel button handlers fill one through Asociar_Celda_Excel, clear the
' other, and run only when tieneExcelAsociado is True. Remaining handlers align buttons, show a
' context menu and copy the text box into TextoXLS, and errors appear in a critical message box
' built by Centrar_MsgBox.
Imports System.Data.Odbc
Imports System.Data.SqlServerCe
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports Microsoft.Office.Interop

Partial Public Class ItemsCombo
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Moves the selected item one place down by exchanging its twelve field values with the row
    ''' whose handle is one higher, then renumbers Conceptos1 references so each concept stays with
    ''' its item.
    ''' </summary>
    Private Sub btnBajar_Click(sender As System.Object, e As System.EventArgs) Handles btnBajar.Click
        Try
            Dim filaselecionada(), n As Integer
            Dim I1 As String
            Dim I2 As String
            Dim I3 As String
            Dim I4 As String
            Dim I5 As String
            Dim I6 As String
            Dim I7 As String
            Dim I8 As String
            Dim I9 As String
            Dim I10 As String
            Dim I11 As String
            Dim I12 As String
            filaselecionada = gridView1.GetSelectedRows
            If IsNothing(filaselecionada) Then Exit Sub

            ' The next row is read in full before any write. If there is no next row, GetDataRow
            ' yields no row, the Item access throws, and the Catch beeps with nothing changed.
            I1 = gridView1.GetDataRow(filaselecionada(0) + 1).Item("Item") & ""
            I2 = gridView1.GetDataRow(filaselecionada(0) + 1).Item("Formula") & ""
            I3 = gridView1.GetDataRow(filaselecionada(0) + 1).Item("Comentario") & ""
            I4 = gridView1.GetDataRow(filaselecionada(0) + 1).Item("Constantes") & ""
            I5 = gridView1.GetDataRow(filaselecionada(0) + 1).Item("Clave") & ""
            I6 = gridView1.GetDataRow(filaselecionada(0) + 1).Item("DescCorta") & ""
            I7 = gridView1.GetDataRow(filaselecionada(0) + 1).Item("Imagen") & ""
            I8 = gridView1.GetDataRow(filaselecionada(0) + 1).Item("UnidadFor") & ""
            I9 = gridView1.GetDataRow(filaselecionada(0) + 1).Item("FormatoCo") & ""
            I10 = gridView1.GetDataRow(filaselecionada(0) + 1).Item("Uniditems") & ""
            I11 = gridView1.GetDataRow(filaselecionada(0) + 1).Item("CeldaXLS") & ""
            I12 = gridView1.GetDataRow(filaselecionada(0) + 1).Item("TextoXLS") & ""

            ' The selected row's values overwrite the next row; I1 to I12 keep the next row's old
            ' values for the second half of the exchange.
            gridView1.SetRowCellValue(filaselecionada(0) + 1, "Item", gridView1.GetDataRow(filaselecionada(0)).Item("Item") & "")
            gridView1.SetRowCellValue(filaselecionada(0) + 1, "Formula", gridView1.GetDataRow(filaselecionada(0)).Item("Formula") & "")
            gridView1.SetRowCellValue(filaselecionada(0) + 1, "Comentario", gridView1.GetDataRow(filaselecionada(0)).Item("Comentario") & "")
            gridView1.SetRowCellValue(filaselecionada(0) + 1, "Constantes", gridView1.GetDataRow(filaselecionada(0)).Item("Constantes") & "")
            gridView1.SetRowCellValue(filaselecionada(0) + 1, "Clave", gridView1.GetDataRow(filaselecionada(0)).Item("Clave") & "")
            gridView1.SetRowCellValue(filaselecionada(0) + 1, "DescCorta", gridView1.GetDataRow(filaselecionada(0)).Item("DescCorta") & "")
            gridView1.SetRowCellValue(filaselecionada(0) + 1, "Imagen", gridView1.GetDataRow(filaselecionada(0)).Item("Imagen") & "")
            gridView1.SetRowCellValue(filaselecionada(0) + 1, "UnidadFor", gridView1.GetDataRow(filaselecionada(0)).Item("UnidadFor") & "")
            gridView1.SetRowCellValue(filaselecionada(0) + 1, "FormatoCo", gridView1.GetDataRow(filaselecionada(0)).Item("FormatoCo") & "")
            gridView1.SetRowCellValue(filaselecionada(0) + 1, "UnidItems", gridView1.GetDataRow(filaselecionada(0)).Item("UnidItems") & "")
            gridView1.SetRowCellValue(filaselecionada(0) + 1, "CeldaXLS", gridView1.GetDataRow(filaselecionada(0)).Item("CeldaXLS") & "")
            gridView1.SetRowCellValue(filaselecionada(0) + 1, "TextoXLS", gridView1.GetDataRow(filaselecionada(0)).Item("TextoXLS") & "")

            ' The saved values land on the selected row, completing the swap.
            gridView1.SetRowCellValue(filaselecionada(0), "Item", I1)
            gridView1.SetRowCellValue(filaselecionada(0), "Formula", I2)
            gridView1.SetRowCellValue(filaselecionada(0), "Comentario", I3)
            gridView1.SetRowCellValue(filaselecionada(0), "Constantes", I4)
            gridView1.SetRowCellValue(filaselecionada(0), "Clave", I5)
            gridView1.SetRowCellValue(filaselecionada(0), "DescCorta", I6)
            gridView1.SetRowCellValue(filaselecionada(0), "Imagen", I7)
            gridView1.SetRowCellValue(filaselecionada(0), "UnidadFor", I8)
            gridView1.SetRowCellValue(filaselecionada(0), "FormatoCo", I9)
            gridView1.SetRowCellValue(filaselecionada(0), "UnidItems", I10)
            gridView1.SetRowCellValue(filaselecionada(0), "CeldaXLS", I11)
            gridView1.SetRowCellValue(filaselecionada(0), "TextoXLS", I12)


            ' Filters are cleared and the grid is refiltered by control before the loop, which
            ' walks only the rows Conceptos1.gridView1 then shows. The owner must be a Matriz
            ' whose control's Name converts to an integer, or CInt throws and the Catch beeps.
            Conceptos1.gridView1.ClearColumnsFilter()
            Conceptos1.Control = CInt(CType(MyBase.Owner, Matriz).control.Name)
            Conceptos1.Filtrar_Control()
            For n = 0 To Conceptos1.gridView1.RowCount - 1 Step 1
                If Not IsDBNull(Conceptos1.gridView1.GetDataRow(n).Item("Item")) Then
                    ' Item values are compared with gridView1 row handles, so the two are
                    ' exchanged: with handle 3 selected, a concept with Item 3 becomes 4 and one
                    ' with Item 4 becomes 3. Rows with a null Item are skipped by the check above.
                    If Conceptos1.gridView1.GetDataRow(n).Item("Item") = filaselecionada(0) Then
                        Conceptos1.gridView1.SetRowCellValue(n, "Item", filaselecionada(0) + 1)
                    ElseIf Conceptos1.gridView1.GetDataRow(n).Item("Item") = filaselecionada(0) + 1 Then
                        Conceptos1.gridView1.SetRowCellValue(n, "Item", filaselecionada(0))
                    End If
                End If
            Next
            ' Refilters on the moved item's new handle so Conceptos1 shows the concepts that now
            ' belong to it.
            Conceptos1.Control = CInt(CType(MyBase.Owner, Matriz).control.Name)
            Conceptos1.Item = filaselecionada(0) + 1
            Conceptos1.Filtrar()
            ' Focus follows the moved row to its new position.
            gridView1.FocusedRowHandle = filaselecionada(0) + 1
        Catch ex As Exception
            ' Any failure here gives only a beep, with no message.
            Beep()
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the two move buttons pinned to the grid's right edge, 24 pixels apart: a width of 400
    ''' puts btnSubir at 344 and btnBajar at 368. colItem takes the full width.
    ''' </summary>
    Private Sub gridControl1_Resize(sender As Object, e As EventArgs) Handles gridControl1.Resize
        btnSubir.Left = gridControl1.Width - 56
        btnBajar.Left = gridControl1.Width - 32
        colItem.Width = gridControl1.Width
    End Sub

    ''' <summary>
    ''' Column 2 of the selected GridView3 row is handed to Asociar_Celda_Excel together with
    ''' direccIone. On a non-empty result the row gets that text in column 2 and the address in
    ''' column 1, and column 3 is cleared.
    ''' </summary>
    Private Sub RepositorExcel_ButtonClick(sender As Object, e As ButtonPressedEventArgs) Handles RepositorExcel.ButtonClick
        Try
            If tieneExcelAsociado = False Then Exit Sub

            Dim filaselecionada() As Integer
            Dim CadenaSeleccionada As String = ""
            Dim direccIone As String = ""


            filaselecionada = GridView3.GetSelectedRows
            ' An empty selection array is not Nothing and would reach index 0, so the Catch
            ' reports it.
            If Not IsNothing(filaselecionada) Then CadenaSeleccionada = GridView3.GetDataRow(filaselecionada(0)).Item(2) & ""
            Asociar_Celda_Excel(CadenaSeleccionada, direccIone)
            ' In Visual Basic a String compared with Nothing is compared with "", so an empty
            ' result leaves the row unchanged.
            If CadenaSeleccionada <> Nothing Then
                If Not IsNothing(filaselecionada) Then
                    GridView3.SetRowCellValue(filaselecionada(0), GridView3.Columns(2), CadenaSeleccionada)
                    GridView3.SetRowCellValue(filaselecionada(0), GridView3.Columns(1), direccIone)
                    GridView3.SetRowCellValue(filaselecionada(0), GridView3.Columns(3), "")
                End If
            End If
            ' PostEditor pushes the value still held by the open cell editor into the row.
            GridView3.PostEditor()
        Catch ex As Exception
            Titulo(1) = "RepositorExcel_ButtonClick"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    Private Sub RepositorSalidaExcel_ButtonClick(sender As Object, e As ButtonPressedEventArgs) Handles RepositorSalidaExcel.ButtonClick
        Try
            If tieneExcelAsociado = False Then Exit Sub
            Dim filaselecionada() As Integer
            Dim CadenaSeleccionada As String = ""
            'CADENA PUEDE CONTENER [IMPORTE], LO CAMBIAMOS POR {IMPORTE}
            filaselecionada = GridView3.GetSelectedRows
            If Not IsNothing(filaselecionada) Then
                ' Column 3 text is taken as the starting value; brackets become braces here and
                ' are turned back after the call, so the grid stores [ ] while Asociar_Celda_Excel
                ' receives { }.
                CadenaSeleccionada = GridView3.GetDataRow(filaselecionada(0)).Item(3) & ""
                CadenaSeleccionada = CadenaSeleccionada.Replace("[", "{")
                CadenaSeleccionada = CadenaSeleccionada.Replace("]", "}")
            End If

            ' The second argument is an empty literal, so no address comes back and column 1 is
            ' left as it was.
            Asociar_Celda_Excel(CadenaSeleccionada, "")
            If CadenaSeleccionada <> Nothing Then
                If Not IsNothing(filaselecionada) Then
                    ' Brackets are restored before storing. Column 2 is cleared so the row keeps
                    ' only the output text.
                    CadenaSeleccionada = CadenaSeleccionada.Replace("{", "[")
                    CadenaSeleccionada = CadenaSeleccionada.Replace("}", "]")
                    GridView3.SetRowCellValue(filaselecionada(0), GridView3.Columns(3), CadenaSeleccionada)
                    GridView3.SetRowCellValue(filaselecionada(0), GridView3.Columns(2), "")
                End If
            End If
        Catch ex As Exception
            Titulo(1) = "RepositorSalidaExcel_ButtonClick"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    Private Sub repositorAbrirExcel_ButtonClick(sender As Object, e As ButtonPressedEventArgs) Handles repositorAbrirExcel.ButtonClick
        ' Opens the Excel view through utilsXls.ShowXls with two empty arguments, only when
        ' tieneExcelAsociado is True.
        If tieneExcelAsociado = False Then Exit Sub
        utilsXls.ShowXls("", "")
    End Sub

    ''' <summary>
    ''' Fills CeldaXLS of gridView1's selected row from Asociar_Celda_Excel. CadenaSeleccionada
    ''' starts as Nothing, and &amp; "" stores an empty string if it is still Nothing after the
    ''' call.
    ''' </summary>
    Private Sub BtnSalidaXls_Click(sender As Object, e As EventArgs) Handles BtnSalidaXls.Click
        Dim CadenaSeleccionada As String
        Try
            Dim filaselecionada() As Integer
            Dim direccIone As String = ""

            filaselecionada = gridView1.GetSelectedRows
            If IsNothing(filaselecionada) Then Exit Sub
            Asociar_Celda_Excel(CadenaSeleccionada, direccIone)
            gridView1.SetRowCellValue(filaselecionada(0), "CeldaXLS", CadenaSeleccionada & "")
        Catch ex As Exception
            Titulo(1) = "BtnSalidaXls_Click"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub
    ''' <summary>
    ''' Copies the text box into TextoXLS of the selected row when focus leaves it; both a Nothing
    ''' and an empty selection exit early.
    ''' </summary>
    Private Sub TxtSalidaXLS_Leave(sender As Object, e As EventArgs) Handles TxtSalidaXLS.Leave
        Try
            Dim filaselecionada() As Integer
            filaselecionada = gridView1.GetSelectedRows
            If IsNothing(filaselecionada) Then Exit Sub
            If filaselecionada.Length = 0 Then Exit Sub
            gridView1.SetRowCellValue(filaselecionada(0), "TextoXLS", TxtSalidaXLS.Text & "")
        Catch ex As Exception
            Titulo(1) = "TxtSalidaXLS_Leave"
            Titulo(2) = ex.ToString
            mensaje = Centrar_MsgBox(Titulo, 2)
            Opcion = MsgBox(mensaje, MsgBoxStyle.Critical, "ERROR INESPERADO")
        End Try
    End Sub

    ''' <summary>
    ''' Aligns Conceptos1's move buttons with the splitter: at 500, btnBajar goes to 460 and
    ''' btnSubir to 436, the same 24-pixel gap this form uses.
    ''' </summary>
    Private Sub Splitter3_SplitterMoved(sender As Object, e As System.Windows.Forms.SplitterEventArgs) Handles Splitter3.SplitterMoved
        Conceptos1.btnBajar.Left = Splitter3.Left - 40
        Conceptos1.btnSubir.Left = Splitter3.Left - 64
    End Sub

    ''' <summary>
    ''' Control.MousePosition gives screen coordinates, which ShowPopup expects, so the menu opens
    ''' at the cursor on a right-click.
    ''' </summary>
    Private Sub gridControl1_MouseDown(sender As Object, e As MouseEventArgs) Handles gridControl1.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            PopupMenu2.ShowPopup(System.Windows.Forms.Control.MousePosition)
        End If
    End Sub


    ''' <summary>
    ''' Holds a key and an image as two String fields; ColeccionE below has the same layout.
    ''' </summary>
    Public Structure ColeccionC
        Dim clave As String 'Código del Concepto
        Dim Imagen As String
    End Structure

    Public Structure ColeccionE
        Dim clave As String
        Dim Imagen As String
    End Structure

End Class
