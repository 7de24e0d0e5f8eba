' Exports the summary grid to Excel, HTML, PDF, text or RTF files, handles the form's buttons,
' keys and column menu, and loads a subsidiary's P and F tables for saving. Exportar_Resumen runs
' save dialog, then link document, then export call, then OpenFile. Before CreateDocument it sets
' the shared fields GridViewResumenLink, ClaveResumen, DescripcionResumen and tblLink, and the
' link's incluirSobrecosto, so they are in place when PrintingSystem1's document is built. The
' text button instead goes through ExportarTXT and ExportTo, which export the grid view directly.
' EnviaOpusOrEBook checks the key, sets resultado and the send flags, then closes the form.
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports SpreadsheetGear
Imports DevExpress.XtraGrid.Views.Base
Imports Excel = SpreadsheetGear
Imports DevExpress.XtraExport

Partial Public Class ResumenMatriz
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Destino is matched through UCase, so "pdf" and "PDF" pick the same case. The same key
    ''' selects both the dialog's title and filter and, further down, the export call, so both
    ''' Select blocks must list the same destinations.
    ''' </summary>
    Public Sub Exportar_Resumen(ByVal Destino As String, tabla As DataTable)
        Dim Titulo As String
        Dim TipoArchivo As String
        Dim Archivo As String
        Select Case UCase(Destino)
            Case "XLS"

                Titulo = "Planilla de Microsoft Excel"
                TipoArchivo = "Microsoft Excel|*.xls"
            Case "HTML"

                Titulo = "Página Web"
                TipoArchivo = "Archivo Html|*.htm"
            Case "PDF"

                Titulo = "Documento PDF"
                TipoArchivo = "Documento PDF|*.pdf"
            Case "TXT"

                Titulo = "Archivo de Texto"
                TipoArchivo = "Archivo de Texto|*.txt"
            Case "WORD"

                Titulo = "Documento Microsoft Word"
                TipoArchivo = "Archivo rtf|*.rtf"
        End Select

        ' ShowSaveFileDialog returns "" when the dialog is cancelled, and that skips the whole
        ' export below.
        Archivo = ShowSaveFileDialog(Titulo, TipoArchivo)

        Dim vinculo As SimpleLink
        Dim titulo1 As String
        Dim header As DevExpress.XtraPrinting.PageHeaderFooter

        If Archivo <> "" Then

            ' These fields, tblLink and incluirSobrecosto are all assigned before CreateDocument
            ' runs, so the document is built from the current grid, key, description and table.
            GridViewResumenLink = gridViewResumen
            ClaveResumen = txtClave.Text
            DescripcionResumen = txtDescripcion.Text
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            vinculo = New SynoTro.SimpleLink

            titulo1 = "Detalle de la Matriz Generada por SynoTro"
            header = vinculo.PageHeaderFooter
            ' Clearing the header content leaves the exported pages with an empty page header.
            header.Header.Content.Clear()

            tblLink = tabla

            vinculo.incluirSobrecosto = btnIncluirSobrecosto.Down

            ' Every export case below writes from this one document in PrintingSystem1. The TXT
            ' case here therefore exports the printed document, unlike ExportarTXT, which exports
            ' the grid view.
            vinculo.CreateDocument(PrintingSystem1)

            Select Case UCase(Destino)
                Case "XLS"
                    PrintingSystem1.ExportToXls(Archivo)
                Case "HTML"
                    PrintingSystem1.ExportToHtml(Archivo)
                Case "PDF"

                    Dim PdfExportOptions1 As DevExpress.XtraPrinting.PdfExportOptions = New DevExpress.XtraPrinting.PdfExportOptions()
                    PdfExportOptions1.ImageQuality = DevExpress.XtraPrinting.PdfJpegImageQuality.Highest
                    PrintingSystem1.ExportToPdf(Archivo, PdfExportOptions1)
                Case "TXT"
                    PrintingSystem1.ExportToText(Archivo)
                Case "WORD"

                    Dim options As DevExpress.XtraPrinting.RtfExportOptions = New DevExpress.XtraPrinting.RtfExportOptions()
                    ' SingleFile mode writes the whole document into one RTF file.
                    options.ExportMode = DevExpress.XtraPrinting.RtfExportMode.SingleFile
                    PrintingSystem1.ExportToRtf(Archivo, options)
            End Select

            ' OpenFile waits for the user's Yes/No answer, so the link is disposed only after that
            ' answer.
            OpenFile(Archivo)
            vinculo.Dispose()
            vinculo = Nothing
        End If
    End Sub

    Private Sub btnWord_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnWord.ItemClick
        ' The grid's DataSource is passed as the table parameter and converted to DataTable at run
        ' time when the call is made.
        Exportar_Resumen("WORD", gridResumen.DataSource)

    End Sub

    Private Sub btnHTML_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnHTML.ItemClick
        Exportar_Resumen("HTML", gridResumen.DataSource)
    End Sub

    Private Sub btnPDF_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnPDF.ItemClick
        Exportar_Resumen("PDF", gridResumen.DataSource)
    End Sub

    Private Sub btnTXT_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnTXT.ItemClick
        ' This button bypasses Exportar_Resumen and exports the grid view itself through ExportTo.
        ExportarTXT()
    End Sub

    ''' <summary>
    ''' Uses the grid's own text export, not the print document. A cancelled dialog returns before
    ''' anything is written or opened.
    ''' </summary>
    Public Sub ExportarTXT()
        ' Choose the output file name.
        Dim fileName As String = ShowSaveFileDialog("Archivo de Texto", "Archivo de Texto|*.txt")
        If fileName = "" Then Return
        ExportTo(New ExportTxtProvider(fileName))

        ' Show the resulting document in the default viewer.
        OpenFile(fileName)
    End Sub

    ''' <summary>
    ''' The dialog title is prefixed, so "Documento PDF" shows as "Exportar a Documento PDF". The
    ''' file name always starts as "Matriz", and any result other than OK gives "".
    ''' </summary>
    Private Function ShowSaveFileDialog(ByVal title As String, ByVal filter As String) As String
        Dim dlg As New SaveFileDialog()
        Dim defaultFileName As String = System.Windows.Forms.Application.ProductName
        Dim idx As Integer = defaultFileName.LastIndexOf(".") + 1
        If idx > 0 Then
            defaultFileName = defaultFileName.Substring(idx, defaultFileName.Length - idx)
        End If
        dlg.Title = "Exportar a " + title
        dlg.FileName = "Matriz"
        dlg.Filter = filter
        If dlg.ShowDialog() = DialogResult.OK Then
            Return dlg.FileName
        Else
            Return ""
        End If
    End Function
    Private Sub OpenFile(ByVal fileName As String)
        ' The beep and the Yes/No question come before anything is started. Answering No leaves
        ' the file unopened.
        Beep()
        If (MessageBox.Show("Desea Abrir el Archivo Generado ?", "Exportar a Matriz Generada...", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes) Then
            Try
                Dim psi As New System.Diagnostics.Process()
                ' The desktop's opener shows it: Mono's Process.Start of a document runs it as a program.
                psi.StartInfo.FileName = "xdg-open"
                ' Backslashes become forward slashes and the path is wrapped in quotes so spaces
                ' survive, e.g. C:\a b\Matriz.pdf becomes "C:/a b/Matriz.pdf".
                psi.StartInfo.Arguments = """" & fileName.Replace("\", "/") & """"
                psi.StartInfo.Verb = "Open"
                psi.StartInfo.WindowStyle = ProcessWindowStyle.Normal
                psi.Start()
            Catch
                ' Any failure to start the process, such as no opener being found, ends here with
                ' an error box instead of propagating to the export caller.
                MessageBox.Show(Me, "No se Puede Encontrar la aplicación para abrir el archivo exportado", Application.ProductName, _
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Saves the current cursor, hides the Formula column if the view has one, exports through the
    ''' provider, then restores both. For example, Formula at VisibleIndex 3 goes to -1 for the
    ''' export and back to 3 afterwards. When the column is absent, visible stays -1 and both steps
    ''' are skipped.
    ''' </summary>
    Private Sub ExportTo(ByVal provider As DevExpress.XtraExport.IExportProvider)
        ' Set Wait cursor

        Dim pointer As Cursor
        pointer = Cursor.Current
        Cursor.Current = Cursors.WaitCursor
        ' The Formula column is hidden for the text export, and its former position is put back
        ' afterwards. The summary's grid of this version has no such column (Columns gives Nothing).
        Dim formula As GridColumn = gridViewResumen.Columns("Formula")
        Dim visible As Integer = If(formula Is Nothing, -1, formula.VisibleIndex)
        If formula IsNot Nothing Then formula.VisibleIndex = -1

        Dim link As DevExpress.XtraGrid.Export.BaseExportLink = gridViewResumen.CreateExportLink(provider)
        ' DirectCast needs the view's export link to be a GridViewExportLink; any other type
        ' throws here, before the export and before the column is put back.
        Dim advBandedLink As DevExpress.XtraGrid.Export.GridViewExportLink = DirectCast(link, DevExpress.XtraGrid.Export.GridViewExportLink)
        ' ExpandAll is turned off so the export does not expand every group row.
        advBandedLink.ExpandAll = False
        link.ExportTo(True)
        ' Restore the previous cursor
        Cursor.Current = pointer
        If formula IsNot Nothing Then formula.VisibleIndex = visible
    End Sub

    Private Sub BarButtonItem5_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnOPUS.ItemClick
        ' True marks the send as OPUS, so enviadoEBook ends up False.
        EnviaOpusOrEBook(True)
    End Sub

    ''' <summary>
    ''' An empty key is rejected, and the message wording depends on Ensamblado. When opcionGenDesc
    ''' is 2 the duplicate check is skipped. On success exactly one of enviadoOpus and enviadoEBook
    ''' is True, resultado is Yes, and the form closes so the caller can read them.
    ''' </summary>
    Private Sub EnviaOpusOrEBook(aOPUS As Boolean)

        If (txtClave.Text = "") Then
            If (Not Ensamblado) Then
                MsgBox("Falta ingresar la clave del concepto", MsgBoxStyle.Critical, "SynoTro")
            Else
                MsgBox("Falta ingresar la obra", MsgBoxStyle.Critical, "SynoTro")
            End If
        Else
            If Not opcionGenDesc = 2 Then
                ' coleccionInicial holds the obra's names trimmed (Cargar_Coleccion_Inicial), and its keys
                ' compare without regard to case, so "cimbra" finds CIMBRA.
                If coleccionInicial.Contains(txtClave.Text.Trim) Then
                    MsgBox("Ya existe la clave en la obra", MsgBoxStyle.Critical, "SynoTro")
                    Exit Sub
                End If
            End If
            resultado = DialogResult.Yes
            enviadoOpus = aOPUS
            enviadoEBook = Not aOPUS
            Me.Close()
        End If
    End Sub

    Private Sub gridViewResumen_CustomDrawColumnHeader(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.ColumnHeaderCustomDrawEventArgs) Handles gridViewResumen.CustomDrawColumnHeader

    End Sub

    Private Sub gridViewResumen_CustomDrawCell(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gridViewResumen.CustomDrawCell

    End Sub

    Private Sub btnCerrar_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnCerrar.ItemClick
        ' Hide keeps the form and its grids alive, so ObtenerDataSourceResumen and
        ' ObtenerDataSourceMatriz can still be read after the user leaves.
        Me.Hide()
    End Sub

    ''' <summary>
    ''' With no As clause this returns Object, so callers must convert the grid's DataSource
    ''' themselves.
    ''' </summary>
    Public Function ObtenerDataSourceResumen()
        ObtenerDataSourceResumen = gridResumen.DataSource
    End Function
    ''' <summary>
    ''' Reads the tables named nombreSub plus "P" and plus "F" from DirectorioMatrices\SUB;
    ''' nombreSub "ABC" reads ABCP and ABCF. It then adds a concept to tablaF and saves each P row
    ''' through GuardaMatrizP, calling FiltraVisibles after each row.
    ''' </summary>
    Private Sub GuardaSubsidiaria(ByRef tablaP As DataTable, ByRef tablaF As DataTable, claveGenio As String, descSub As String, nombreSub As String, obra As String, coleccionInicial As Collection)
        Dim conSub As OleDb.OleDbConnection
        Dim dsGenerador As New DataSet
        Dim tablaGenerarP As New DataTable
        Dim tablaGenerarF As New DataTable

        '/// Abre la conexión y llena el Data Set
        Dim szPath As String = DirectorioMatrices & "\SUB"
        Fox_Conexion_Nueva(szPath, conSub, True) 'obtengo la conexión 
        Dim sql As String = String.Format("SELECT * FROM '{0}P'", nombreSub)
        LLenar_DataSet(dsGenerador, "GenioP", sql, conSub, tablaGenerarP, False, True)
        sql = String.Format("SELECT * FROM '{0}F'", nombreSub)
        LLenar_DataSet(dsGenerador, "GenioF", sql, conSub, tablaGenerarF, True, True)

        ' The four columns are added without a type, so they are String columns, and the 0 written
        ' into Cantidad below is stored as "0".
        tablaGenerarP.Columns.Add("Visible")
        tablaGenerarP.Columns.Add("Cantidad")
        tablaGenerarP.Columns.Add("Total")
        tablaGenerarP.Columns.Add("Orden")

        For i As Integer = 0 To tablaGenerarP.Rows.Count - 1
            tablaGenerarP.Rows(i)("Cantidad") = 0
        Next

        Dim relSub As DataRelation
        ' If the relation cannot be made, for example when GenioP or GenioF lacks a Nombre column,
        ' the exception is swallowed and the method goes on without it.
        Try
            relSub = dsGenerador.Relations.Add("PF", _
                       dsGenerador.Tables("GenioP").Columns("Nombre"), _
                       dsGenerador.Tables("GenioF").Columns("Nombre"))

        Catch ex As Exception

        End Try

        Nuevo_Concepto_En_F(tablaF, claveGenio, nombreSub, 32, 1, obra)
        For Each row As DataRow In tablaGenerarP.Rows

            ' Nombre is trimmed before being passed on, matching the trimmed names kept in
            ' coleccionInicial.
            GuardaMatrizP(row("Nombre").ToString.Trim, row, obra, coleccionInicial)
            FiltraVisibles()
        Next


    End Sub

    Public Function ObtenerDataSourceMatriz()
        ObtenerDataSourceMatriz = gridMatriz.DataSource
    End Function

    ''' <summary>
    ''' Ctrl+Shift+F1 clears every column filter. Ctrl+Shift+F2 shows the helper columns, and each
    ''' of the five named columns must exist in the view.
    ''' </summary>
    Private Sub gridResumen_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles gridResumen.KeyDown

        If e.KeyCode = Keys.F1 Then
            If e.Control Then
                If e.Shift Then
                    gridViewResumen.ClearColumnsFilter()
                End If
            End If
        End If

        If e.KeyCode = Keys.F2 Then
            If e.Control Then
                If e.Shift Then
                    ' Each column placed at 0 pushes the previous one right, so the left edge ends
                    ' up Prefijo, Item, Control. Orden and ItemAux at 20 land at the end of the
                    ' visible columns.
                    gridViewResumen.Columns("Control").VisibleIndex = 0
                    gridViewResumen.Columns("Item").VisibleIndex = 0
                    gridViewResumen.Columns("Prefijo").VisibleIndex = 0
                    gridViewResumen.Columns("Orden").VisibleIndex = 20
                    gridViewResumen.Columns("ItemAux").VisibleIndex = 20
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Fills both fields and locks them so the user cannot edit what was passed in.
    ''' </summary>
    Public Sub SeteaValoresOpus(clave As String, desc As String)
        txtClave.Text = clave
        txtDescripcion.Text = desc
        txtClave.Enabled = False
        txtDescripcion.Enabled = False
    End Sub

    Public Sub SeteaValoresPlanet(clave As String)
        txtClave.Text = clave
        ' The key stays editable only when the given key is Nothing or empty.
        txtClave.Enabled = String.IsNullOrEmpty(clave)
    End Sub

    Private Sub gridViewResumen_ShowGridMenu(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.GridMenuEventArgs) Handles gridViewResumen.ShowGridMenu
        Try
            ' The item indexes assume the grid's default column menu layout. Any failure here,
            ' such as a missing index, suppresses the menu altogether.
            If e.MenuType = GridMenuType.Column Then
                e.Menu.Items(0).Caption = "Orden ascendente"
                e.Menu.Items(1).Caption = "Orden descendente"
                e.Menu.Items(2).Caption = "Agrupar por esta columna"
                e.Menu.Items(3).Caption = "Mostrar cuadro de agrupamiento"
                e.Menu.Items(3).Visible = False
                e.Menu.Items(4).Visible = False
                e.Menu.Items(5).Caption = "Autoajustar ancho de columna"
                e.Menu.Items(6).Visible = False
                e.Menu.Items(7).Caption = "Autoajustar ancho de todas las columnas"
            End If
        Catch
            ' Setting Allow to False means a failed relabelling shows no menu at all rather than a
            ' partly translated one.
            e.Allow = False
        End Try
    End Sub

  
End Class
