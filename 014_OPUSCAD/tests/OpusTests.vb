Imports FoxPro

''' <summary>The OPUS budget (HP) panel: a work's tables loaded, a concept sent to the cells, quantities read back.</summary>
Public Class OpusTests

    ''' <summary>A work OBRA: its settings (C), concepts (P) and budget lines (1): a chapter holding one concept.</summary>
    Private Shared Sub HacerObra(carpeta As String)
        Using cn As New OleDbConnection("Provider=VFPOLEDB.1;Data Source=" & carpeta)
            cn.Open()
            For Each orden In {"CREATE TABLE 'OBRAC' (OBRDES C(60), DECCAND N(1,0))",
                             "INSERT INTO 'OBRAC' (OBRDES, DECCAND) VALUES ('Casa habitacion', 3)",
                             "CREATE TABLE 'OBRAP' (NOMBRE C(20), DESCRIPCIO C(80), UNIDAD C(6))",
                             "INSERT INTO 'OBRAP' (NOMBRE, DESCRIPCIO, UNIDAD) VALUES ('C-01', 'Muro de block', 'm2')",
                             "CREATE TABLE 'OBRA1' (PRE_IDUNI N(10,0), PRE_IDPAD N(10,0), PRE_TIP N(1,0), PRE_NIVEL N(3,0), PRE_COM C(20), PRE_VOL N(14,4))",
                             "INSERT INTO 'OBRA1' (PRE_IDUNI, PRE_IDPAD, PRE_TIP, PRE_NIVEL, PRE_COM, PRE_VOL) VALUES (1, 0, 1, 1, 'CIM', 0)",
                             "INSERT INTO 'OBRA1' (PRE_IDUNI, PRE_IDPAD, PRE_TIP, PRE_NIVEL, PRE_COM, PRE_VOL) VALUES (2, 1, 0, 2, 'C-01', 12.5)"}
                Using cmd As New OleDbCommand(orden, cn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ConceptoPasaALasCeldasYSuCantidadVuelveDeLaHoja()
        Using s As New Sesion
            s.CrearProyecto("Obra")
            s.AbrirHoja("generadora.xls")
            HacerObra(s.Carpeta)

            s.Opus.CargaOPUS("OBRA", s.Carpeta, "OBRA1")
            Assert.Equal(DevExpress.XtraBars.Docking.DockVisibility.Visible, s.Opus.panelOPUS.Visibility)
            Assert.Equal("###,###,##0.000", s.Opus.colPre_Vol.Format.FormatString)

            ' The chapter is no concept; the concept under it goes to the cells of Config.Ini.
            s.Opus.treeHP.FocusedNode = s.Opus.treeHP.Nodes(0)
            s.Responder(Sesion.Aceptar)
            s.Opus.btnEnviaraCelda.PerformClick()
            Assert.Equal(0, s.Pendientes)
            s.Opus.treeHP.FocusedNode = s.Opus.treeHP.Nodes(0).Nodes(0)
            s.Opus.btnEnviaraCelda.PerformClick()
            Assert.Equal("ID 2 - C-01", s.Hoja)
            Assert.Equal({"Casa habitacion", "C-01", "Muro de block", "m2", "12.5000"}, {s.Celda("A1"), s.Celda("A2"), s.Celda("A3"), s.Celda("A4"), s.Celda("A5")})

            ' Cantidades: the quantity cell of each "ID" sheet goes back to its budget line.
            s.Opus.SeteaValorCelda("A5", "7.25")
            s.Responder(Sesion.Si, Sesion.Aceptar)
            s.Opus.btnLeeCantidades.PerformClick()
            Dim hp = DirectCast(s.Opus.treeHP.DataSource, DataTable)
            Assert.Equal(7.25, CDbl(hp.Select("pre_iduni = 2")(0)("pre_vol")))
        End Using
    End Sub

    <Fact>
    Public Sub CeldasDeConfiguracionTomanLaCeldaActivaYSeGuardan()
        Using s As New Sesion
            s.CrearProyecto("Obra")
            s.AbrirHoja("generadora.xls")
            HacerObra(s.Carpeta)
            s.Opus.CargaOPUS("OBRA", s.Carpeta, "OBRA1")
            ' The buttons of the Celdas popup.
            s.IrA("C9")
            Sesion.Llamar(s.Opus, "btnClave_Click", s.Opus.btnClave, EventArgs.Empty)
            s.IrA("D9")
            Sesion.Llamar(s.Opus, "btnCeldaCantidades_Click", s.Opus.btnCeldaCantidades, EventArgs.Empty)
            Assert.Equal("C9", s.Opus.txtClave.Text)

            s.Opus.CerrarExcel()
            Dim ini As New INIFile(Path.Combine(s.Carpeta, "Config.Ini"))
            Assert.Equal("C9", ini.GetString("CELDAS", "CLAVE", ""))
            Assert.Equal("D9", ini.GetString("CELDAS", "CANTIDADES", ""))
            Assert.Equal("A4", ini.GetString("CELDAS", "UNIDAD", ""))
        End Using
    End Sub

End Class
