Imports VectorDraw.Geometry

''' <summary>The drawing's view: zoom, pan and the layers dialog.</summary>
Public Class VistaTests

    Private Shared Sub Preparar(s As Sesion)
        s.CrearProyecto("Obra")
        Sesion.Llamar(s.Opus, "AbrePlanoCad", s.HacerPlano("planta.dxf"))
        Application.DoEvents()
    End Sub

    ''' <summary>The first and last columns of the drawing as the view shows it.</summary>
    Private Shared Function Extremos(s As Sesion) As Integer()
        Dim vista = s.Opus.ControlCad1.VdFramedControl1.BaseControl
        Using imagen As New Bitmap(vista.Width, vista.Height)
            vista.DrawToBitmap(imagen, New Rectangle(0, 0, imagen.Width, imagen.Height))
            Dim fondo = s.Doc.ActiveLayOut.BkColorEx.ToArgb()
            Dim columnas As New List(Of Integer)
            For x = 0 To imagen.Width - 1
                For y = 0 To imagen.Height - 1
                    If imagen.GetPixel(x, y).ToArgb() <> fondo Then
                        columnas.Add(x)
                        Exit For
                    End If
                Next
            Next
            Return {columnas.Min(), columnas.Max()}
        End Using
    End Function

    <Fact>
    Public Sub ZoomMenosAlejaYAnteriorYExtenderVuelven()
        Using s As New Sesion
            Preparar(s)
            Dim inicio = Extremos(s)
            Dim ancho = inicio(1) - inicio(0)

            s.Opus.btnZoomMenos.PerformClick()
            Dim lejos = Extremos(s)
            Assert.InRange(lejos(1) - lejos(0), ancho / 1.25 - 3, ancho / 1.25 + 3)

            s.Opus.btnZoomAnterior.PerformClick()
            Assert.Equal(inicio, Extremos(s))
            s.Opus.btnZoomMenos.PerformClick()
            s.Opus.btnZoomExtender.PerformClick()
            Assert.Equal(inicio, Extremos(s))
        End Using
    End Sub

    <Fact>
    Public Sub MoverDesplazaLaVista()
        Using s As New Sesion
            Preparar(s)
            s.Opus.btnZoomMenos.PerformClick()
            Dim antes = Extremos(s)
            s.Dar(New gPoint(0, 0), New gPoint(2, 0))
            s.Opus.btnBarMover.PerformClick()
            Dim despues = Extremos(s)

            Assert.True(despues(0) > antes(0) + 5)
            Assert.Equal(antes(1) - antes(0), despues(1) - despues(0))
        End Using
    End Sub

    <Fact>
    Public Sub CapasAbreElDialogoDeCapas()
        Using s As New Sesion
            Preparar(s)
            Dim dialogo As String = Nothing
            Dim visible As Boolean
            ' Closed with its Cerrar button, which shows inside its row.
            s.Responder(Sub(f)
                            dialogo = f.GetType().Name
                            Dim cerrar = Sesion.Controles(f).OfType(Of Button).Single(Function(b) b.Text = "Cerrar")
                            visible = cerrar.Right <= cerrar.Parent.ClientSize.Width AndAlso cerrar.Bottom <= cerrar.Parent.ClientSize.Height
                            cerrar.PerformClick()
                        End Sub)
            s.Opus.btnBarCapas.PerformClick()

            Assert.Equal("LayerDialog", dialogo)
            Assert.True(visible)
        End Using
    End Sub

End Class
