' Builds and presents the matrix summary form. On load it lays out either the flat grid or the
' assembly tree, hides zero-quantity rows through a Visible column filter, picks the picture and
' which send buttons appear, and formats the price columns. Other methods append concept rows to
' the P and F tables and persist them through helpers. Printing and preview first set shared
' fields (tblLink, ClaveResumen, DescripcionResumen, GridViewResumenLink) and then build a
' SimpleLink document in PrintingSystem1. The Traducir helpers rewrite English menu and toolbar
' captions into Spanish, recursing through submenus.
Imports DevExpress.XtraBars
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraTreeList
Imports DevExpress.Utils

Partial Public Class ResumenMatriz
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' The row is added to TBL before its values are filled, so every assignment lands on a row
    ''' already in the table, and InsertaRegistroP then persists it. Prefijo is fixed at 32.
    ''' Desccorta keeps at most the first 20 characters of the description, so shorter ones stay
    ''' whole. The unit comes from the class-level Unidad and falls back to "Matriz" when that is
    ''' empty.
    ''' </summary>
    Public Sub Nuevo_Concepto_En_P(ByRef TBL As DataTable, ByVal Nombre As String, ByVal Descripcion As String, ByVal obra As String)
        Dim R As DataRow = TBL.NewRow
        TBL.Rows.Add(R)

        AdoNet_Valores_Default(R)
        R("Prefijo") = 32
        R("Nombre") = Nombre
        R("Descripcio") = Descripcion
        R("Desccorta") = Mid(Descripcion, 1, 20)
        R("Ele_Grupo") = ""
        If Unidad = "" Then
            R("Unidad") = "Matriz"
        Else
            R("Unidad") = Unidad
        End If
        InsertaRegistroP(R)

    End Sub

    ''' <summary>
    ''' Adds one component line under Nombre. The row joins TBL first, gets defaults and values, and
    ''' is then saved with GuardarRegistroF for the given obra.
    ''' </summary>
    Public Sub Nuevo_Concepto_En_F(ByRef TBL As DataTable, ByVal Nombre As String, ByVal Componente As String, ByVal Prefcomp As Integer, ByVal Cantidad As Double, ByVal obra As String)
        Dim r As DataRow = TBL.NewRow
        TBL.Rows.Add(r)

        AdoNet_Valores_Default(r)
        ' claveNum is a shared counter advanced by 100 before use, so calls starting from 0 give
        ' keys 100, 200, 300 and so on.
        claveNum = claveNum + 100

        r("Pref") = 32
        r("Nombre") = Nombre
        r("PrefComp") = Prefcomp
        r("Componente") = Componente
        r("Cantidad") = Cantidad
        r("CLaveNum") = claveNum
        r("NoEle") = 1
        ' Rendto is the reciprocal of the quantity, so Cantidad 4 gives 0.25. A zero quantity
        ' stores 1, which keeps the division from running.
        If Cantidad <> 0 Then
            r("Rendto") = 1 / Cantidad
        Else
            r("Rendto") = 1
        End If
        r("TipoRend") = 2
        ' The quantity is stored as text, and any comma is then turned into a dot. Under a
        ' decimal-comma culture, 2.5 converts to "2,5" and ends up as "2.5".
        r("Expresion") = Cantidad
        r("Expresion") = Replace(r("Expresion"), ",", ".")

        GuardarRegistroF(r, obra)

    End Sub

    ''' <summary>
    ''' The grid layout is saved with Guardar_Formato only in matrix mode, not in Ensamblado mode.
    ''' </summary>
    Private Sub ResumenMatriz_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Not Ensamblado Then
            Call Guardar_Formato(Me)
        End If
        ' A user close is cancelled and the form is hidden, so the same instance and its grid data
        ' are kept for the next Show. Any other reason really closes the form.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If

    End Sub

    Private Sub ResumenMatriz_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' ptj starts at 0 and is passed only in the matrix branch, so in Ensamblado mode the total
        ' caption shows 0.
        Dim ptj As Double
        Dim r As Integer
        Dim gv As Views.Grid.GridView


        ' Matrix mode hides the tree, places the send button 20 pixels under the grid, refreshes
        ' prices through a local copy of the view and restores the saved layout.
        If Not Ensamblado Then
            treeResumen.Visible = False
            btnEnviarOPUS.Top = gridResumen.Top + gridResumen.Height + 20
            groupMatriz.Text = "Matriz"
            lblClave.Text = "Clave:"
            gv = gridViewResumen
            Call Actualiza_Precios_Tipo_Ptj(gv, ptj)
            gridViewResumen = gv
            Call Obtener_Formato(Me)

            ' A key given by OPUS (SeteaValoresOpus locks it) stays.
            If Not planet And txtClave.Enabled Then txtClave.Text = ""
        Else
            ' Assembly mode moves the tree onto the grid's position, hides the grid and relabels
            ' the key field as "Obra" with fixed text.
            treeResumen.Left = gridResumen.Left
            treeResumen.Top = gridResumen.Top
            gridResumen.Visible = False
            btnEnviarOPUS.Top = treeResumen.Top + treeResumen.Height + 20
            groupMatriz.Text = "Ensamblado"
            lblClave.Text = "Obra"
            txtClave.Text = "ABC"

            SetTreeListColumnName()

        End If

        ' The close button lines up with the send button, whose Top was set in whichever branch
        ' ran.
        btnCerrar1.Top = btnEnviarOPUS.Top

        ' The filter is cleared first so that RowCount covers every row, including ones hidden
        ' earlier. Rows with Cantidad 0 get Visible = 0, and the filter [Visible] = 1 then hides
        ' them. For example, a row with quantity 3 stays visible and a row with 0 disappears.
        gridViewResumen.ClearColumnsFilter()
        For r = 0 To gridViewResumen.RowCount - 1
            If gridViewResumen.GetDataRow(r).Item("Cantidad") = 0 Then
                gridViewResumen.SetRowCellValue(r, "Visible", 0)
            End If
        Next

        gridViewResumen.Columns("Visible").FilterInfo = New ColumnFilterInfo(ColumnFilterType.Value, Nothing, "[Visible] = 1", "[Visible] = 1")
        gridViewResumen.ApplyColumnsFilter()

        ' An unset picture path, or one named Imagenesdinamicas.gif, is replaced by the Gen.sys
        ' file in the startup folder. imagenResumen is updated too, so the next load takes the
        ' first branch. Any other path goes to Asignar_Imagen.
        If imagenResumen Is Nothing OrElse imagenResumen = "" Then
            imagenResumen = Application.StartupPath + "\Gen.sys"
            MostrarImagen(imagenResumen, picPrincipal)
        ElseIf ObtenerNombreMatriz(imagenResumen) = "Imagenesdinamicas.gif" Then
            Dim filedata As String = Application.StartupPath + "\Gen.sys"
            imagenResumen = filedata
            MostrarImagen(filedata, picPrincipal)
        Else
            Call Asignar_Imagen(picPrincipal, imagenResumen)
        End If

        ' In eBook mode without planet, the eBook send button appears and OPUS appears only when
        ' DirectorioOpus is set. With planet, the Planet button replaces it. Outside eBook mode,
        ' both send buttons are hidden.
        If eBook Then
            If Not planet Then
                btnEnviarPlanet.Visibility = BarItemVisibility.Never
                btnEnviarEBook.Visibility = BarItemVisibility.Always

                ' Aqui va el codigo para ver si debe aparecer el boton de OPUS.
                If DirectorioOpus <> "" Then
                    btnOPUS.Visibility = BarItemVisibility.Always
                Else
                    btnOPUS.Visibility = BarItemVisibility.Never
                End If

            Else
                btnEnviarEBook.Visibility = BarItemVisibility.Never
                btnEnviarPlanet.Visibility = BarItemVisibility.Always
            End If
        Else
            btnEnviarEBook.Visibility = BarItemVisibility.Never
            ' Planet's send is the host's (eBook mode); a project's item is sent to its own folder.
            btnEnviarPlanet.Visibility = BarItemVisibility.Never
            ' The OPUS send stays disabled unless Ejecucion_full or Proyecto is set. Otherwise the
            ' OPUS button is shown and relabelled for OPUS CMS.
            If Not Ejecucion_full And Not Proyecto Then
                btnEnviarOPUS.Enabled = False
                btnOPUS.Enabled = False
            Else
                btnEnviarOPUS.Enabled = True
                ' Shown for the run started by OPUS CMS (the designer leaves it to customizing only).
                btnOPUS.Visibility = BarItemVisibility.Always
                btnOPUS.ImageIndex = 2
                btnOPUS.Hint = "Envía a OPUS CMS"
                btnOPUS.Caption = "Enviar a OPUS CMS"

            End If
        End If

        ' SeteaColumnas runs only for the flat grid in matrix mode.
        If Not Ensamblado Then
            Call SeteaColumnas()
        End If

        ' Column 55 is addressed by index. The total uses Decimales_Precio decimals, no
        ' parentheses for negatives and no digit grouping, so 12345.678 with 2 decimals becomes
        ' "Total: $12345.68".
        gridViewResumen.Columns(55).Caption = "Total: $" & FormatNumber(ptj, Decimales_Precio, TriState.UseDefault, TriState.False, TriState.False)

        ' "C" formats Precio and Total as currency in the current culture. Cantidad always shows
        ' four decimals, so 2.5 appears as 2.5000.
        gridViewResumen.Columns("Precio").DisplayFormat.FormatType = FormatType.Numeric
        gridViewResumen.Columns("Precio").DisplayFormat.FormatString = "C"

        gridViewResumen.Columns("Cantidad").DisplayFormat.FormatType = FormatType.Numeric
        gridViewResumen.Columns("Cantidad").DisplayFormat.FormatString = "0.0000"
        gridViewResumen.Columns("Total").DisplayFormat.FormatType = FormatType.Numeric
        gridViewResumen.Columns("Total").DisplayFormat.FormatString = "c"

        ' This runs after the DirectorioOpus check, so it keeps btnOPUS hidden when that check hid it.
        If eBook AndAlso (planet OrElse DirectorioOpus <> "") Then
            btnOPUS.Visibility = BarItemVisibility.Always
        End If

    End Sub


    ''' <summary>
    ''' Clearing the filter first lets the loop reach rows hidden by the Visible filter, so every
    ''' row's quantity becomes 0. The filter is not reapplied here.
    ''' </summary>
    Public Sub InicializaCantidad()
        Dim r As Integer

        gridViewResumen.ClearColumnsFilter()
        For r = 0 To gridViewResumen.RowCount - 1
            gridViewResumen.SetRowCellValue(r, "Cantidad", 0)
        Next

    End Sub

    ''' <summary>
    ''' Builds a preview of tabla. The key and description go into shared fields and the table into
    ''' tblLink before CreateDocument. The header holds an empty left part, the title in the centre
    ''' and an empty right part. The sobrecosto toggle's Down state and the grid's row count are
    ''' handed to the link. The cursor is restored only after ShowPreview returns, and the link is
    ''' then disposed.
    ''' </summary>
    Public Sub ImpresionPrevia(tabla As DataTable)
        Dim tmpCursor As Cursor
        tmpCursor = Cursor.Current

        Dim gv As Views.Grid.GridView
        gv = gridViewResumen
        gridViewResumen = gv

        ClaveResumen = txtClave.Text
        DescripcionResumen = txtDescripcion.Text

        Cursor.Current = Cursors.WaitCursor

        Dim Link1 As New SimpleLink
        Dim PageHeaderFooter1 As PageHeaderFooter = CType(Link1.PageHeaderFooter, PageHeaderFooter)
        Dim primera As String = Nothing
        Dim segunda As String = "Detalle de la Matriz Generada por SynoTro"
        Dim tercera As String = Nothing
        PageHeaderFooter1.Header.Content.Clear()
        PageHeaderFooter1.Header.Content.AddRange(New String() {primera, segunda, tercera})
        PageHeaderFooter1.Header.Font = New Font("Tahoma", 10, FontStyle.Bold Or FontStyle.Underline)
        Link1.Margins.Right = 1
        Link1.totalFilas = gridViewResumen.RowCount
        tblLink = tabla
        Link1.incluirSobrecosto = btnIncluirSobrecosto.Down
        Link1.CreateDocument(PrintingSystem1)

        Establecer_opciones_menu_preview()

        Link1.ShowPreview()
        Cursor.Current = tmpCursor
        Link1.Dispose()
    End Sub

    ''' <summary>
    ''' Makes a fixed set of preview commands, given by their numeric enum values, fully visible
    ''' before the preview opens.
    ''' </summary>
    Private Sub Establecer_opciones_menu_preview()
        PrintingSystem1.SetCommandVisibility(CType(9, PrintingSystemCommand), CommandVisibility.All)
        PrintingSystem1.SetCommandVisibility(CType(8, PrintingSystemCommand), CommandVisibility.All)
        PrintingSystem1.SetCommandVisibility(CType(4, PrintingSystemCommand), CommandVisibility.All)
        PrintingSystem1.SetCommandVisibility(CType(29, PrintingSystemCommand), CommandVisibility.All)
        PrintingSystem1.SetCommandVisibility(CType(40, PrintingSystemCommand), CommandVisibility.All)
        PrintingSystem1.SetCommandVisibility(CType(38, PrintingSystemCommand), CommandVisibility.All)
        PrintingSystem1.SetCommandVisibility(CType(36, PrintingSystemCommand), CommandVisibility.All)
        PrintingSystem1.SetCommandVisibility(CType(47, PrintingSystemCommand), CommandVisibility.All)
        PrintingSystem1.SetCommandVisibility(CType(33, PrintingSystemCommand), CommandVisibility.All)
        PrintingSystem1.SetCommandVisibility(CType(44, PrintingSystemCommand), CommandVisibility.All)
        PrintingSystem1.SetCommandVisibility(CType(30, PrintingSystemCommand), CommandVisibility.All)
        PrintingSystem1.SetCommandVisibility(CType(41, PrintingSystemCommand), CommandVisibility.All)
        PrintingSystem1.SetCommandVisibility(CType(34, PrintingSystemCommand), CommandVisibility.All)
        PrintingSystem1.SetCommandVisibility(CType(45, PrintingSystemCommand), CommandVisibility.All)
    End Sub


    ''' <summary>
    ''' Recurses through each item's submenus. The Nothing check guards the top-level call, and an
    ''' empty collection ends a branch.
    ''' </summary>
    Public Sub Traducir_Menu(ByVal M As System.Windows.Forms.Menu.MenuItemCollection)
        Dim i As Integer
        If M Is Nothing Then Exit Sub
        For i = 0 To M.Count - 1
            M(i).Text = Traducir(M(i).Text)
            Traducir_Menu(M(i).MenuItems)
        Next i
    End Sub

    ''' <summary>
    ''' C must be a ToolBar, because CType throws for any other control. Each button's text, tooltip
    ''' and any dropdown menu are translated.
    ''' </summary>
    Public Sub Traducir_Barra(ByVal C As Control)
        Dim B As ToolBar.ToolBarButtonCollection = CType(C, ToolBar).Buttons
        Dim i As Integer
        If B Is Nothing Then Exit Sub
        For i = 0 To B.Count - 1
            B(i).Text = Traducir(B(i).Text)
            B(i).ToolTipText = Traducir(B(i).ToolTipText)
            If B(i).DropDownMenu IsNot Nothing Then
                Traducir_Menu(B(i).DropDownMenu.MenuItems)
            End If
        Next i
    End Sub

    ''' <summary>
    ''' The &amp; accelerators are removed first. A trailing "..." is cut off only when the text is
    ''' longer than 3 characters, and it is appended again after the lookup. For example,
    ''' "&amp;Export Document..." becomes "Export Document", then "Exportar A", and finally
    ''' "Exportar A...". The lookup is case-insensitive through UCase.
    ''' </summary>
    Public Function Traducir(ByVal Texto As String) As String
        Dim Sufijo As String
        Texto = Texto.Replace("&", "")
        Sufijo = ""
        If Texto.Length > 3 Then
            Sufijo = Mid$(Texto, Texto.Length - 2, 3)
            If Sufijo = "..." Then
                Texto = Mid$(Texto, 1, Texto.Length - 3)
            Else
                Sufijo = ""
            End If
        End If
        Select Case UCase(Texto)
            Case "FILE" : Traducir = "Archivo"
            Case "VIEW" : Traducir = "Ver"
            Case "HAND TOOL" : Traducir = "Herramienta Mano"
            Case "PRINT" : Traducir = "Imprimir"
            Case "PRINT DIRECT" : Traducir = "Imprimir Directo"
            Case "MAGNIFIER" : Traducir = "Ampliar"
            Case "ZOOM IN" : Traducir = "Aumentar Zoom"
            Case "ZOOM OUT" : Traducir = "Disminuir Zoom"
            Case "ZOOM" : Traducir = "Zoom"
            Case "FIRST PAGE" : Traducir = "Primera Página"
            Case "PREVIOUS PAGE" : Traducir = "Página Anterior"
            Case "NEXT PAGE" : Traducir = "Página Siguiente"
            Case "LAST PAGE" : Traducir = "Ultima Página"
            Case "MULTIPLE PAGES" : Traducir = "Múltples Páginas"
            Case "BACKGROUND" : Traducir = "Fondo"
            Case "EXPORT DOCUMENT..." : Traducir = "Exportar Documento"
            Case "SEND E-MAIL..." : Traducir = "Enviar por E-Mail"
            Case "CLOSE PREVIEW" : Traducir = "Cerrar Vista Previa"
            Case "PDF DOCUMENT" : Traducir = "Documento PDF"
            Case "RICH TEXT DOCUMENT" : Traducir = "Documento Word"
            Case "HTML DOCUMENT" : Traducir = "Archivo HTML"
            Case "MHT DOCUMENT" : Traducir = "Archivo MHT"
            Case "EXCEL DOCUMENT" : Traducir = "Planilla Excel"
            Case "GRAPHIC DOCUMENT" : Traducir = "Archivo de Imagen"
            Case "HEADER AND FOOTER" : Traducir = "Encabezado y Pie del Reporte"
            Case "PAGE SETUP" : Traducir = "Configurar Página"
            Case "EXPORT TO" : Traducir = "Exportar A"
            Case "SEND AS" : Traducir = "Enviar por E-Mail"
            Case "EXIT" : Traducir = "Salir"
            Case "TOOLBAR" : Traducir = "Barra de Herramientas"
            Case "STATUS BAR" : Traducir = "Barra de Estado"
            Case "WATERMARK" : Traducir = "Marca de Agua"
            Case "EXPORT DOCUMENT" : Traducir = "Exportar A"
            Case "SEND E-MAIL" : Traducir = "Enviar por E-Mail"
            ' Unknown text is returned without its & marks but keeps its "..." suffix, so
            ' "&Foo..." becomes "Foo...".
            Case Else : Traducir = Texto
        End Select
        Traducir = Traducir & Sufijo
    End Function
    ''' <summary>
    ''' Builds a grid control and view bound to tbl, then replaces GridViewResumenLink with a fresh
    ''' view. The loop runs from 0 to the table's row count inclusive, calling AddNewRow and
    ''' PostEditor on each pass.
    ''' </summary>
    Private Sub ArmaGridViewResumenLink(ByVal tbl As DataTable)
        Dim r As Integer
        Dim GridControl1 As New GridControl
        Dim GridView1 As New DevExpress.XtraGrid.Views.Grid.GridView
        GridControl1.BeginInit()
        GridView1.BeginInit()
        ' The navigator can affect vertical scrolling.
        ' To omit the navigator from the grid, remove the "Name" property.
        GridControl1.EmbeddedNavigator.Name = ""
        GridControl1.Location = New System.Drawing.Point(23, 238)
        GridControl1.MainView = GridView1
        GridControl1.Name = "gc"
        GridControl1.Size = New System.Drawing.Size(901, 281)
        GridControl1.TabIndex = 0
        GridControl1.Text = "gc"
        GridView1.GridControl = GridControl1
        GridView1.Name = "gv"
        GridView1.OptionsCustomization.AllowFilter = False
        GridView1.OptionsCustomization.AllowGroup = False
        GridView1.OptionsDetail.EnableMasterViewMode = False
        GridView1.OptionsView.ShowFilterPanel = False
        GridView1.OptionsView.ShowGroupPanel = False
        GridControl1.EndInit()
        GridView1.EndInit()
        GridControl1.DataSource = tbl
        GridControl1.RefreshDataSource()
        Dim n As Integer
        n = tbl.Rows.Count

        GridViewResumenLink = New DevExpress.XtraGrid.Views.Grid.GridView

        For r = 0 To n
            GridViewResumenLink.AddNewRow()
            GridViewResumenLink.PostEditor()
        Next

    End Sub

    ''' <summary>
    ''' The grid's DataSource is converted to a DataTable for the call, so it must hold one.
    ''' </summary>
    Private Sub btnVistaPrevia_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnVistaPrevia.ItemClick
        ' Implemento con 2.13 : darle una forma mas estandar al resumen.
        ImpresionPrevia(gridResumen.DataSource)
    End Sub

    Public Sub Traducir_Menu_Preview(PrintingSystem1 As PrintingSystem)

    End Sub

    Private Sub btnImprimir_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnImprimir.ItemClick
        ' Implemento con 2.13 : darle una forma mas estandar al resumen.
        Imprimir(gridResumen.DataSource)
    End Sub

    ''' <summary>
    ''' Unlike the preview, this sets no header, row count or sobrecosto flag. It points
    ''' GridViewResumenLink at the on-screen view, builds the document and opens the print dialog
    ''' directly.
    ''' </summary>
    Public Sub Imprimir(tabla As DataTable)
        tblLink = tabla

        Dim tmpCursor As Cursor
        tmpCursor = Cursor.Current

        Dim gv As Views.Grid.GridView
        gv = gridViewResumen

        GridViewResumenLink = gv

        ClaveResumen = txtClave.Text
        DescripcionResumen = txtDescripcion.Text

        Cursor.Current = Cursors.WaitCursor

        Dim Link1 As New SimpleLink

        Link1.CreateDocument(PrintingSystem1)
        Traducir_Menu_Preview(PrintingSystem1)

        PrintingSystem1.PrintDlg()

        Cursor.Current = tmpCursor
        Link1.Dispose()
    End Sub

    ''' <summary>
    ''' Exports the grid's table in XLS format through Exportar_Resumen.
    ''' </summary>
    Private Sub btnExcel_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnExcel.ItemClick
        Exportar_Resumen("XLS", gridResumen.DataSource)
    End Sub
End Class
