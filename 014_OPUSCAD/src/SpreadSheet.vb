' Wraps a SpreadsheetGear WorkbookView so the rest of the program can open, query, edit, format,
' print and save a workbook through plain calls, most of which return results through ByRef
' parameters instead of return values. Most members bracket their workbook access with GetLock and
' ReleaseLock inside Try, and release again in Catch, so a failing call returns quietly and leaves
' any unwritten out-parameter as the caller passed it. Ribbon click handlers forward to the public
' members. RangeSelectionChanged copies the selection's font into the ribbon editors, whose change
' handlers write font settings back to the selection.
Imports SpreadsheetGear
Imports SpreadsheetGear.Windows.Forms
''' <summary>
''' Spreadsheet panel built from a SpreadsheetGear WorkbookView and a DevExpress ribbon. Every
''' member that reads or writes the workbook takes the view's lock and releases it on both the
''' normal and the error path, and errors are swallowed, except that save failures are shown
''' to the user.
''' </summary>
Public Class SpreadSheet
    Public orden As Boolean
    Public celdaSeleccionada, hojaSeleccionada, valorSeleccionado As String
    ''' <summary>
    ''' Raised only by the Datos Opus ribbon button and carries no arguments, so a handler has to
    ''' read what it needs through the public getters.
    ''' </summary>
    Public Event AgregarDatosOpus()
    ''' <summary>
    ''' Hands out the view itself, so anything a caller does with it is not wrapped in the lock and
    ''' Try handling used by the members below.
    ''' </summary>
    Public Function ObtenerControl() As SpreadsheetGear.Windows.Forms.WorkbookView


        Return WorkbookView1
    End Function
    'Abrir libro de Excel
    Public Sub Abrir(ByVal fileExcel As String)
        ' The culture passed to GetWorkbook sets how culture-dependent text such as numbers and
        ' dates is read and shown in this workbook, whatever the machine's own settings are.
        Dim Culture As New System.Globalization.CultureInfo("es-Mx")
        Dim Workbook1 As IWorkbook
        Workbook1 = SpreadsheetGear.Factory.GetWorkbook(fileExcel, Culture)
        WorkbookView1.ActiveWorkbook = Workbook1
    End Sub
    ''' <summary>
    ''' proteger True protects the sheet with the password and False unprotects it.
    ''' </summary>
    Public Sub ProtegerHoja(ByVal proteger As Boolean, ByVal password As String, ByVal hoja As String)
        Try
            Dim worksheet As IWorksheet
            WorkbookView1.GetLock()

            worksheet = WorkbookView1.ActiveWorkbook.Worksheets(hoja)
            ' When the named sheet lookup gives Nothing, the sheet called "Datos" is used instead.
            ' If that is missing too, the call does nothing.
            If worksheet Is Nothing Then
                worksheet = WorkbookView1.ActiveWorkbook.Worksheets("Datos")
            End If
            If worksheet Is Nothing = False Then


                If proteger = False Then
                    worksheet.Unprotect(password)
                Else
                    worksheet.Protect(password)

                End If
            End If
            WorkbookView1.ReleaseLock()
        Catch
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Has no "Datos" fallback, unlike PosicionarseEnCelda. If the sheet lookup gives Nothing,
    ''' Select throws, the Catch swallows it, and the view's selection stays as it was.
    ''' </summary>
    Public Sub PosicionarseEnHojaYCelda(ByVal hoja As String, ByVal celda As String)
        Try
            Dim worksheet As IWorksheet
            WorkbookView1.GetLock()

            worksheet = WorkbookView1.ActiveWorkbook.Worksheets(hoja)
            ' The sheet is selected first so the cell selection that follows happens on the sheet
            ' the view shows.
            worksheet.Select()
            worksheet.Cells(celda).Select()
            WorkbookView1.ReleaseLock()
        Catch
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Returns both values in one locked step. If an exception occurs partway, any argument not yet
    ''' assigned keeps the value the caller passed.
    ''' </summary>
    Public Sub DeterminaHojaYCeldaActiva(ByRef hoja As String, ByRef celda As String)
        Try
            WorkbookView1.GetLock()
            hoja = WorkbookView1.ActiveWorksheet.Name
            celda = WorkbookView1.ActiveCell.Address
            ' Absolute markers are removed, for example "$B$3" becomes "B3", the form the other
            ' members pass to Cells.
            celda = celda.Replace("$", "")
            WorkbookView1.ReleaseLock()
        Catch
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
        End Try
    End Sub
    Public Sub ObtenerLibroActivo(ByRef libro As String)
        Try
            WorkbookView1.GetLock()
            libro = WorkbookView1.ActiveWorkbook.Name
            WorkbookView1.ReleaseLock()
        Catch
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Counts the Sheets collection, which holds chart sheets as well as worksheets. Its indices
    ''' are zero-based, so ObtenerNombreHoja takes 0 through the count minus one.
    ''' </summary>
    Public Sub obtenerNoHojas(ByRef hojas As Integer)
        Try
            WorkbookView1.GetLock()
            hojas = WorkbookView1.ActiveWorkbook.Sheets.Count
            WorkbookView1.ReleaseLock()
        Catch
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
        End Try
    End Sub
    Public Sub ObtenerHojaActiva(ByRef hoja As String)
        Try
            WorkbookView1.GetLock()
            hoja = WorkbookView1.ActiveWorksheet.Name
            ' Any "$" in the sheet name is removed as well, for example a sheet named "Costo$"
            ' comes back as "Costo".
            hoja = hoja.Replace("$", "")
            WorkbookView1.ReleaseLock()
        Catch
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Activates a sheet by name from the same Sheets collection that ObtenerNombreHoja reads.
    ''' </summary>
    Public Sub EstablecerHojaActiva(ByVal hoja As String)
        Try
            WorkbookView1.GetLock()
            WorkbookView1.ActiveSheet = WorkbookView1.ActiveWorkbook.Sheets.Item(hoja)
            WorkbookView1.ReleaseLock()
        Catch
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' indice is zero-based, for example 0 gives the first sheet in tab order.
    ''' </summary>
    Public Sub ObtenerNombreHoja(ByVal indice As Integer, ByRef hoja As String)
        Try
            WorkbookView1.GetLock()
            hoja = WorkbookView1.ActiveWorkbook.Sheets.Item(indice).Name
            hoja = hoja.Replace("$", "")
            WorkbookView1.ReleaseLock()
        Catch
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
        End Try
    End Sub
    Public Sub ObtenerCeldaActiva(ByRef celda As String)
        Try
            WorkbookView1.GetLock()
            celda = WorkbookView1.ActiveCell.Address
            celda = celda.Replace("$", "")
            WorkbookView1.ReleaseLock()
        Catch
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Returns the active sheet's used range, the block spanning every cell that holds data or
    ''' formatting, and not the user's current selection. The IRange is used by the caller after the
    ''' lock has been released.
    ''' </summary>
    Public Sub ObtenerSeleccionCeldas(ByRef celdas As IRange)
        Try
            WorkbookView1.GetLock()
            celdas = WorkbookView1.ActiveWorksheet.UsedRange
            WorkbookView1.ReleaseLock()
        Catch
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
        End Try
    End Sub
    Public Sub ObtenerColumna(ByRef columna As Integer)
        Try
            WorkbookView1.GetLock()
            ' SpreadsheetGear columns are zero-based, so column A gives 0. This matches the
            ' columna argument of the SeteaCelda and SeteaComentarioCelda overloads.
            columna = WorkbookView1.ActiveCell.Column
            WorkbookView1.ReleaseLock()
        Catch
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
        End Try
    End Sub
    Public Sub ObtenerRow(ByRef row As Integer)
        Try
            WorkbookView1.GetLock()
            ' Rows are zero-based too, so row 1 gives 0. For example, active cell C5 gives row 4
            ' and column 2.
            row = WorkbookView1.ActiveCell.Row
            WorkbookView1.ReleaseLock()
        Catch
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
        End Try
    End Sub
    Public Sub ObtenerValorCelda(ByVal hoja As String, ByVal celda As String, ByRef valor As String)
        Try
            WorkbookView1.GetLock()
            Dim cel As IRange
            cel = WorkbookView1.ActiveWorkbook.Worksheets.Item(hoja).Cells(celda)
            ' CStr converts numbers with the current thread culture, for example 2.5 may come back
            ' as "2.5" or "2,5".
            valor = CStr(cel.Value)
            WorkbookView1.ReleaseLock()
        Catch
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
        End Try
    End Sub
    Public Sub ObtenerRutaExcel(ByRef ruta As Object)
        Try
            WorkbookView1.GetLock()
            ' FullName is the path the workbook was opened from or last saved to, which Guardar
            ' writes back to.
            ruta = WorkbookView1.ActiveWorkbook.FullName
            WorkbookView1.ReleaseLock()
        Catch
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
        End Try
    End Sub
    Public Sub SeteaCelda(ByVal hoja As String, ByVal celda As String, ByVal valor As String)
        Try
            WorkbookView1.GetLock()
            ' The string is assigned through Value as given rather than entered as typed input
            ' through Formula.
            WorkbookView1.ActiveWorkbook.Worksheets.Item(hoja).Cells(celda).Value = valor
            WorkbookView1.ReleaseLock()
        Catch
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
        End Try
    End Sub
    Public Sub SeteaComentarioCelda(ByVal hoja As String, ByVal celda As String, ByVal valor As String)
        Try
            WorkbookView1.GetLock()
            Dim rango As IRange
            rango = WorkbookView1.ActiveWorkbook.Worksheets.Item(hoja).Cells(celda)
            ' Clearing first replaces any earlier comment, so repeated calls leave one comment
            ' holding the latest text.
            rango.ClearComments()
            rango.AddComment(valor)
            WorkbookView1.ReleaseLock()
        Catch
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
        End Try
    End Sub
    Public Sub SeteaComentarioCelda(ByVal hoja As String, ByVal fila As Integer, ByVal columna As Integer, ByVal valor As String)
        Try
            WorkbookView1.GetLock()
            Dim rango As IRange
            ' Zero-based coordinates, for example fila 2 and columna 1 address cell B3.
            rango = WorkbookView1.ActiveWorkbook.Worksheets.Item(hoja).Cells(fila, columna)
            rango.ClearComments()
            rango.AddComment(valor)
            WorkbookView1.ReleaseLock()
        Catch
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
        End Try
    End Sub
    Public Sub SeteaCelda(ByVal hoja As String, ByVal fila As Integer, ByVal columna As Integer, ByVal valor As String)
        Try
            WorkbookView1.GetLock()
            WorkbookView1.ActiveWorkbook.Worksheets.Item(hoja).Cells(fila, columna).Value = valor
            WorkbookView1.ReleaseLock()
        Catch
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Renames the workbook's active sheet rather than switching sheets. A name already used by
    ''' another sheet is rejected by the library, and the Catch swallows that error.
    ''' </summary>
    Public Sub SeteaHoja(ByVal hoja As String)
        Try
            WorkbookView1.GetLock()
            WorkbookView1.ActiveWorkbook.ActiveSheet.Name = hoja
            WorkbookView1.ReleaseLock()
        Catch
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Builds a new blank workbook on every call and evaluates on its first sheet, so the
    ''' expression cannot see the displayed workbook, and no lock is taken. For example "SUM(1,2,3)"
    ''' gives 6. Errors are not caught here.
    ''' </summary>
    Public Function Evaluar(ByVal operacion As String) As Object
        Return SpreadsheetGear.Factory.GetWorkbook().Worksheets(0).EvaluateValue(operacion)
    End Function
    'Guardar libro de Excel
    Public Sub Guardar()
        Try
            WorkbookView1.GetLock()

            ' Writes to the workbook's current FullName. A failure is shown to the user instead of
            ' being swallowed.
            WorkbookView1.ActiveWorkbook.Save()
            WorkbookView1.ReleaseLock()
        Catch ex As Exception
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
            MessageBox.Show(Me, ex.Message)
        End Try
    End Sub
    'Guardar libro como
    Public Sub GuardarComo(ByVal fileName As String)
        Try
            WorkbookView1.GetLock()
            ' Always writes the Excel 97-2003 binary format, matching the ".xls" filter of the
            ' Save As dialog, whatever extension fileName has.
            WorkbookView1.ActiveWorkbook.SaveAs(fileName, SpreadsheetGear.FileFormat.Excel8)
            WorkbookView1.ReleaseLock()
        Catch ex As Exception
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
            MessageBox.Show(Me, ex.Message)
        End Try
    End Sub
    'cerrar libro excel
    Public Sub Cerrar()
        Try
            WorkbookView1.GetLock()
            ' Closes the active workbook inside the lock. Errors are swallowed without a message,
            ' unlike Guardar.
            WorkbookView1.ActiveWorkbook.Close()
            WorkbookView1.ReleaseLock()
        Catch ex As Exception
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
        End Try

    End Sub
    Private Sub btnExcelAbrir_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnExcelAbrir.ItemClick
        Dim op As New OpenFileDialog

        op.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        ' Only ".xls" files are offered. Errors from Abrir are caught here and shown, because
        ' Abrir itself does not catch them.
        op.Filter = "Hojas de cálculo|*.xls"
        If op.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            Try
                Abrir(op.FileName)
            Catch ex As Exception
                MessageBox.Show(Me, ex.Message)
            End Try
        End If
    End Sub

    Private Sub btnExcelGuardar_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnExcelGuardar.ItemClick

        Guardar()
    End Sub

    Private Sub btnExcelPegar_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnExcelPegar.ItemClick

        WorkbookView1.Paste()
    End Sub

    Private Sub btnCortar_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnExcelCortar.ItemClick
        WorkbookView1.Cut()
    End Sub

    Private Sub btnExcelCopiar_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnExcelCopiar.ItemClick
        WorkbookView1.Copy()
    End Sub

    Private Sub btnExcelFuente_EditValueChanged(sender As Object, e As EventArgs) Handles btnExcelFuente.EditValueChanged
        ' A Font built from a family name that is not installed falls back to a default family, so
        ' Name gives a family that exists on this machine. A name that is not installed is not
        ' written to the selection.
        Using nuevaFuente As New System.Drawing.Font(btnExcelFuente.EditValue.ToString, 10)
            If String.Equals(nuevaFuente.Name, btnExcelFuente.EditValue.ToString, StringComparison.OrdinalIgnoreCase) Then
                Fuente(nuevaFuente.Name)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Keeps the ribbon's font editors in step with the new selection. Setting their EditValue
    ''' fires their change handlers, which write the same name and size back to the selection.
    ''' </summary>
    Private Sub WorkbookView1_RangeSelectionChanged(sender As Object, e As SpreadsheetGear.Windows.Forms.RangeSelectionChangedEventArgs) Handles WorkbookView1.RangeSelectionChanged
        Try
            WorkbookView1.GetLock()
            Dim r As IRange = e.RangeSelection

            Dim nombre As String = r.Font.Name
            btnExcelFuente.EditValue = nombre
            btnExcelTamanoFuente.EditValue = r.Font.Size
            WorkbookView1.ReleaseLock()
        Catch
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
        End Try
    End Sub

    Private Sub btnExcelTamanoFuente_EditValueChanged(sender As Object, e As EventArgs) Handles btnExcelTamanoFuente.EditValueChanged
        Try
            WorkbookView1.GetLock()
            ' CDbl throws on a value that is not numeric, and the Catch swallows it, so the
            ' selection keeps its size.
            WorkbookView1.RangeSelection.Font.Size = CDbl(btnExcelTamanoFuente.EditValue)
            WorkbookView1.ReleaseLock()
        Catch
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
        End Try
    End Sub

    Private Sub btnExcelGuardarComo_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnExcelGuardarComo.ItemClick
        Dim so As New SaveFileDialog

        so.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        so.Filter = "Hojas de cálculo|*.xls"
        ' Runs only when the dialog returns OK. GuardarComo shows its own save errors.
        If so.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            GuardarComo(so.FileName)
        End If
    End Sub

    Private Sub btnExcelItalica_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnExcelItalica.ItemClick
        Cursiva()
    End Sub

    Private Sub btnExcelNegrita_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnExcelNegrita.ItemClick
        Negrita()
    End Sub

    Private Sub btnExcelSubrayado_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnExcelSubrayado.ItemClick
        Subrayado()
    End Sub
    ''' <summary>
    ''' Writes the image to a file named "plano" in the process's current directory, then inserts a
    ''' picture from that file into the active sheet, 200 by 200 points. The Using block disposes
    ''' the Image the caller passed in.
    ''' </summary>
    Public Sub pegaImagen(img As Image)
        Try
            WorkbookView1.GetLock()
            Dim worksheet1 As IWorksheet

            worksheet1 = WorkbookView1.ActiveWorksheet
            Dim window As IWorksheetWindowInfo = worksheet1.WindowInfo
            Dim celda As String = String.Empty
            ' ObtenerCeldaActiva takes the view lock again while this method still holds it.
            ObtenerCeldaActiva(celda)
            worksheet1.Cells(celda).Select()
            Dim pictureName As String = ""
            Dim imageWidth As Double
            Dim imageHeight As Double

            Using image As Image = img
                imageWidth = 200.0
                imageHeight = 200.0

                image.Save("plano")
            End Using

            pictureName = "plano"

            ' The position is fixed and does not depend on the active cell. ColumnToPoints(0.25)
            ' is a quarter of the way into column A, and RowToPoints(1.5) is halfway into the
            ' second row.
            Dim Left As Double = window.ColumnToPoints(0.25)
            Dim top As Double = window.RowToPoints(1.5)

            worksheet1.Shapes.AddPicture(pictureName, Left, top, imageWidth, imageHeight).Select(True)
            WorkbookView1.ReleaseLock()
        Catch
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Pegar, Cortar and Copiar call the view's clipboard commands directly, without the lock or
    ''' Try used elsewhere.
    ''' </summary>
    Public Sub Pegar()
        WorkbookView1.Paste()
    End Sub
    Public Sub Cortar()
        WorkbookView1.Cut()
    End Sub
    Public Sub Copiar()
        WorkbookView1.Copy()
    End Sub
    Public Sub Fuente(ByVal fuente As String)

        Try
            WorkbookView1.GetLock()
            WorkbookView1.RangeSelection.Font.Name = fuente
            WorkbookView1.ReleaseLock()
        Catch
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
        End Try
    End Sub
    Public Sub Negrita()
        Try
            WorkbookView1.GetLock()
            Dim rangeSelection As IRange
            rangeSelection = WorkbookView1.RangeSelection
            ' Reads the selection's Bold value and writes its opposite, so repeated clicks
            ' alternate, for example a bold B2 becomes plain and then bold again.
            rangeSelection.Font.Bold() = Not rangeSelection.Font.Bold()
            WorkbookView1.ReleaseLock()
        Catch
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
        End Try


    End Sub
    Public Sub Cursiva()

        Try
            WorkbookView1.GetLock()
            Dim rangeSelection As IRange
            rangeSelection = WorkbookView1.RangeSelection
            rangeSelection.Font.Italic() = Not rangeSelection.Font.Italic()
            WorkbookView1.ReleaseLock()
        Catch
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
        End Try


    End Sub
    Public Sub Subrayado()

        Try
            WorkbookView1.GetLock()
            Dim rangeSelection As IRange
            rangeSelection = WorkbookView1.RangeSelection
            ' Only Single turns underlining off. Any other style, such as None or Double, becomes
            ' Single, so a double-underlined cell changes to single underline.
            If rangeSelection.Font.Underline() = SpreadsheetGear.UnderlineStyle.Single Then
                rangeSelection.Font.Underline = SpreadsheetGear.UnderlineStyle.None
            Else
                rangeSelection.Font.Underline = SpreadsheetGear.UnderlineStyle.Single

            End If

            WorkbookView1.ReleaseLock()
        Catch
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
        End Try


    End Sub
    Public Sub Fondo(ByVal color As SpreadsheetGear.Color)

        Try
            WorkbookView1.GetLock()
            ' Fills the whole current selection with the given color.
            WorkbookView1.RangeSelection.Interior.Color = color
            WorkbookView1.ReleaseLock()
        Catch
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
        End Try

    End Sub
    Public Sub VistaPrevia()

        Try
            WorkbookView1.GetLock()
            ' Preview and print act on the view's workbook while the lock is held. Failures are
            ' swallowed without a message.
            WorkbookView1.PrintPreview()
            WorkbookView1.ReleaseLock()
        Catch
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
        End Try
    End Sub
    Public Sub Imprimir()

        Try
            WorkbookView1.GetLock()
            WorkbookView1.Print(True)
            WorkbookView1.ReleaseLock()
        Catch
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
        End Try
    End Sub
    Public Sub Rehacer()

        Try
            WorkbookView1.GetLock()
            ' Redo and Undo go through the view's active command manager, which keeps the view's
            ' command history.
            WorkbookView1.ActiveCommandManager.Redo()
            WorkbookView1.ReleaseLock()
        Catch
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
        End Try
    End Sub
    Public Sub Deshacer()

        Try
            WorkbookView1.GetLock()
            WorkbookView1.ActiveCommandManager.Undo()
            WorkbookView1.ReleaseLock()
        Catch
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
        End Try
    End Sub
    Public Sub NuevaHoja()
        Try
            WorkbookView1.GetLock()

            ' Adds a worksheet with a library-chosen default name. The active sheet is not changed
            ' here.
            WorkbookView1.ActiveWorkbook.Worksheets.Add()
            WorkbookView1.ReleaseLock()
        Catch
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
        End Try
    End Sub
    Public Sub CopiarHoja()
        Try
            WorkbookView1.GetLock()
            ' Looks up the active sheet by name among the worksheets and places the copy directly
            ' after it. If the active sheet is a chart sheet, the lookup has no worksheet to copy,
            ' and the resulting error is swallowed.
            WorkbookView1.ActiveWorkbook.Worksheets.Item(WorkbookView1.ActiveSheet.Name).CopyAfter(WorkbookView1.ActiveSheet)
            WorkbookView1.ReleaseLock()
        Catch
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
        End Try
    End Sub
    Public Sub EliminarHoja()
        Try
            WorkbookView1.GetLock()

            ' Deletes the active sheet. The library refuses to remove a workbook's last sheet, and
            ' that error is swallowed too.
            WorkbookView1.ActiveSheet.Delete()
            WorkbookView1.ReleaseLock()
        Catch
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Uses the same "Datos" fallback as ProtegerHoja. When neither sheet resolves, nothing is
    ''' selected.
    ''' </summary>
    Public Sub PosicionarseEnCelda(ByVal hoja As String, ByVal celda As String)
        Try
            Dim worksheet As IWorksheet
            WorkbookView1.GetLock()

            worksheet = WorkbookView1.ActiveWorkbook.Worksheets(hoja)
            If worksheet Is Nothing Then
                worksheet = WorkbookView1.ActiveWorkbook.Worksheets("Datos")
            End If
            If worksheet Is Nothing = False Then


                worksheet.Select()
                worksheet.Cells(celda).Select()
            End If
            WorkbookView1.ReleaseLock()
        Catch
            If WorkbookView1 IsNot Nothing Then
                WorkbookView1.ReleaseLock()
            End If
        End Try
    End Sub

    Private Sub BarButtonItemDatosOpus_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItemDatosOpus.ItemClick
        ' The host decides what "adding Opus data" means. Nothing is passed along, so the handler
        ' reads state through this class's getters.
        RaiseEvent AgregarDatosOpus()
    End Sub
End Class
