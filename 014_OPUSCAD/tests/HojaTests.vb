Imports NPOI.XSSF.UserModel
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries

''' <summary>The sheet: open a workbook, the base sheet (copy, set), the drawing's picture in the sheet.</summary>
Public Class HojaTests

    <Fact>
    Public Sub AbrirHojaDeCalculoDesdeSusOpciones()
        Using s As New Sesion
            s.CrearProyecto("Obra")
            Dim libro = Path.Combine(s.Carpeta, "medidas.xls")
            File.Copy(Path.Combine(s.Carpeta, "SoldaTia.xls"), libro)

            s.Responder(Sesion.Archivo(libro))
            s.Opus.btnAbrirGeneradora.PerformClick()

            Assert.Equal(libro, s.Opus.ObtenerRutaExcel())
        End Using
    End Sub

    <Fact>
    Public Sub CopiarGeneradoraBaseAbreLaCopiaYEstablecerlaLaReemplaza()
        Using s As New Sesion
            s.CrearProyecto("Obra")
            Dim copia = Path.Combine(s.Carpeta, "copia.xls")
            s.Responder(Sesion.Si, Sesion.Archivo(copia))
            s.Opus.btnCopiarGeneradoraBase.PerformClick()
            Assert.Equal(copia, s.Opus.ObtenerRutaExcel())

            ' A workbook opened, then set as the base.
            s.Opus.SeteaValorCelda("A1", "nueva base")
            s.Opus.SpreadSheet.Guardar()
            s.Responder(Sesion.Archivo(copia))
            s.Opus.btnAbrirGeneradora.PerformClick()
            s.Responder(Sesion.Si, Sesion.Archivo(copia), Sesion.Aceptar)
            s.Opus.btnEstablecerGeneradoraBase.PerformClick()

            Dim base = Path.Combine(s.Carpeta, "SoldaTia.xls")
            Assert.Equal(base, s.Opus.ObtenerRutaExcel())
            Assert.Equal("nueva base", s.Celda("A1"))
        End Using
    End Sub

    <Fact>
    Public Sub ImagenDelPlanoSePegaEnLaHoja()
        Using s As New Sesion
            s.CrearProyecto("Obra")
            Sesion.Llamar(s.Opus, "AbrePlanoCad", s.HacerPlano("planta.dxf"))
            ' A workbook of one's own that gives no row height.
            Dim libro = Path.Combine(s.Carpeta, "medidas.xlsx")
            Dim nuevo As New XSSFWorkbook()
            DirectCast(nuevo.CreateSheet("Medidas"), XSSFSheet).GetCTWorksheet().sheetFormatPr = Nothing
            Using f = File.Create(libro)
                nuevo.Write(f)
            End Using
            s.Opus.AbrirExcel(libro)
            s.Opus.cmdPlanoCompleto.PerformClick()
            s.Opus.SpreadSheet.Guardar()

            Using f = File.OpenRead(libro)
                Assert.Equal(1, New XSSFWorkbook(f).GetAllPictures().Count)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub FormulaErroneaSeRechazaYLaCeldaQuedaYUnApostrofoHaceTexto()
        Using s As New Sesion
            s.AbrirHoja("generadora.xls")
            s.Opus.SeteaValorCelda("B4", "8")
            s.IrA("B4")
            Dim barra = Sesion.Controles(s.Opus.SpreadSheet).OfType(Of SpreadsheetGear.Windows.Forms.FormulaBar).Single()
            Dim caja = Sesion.Controles(barra).OfType(Of TextBox).Single()
            caja.Text = "=B4/"
            s.Responder(Sesion.Aceptar)
            Sesion.Llamar(caja, "OnKeyDown", New KeyEventArgs(Keys.Enter))

            Assert.Equal(0, s.Pendientes)
            Assert.Equal("8", s.Celda("B4"))

            ' A leading apostrophe makes the entry text and is not part of it.
            caja.Text = "'0042"
            Sesion.Llamar(caja, "OnKeyDown", New KeyEventArgs(Keys.Enter))
            Assert.Equal("0042", s.Celda("B4"))
            ' Entered again unchanged, it stays text.
            s.IrA("B4")
            Application.DoEvents()
            Assert.Equal("'0042", caja.Text)
            Sesion.Llamar(caja, "OnKeyDown", New KeyEventArgs(Keys.Enter))
            Assert.Equal("0042", s.Celda("B4"))

            ' F2 then Escape: the cell shows its value again, not its entry, and the sheet has the keyboard back.
            caja.Text = "=1+2"
            Sesion.Llamar(caja, "OnKeyDown", New KeyEventArgs(Keys.Enter))
            Application.DoEvents()
            Dim hoja = Sesion.Controles(s.Opus.SpreadSheet).OfType(Of DataGridView).Single()
            Sesion.Llamar(hoja, "OnKeyDown", New KeyEventArgs(Keys.F2))
            Assert.Equal("=1+2", hoja.EditingControl.Text)
            Sesion.Llamar(hoja, "ProcessDialogKey", Keys.Escape)
            Assert.Equal("3", hoja.CurrentCell.FormattedValue)
            Assert.True(hoja.Focused)
        End Using
    End Sub

    <Fact>
    Public Sub ElegirUnaCeldaDejaSuFuente()
        Using s As New Sesion
            s.AbrirHoja("generadora.xls")
            Dim hoja = s.Opus.SpreadSheet.WorkbookView1.ActiveWorksheet
            Dim fuente = hoja.Cells("B3").Font.Name
            ' A click on B3.
            Dim rejilla = Sesion.Controles(s.Opus.SpreadSheet).OfType(Of DataGridView).Single()
            rejilla.CurrentCell = rejilla(1, 2)
            Application.DoEvents()
            Assert.Equal("B3", s.Opus.ObtenerCeldaActiva())
            Assert.Equal(fuente, hoja.Cells("B3").Font.Name)
        End Using
    End Sub

    <Fact>
    Public Sub GrisesPesanRojoVerdeYAzul()
        Using s As New Sesion
            Dim color As New Bitmap(2, 1)
            color.SetPixel(0, 0, System.Drawing.Color.FromArgb(100, 200, 0))
            color.SetPixel(1, 0, System.Drawing.Color.FromArgb(100, 100, 100))
            Dim gris = s.Opus.ConvertToGrayscale(color)
            Assert.Equal(148, gris.GetPixel(0, 0).R)
            Assert.Equal(100, gris.GetPixel(1, 0).G)
        End Using
    End Sub

    <Fact>
    Public Sub NombreDeHojaPorSuIndice()
        Using s As New Sesion
            s.AbrirHoja("generadora.xls")
            Assert.Equal(s.Hoja, Sesion.Llamar(s.Opus, "ObtenerNombreHoja", 0))
        End Using
    End Sub

    <Fact>
    Public Sub EstablecerComoBaseLaMismaBaseLoAvisaSinRomper()
        Using s As New Sesion
            Dim base = Path.Combine(s.Carpeta, "SoldaTia.xls")
            s.Responder(Sesion.Archivo(base))
            s.Opus.btnAbrirGeneradora.PerformClick()
            ' The copy over itself fails: its message only, not the one of a new base.
            s.Responder(Sesion.Si, Sesion.Archivo(base), Sesion.Aceptar, Sesion.Aceptar)
            s.Opus.btnEstablecerGeneradoraBase.PerformClick()

            Assert.Equal(1, s.Pendientes)
            Assert.Equal(base, s.Opus.ObtenerRutaExcel())
        End Using
    End Sub

End Class
