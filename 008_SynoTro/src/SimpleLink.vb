' Builds a printable quote or cost sheet from DevExpress printing bricks: a header with the key,
' the description and the column titles, then a detail area with one bordered row per printable
' row of tblLink, followed by summary totals, plus an optional logo in the inner page header. The
' layout rests on fixed column X positions and widths held in fields. The field top is a running
' vertical cursor that CreateDetail advances row by row and that Muestra_Precio_Venta keeps
' advancing below the totals. The Ensamblado flag switches between two layouts: indented and
' bolded rows with label-driven totals, or plain rows with a total row and an optional markup
' chain.
Imports DevExpress.XtraPrinting

Public Class SimpleLink
    Inherits Link

    ''' <summary>
    ''' Current vertical drawing position in the detail area; every drawn row adds its height, so
    ''' the order of drawing calls fixes the layout.
    ''' </summary>
    Private top As Integer = 0
    ''' <summary>
    ''' Summed amount shown in the silver total box; CreateDetail resets it to zero on each run.
    ''' </summary>
    Private Importe_Total As Double = 0
    Private Dato As String = ""
    ''' <summary>
    ''' Height of the row being drawn; after the loop it still holds the last row's height, which
    ''' the closing border row reuses.
    ''' </summary>
    Private Alto As Integer = 0

    ' POSICIÓN DE COLUMNAS
    Dim XClave As Integer = 0
    ''' <summary>
    ''' Each start equals the previous start plus that column's width: 0+120=120, 120+150=270,
    ''' 270+50=320, 320+70=390, 390+115=505, so changing a width means shifting every later X.
    ''' </summary>
    Dim XDescripcion As Integer = 120
    ''' <summary>
    ''' Indented start of the description, recomputed per row in Ensamblado mode from the row's
    ''' Nivel.
    ''' </summary>
    Dim XDescripcion1 As Integer
    Dim XUnidad As Integer = 270
    Dim XCantidad As Integer = 320
    Dim XPrecio As Integer = 390
    Dim XTotal As Integer = 505

    ' ANCHO DE COLUMNAS
    Dim WClave As Integer = 120
    Dim WDescripcion As Integer = 150
    ''' <summary>
    ''' Indent per level: Nivel 3 gives XDescripcion1 = 2*10+120 = 140 and a description width of
    ''' 150-20 = 130, so the column's right edge stays at 270.
    ''' </summary>
    Dim Widen As Integer = 10
    Dim WUnidad As Integer = 50
    Dim WCantidad As Integer = 70
    Dim WPrecio As Integer = 115
    Dim WTotal As Integer = 85
    ''' <summary>
    ''' 120+150+50+70+115+85 = 590; label cells span 0 to 590-85 = 505, ending exactly where the
    ''' Total column begins.
    ''' </summary>
    Dim WLineaCompleta As Integer = WClave + WDescripcion + WUnidad + WCantidad + WPrecio + WTotal

    ''' <summary>
    ''' Y of the column titles, reset in the header handler to the description height plus 30.
    ''' </summary>
    Dim TopTabla As Integer = 50
    Dim XActual As Integer = 0

    Dim Tipo As String = ""

    Public ImagenResumen As String
    Public PrecioVenta As Double

    ''' <summary>
    ''' Only takes effect outside Ensamblado mode, where it makes CreateDetail append the markup
    ''' rows and sale price.
    ''' </summary>
    Public incluirSobrecosto As Boolean = False

    Public totalFilas As Integer

    ''' <summary>
    ''' Copy of the logo kept between pages so the file is read again only when ImagenResumen
    ''' changes.
    ''' </summary>
    Private imagenCache As Image
    Private rutaImagenCache As String

    Protected Overrides Sub CreateDetail(ByVal e As BrickGraphics)

        e.StringFormat = New BrickStringFormat(StringAlignment.Near, StringAlignment.Near)
        e.Font = New Font("Tahoma", 8, FontStyle.Regular)
        e.BackColor = Color.Transparent

        Importe_Total = 0
        ' Assembled reports start 20 units lower in the detail area.
        If Ensamblado Then
            top = 20
        Else
            top = 0
        End If

        Dim x As Integer
        Dim Clave As String

        Dim Costototal As Double
        Dim Imprimir As Boolean

        Dim stotal As String = 0

        For x = 0 To tblLink.Rows.Count - 1

            If Not Ensamblado Then
                ' A row prints only when its Visible column equals "1"; in Ensamblado mode every
                ' row prints.
                Imprimir = tblLink.Rows(x)("Visible") = "1"
            Else
                Imprimir = True
            End If

            If Imprimir Then

                ' If reading the Descripcion column throws, the row is read from a column named
                ' Descripcio instead.
                Try
                    Dato = tblLink.Rows(x)("Descripcion") & ""
                Catch ex As Exception
                    Dato = tblLink.Rows(x)("Descripcio") & ""
                End Try

                ' Row height follows the wrapped description at the column width plus 5 of
                ' padding; a measured height of zero falls back to 30.
                If Not e.MeasureString(Dato, WDescripcion).Height = 0 Then
                    Alto = (e.MeasureString(Dato, WDescripcion).Height + 5)
                Else
                    Alto = 30
                End If

                If Ensamblado Then
                    Alto = Alto + 10
                End If

                e.StringFormat = New BrickStringFormat(StringAlignment.Near, StringAlignment.Near)

                ' Only this first cell draws a left border; every other cell draws its right side,
                ' so adjacent cells never double a border.
                e.DrawString(tblLink.Rows(x)("Nombre") & "", Color.Black, New RectangleF(XClave, top, WClave, Alto), BorderSide.Left Or BorderSide.Right)
                If Ensamblado Then
                    ' A nonzero Tipo bolds the rest of the row; the font is reset to regular after
                    ' the row is drawn.
                    If tblLink.Rows(x)("Tipo") <> 0 Then
                        e.Font = New Font("Tahoma", 8, FontStyle.Bold)
                    Else
                        e.Font = New Font("Tahoma", 8, FontStyle.Regular)
                    End If
                End If
                If Ensamblado Then
                    XDescripcion1 = ((tblLink.Rows(x)("Nivel") - 1) * Widen) + XDescripcion
                    e.DrawString(Trim(Dato), Color.Black, New RectangleF(XDescripcion1, top, WDescripcion - (XDescripcion1 - XDescripcion), Alto), BorderSide.Right)
                Else
                    e.DrawString(Dato, Color.Black, New RectangleF(XDescripcion, top, WDescripcion, Alto), BorderSide.Right)
                End If
                e.StringFormat = New BrickStringFormat(StringAlignment.Center, StringAlignment.Near)
                e.DrawString(tblLink.Rows(x)("Unidad") & "", Color.Black, New RectangleF(XUnidad, top, WUnidad, Alto), BorderSide.Right)

                e.StringFormat = New BrickStringFormat(StringAlignment.Far, StringAlignment.Near)
                ' Blank values are written back into tblLink itself: Precio becomes 0 and Cantidad
                ' becomes 1, and a blank Total becomes Precio*Cantidad, so Precio 12.5 with a
                ' blank Cantidad yields Total 12.5.
                If tblLink.Rows(x)("Precio") & "" = "" Then
                    tblLink.Rows(x)("Precio") = 0
                End If

                If tblLink.Rows(x)("Cantidad") & "" = "" Then
                    tblLink.Rows(x)("Cantidad") = 1
                End If
                If tblLink.Rows(x)("Total") & "" = "" Then
                    tblLink.Rows(x)("Total") = tblLink.Rows(x)("Precio") * tblLink.Rows(x)("Cantidad")
                End If

                ' FormatNumber rounds to Decimales_Precio digits with negatives shown by a minus
                ' sign, and the text is converted back to Decimal, so the drawn value is the
                ' rounded number.
                Dim CantidadVar As Decimal = FormatNumber(tblLink.Rows(x)("Cantidad"), Decimales_Precio, , TriState.False)
                Dim PrecioVar As Decimal = FormatNumber(tblLink.Rows(x)("Precio"), Decimales_Precio, , TriState.False)
                Dim TotalVar As Decimal = FormatNumber(tblLink.Rows(x)("Total"), Decimales_Precio, , TriState.False)

                e.DrawString(CantidadVar, Color.Black, New RectangleF(XCantidad, top, WCantidad, Alto), BorderSide.Right)
                e.DrawString(PrecioVar, Color.Black, New RectangleF(XPrecio, top, WPrecio, Alto), BorderSide.Right)
                e.DrawString(TotalVar, Color.Black, New RectangleF(XTotal, top, WTotal, Alto), BorderSide.Right)

                ' Costototal adds every printed row, while Importe_Total in Ensamblado mode adds
                ' only rows whose Tipo is 0.
                Costototal += tblLink.Rows(x)("Total")

                If Not Ensamblado Then
                    Importe_Total += CDbl(tblLink.Rows(x)("Total"))
                Else
                    If tblLink.Rows(x)("Tipo") = 0 Then Importe_Total += CDbl(tblLink.Rows(x)("Total"))
                End If
                top = top + Alto

                If Ensamblado Then
                    e.Font = New Font("Tahoma", 8, FontStyle.Regular)
                End If
            End If
        Next

        ' Outside Ensamblado mode a 35-unit total row repeats the column borders and shows the
        ' rounded sum of printed totals.
        If Not Ensamblado Then
            e.StringFormat = New BrickStringFormat(StringAlignment.Near, StringAlignment.Center)
            e.Font = New Font("Tahoma", 8, FontStyle.Bold)
            e.DrawString("Total " & Clave, Color.Black, New RectangleF(XClave, top, WClave, 35), BorderSide.Left Or BorderSide.Right)
            e.DrawString("", Color.Black, New RectangleF(XDescripcion, top, WDescripcion, 35), BorderSide.Left)
            e.DrawString("", Color.Black, New RectangleF(XUnidad, top, WUnidad, 35), BorderSide.Left)
            e.DrawString("", Color.Black, New RectangleF(XCantidad, top, WCantidad, 35), BorderSide.Left)
            e.DrawString("", Color.Black, New RectangleF(XPrecio, top, WPrecio, 35), BorderSide.Left)
            e.StringFormat = New BrickStringFormat(StringAlignment.Far, StringAlignment.Center)
            stotal = FormatNumber(Costototal, Decimales_Precio, , TriState.False)
            e.DrawString(stotal, Color.Black, New RectangleF(XTotal, top, WTotal, 35), BorderSide.Left Or BorderSide.Right)

            top = top + 35
        End If

        ' Closing row that draws only top borders, closing the table across all six columns.
        e.DrawString("", Color.Black, New RectangleF(XClave, top, WClave, Alto), BorderSide.Top)
        e.DrawString("", Color.Black, New RectangleF(XDescripcion, top, WDescripcion, Alto), BorderSide.Top)
        e.DrawString("", Color.Black, New RectangleF(XUnidad, top, WUnidad, Alto), BorderSide.Top)
        e.DrawString("", Color.Black, New RectangleF(XCantidad, top, WCantidad, Alto), BorderSide.Top)
        e.DrawString("", Color.Black, New RectangleF(XPrecio, top, WPrecio, Alto), BorderSide.Top)
        e.DrawString("", Color.Black, New RectangleF(XTotal, top, WTotal, Alto), BorderSide.Top)


        e.Font = New Font("Tahoma", 8, FontStyle.Bold)


        If Ensamblado Then
            e.StringFormat = New BrickStringFormat(StringAlignment.Far, StringAlignment.Center)
            e.BackColor = Color.Transparent
            ' Ensamblado mode prints label cells that end at the Total column, and the boxed
            ' amount comes from lblCostoDirecto rather than from the row sum.
            e.DrawString("Costo directo:", Color.Black, New RectangleF(0, top, WLineaCompleta - WTotal, 25), BorderSide.None)
            Importe_Total = lblCostoDirecto.Text
        End If

        e.StringFormat = New BrickStringFormat(StringAlignment.Far, StringAlignment.Center)
        e.BackColor = Color.Silver
        ' Silver box with full borders that holds the amount in the Total column.
        e.DrawString(FormatNumber(Importe_Total, Decimales_Precio, , TriState.False), Color.Black, New RectangleF(XTotal, top, WTotal, 25), BorderSide.All)
        top = top + 25

        ' Three stacked 25-unit rows: direct cost, the per-unit figure from lblImportePorUnidad
        ' and the sale price from lblPrecioVenta, each label text converted by FormatNumber.
        If Ensamblado Then
            e.StringFormat = New BrickStringFormat(StringAlignment.Far, StringAlignment.Center)
            e.BackColor = Color.Transparent
            e.DrawString(etiImportePorUnidad.Text, Color.Black, New RectangleF(0, top, WLineaCompleta - WTotal, 25), BorderSide.None)
            e.StringFormat = New BrickStringFormat(StringAlignment.Far, StringAlignment.Center)
            e.BackColor = Color.Silver
            e.DrawString(FormatNumber(lblImportePorUnidad.Text, Decimales_Precio, , TriState.False), Color.Black, New RectangleF(XTotal, top, WTotal, 25), BorderSide.All)
            top = top + 25

            e.StringFormat = New BrickStringFormat(StringAlignment.Far, StringAlignment.Center)
            e.BackColor = Color.Transparent
            e.DrawString("Precio de venta:", Color.Black, New RectangleF(0, top, WLineaCompleta - WTotal, 25), BorderSide.None)
            e.StringFormat = New BrickStringFormat(StringAlignment.Far, StringAlignment.Center)
            e.BackColor = Color.Silver
            e.DrawString(FormatNumber(lblPrecioVenta.Text, Decimales_Precio, , TriState.False), Color.Black, New RectangleF(XTotal, top, WTotal, 25), BorderSide.All)
            top = top + 25
        End If

        ' Stored before Muestra_Precio_Venta runs, so that its markup chain can start from this
        ' figure.
        CostoTotalEnsamblado = Importe_Total
        If Not Ensamblado And incluirSobrecosto Then
            Muestra_Precio_Venta(e)
        End If

    End Sub


    ''' <summary>
    ''' Builds a table of page-info bricks, one 18-unit row per format string, each auto-sized and
    ''' without borders, then sizes the table and applies the alignment to it.
    ''' </summary>
    Private Function CreateTable(ByVal lines() As String, ByVal alignment As BrickAlignment) As Brick
        Dim table As New PageTableBrick()
        For Each s As String In lines
            Dim info As New PageInfoBrick()
            info.Alignment = alignment
            info.AutoWidth = True
            info.Format = s
            info.Rect = New RectangleF(0, 0, 0, 18)
            info.Sides = BorderSide.None

            table.Rows.AddRow().Bricks.Add(info)
        Next s
        table.UpdateSize()
        table.Alignment = alignment
        Return table
    End Function

    Private Sub SimpleLink_CreateDetailHeaderArea(sender As Object, e As CreateAreaEventArgs) Handles Me.CreateDetailHeaderArea

        e.Graph.StringFormat = New BrickStringFormat(StringAlignment.Near, StringAlignment.Near)
        e.Graph.Font = New Font("Tahoma", 8, FontStyle.Bold)

        ' Outside Ensamblado mode a key line is drawn at y 0; the description label always sits at
        ' y 20.
        If Not Ensamblado Then
            e.Graph.DrawString("Clave:", Color.Black, New RectangleF(XClave, 0, 39, 15), BorderSide.Bottom)
        End If

        e.Graph.DrawString("Descripción:", Color.Black, New RectangleF(XClave, 20, 73, 15), BorderSide.Bottom)

        e.Graph.Font = New Font("Tahoma", 8, FontStyle.Regular)

        If Not Ensamblado Then
            e.Graph.DrawString(ClaveResumen, Color.Black, New RectangleF(78, 0, WLineaCompleta - 75, 15), BorderSide.None)
        End If


        If Ensamblado Then
            ' Ensamblado mode describes NuevaDescripcion; otherwise DescripcionResumen is used.
            Dato = NuevaDescripcion & ""
        Else
            Dato = DescripcionResumen
        End If

        ' Measured at width 590-75 = 515; a zero height falls back to 55, and the column titles
        ' are placed 30 below it.
        If Not e.Graph.MeasureString(Dato, WLineaCompleta - 75).Height = 0 Then
            Alto = e.Graph.MeasureString(Dato, WLineaCompleta - 75).Height
        Else
            Alto = 55
        End If

        e.Graph.DrawString(Dato, Color.Black, New RectangleF(78, 20, WLineaCompleta - 75, Alto), BorderSide.None)
        TopTabla = Alto + 30

        'Segunda tabla
        e.Graph.StringFormat = New BrickStringFormat(StringAlignment.Center, StringAlignment.Center)
        e.Graph.Font = New Font("Tahoma", 8, FontStyle.Bold)
        e.Graph.BackColor = Color.Silver
        e.Graph.DrawString("Clave", New RectangleF(XClave, TopTabla, WClave, 30))
        e.Graph.DrawString("Descripción", New RectangleF(XDescripcion, TopTabla, WDescripcion, 30))

        e.Graph.StringFormat = New BrickStringFormat(StringAlignment.Center, StringAlignment.Center)
        e.Graph.DrawString("Unidad", New RectangleF(XUnidad, TopTabla, WUnidad, 30))

        ' Far alignment matches the right-aligned numbers drawn under these titles in
        ' CreateDetail.
        e.Graph.StringFormat = New BrickStringFormat(StringAlignment.Far, StringAlignment.Center)
        e.Graph.DrawString("Cantidad", New RectangleF(XCantidad, TopTabla, WCantidad, 30))
        e.Graph.DrawString("Precio Unitario", New RectangleF(XPrecio, TopTabla, WPrecio, 30))
        e.Graph.DrawString("Total", New RectangleF(XTotal, TopTabla, WTotal, 30))

    End Sub

    Private Sub SimpleLink_CreatePageHeaderArea(sender As Object, e As CreateAreaEventArgs) Handles Me.CreateInnerPageHeaderArea
        ' With no image path the page header stays empty.
        If ImagenResumen & "" = "" Then Exit Sub
        ' The image is loaded only when nothing is cached or the path changed; copying into a new
        ' Bitmap inside Using lets the loaded image be disposed and keeps the copy independent of
        ' the file.
        If imagenCache Is Nothing OrElse rutaImagenCache <> ImagenResumen Then
            Using origen As Image = Image.FromFile(ImagenResumen)
                imagenCache = New Bitmap(origen)
            End Using
            rutaImagenCache = ImagenResumen
        End If
        Dim rec As New RectangleF(0, 0, 50, 50)
        e.Graph.DrawImage(imagenCache, rec)
    End Sub

    ''' <summary>
    ''' Reads lines of the form name\percent\ from Genio.ptj and draws one row per line with that
    ''' percent of the running cost, compounding them: a cost of 1000 with 10 and then 5 gives 100
    ''' (cost 1100) and 55 (cost 1155), and then Precio de venta 1155.
    ''' </summary>
    Private Sub Muestra_Precio_Venta(e As BrickGraphics)
        Try
            Dim texto As Integer

            Dim Path As String
            ' Ensamblado mode reads the file from DirectorioMatrices; otherwise it reads it from
            ' the application's startup folder.
            If Ensamblado Then
                Path = System.IO.Path.Combine(Variables_Globales.DirectorioMatrices, "Genio.ptj")
            Else
                Path = System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "Genio.ptj")
            End If

            Dim Archivo As String
            ' Dir returns an empty string when the file is absent, and then nothing below the
            ' totals is drawn.
            Archivo = Dir(Path)
            If Archivo & "" = "" Then Exit Sub

            Using LectorTexto As New System.IO.StreamReader(Path)
                Dim TextoLeido As String
                TextoLeido = LectorTexto.ReadLine
                Dim Columna As String
                Dim Porcentaje As String
                Dim costo As Double
                costo = Variables_Globales.CostoTotalEnsamblado
                Dim valor As Double
                While Not IsNothing(TextoLeido)
                    ' The text before the first backslash is the row label; the remaining text is
                    ' cut after it, and the percent is the text up to the next backslash.
                    texto = TextoLeido.IndexOf("\")
                    Columna = Mid(TextoLeido, 1, texto)
                    TextoLeido = Mid(TextoLeido, texto + 2, TextoLeido.Length)

                    texto = TextoLeido.IndexOf("\")
                    Porcentaje = Mid(TextoLeido, 1, texto)

                    texto = TextoLeido.IndexOf("\")
                    Porcentaje = Mid(TextoLeido, 1, texto)

                    ' A percent that cannot be converted to a number counts as 0, so the row shows
                    ' 0 and the cost is unchanged.
                    Try
                        valor = Porcentaje
                    Catch ex As Exception
                        valor = 0
                    End Try

                    top = top + 25
                    e.StringFormat = New BrickStringFormat(StringAlignment.Far, StringAlignment.Center)
                    e.BackColor = Color.Transparent
                    e.DrawString(Columna & ":", Color.Black, New RectangleF(0, top, WLineaCompleta - WTotal, 25), BorderSide.None)
                    e.StringFormat = New BrickStringFormat(StringAlignment.Far, StringAlignment.Center)
                    e.BackColor = Color.Silver
                    Dim valor0 As Double
                    valor0 = costo * valor / 100
                    Dim rectanguloX As New System.Drawing.RectangleF(XTotal, top, WTotal, 25)
                    e.DrawString(FormatNumber(valor0, Decimales_Precio, , TriState.False), Color.Black, rectanguloX, BorderSide.All)
                    ' Each percent applies to the cost after all earlier lines, not to the
                    ' original cost.
                    costo = costo + (costo * valor / 100)

                    TextoLeido = LectorTexto.ReadLine

                End While

                ' The final row shows the compounded cost as the sale price, placed 25 units below
                ' the last markup row.
                top = top + 25
                e.StringFormat = New BrickStringFormat(StringAlignment.Far, StringAlignment.Center)
                e.BackColor = Color.Transparent
                e.DrawString("Precio de venta:", Color.Black, New RectangleF(0, top, WLineaCompleta - WTotal, 25), BorderSide.None)
                e.StringFormat = New BrickStringFormat(StringAlignment.Far, StringAlignment.Center)
                e.BackColor = Color.Silver
                Dim rectangulo As New System.Drawing.RectangleF(XTotal, top, WTotal, 25)
                e.DrawString(FormatNumber(costo, Decimales_Precio, , TriState.False), Color.Black, rectangulo, BorderSide.All)
            End Using
        Catch ex As Exception
        End Try
    End Sub

End Class
