''' <summary>The main window: its start, the layout toggles.</summary>
Public Class VentanaTests

    <Fact>
    Public Sub ArrancaConLaHojaArribaYSinProyecto()
        Using s As New Sesion
            Assert.Same(s.Opus, s.Ventana.Controls(0))
            Assert.Equal(DockStyle.Fill, s.Opus.Dock)
            Assert.False(s.Opus.btnBarAbrirPlano.Enabled)
            Assert.True(s.Opus.btnBarCrearProyecto.Enabled)
            Assert.Equal("A2", s.Opus.txtClave.Text)
        End Using
    End Sub

    <Fact>
    Public Sub OrientacionYPantallaCompletaAlternan()
        Using s As New Sesion
            Dim horizontal = s.Opus.SplitContainerControl1.Horizontal
            s.Opus.btnBarSplitter.PerformClick()
            Assert.Equal(Not horizontal, s.Opus.SplitContainerControl1.Horizontal)

            s.Opus.btnBarPantallaCompleta.PerformClick()
            Assert.Equal(s.Opus.Height - 120, s.Opus.SplitContainerControl1.SplitterPosition)
            ' Then the sheet shut to its least, then back to its height.
            s.Opus.btnBarPantallaCompleta.PerformClick()
            Assert.InRange(s.Opus.SplitContainerControl1.SplitterPosition, 0, 25)
            s.Opus.btnBarPantallaCompleta.PerformClick()
            Assert.Equal(372, s.Opus.SplitContainerControl1.SplitterPosition)
        End Using
    End Sub

    <Fact>
    Public Sub CerrarLaVentanaGuardaLaHojaSiSeAcepta()
        Using s As New Sesion
            Dim libro = s.AbrirHoja("generadora.xls")
            Dim hoja = s.Hoja
            s.Opus.SeteaValorCelda("B3", 10.0)
            s.Responder(Sesion.Si)
            s.Ventana.Close()

            Assert.Equal(0, s.Pendientes)
            Using f = File.OpenRead(libro)
                Assert.Equal("10", NPOI.SS.UserModel.WorkbookFactory.Create(f).GetSheet(hoja).GetRow(2).GetCell(1).ToString())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub BotonesDelAnfitrionLeAvisan()
        Using s As New Sesion
            Dim avisos As New List(Of String)
            AddHandler s.Opus.AgregarDatosOpus, Sub() avisos.Add("datos")
            AddHandler s.Opus.RestablecerExcel, Sub() avisos.Add("restablecer")
            AddHandler s.Opus.ActualizaHPEvent, Sub() avisos.Add("hp")

            s.Opus.btnBarDatosObra.PerformClick()
            s.Responder(Sesion.No, Sesion.Si)
            s.Opus.BarButtonItemRestablecer.PerformClick()
            s.Opus.BarButtonItemRestablecer.PerformClick()
            s.Opus.BarButtonItem2.PerformClick()

            Assert.Equal({"datos", "restablecer", "hp"}, avisos)
        End Using
    End Sub

End Class
