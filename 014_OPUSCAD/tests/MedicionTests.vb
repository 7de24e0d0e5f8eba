Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries

''' <summary>Measuring on the drawing into the active cell, and the cell's references to the entities.</summary>
Public Class MedicionTests

    ''' <summary>A project with the drawing open, a workbook open and the active cell given.</summary>
    Private Shared Function Preparar(s As Sesion, celda As String) As String
        s.CrearProyecto("Obra")
        Dim plano = s.HacerPlano("planta.dxf")
        Sesion.Llamar(s.Opus, "AbrePlanoCad", plano)
        s.AbrirHoja("generadora.xls")
        s.IrA(celda)
        Return plano
    End Function

    Private Shared Function Figuras(Of T As vdFigure)(s As Sesion) As List(Of T)
        Return s.Doc.Model.Entities.Cast(Of vdFigure).OfType(Of T).Where(Function(f) Not f.Deleted).ToList()
    End Function

    <Fact>
    Public Sub LineaEscribeLaLongitudPorElFactorYGuardaLaReferencia()
        Using s As New Sesion
            Dim plano = Preparar(s, "B3")
            s.Opus.btnBarFactorEscala.EditValue = 2
            s.Dar(New gPoint(0, 0), New gPoint(3, 4), "")
            s.Responder(Sesion.Si)
            s.Opus.btnBarLinea.PerformClick()

            Assert.Equal(10.0, CDbl(s.Celda("B3")))
            Dim linea = Figuras(Of vdLine)(s).Last()
            Dim refs = s.Consulta("SELECT * FROM REFERENCIAS")
            Assert.Equal(1, refs.Rows.Count)
            Assert.Equal("B3", refs.Rows(0)("CeldaExcel"))
            Assert.Equal(10.0, CDbl(refs.Rows(0)("Medicion")))
            Assert.Equal(linea.Handle.Value.ToString, refs.Rows(0)("Handle"))
            Assert.Equal(plano, refs.Rows(0)("RutaPlano"))
            ' The drawing is saved with the line drawn.
            Assert.Equal(6, File.ReadAllLines(plano).Count(Function(l) l.Trim = "LINE" OrElse l.Trim = "POLYLINE" OrElse l.Trim = "CIRCLE" OrElse l.Trim = "LWPOLYLINE"))
        End Using
    End Sub

    <Fact>
    Public Sub PolilineaEnModoAreaEscribeElArea()
        Using s As New Sesion
            Preparar(s, "C4")
            s.Opus.btnBarMedirArea.PerformClick()
            s.Dar(New gPoint(0, 10), New gPoint(4, 10), New gPoint(4, 13), New gPoint(0, 13), "")
            s.Responder(Sesion.Si)
            s.Opus.btnBarPolilinea.PerformClick()

            Assert.Equal(12.0, CDbl(s.Celda("C4")))
            Assert.Equal("C4", s.Consulta("SELECT * FROM REFERENCIAS").Rows(0)("CeldaExcel"))
        End Using
    End Sub

    <Fact>
    Public Sub AreaDeEntidadEscribeElAreaDeLaFiguraElegida()
        Using s As New Sesion
            Preparar(s, "D2")
            s.Opus.btnBarMedirArea.PerformClick()
            s.Opus.btnBarFactorEscala.EditValue = 3
            Dim figura = Figuras(Of vdPolyline)(s).Single()
            s.Dar(figura)
            s.Responder(Sesion.Si)
            s.Opus.btnBarEntidades.PerformClick()

            Assert.Equal(36.0, CDbl(s.Celda("D2")))
            Assert.Equal(figura.Handle.Value.ToString, s.Consulta("SELECT Handle FROM REFERENCIAS WHERE CeldaExcel = 'D2'").Rows(0)(0))
        End Using
    End Sub

    <Fact>
    Public Sub PiezasCuentaLasFigurasDelTipoDeLaReferenciaSinEscala()
        Using s As New Sesion
            Preparar(s, "E5")
            s.Opus.btnBarFactorEscala.EditValue = 5
            s.Opus.btnBarMedirPiezas.PerformClick()
            Dim circulos = Figuras(Of vdCircle)(s)
            ' The reference circle, then a window around the whole drawing.
            s.Dar(circulos(0), New gPoint(-5, -5), New gPoint(40, 10), "")
            s.Responder(Sesion.Si)
            s.Opus.btnBarPiezas.PerformClick()

            Assert.Equal(2.0, CDbl(s.Celda("E5")))
            Dim refs = s.Consulta("SELECT Handle FROM REFERENCIAS WHERE CeldaExcel = 'E5'")
            Assert.Equal(circulos.Select(Function(c) c.Handle.Value.ToString).OrderBy(Function(h) h), refs.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).OrderBy(Function(h) h))
        End Using
    End Sub

    <Fact>
    Public Sub ReferenciasMuestranLaEntidadDeLaCeldaAlReabrirElProyecto()
        Using s As New Sesion
            Dim plano = Preparar(s, "B3")
            Dim hoja = Path.Combine(s.Carpeta, "generadora.xls")
            s.Dar(New gPoint(0, 0), New gPoint(3, 4), "")
            s.Responder(Sesion.Si)
            s.Opus.btnBarLinea.PerformClick()
            s.Opus.SpreadSheet.Guardar()
            Dim handle = Figuras(Of vdLine)(s).Last().Handle.Value

            Using otra As New Sesion
                Sesion.Llamar(otra.Opus, "AbrirProyectoOPUSCAD", Path.Combine(s.Carpeta, "Obra.poc"))
                otra.Opus.AbrirExcel(hoja)
                otra.IrA("B3")
                otra.Opus.btnBarReferencias.PerformClick()

                Dim linea = Figuras(Of vdLine)(otra).Single(Function(f) f.Handle.Value = handle)
                Assert.True(linea.HighLight)
                Assert.Equal(5.0, linea.Length)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub CeldaSinReferenciasLoAvisa()
        Using s As New Sesion
            Preparar(s, "H9")
            s.Responder(Sesion.Aceptar)
            s.Opus.btnBarReferencias.PerformClick()

            Assert.Equal(0, s.Pendientes)
            Assert.DoesNotContain(s.Doc.Model.Entities.Cast(Of vdFigure), Function(f) f.HighLight)
        End Using
    End Sub

    <Fact>
    Public Sub DeshacerYRehacerQuitanYDevuelvenLaLineaDibujada()
        Using s As New Sesion
            Preparar(s, "A1")
            s.Dar(New gPoint(0, 0), New gPoint(1, 1), "")
            s.Responder(Sesion.No)
            s.Opus.btnBarLinea.PerformClick()
            Assert.Equal(3, Figuras(Of vdLine)(s).Count)
            ' The view is drawn again each time.
            Dim pintadas = 0
            AddHandler s.Opus.ControlCad1.VdFramedControl1.BaseControl.Paint, Sub() pintadas += 1
            Application.DoEvents()

            s.Opus.btnBarDeshacer.PerformClick()
            Application.DoEvents()
            Assert.Equal(2, Figuras(Of vdLine)(s).Count)
            Assert.NotEqual(0, pintadas)
            pintadas = 0
            s.Opus.btnBarRehacer.PerformClick()
            Application.DoEvents()
            Assert.Equal(3, Figuras(Of vdLine)(s).Count)
            Assert.NotEqual(0, pintadas)
        End Using
    End Sub

    <Fact>
    Public Sub OsnapFijoYPersonalizado()
        Using s As New Sesion
            Preparar(s, "A1")
            s.Opus.btnOsnapPuntoMedio.PerformClick()
            Assert.Equal(OsnapMode.MID, s.Doc.osnapMode)

            s.Responder(Sub(f)
                            Dim o = DirectCast(f, Osnap)
                            o.ChkPtosFinales.Checked = True
                            o.ChkCentro.Checked = True
                            o.ChkInterseccion.Checked = True
                            o.BtnAceptar.PerformClick()
                        End Sub)
            s.Opus.btnOsnapPersonalizar.PerformClick()
            Assert.Equal(OsnapMode.END Or OsnapMode.CEN Or OsnapMode.INTERS, s.Doc.osnapMode)
            Assert.True(s.Doc.OsnapModePreserve)
        End Using
    End Sub

    <Theory>
    <InlineData("AB15", "AB", 15)>
    <InlineData("C7", "C", 7)>
    <InlineData("D", Nothing, 0)>
    Public Sub DireccionDeCeldaSeParteEnColumnaYFila(celda As String, columna As String, fila As Integer)
        Using s As New Sesion
            Dim letra As String = Nothing
            Dim numero As Integer
            s.Opus.DeterminaLetraNumeroDeCelda(celda, letra, numero)
            Assert.Equal(columna, letra)
            Assert.Equal(fila, numero)
        End Using
    End Sub

    <Fact>
    Public Sub ReferenciaGuardaLaMedidaConDecimalesEnCulturaDeComa()
        Dim cultura = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-ES")
        Try
            Using s As New Sesion
                Preparar(s, "B3")
                ' The cell's second measurement updates its reference.
                For Each factor In {1.5, 2.5}
                    s.Opus.btnBarFactorEscala.EditValue = factor
                    s.Dar(New gPoint(0, 0), New gPoint(3, 4), "")
                    s.Responder(Sesion.Si)
                    s.Opus.btnBarLinea.PerformClick()
                Next

                Dim refs = s.Consulta("SELECT * FROM REFERENCIAS")
                Assert.Equal(1, refs.Rows.Count)
                Assert.Equal(Of Object)(12.5, refs.Rows(0)("Medicion"))
            End Using
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = cultura
        End Try
    End Sub

    <Fact>
    Public Sub BorrarEntidadBorraLaFiguraDelHandleDado()
        Using s As New Sesion
            Preparar(s, "A1")
            ' A line drawn first, as the last command's figure.
            s.Dar(New gPoint(0, 0), New gPoint(1, 1), "")
            s.Responder(Sesion.No)
            s.Opus.btnBarLinea.PerformClick()
            Dim circulo = Figuras(Of vdCircle)(s).First()

            s.Opus.ControlCad1.BorrarEntidad(circulo.Handle.Value.ToString)
            Assert.True(circulo.Deleted)
            Assert.Equal(3, Figuras(Of vdLine)(s).Count)
        End Using
    End Sub

End Class
