Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries

''' <summary>Labels ("prefix-N" texts tied to their entity), their settings, and sending them to the sheet.</summary>
Public Class EtiquetasTests

    Private Shared Function Preparar(s As Sesion) As String
        s.CrearProyecto("Obra")
        Dim plano = s.HacerPlano("planta.dxf")
        Sesion.Llamar(s.Opus, "AbrePlanoCad", plano)
        Return plano
    End Function

    Private Shared Function Lineas(s As Sesion) As List(Of vdLine)
        Return s.Doc.Model.Entities.Cast(Of vdFigure).OfType(Of vdLine).Where(Function(f) Not f.Deleted).ToList()
    End Function

    Private Shared Function Textos(s As Sesion) As List(Of vdText)
        Return s.Doc.Model.Entities.Cast(Of vdFigure).OfType(Of vdText).Where(Function(f) Not f.Deleted).ToList()
    End Function

    ''' <summary>Etiquetar, Seleccionar: the figures picked, then Enter; the answer to "save the drawing?".</summary>
    Private Shared Sub Etiquetar(s As Sesion, guardar As Action(Of Form), ParamArray figuras() As Object)
        s.Dar(figuras)
        s.Dar("")
        s.Responder(guardar)
        s.Opus.btnEtiquetarSeleccionar.PerformClick()
    End Sub

    <Fact>
    Public Sub EtiquetarNumeraDesdeLaMayorEtiquetaDelPrefijoYGuardaElPlano()
        Using s As New Sesion
            Dim plano = Preparar(s)
            Dim l = Lineas(s)
            Etiquetar(s, Sesion.Si, l(0), l(1))

            Assert.Equal({"ETI-1-1", "ETI-1-2"}, Textos(s).Select(Function(t) t.TextString))
            Assert.Equal(l(1).Handle, Textos(s)(1).XProperties.FindName("Entidad").PropValue)
            Assert.Equal("ETI-1-2", l(1).ToolTip)

            ' The labels are in the saved drawing, and numbering goes on from them when it is opened again.
            Sesion.Llamar(s.Opus, "AbrePlanoCad", plano)
            Dim circulo = s.Doc.Model.Entities.Cast(Of vdFigure).OfType(Of vdCircle).First()
            Etiquetar(s, Sesion.No, circulo)
            Assert.Equal("ETI-1-3", Textos(s).Last().TextString)
            Assert.Equal(3, s.Opus.ControlCad1.ColEntidades.Count)
        End Using
    End Sub

    <Fact>
    Public Sub EtiquetarDibujandoEtiquetaLaLineaNueva()
        Using s As New Sesion
            Preparar(s)
            s.Dar(New gPoint(0, 6), New gPoint(8, 6), "")
            s.Responder(Sesion.No)
            s.Opus.btnEtiquetarDibujar.PerformClick()

            Dim nueva = Lineas(s).Last()
            Assert.Equal(8.0, nueva.Length)
            Dim texto = Textos(s).Single()
            Assert.Equal("ETI-1-1", texto.TextString)
            Assert.Equal(nueva.Handle, texto.XProperties.FindName("Entidad").PropValue)
        End Using
    End Sub

    <Fact>
    Public Sub BorrarEtiquetaLaQuitaDeSuEntidadYLiberaSuNumero()
        Using s As New Sesion
            Preparar(s)
            Dim l = Lineas(s)
            Etiquetar(s, Sesion.No, l(0), l(1))

            s.Dar(Textos(s)(1), "")
            s.Responder(Sesion.No)
            s.Opus.btnEliminarEtiquetas.PerformClick()
            Assert.Equal({"ETI-1-1"}, Textos(s).Select(Function(t) t.TextString))
            Assert.Equal("", l(1).ToolTip)

            Etiquetar(s, Sesion.No, l(1))
            Assert.Equal("ETI-1-2", Textos(s).Last().TextString)
        End Using
    End Sub

    <Fact>
    Public Sub PanelDeParametrosGuardaLosDelPrefijoYLosCargaAlElegirlo()
        Using s As New Sesion
            Preparar(s)
            Dim panel = s.Opus.ControlCad1.ParametrosCAD1
            panel.NumericUpDownDecimales.Value = 4
            panel.TxtColEti.Text = "F"
            panel.TxtCapa.Text = "MEDIDAS"
            panel.NumEscala.Value = 3

            Dim fila = s.Consulta("SELECT * FROM ETIQUETAS WHERE PREFIJO = 'ETI-1'").Rows(0)
            Assert.Equal(4, CInt(fila("Decimales")))
            Assert.Equal(3, CInt(fila("EscalaFont")))
            Assert.Equal("F", fila("ColumnaEtiqueta"))
            Assert.Equal("MEDIDAS", fila("Layer"))
            Assert.Equal(4, s.Opus.ControlCad1.cantidadDecimales)

            Using otra As New Sesion
                Sesion.Llamar(otra.Opus, "AbrirProyectoOPUSCAD", Path.Combine(s.Carpeta, "Obra.poc"))
                Dim p = otra.Opus.ControlCad1.ParametrosCAD1
                Assert.Equal(4D, p.NumericUpDownDecimales.Value)
                Assert.Equal("MEDIDAS", p.TxtCapa.Text)
                Assert.Equal(3D, p.NumEscala.Value)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub DialogoDePrefijosCreaYBorraPrefijosDelProyecto()
        Using s As New Sesion
            Preparar(s)
            ' Opened again in the same window, the project still opens the dialog once.
            Sesion.Llamar(s.Opus, "AbrirProyectoOPUSCAD", Path.Combine(s.Carpeta, "Obra.poc"))
            s.Responder(Sub(f)
                            Dim d = DirectCast(f, Etiquetas)
                            d.comboEtiquetas.EditValue = "MURO"
                            d.btnCrear.PerformClick()
                            d.comboEtiquetas.SelectedIndex = 0
                            d.btnBorrar.PerformClick()
                            d.btnCancelar.PerformClick()
                        End Sub, Sesion.Si, Sesion.Si, Sub(f) f.Close())
            ' The panel slides out (auto-hide) and its "..." button is pressed.
            s.Opus.ControlCad1.MuestraParámetros()
            s.Opus.ControlCad1.ParametrosCAD1.btnEtiquetas.PerformClick()
            Assert.Equal(1, s.Pendientes)

            Dim prefijos = s.Consulta("SELECT PREFIJO FROM ETIQUETAS").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)))
            Assert.Equal({"MURO"}, prefijos)
            ' With the first prefix's text scale.
            Assert.Equal(1, CInt(s.Consulta("SELECT ESCALAFONT FROM ETIQUETAS").Rows(0)(0)))
            Assert.Equal({"MURO"}, s.Opus.ControlCad1.ParametrosCAD1.comboPrefijos.Properties.Items.Cast(Of Object).Select(Function(o) CStr(o)))
        End Using
    End Sub

    <Fact>
    Public Sub DialogoDePrefijosCreaTrasBorrarUnoDelProyectoYSeAbreOtraVez()
        Using s As New Sesion
            Preparar(s)
            ' The project's ETI-1 deleted first, then MURO, LOSA and ETI-1 again created, and MURO deleted.
            s.Responder(Sub(f)
                            Dim d = DirectCast(f, Etiquetas)
                            d.comboEtiquetas.SelectedIndex = 0
                            d.btnBorrar.PerformClick()
                            For Each prefijo In {"MURO", "LOSA", "ETI-1"}
                                d.comboEtiquetas.EditValue = prefijo
                                d.btnCrear.PerformClick()
                            Next
                            d.comboEtiquetas.SelectedIndex = 0
                            d.btnBorrar.PerformClick()
                            d.btnCancelar.PerformClick()
                        End Sub, Sesion.Si, Sesion.Si, Sesion.Si, Sesion.Si, Sesion.Si)
            s.Opus.ControlCad1.MuestraParámetros()
            s.Opus.ControlCad1.ParametrosCAD1.btnEtiquetas.PerformClick()
            Assert.Equal(0, s.Pendientes)

            Dim prefijos = s.Consulta("SELECT PREFIJO FROM ETIQUETAS").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)))
            Assert.Equal({"ETI-1", "LOSA"}, prefijos.OrderBy(Function(p) p))
            Assert.Equal({"LOSA", "ETI-1"}, s.Opus.ControlCad1.ParametrosCAD1.comboPrefijos.Properties.Items.Cast(Of Object).Select(Function(o) CStr(o)))

            ' Opened again, the dialog lists the prefixes left.
            Dim lista As String() = Nothing
            s.Responder(Sub(f)
                            Dim d = DirectCast(f, Etiquetas)
                            lista = d.comboEtiquetas.Properties.Items.Cast(Of Object).Select(Function(o) CStr(o)).ToArray()
                            d.btnCancelar.PerformClick()
                        End Sub)
            s.Opus.ControlCad1.ParametrosCAD1.btnEtiquetas.PerformClick()
            Assert.Equal({"LOSA", "ETI-1"}, lista)
        End Using
    End Sub

    <Fact>
    Public Sub EnviarAHojaEscribeCadaEtiquetaYSuMedidaPorElFactor()
        Using s As New Sesion
            Preparar(s)
            Dim l = Lineas(s)
            Etiquetar(s, Sesion.No, l(0), l(1))
            s.AbrirHoja("generadora.xls")
            s.IrA("A10")
            s.Opus.btnBarFactorEscala.EditValue = 2

            s.Responder(Sesion.Si, Sub(f)
                                       Dim d = DirectCast(f, SeleccionEtiCAD)
                                       d.ComboEti.SelectedIndex = 0
                                       d.RadioLong.Checked = True
                                       d.BtnAceptar.PerformClick()
                                   End Sub)
            s.Opus.btnBarEnviarExcel.PerformClick()

            Assert.Equal({"ETI-1-1", "10", "ETI-1-2", "20"}, {s.Celda("A10"), s.Celda("B10"), s.Celda("A11"), s.Celda("B11")})
        End Using
    End Sub

    <Fact>
    Public Sub EnviarAHojaEnCantidadEscribeUnaFilaConElPrefijoYElNumero()
        Using s As New Sesion
            Preparar(s)
            Dim l = Lineas(s)
            Etiquetar(s, Sesion.No, l(0), l(1))
            s.AbrirHoja("generadora.xls")
            s.IrA("C2")

            s.Responder(Sesion.Si, Sub(f)
                                       Dim d = DirectCast(f, SeleccionEtiCAD)
                                       d.ComboEti.SelectedIndex = 0
                                       d.RadioCant.Checked = True
                                       d.BtnAceptar.PerformClick()
                                   End Sub)
            s.Opus.btnBarEnviarExcel.PerformClick()

            Assert.Equal({"ETI-1", "2", Nothing}, {s.Celda("C2"), s.Celda("D2"), s.Celda("C3")})
        End Using
    End Sub

    <Fact>
    Public Sub OtraCapaDeEtiquetasLlevaLasFigurasDeLaAnterior()
        Using s As New Sesion
            Preparar(s)
            Dim l = Lineas(s)
            Etiquetar(s, Sesion.No, l(0))
            Etiquetar(s, Sesion.No, l(1))
            ' Another layer typed in the parameters panel, applied as the box is left.
            Dim panel = s.Opus.ControlCad1.ParametrosCAD1
            panel.TxtCapa.Text = "MEDIDAS"
            Sesion.Llamar(panel, "TxtCapa_Leave", panel.TxtCapa, EventArgs.Empty)

            Dim capa = s.Doc.Layers.FindName("MEDIDAS")
            Assert.All(Textos(s), Sub(t) Assert.Same(capa, t.Layer))
            Assert.False(capa.Deleted)
            Assert.Null(s.Doc.Layers.FindName("SOLDATIA"))
        End Using
    End Sub


End Class
