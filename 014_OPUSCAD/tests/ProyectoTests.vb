''' <summary>The project file (.poc): create, open, drawings of the project.</summary>
Public Class ProyectoTests

    <Fact>
    Public Sub CrearProyectoHaceLaBaseConSusTablasYLaAbre()
        Using s As New Sesion
            ' Crear with no name first: the code's message, and the dialog stays open.
            Dim abierto As Boolean
            s.Responder(Sub(f)
                            Dim d = DirectCast(f, DlgCrearProyecto)
                            d.btnEditDirectorio.Text = s.Carpeta
                            d.brtnCrearProyecto.PerformClick()
                            abierto = d.DialogResult = DialogResult.None
                            d.txtProyecto.Text = "Obra"
                            d.brtnCrearProyecto.PerformClick()
                        End Sub, Sesion.Aceptar)
            s.Opus.btnBarCrearProyecto.PerformClick()
            Dim poc = Path.Combine(s.Carpeta, "Obra.poc")

            Assert.True(abierto)
            Assert.Equal(0, s.Pendientes)
            Assert.True(File.Exists(poc))
            Assert.True(s.Opus.btnBarAbrirPlano.Enabled)
            Assert.Equal(0, s.Consulta("SELECT * FROM REFERENCIAS").Rows.Count)
            Dim eti = s.Consulta("SELECT * FROM ETIQUETAS")
            Assert.Equal("ETI-1", eti.Rows(0)("Prefijo"))
            Assert.Equal("ETI-1", s.Opus.ControlCad1.ParametrosCAD1.comboPrefijos.SelectedItem)
        End Using
    End Sub

    <Fact>
    Public Sub AyudaDeCrearProyectoDejaElDialogoAbierto()
        Using s As New Sesion
            Dim abierto As Boolean
            s.Responder(Sub(f)
                            Dim d = DirectCast(f, DlgCrearProyecto)
                            d.txtProyecto.Text = "Obra"
                            d.btnEditDirectorio.Text = s.Carpeta
                            d.btnAyuda.PerformClick()
                            abierto = d.DialogResult = DialogResult.None
                            d.brtnCrearProyecto.PerformClick()
                        End Sub)
            s.Opus.btnBarCrearProyecto.PerformClick()

            Assert.True(abierto)
            Assert.True(File.Exists(Path.Combine(s.Carpeta, "Obra.poc")))
        End Using
    End Sub

    <Fact>
    Public Sub AbrirProyectoReabreElUltimoPlano()
        Dim carpeta As String
        Using s As New Sesion
            Dim poc = s.CrearProyecto("Obra")
            Dim plano = s.HacerPlano("planta.dxf")
            Sesion.Llamar(s.Opus, "AbrePlanoCad", plano)
            Assert.Equal(plano, s.Opus.ControlCad1.RutaPlano())

            Using otra As New Sesion
                Sesion.Llamar(otra.Opus, "AbrirProyectoOPUSCAD", poc)
                Assert.Equal(plano, otra.Opus.ControlCad1.RutaPlano())
                Assert.Equal(5, otra.Doc.Model.Entities.Count)
                Assert.True(otra.Opus.btnBarLinea.Enabled)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ListaDePlanosAgregaQuitaYAbre()
        Using s As New Sesion
            s.CrearProyecto("Obra")
            Dim plano = s.HacerPlano("planta.dxf")
            ' Agregar (answering its open dialog), Quitar the row added (confirming), Agregar again, then Abrir.
            s.Responder(Sub(f)
                            Dim d = DirectCast(f, DlgSeleccionPlanos)
                            d.btnAgregarPlano.PerformClick()
                            d.btnQuitarPlano.PerformClick()
                            d.btnAgregarPlano.PerformClick()
                            d.btnAbrirPlano.PerformClick()
                        End Sub, Sesion.Archivo(plano), Sesion.Si, Sesion.Archivo(plano))
            s.Opus.btnBarAbrirPlano.PerformClick()

            Assert.Equal(plano, s.Opus.ControlCad1.RutaPlano())
            Assert.Equal(1, s.Consulta("SELECT * FROM ASOCIACIONES WHERE TIPO = 0").Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub GuardarPlanoComoEscribeElDibujo()
        Using s As New Sesion
            s.CrearProyecto("Obra")
            Sesion.Llamar(s.Opus, "AbrePlanoCad", s.HacerPlano("planta.dxf"))
            Dim copia = Path.Combine(s.Carpeta, "copia.dxf")

            s.Responder(Sesion.Archivo(copia))
            s.Opus.btnBarGuardarPlano.PerformClick()

            Assert.True(File.Exists(copia))
            Assert.Equal(copia, s.Opus.ControlCad1.RutaPlano())
        End Using
    End Sub

    <Fact>
    Public Sub CarpetaDeReferenciasVaALaFilaElegida()
        Using s As New Sesion
            Dim tabla As New DataTable
            For Each c In {"Id", "Ruta", "Tipo", "RutaReferencia"}
                tabla.Columns.Add(c)
            Next
            tabla.Rows.Add(1, "a.dxf", 0)
            tabla.Rows.Add(2, "b.dxf", 0)
            Using d As New DlgSeleccionPlanos
                d.ConectaDataSource(tabla)
                d.Show()
                d.gridviewPlanos.FocusedRowHandle = 0
                s.Responder(Sesion.Aceptar)
                Sesion.Llamar(d, "SeleccionCarpetaReferencias")
            End Using
            Assert.False(IsDBNull(tabla.Rows(0)("RutaReferencia")))
            Assert.True(IsDBNull(tabla.Rows(1)("RutaReferencia")))
        End Using
    End Sub


End Class
