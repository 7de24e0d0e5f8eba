Imports System.Data.SqlServerCe
Imports System.Reflection
Imports System.Windows.Forms
Imports DevExpress.XtraTreeList.Nodes
Imports Xunit
Imports SynoTro.Tests.Escenarios

' The drawing, OPUS CAD and assembly budget sheet jobs, run from the main window (Utilizar on a template) through
' the program's own classes, each in a process of its own (see Escenarios). The templates, the drawing (a DXF) and the
' OPUS obra are made for each scenario.
Public Class HojaTests

    <Fact> Public Sub Un_plano_se_mide_en_las_cantidades_de_la_plantilla()
        Correr("HojaTests.MedirUnPlano")
    End Sub

    <Fact> Public Sub Las_etiquetas_siguen_su_numeracion_y_miden_longitud_area_y_piezas()
        Correr("HojaTests.MedirEtiquetas")
    End Sub

    <Fact> Public Sub Abrir_OPUS_CAD_abre_su_ventana()
        Correr("HojaTests.AbrirOpusCad")
    End Sub

    <Fact> Public Sub La_hoja_de_un_ensamblado_se_edita_se_recalcula_y_se_guarda()
        Correr("HojaTests.EditarLaHoja")
    End Sub

    <Fact> Public Sub Los_conceptos_de_una_obra_se_importan_a_la_hoja()
        Correr("HojaTests.ImportarConceptos")
    End Sub

    <Fact> Public Sub Una_matriz_se_asocia_a_un_renglon_y_se_desasocia()
        Correr("HojaTests.AsociarUnaMatriz")
    End Sub

    <Fact> Public Sub El_desglose_muestra_el_analisis_del_renglon()
        Correr("HojaTests.VerElDesglose")
    End Sub

    <Fact> Public Sub Los_precios_de_una_plantilla_se_actualizan_desde_el_servidor_de_precios()
        Correr("HojaTests.ActualizarPrecios")
    End Sub

    <Fact> Public Sub Los_precios_de_las_matrices_de_un_ensamblado_se_actualizan_desde_el_servidor_de_precios()
        Correr("HojaTests.ActualizarPreciosDelEnsamblado")
    End Sub

    <Fact> Public Sub Un_ensamblado_se_genera_en_una_obra_de_OPUS()
        Correr("HojaTests.GenerarEnUnaObra")
    End Sub

    <Fact> Public Sub La_hoja_se_previsualiza_imprime_y_exporta()
        Correr("HojaTests.ExportarLaHoja")
    End Sub

    <Fact> Public Sub Un_renglon_de_la_hoja_se_arrastra_sin_haber_soltado_antes()
        Correr("HojaTests.ArrastrarUnRenglon")
    End Sub

#Region "Scenarios"

    ''' <summary>
    ''' CAD: the drawing is opened in the viewer, two walls are labelled, the area of the label is measured into the
    ''' quantity "MUROS"; a line picked (Linea: two points) into "EJES", and the area of points picked (Polilínea,
    ''' ended with Enter) into "LOSA"; accepted, the template's quantities take them.
    ''' </summary>
    Public Sub MedirUnPlano()
        Dim inicio As String = CarpetaDeInicio()
        Plantilla(inicio, "Cimientos.mat", ControlDe("TextBox", 1, 0, 20, 20, "MUROS"), ControlDe("TextBox", 2, 1, 20, 60, "EJES"), ControlDe("TextBox", 3, 2, 20, 100, "LOSA"))
        Dim dxf As String = Plano()
        ' Mono's open dialog starts in the user's desktop folder (read once, at the start of the process).
        IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
        Dim medido As String = Nothing
        Using f As Principal = Abrir()
            Utilizar(f, "Cimientos", Sub(v)
                                         Dim replica As ReplicaToolBar = CType(v, ReplicaToolBar)
                                         Responder(Sub(c)
                                                       Dim visor As VisorCad = CType(c, VisorCad)
                                                       Responder(ElegirArchivo(dxf))
                                                       visor.BarButtonItem1.PerformClick()
                                                       Dim dibujo As VectorDraw.Professional.vdObjects.vdDocument = visor.VDrawPro.ActiveDocument.Document
                                                       Assert.Equal(3, dibujo.Model.Entities.Count)
                                                       ' The walls are picked, then Enter ends the selection.
                                                       dibujo.ActionUtility.Feed(dibujo.Model.Entities(0), dibujo.Model.Entities(1), "")
                                                       Responder(Pulsar("Aceptar"))
                                                       visor.BtnEtiquetar.PerformClick()
                                                       visor.GridView1.FocusedRowHandle = 0
                                                       Responder(Sub(s)
                                                                     Dim eti As SeleccionEtiCAD = CType(s, SeleccionEtiCAD)
                                                                     eti.ComboEti.SelectedIndex = 0
                                                                     eti.RadioArea.Checked = True
                                                                     eti.BtnAceptar.PerformClick()
                                                                 End Sub)
                                                       visor.BtnMedirEtiqueta.PerformClick()
                                                       visor.GridView1.FocusedRowHandle = 1
                                                       ' Linea on the toolbar, then the axis's ends clicked in the drawing (snapping to end points, the
                                                       ' view zoomed to a window 10 high from (-1,0)).
                                                       visor.BtnPuntoFinal.PerformClick()
                                                       Dim lienzo As Control = visor.VDrawPro.Controls.Cast(Of Control)().First(Function(h) h.Dock = DockStyle.Fill)
                                                       Dim escala As Double = lienzo.ClientSize.Height / 10
                                                       visor.VDrawPro.CommandAction.Zoom("W", New Object() {-1, 0}, New Object() {-1 + lienzo.ClientSize.Width / escala, 10})
                                                       Dim linea As ToolStripItem = Controles(visor).OfType(Of ToolStrip)().SelectMany(Function(b) b.Items.Cast(Of ToolStripItem)()).First(Function(i) i.Text = "Linea")
                                                       Clicar(Tuple.Create(CType(linea.Owner, Control), New Drawing.Point(linea.Bounds.X + linea.Width \ 2, linea.Bounds.Y + linea.Height \ 2)),
                                                              Tuple.Create(lienzo, New Drawing.Point(CInt(1 * escala), CInt(5 * escala))),
                                                              Tuple.Create(lienzo, New Drawing.Point(CInt(4 * escala), CInt(1 * escala))))
                                                       visor.GridView1.FocusedRowHandle = 2
                                                       dibujo.ActionUtility.Feed(New VectorDraw.Geometry.gPoint(0, 0, 0), New VectorDraw.Geometry.gPoint(4, 0, 0), New VectorDraw.Geometry.gPoint(4, 3, 0), New VectorDraw.Geometry.gPoint(0, 3, 0), "")
                                                       visor.BtnMedirArea.PerformClick()
                                                       visor.BtnPolilinea.PerformClick()
                                                       visor.BtnAceptar.PerformClick()
                                                   End Sub)
                                         replica.BtnCad.PerformClick()
                                         medido = String.Join(" ", {"MUROS", "EJES", "LOSA"}.Select(Function(c) CType(ControlesCad(c), DatosControlesCad).Control.Text))
                                         replica.Close()
                                     End Sub)
            f.Close()
        End Using
        Assert.Equal(0, RespuestasPendientes)
        ' Two walls of 4 x 3 and 2 x 2; the axis from (0,5) to (3,9); a slab of 4 x 3.
        Assert.Equal("16 5 12", medido)
    End Sub

    ''' <summary>
    ''' The rules of the viewer's labels: the labels of a prefix are numbered on from the highest there is; a label
    ''' measures the length, area or number of the entities it names (lengths and areas times the viewer's factor); the
    ''' labels stay in the drawing saved and are measured again when it is opened.
    ''' </summary>
    Public Sub MedirEtiquetas()
        Dim dxf As String = Plano()
        Dim guardado As String = IO.Path.ChangeExtension(dxf, ".etiquetado.dxf")
        Using visor As New VisorCad
            visor.Show()
            Application.DoEvents()
            visor.VDrawPro.ActiveDocument.Open(dxf)
            Dim dibujo As VectorDraw.Professional.vdObjects.vdDocument = visor.VDrawPro.ActiveDocument.Document
            Dim figuras() As Object = dibujo.Model.Entities.Cast(Of Object)().ToArray()
            For Each seleccion As Object() In {New Object() {figuras(0), figuras(1), ""}, New Object() {figuras(2), ""}}
                dibujo.ActionUtility.Feed(seleccion)
                visor.VDrawPro.CommandAction.CmdSelect("USER")
                visor.Etiquetar(visor.VDrawPro.ActiveDocument.Selections.FindName("VDRAW_PREVIOUS_SELSET"))
            Next
            Assert.Equal({"Eti -1", "Eti -2", "Eti -3"}, dibujo.Model.Entities.OfType(Of VectorDraw.Professional.vdFigures.vdText)().Select(Function(t) t.TextString).ToArray())
            Assert.Equal({"Eti "}, visor.Prefijos())
            ' The walls' outlines 14 and 8 and the axis 5; their areas 12 and 4; three pieces.
            Assert.Equal({27.0, 16.0, 3.0}, {visor.MedirEtiqueta("Eti ", 1), visor.MedirEtiqueta("Eti ", 2), visor.MedirEtiqueta("Eti ", 3)})
            visor.BtnUpDown.EditValue = 2
            Assert.Equal({54.0, 3.0}, {visor.MedirEtiqueta("Eti ", 1), visor.MedirEtiqueta("Eti ", 3)})
            visor.VDrawPro.ActiveDocument.SaveAs(guardado)
            visor.Close()
        End Using
        Using visor As New VisorCad
            visor.Show()
            Application.DoEvents()
            visor.VDrawPro.ActiveDocument.Open(guardado)
            Assert.Equal(16.0, visor.MedirEtiqueta("Eti ", 2))
            visor.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Abrir OPUS CAD, in the menu of a template's picture marked as a drawing (a right click on it), opens OPUS CAD's
    ''' main window as the host of its events for the obra OPUS started SynoTro with: Datos de obra shows the obra's budget
    ''' in the OPUS panel, a concept sent to the sheet fills its cells, OPUS (cmdOPUS) writes the concept sheet's quantity
    ''' into the obra's budget, Restablecer opens the base sheet in place of the workbook open.
    ''' </summary>
    Public Sub AbrirOpusCad()
        Dim inicio As String = CarpetaDeInicio()
        Dim cimientos As String = Plantilla(inicio, "Cimientos.mat", ControlDe("PictureBox", 1, 0, 20, 20, "PLANTA", 100, 100))
        Escribir(cimientos, "UPDATE GenioCTL SET Items = 'planta.jpg', AccName = 'True' WHERE Tag = 'PictureBox'")
        Using imagen As New Drawing.Bitmap(16, 16)
            imagen.Save(IO.Path.Combine(cimientos.Replace("\", "/"), "planta.jpg"), Drawing.Imaging.ImageFormat.Jpeg)
        End Using
        ' The obra: its settings (C), a concept (P) and its budget (1), a chapter holding the concept.
        Dim obra As String = IO.Path.Combine(IO.Path.GetDirectoryName(inicio.Replace("\", "/")), "CASA")
        IO.Directory.CreateDirectory(obra)
        Sql(obra, "CREATE TABLE CASAC (OBRDES C(60), DECCAND N(1,0), DECPRE N(1,0))")
        Sql(obra, "INSERT INTO CASAC (OBRDES, DECCAND, DECPRE) VALUES ('Casa habitacion', 2, 2)")
        Sql(obra, "CREATE TABLE CASAP (NOMBRE C(20), DESCRIPCIO C(80), UNIDAD C(6))")
        Sql(obra, "INSERT INTO CASAP (NOMBRE, DESCRIPCIO, UNIDAD) VALUES ('MURO01', 'Muro de tabique', 'm2')")
        Sql(obra, "CREATE TABLE CASA1 (PRE_IDUNI N(10,0), PRE_IDPAD N(10,0), PRE_TIP N(1,0), PRE_NIVEL N(3,0), PRE_COM C(20), PRE_VOL N(14,4))")
        Sql(obra, "INSERT INTO CASA1 (PRE_IDUNI, PRE_IDPAD, PRE_TIP, PRE_NIVEL, PRE_COM, PRE_VOL) VALUES (1, 0, 1, 1, 'CIM', 0)")
        Sql(obra, "INSERT INTO CASA1 (PRE_IDUNI, PRE_IDPAD, PRE_TIP, PRE_NIVEL, PRE_COM, PRE_VOL) VALUES (2, 1, 0, 2, 'MURO01', 12.5)")
        Recibido_Obra = "CASA"
        Recibido_Directorio = obra.Replace("/", "\")
        Dim libro As String = IO.Path.Combine(IO.Path.GetDirectoryName(obra), "generadora.xls")
        IO.File.Copy(IO.Path.Combine(Application.StartupPath, "SoldaTia.xls"), libro)
        ' The cells OPUS CAD fills, as its Config.Ini ships them (the file beside the program is the other scenarios' too).
        Dim ini As New INIFile(Application.StartupPath & "\Config.Ini")
        For Each celda As String In {"OBRA=A1", "CLAVE=A2", "DESCRIPCION=A3", "UNIDAD=A4", "CANTIDADES=A5"}
            ini.WriteString("CELDAS", celda.Split("="c)(0), celda.Split("="c)(1))
        Next
        Dim abierta As Form = Nothing
        Dim celdas As String() = Nothing, restablecida As String() = Nothing
        Using f As Principal = Abrir()
            Utilizar(f, "Cimientos", Sub(v)
                                         Dim replica As ReplicaToolBar = CType(v, ReplicaToolBar)
                                         Dim planta As PictureBox = Controles(replica).OfType(Of PictureBox)().First()
                                         replica.Control_click(planta, New MouseEventArgs(MouseButtons.Right, 1, 10, 10, 0))
                                         replica.btnAbrirOpusCad.PerformClick()
                                         abierta = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.GetType().FullName = "OPUSCAD.Form2")
                                         Dim cad As OPUSCAD.OPUSCad = CType(abierta, OPUSCAD.Form2).OpusCad1
                                         ' Its buttons and panel, as the user reaches them.
                                         Dim miembro As Func(Of String, Object) = Function(n) GetType(OPUSCAD.OPUSCad).GetProperty(n, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(cad)
                                         Dim valor As Func(Of String, String) = Function(c)
                                                                                     Dim t As String = ""
                                                                                     cad.SpreadSheet.ObtenerValorCelda(cad.ObtenerHojaActiva(), c, t)
                                                                                     Return t
                                                                                 End Function
                                         cad.AbrirExcel(libro.Replace("/", "\"))
                                         CType(miembro("btnBarDatosObra"), DevExpress.XtraBars.BarItem).PerformClick()
                                         Dim arbol As DevExpress.XtraTreeList.TreeList = CType(miembro("treeHP"), DevExpress.XtraTreeList.TreeList)
                                         arbol.FocusedNode = arbol.Nodes(0).Nodes(0)
                                         CType(miembro("btnEnviaraCelda"), DevExpress.XtraBars.BarItem).PerformClick()
                                         celdas = {valor("A1"), valor("A3"), valor("A5"), cad.ObtenerHojaActiva()}
                                         cad.SeteaValorCelda("A5", "7.25")
                                         CType(miembro("BarButtonItem2"), DevExpress.XtraBars.BarItem).PerformClick()
                                         Responder(Contestar(DialogResult.Yes))
                                         CType(miembro("BarButtonItemRestablecer"), DevExpress.XtraBars.BarItem).PerformClick()
                                         restablecida = {cad.ObtenerRutaExcel(), valor("A5")}
                                         Responder(Contestar(DialogResult.No))
                                         abierta.Close()
                                         v.Close()
                                     End Sub)
            f.Close()
        End Using
        Assert.NotNull(abierta)
        Assert.Equal(0, RespuestasPendientes)
        Assert.Equal({"Casa habitacion", "Muro de tabique", "12.5000", "ID 2 - MURO01"}, celdas)
        Assert.Equal(7.25, CDbl(Fox(obra, "SELECT PRE_VOL FROM CASA1 WHERE PRE_IDUNI = 2").Rows(0)(0)))
        Assert.EndsWith("SoldaTia.xls", restablecida(0))
        Assert.Null(restablecida(1))
    End Sub

    ''' <summary>
    ''' The budget sheet of an assembly: a chapter and two concepts are inserted and priced, recalculated (a chapter's
    ''' price is the sum of its concepts' totals; with the numbers generators a quantity is length x height x width x
    ''' pieces), a row is deleted, and the sheet is recalculated and saved.
    ''' </summary>
    Public Sub EditarLaHoja()
        Dim inicio As String = CarpetaDeInicio()
        Dim ens As String = Plantilla(inicio, "Presupuesto.ens", ControlDe("HP", 1, 0, 10, 10, "1", 300, 760))
        Dim totales As New List(Of String)
        Using f As Principal = Abrir()
            Utilizar(f, "Presupuesto", Sub(v)
                                           Dim r As ReplicaToolBar = CType(v, ReplicaToolBar)
                                           r.btnInsertarMismoNivelHP.PerformClick()
                                           Renglon(arbolHP.FocusedNode, "CAP1", "Cimentación", 1, Nothing)
                                           r.btnInsertarSiguienteNivelHP.PerformClick()
                                           arbolHP.FocusedNode = arbolHP.Nodes(0).Nodes(0)
                                           Renglon(arbolHP.FocusedNode, "C1", "Excavación", 3, 12.5)
                                           r.btnInsertarMismoNivelHP.PerformClick()
                                           Renglon(arbolHP.FocusedNode, "C2", "Plantilla", 2, 10)
                                           r.btnRecalcular.PerformClick()
                                           totales.Add(arbolHP.Nodes(0).Item("Precio") & "|" & arbolHP.Nodes(0).Item("Total") & "|" & lblCostoDirecto.Text)
                                           ' The numbers generators: 2 x 3 of C2 (the width and pieces left empty count 1).
                                           arbolHP.Nodes(0).Nodes(1).Item("Largo") = "2"
                                           arbolHP.Nodes(0).Nodes(1).Item("Alto") = "3"
                                           r.btnGenreadores.Checked = True
                                           ' Their columns show side by side after the key, description and ID.
                                           totales.Add(String.Join("|", arbolHP.Columns.Cast(Of DevExpress.XtraTreeList.Columns.TreeListColumn)().Where(Function(c) c.VisibleIndex >= 0).OrderBy(Function(c) c.VisibleIndex).Select(Function(c) c.FieldName).Take(7)))
                                           r.btnRecalcular.PerformClick()
                                           totales.Add(arbolHP.Nodes(0).Nodes(1).Item("Cantidad") & "|" & arbolHP.Nodes(0).Item("Total"))
                                           arbolHP.FocusedNode = arbolHP.Nodes(0).Nodes(1)
                                           Responder(Contestar(DialogResult.Yes))
                                           r.btnEliminarRenglonHP.PerformClick()
                                           r.btnRecalcular.PerformClick()
                                           r.btnGuardarHP.PerformClick()
                                           v.Close()
                                       End Sub)
            f.Close()
        End Using
        Assert.Equal(0, RespuestasPendientes)
        Assert.Equal({"57.5|57.5|$ 57.50", "Nombre|Descripcion|Id|Largo|Alto|Ancho|Piezas", "6|97.5"}, totales)
        Dim hp As DataTable = Leer(ens, "SELECT Nombre, Descripcion, Cantidad, Precio, Total, IdPadre FROM HP ORDER BY Posicion")
        Assert.Equal({"CAP1|Cimentación|1|37.5|37.5|-1", "C1|Excavación|3|12.5|37.5|1"},
                     hp.Rows.Cast(Of DataRow)().Select(Function(x) String.Join("|", x.ItemArray)))
    End Sub

    ''' <summary>
    ''' Importar conceptos: two resources of an OPUS obra are chosen in the picker; the last fills the focused row and
    ''' the other a row inserted after it, each with its key, description, unit, price and obra.
    ''' </summary>
    Public Sub ImportarConceptos()
        Dim inicio As String = CarpetaDeInicio()
        Plantilla(inicio, "Presupuesto.ens", ControlDe("HP", 1, 0, 10, 10, "1", 300, 760))
        Dim casa As String = ""
        Dim renglones As New List(Of String)
        Using f As Principal = Abrir()
            casa = ObraConRecursos()
            Utilizar(f, "Presupuesto", Sub(v)
                                           Dim r As ReplicaToolBar = CType(v, ReplicaToolBar)
                                           r.btnInsertarMismoNivelHP.PerformClick()
                                           Responder(Sub(s)
                                                         Dim picker As Seleccion_Conceptos = CType(s, Seleccion_Conceptos)
                                                         picker.txtBusqueda.Text = "MURO"
                                                         picker.btnBuscar.PerformClick()
                                                         Dim muro As Integer = picker.VistaTodos.FocusedRowHandle
                                                         picker.txtBusqueda.Text = "CEM"
                                                         picker.btnBuscar.PerformClick()
                                                         ' Ctrl+click on the wall adds it to the cement found.
                                                         picker.VistaTodos.SelectRow(muro)
                                                         picker.SimpleButton1.PerformClick()
                                                     End Sub)
                                           r.btnImportarConceptos.PerformClick()
                                           For Each n As TreeListNode In arbolHP.Nodes
                                               renglones.Add(String.Join("|", {"Nombre", "Descripcion", "Unidad", "Precio", "Matriz", "PathMatriz", "EsMatriz"}.Select(Function(c) n.Item(c) & "")))
                                           Next
                                           v.Close()
                                       End Sub)
            f.Close()
        End Using
        Assert.Equal(0, RespuestasPendientes)
        Assert.Equal({"MURO01|Muro de tabique|m2|380|CASA|" & casa & "|0", "CEM01|Cemento gris|ton|2800|CASA|" & casa & "|0"}, renglones)
    End Sub

    ''' <summary>
    ''' A matrix associated to a row (the button of its Matriz cell, then the matrix chosen in the explorer) opens as
    ''' the row's subsidiary, its lists at their first items; generated with the second concrete, it gives the row its
    ''' description, unit and price and keeps the resources chosen beside the assembly (SUB\MSC&lt;row&gt;). Desasociar
    ''' empties the row again.
    ''' </summary>
    Public Sub AsociarUnaMatriz()
        Dim inicio As String = CarpetaDeInicio()
        Dim ens As String = Plantilla(inicio, "Presupuesto.ens", ControlDe("HP", 1, 0, 10, 10, "1", 300, 760))
        Plantilla(inicio, "Zapata.mat", ControlDe("TextBox", 1, 0, 20, 20, "LARGO"), ControlDe("ComboBox", 2, 1, 20, 50, "CONCRETO"), ControlDe("ComboBox", 3, 2, 20, 80, "CIMBRA"))
        ' Its lists' two concretes and one formwork, each a resource.
        Escribir(inicio & "\Zapata.mat", "UPDATE GenioCTL SET Formula = 'Zapata aislada', Padre = 'pza' WHERE Tag = 'Panel1'",
                 "UPDATE GenioCTL SET Items = 'fc200" & Chr(206) & "fc250" & Chr(206) & "' WHERE Name = 2", "UPDATE GenioCTL SET AccName = 'LARGO' WHERE Name = 1",
                 "UPDATE GenioCTL SET Items = 'Madera" & Chr(206) & "' WHERE Name = 3",
                 "INSERT INTO Genio (Concepto, Control, Item, Prefijo, Formula, Unidad) VALUES ('CONC200', '2', '0', 1, 'LARGO*0.5', 'm3')",
                 "INSERT INTO Genio (Concepto, Control, Item, Prefijo, Formula, Unidad) VALUES ('CONC250', '2', '1', 1, 'LARGO*0.5', 'm3')",
                 "INSERT INTO Genio (Concepto, Control, Item, Prefijo, Formula, Unidad) VALUES ('CIMBRA', '3', '0', 1, 'LARGO*2', 'm2')",
                 "INSERT INTO GenioP (Control, Item, Nombre, Descripcio, Unidad, Precio, Prefijo, Basico) VALUES ('2', '0', 'CONC200', 'Concreto 200', 'm3', '2100', '1', 'S')",
                 "INSERT INTO GenioP (Control, Item, Nombre, Descripcio, Unidad, Precio, Prefijo, Basico) VALUES ('2', '1', 'CONC250', 'Concreto 250', 'm3', '2350', '1', 'S')",
                 "INSERT INTO GenioP (Control, Item, Nombre, Descripcio, Unidad, Precio, Prefijo, Basico) VALUES ('3', '0', 'CIMBRA', 'Cimbra', 'm2', '180', '1', 'S')")
        Dim asociado As String = Nothing
        Dim desasociado As String = Nothing
        Dim lista As String = Nothing
        Using f As Principal = Abrir()
            Dim casa As String = ObraConRecursos()
            Escribir(inicio & "\Zapata.mat", "UPDATE Genio SET Obra = 'CASA', Directorio = '" & casa & "'")
            Utilizar(f, "Presupuesto", Sub(v)
                                           Dim r As ReplicaToolBar = CType(v, ReplicaToolBar)
                                           r.btnInsertarMismoNivelHP.PerformClick()
                                           arbolHP.FocusedNode.Item("Nombre") = "Z1"
                                           Responder(Sub(d)
                                                         Dim explorador As ExploradorMatrices = Controles(d).OfType(Of ExploradorMatrices)().First()
                                                         explorador.treeMatrices.FocusedNode = explorador.treeMatrices.Nodes.Cast(Of TreeListNode)().First(Function(n) n.GetDisplayText("Name") = "Zapata")
                                                         Responder(Cargada(Sub(subsidiaria)
                                                                               lista = Controles(subsidiaria).OfType(Of ComboBox)().First().Text
                                                                               ' 3 m of the second concrete.
                                                                               Controles(subsidiaria).First(Function(c) c.Name = "1").Text = "3"
                                                                               Controles(subsidiaria).OfType(Of ComboBox)().First().SelectedIndex = 1
                                                                               CType(subsidiaria, ReplicaToolBar).btnGenerar.PerformClick()
                                                                           End Sub))
                                                         explorador.btnAceptar.PerformClick()
                                                     End Sub)
                                           ' The button of the row's Matriz cell.
                                           arbolHP.FocusedColumn = arbolHP.Columns("Matriz")
                                           arbolHP.ShowEditor()
                                           Esperar()
                                           Dim boton As DevExpress.XtraEditors.ButtonEdit = Controles(arbolHP).OfType(Of DevExpress.XtraEditors.ButtonEdit)().First()
                                           boton.PerformClick(boton.Properties.Buttons(0))
                                           asociado = String.Join("|", {"Nombre", "Descripcion", "Unidad", "Precio", "PathMatriz", "EsMatriz"}.Select(Function(c) arbolHP.FocusedNode.Item(c) & ""))
                                           Responder(Contestar(DialogResult.Yes))
                                           r.btnDesasociarMatriz.PerformClick()
                                           desasociado = String.Join("|", {"Nombre", "Descripcion", "Unidad", "Precio", "PathMatriz"}.Select(Function(c) arbolHP.FocusedNode.Item(c) & ""))
                                           v.Close()
                                       End Sub)
            f.Close()
        End Using
        Assert.Equal(0, RespuestasPendientes)
        ' The list, with no value kept for the row yet, takes its first item.
        Assert.Equal("fc200", lista)
        Assert.Equal("Z1|Zapata aislada|pza|4605|Zapata.mat|1", asociado)
        Assert.Equal({"CIMBRA|6", "CONC250|1.5"}, Filas(LeerObra(ens & "\SUB", "SELECT COMPONENTE, CANTIDAD FROM MSC1F")).OrderBy(Function(x) x))
        Assert.Equal({"CIMBRA", "CONC250"}, Filas(LeerObra(ens & "\SUB", "SELECT NOMBRE FROM MSC1P WHERE PREFIJO = 1")).OrderBy(Function(x) x))
        Assert.Equal("|||0|", desasociado)
    End Sub

    ''' <summary>
    ''' Desglose: the analysis of the focused row (a concept of an OPUS obra) shows under the sheet with each
    ''' component's amount; a component in percent of the labour ("(%)mo") takes that percent of the labour's amount.
    ''' Cerrar, on the panel's strip, hides it.
    ''' </summary>
    Public Sub VerElDesglose()
        Dim inicio As String = CarpetaDeInicio()
        Plantilla(inicio, "Presupuesto.ens", ControlDe("HP", 1, 0, 10, 10, "1", 300, 760))
        Dim desglose As New List(Of String)
        Dim cerrado As Boolean
        Using f As Principal = Abrir()
            Dim casa As String = ObraConRecursos()
            Utilizar(f, "Presupuesto", Sub(v)
                                           Dim r As ReplicaToolBar = CType(v, ReplicaToolBar)
                                           r.btnInsertarMismoNivelHP.PerformClick()
                                           HP.ArmaNodo(arbolHP, "MURO01", "Muro de tabique", "m2", 380, "CASA", casa)
                                           r.btnDesglose.PerformClick()
                                           Assert.False(contenedorHP.Panel2Collapsed)
                                           desglose.AddRange(Filas(CType(desgloseHP.Grid.DataSource, DataTable).DefaultView.ToTable(False, "COMPONENTE", "TOTAL")).OrderBy(Function(x) x))
                                           ' The panel's strip shows its buttons (an item the strip doesn't own isn't drawn).
                                           Assert.Same(desgloseHP.Barra, desgloseHP.btnCerrar.Owner)
                                           desgloseHP.btnCerrar.PerformClick()
                                           cerrado = contenedorHP.Panel2Collapsed
                                           v.Close()
                                       End Sub)
            f.Close()
        End Using
        Assert.Equal({"CEM01|140", "HERR|1.35", "PEON|45"}, desglose)
        Assert.True(cerrado)
    End Sub

    ''' <summary>
    ''' Actualizar precios of a template in use: the prices server of this machine gives the price and description of
    ''' the resources it knows; the template's copies of its resources (GenioP) take them, the others keep theirs.
    ''' </summary>
    Public Sub ActualizarPrecios()
        Dim inicio As String = CarpetaDeInicio()
        Dim muro As String = Plantilla(inicio, "Muro.mat", ControlDe("TextBox", 1, 0, 20, 20, "AREA"))
        Escribir(muro, "INSERT INTO GenioP (Control, Item, Nombre, Descripcion, Descripcio, Unidad, Precio, Prefijo) VALUES ('1', '0', 'CEM01', 'Cemento', 'Cemento', 'ton', '2800', '1')",
                 "INSERT INTO GenioP (Control, Item, Nombre, Descripcion, Descripcio, Unidad, Precio, Prefijo) VALUES ('1', '0', 'PEON', 'Peon', 'Peon', 'jor', '450', '2')")
        Using servidor As Global.PreciosWeb.PreciosWebServer = ServidorDePrecios("<Insumo Clave=""CEM01"" Descripcion=""Cemento gris CPC 30R"" Precio=""3150.5"" Pais=""1"" />")
            Using f As Principal = Abrir()
                Utilizar(f, "Muro", Sub(v)
                                        Responder(Contestar(DialogResult.Yes))
                                        CType(v, ReplicaToolBar).btnActualizarPrecios.PerformClick()
                                        v.Close()
                                    End Sub)
                f.Close()
            End Using
            Assert.Equal(1, servidor.Requests)
        End Using
        Assert.Equal(0, RespuestasPendientes)
        Assert.Equal({"CEM01|Cemento gris CPC 30R|3150.5", "PEON|Peon|450"}, Filas(Leer(muro, "SELECT Nombre, Descripcion, Precio FROM GenioP ORDER BY Nombre")))
    End Sub

    ''' <summary>
    ''' Actualizar precios of an assembly: the resources of the matrices associated to its rows (SUB\MSC&lt;row&gt;P)
    ''' take the price and description the prices server gives.
    ''' </summary>
    Public Sub ActualizarPreciosDelEnsamblado()
        Dim inicio As String = CarpetaDeInicio()
        Dim ens As String = Plantilla(inicio, "Presupuesto.ens", ControlDe("HP", 1, 0, 10, 10, "1", 300, 760))
        Escribir(ens, "INSERT INTO HP (Id, IdPadre, Nombre, Descripcion, Cantidad, Precio, Total, EsMatriz, Matriz, PathMatriz, Nivel, Posicion, Tipo) VALUES (1, -1, 'Z1', 'Zapata', 1, 3250, 3250, 1, '', 'Zapata.mat', 1, 1, 0)")
        ' The resources of the row's matrix as sending it to the assembly leaves them: an obra "MSC1" in SUB.
        Dim subsidiaria As String = ens & "\SUB"
        IO.Directory.CreateDirectory(subsidiaria)
        For Each ext As String In {".dbf", ".cdx", ".fpt"}
            IO.File.Copy(Application.StartupPath & "\OGV\OGVP" & ext, subsidiaria & "\MSC1P" & ext)
        Next
        Obra(subsidiaria, "INSERT INTO MSC1P (nombre, descripcio, unidad, precio, prefijo) VALUES ('CEM01', 'Cemento', 'ton', 2800, 1)",
             "INSERT INTO MSC1P (nombre, descripcio, unidad, precio, prefijo) VALUES ('PEON', 'Peon', 'jor', 450, 2)")
        Using servidor As Global.PreciosWeb.PreciosWebServer = ServidorDePrecios("<Insumo Clave=""CEM01"" Descripcion=""Cemento gris CPC 30R"" Precio=""3150.5"" Pais=""1"" />")
            Using f As Principal = Abrir()
                Utilizar(f, "Presupuesto", Sub(v)
                                               CType(v, ReplicaToolBar).btnActualizarPrecios.PerformClick()
                                               v.Close()
                                           End Sub)
                f.Close()
            End Using
            Assert.Equal(1, servidor.Requests)
        End Using
        Assert.Equal({"CEM01|Cemento gris CPC 30R|3150.5", "PEON|Peon|450"}, Filas(LeerObra(subsidiaria, "SELECT nombre, descripcio, precio FROM MSC1P ORDER BY nombre")))
    End Sub

    ''' <summary>
    ''' Enviar a OPUS of an assembly: a chapter holding a concept of an OPUS obra (as importing it leaves it) is sent to a
    ''' new obra, created from the dialog; the obra's budget holds the chapter and the concept, and its catalogue the
    ''' concept with its analysis.
    ''' </summary>
    Public Sub GenerarEnUnaObra()
        Dim inicio As String = CarpetaDeInicio()
        Plantilla(inicio, "Presupuesto.ens", ControlDe("HP", 1, 0, 10, 10, "1", 300, 760))
        Dim nueva As String = ""
        Using f As Principal = Abrir()
            Dim casa As String = ObraConRecursos()
            nueva = DirectorioOpus & "\Obras\NUEVA"
            Utilizar(f, "Presupuesto", Sub(v)
                                           Dim r As ReplicaToolBar = CType(v, ReplicaToolBar)
                                           r.btnInsertarMismoNivelHP.PerformClick()
                                           Renglon(arbolHP.FocusedNode, "CAP1", "Muros", 1, Nothing)
                                           r.btnInsertarSiguienteNivelHP.PerformClick()
                                           arbolHP.FocusedNode = arbolHP.Nodes(0).Nodes(0)
                                           HP.ArmaNodo(arbolHP, "MURO01", "Muro de tabique", "m2", 380, "CASA", casa)
                                           arbolHP.FocusedNode.Item("Cantidad") = 10
                                           r.btnRecalcular.PerformClick()
                                           Responder(Sub(d)
                                                         Dim dlg As DlgObra = CType(d, DlgObra)
                                                         dlg.TxtObraNueva.Text = "NUEVA"
                                                         dlg.TxtDirectorio.Text = nueva
                                                         ' "No existe la obra. ¿Desea crearla?", then the end of the sending.
                                                         Responder(Contestar(DialogResult.Yes))
                                                         Responder(Contestar(DialogResult.OK))
                                                         dlg.BtnAbrir.PerformClick()
                                                     End Sub)
                                           r.btnGenerar.PerformClick()
                                           v.Close()
                                       End Sub)
            f.Close()
        End Using
        Assert.Equal(0, RespuestasPendientes)
        Assert.Equal({"CAP1|1|3800|1", "MURO01|10|380|0"}, Filas(LeerObra(nueva, "SELECT pre_com, pre_exp, pre_pre, pre_tip FROM NUEVA1 ORDER BY pre_id")))
        Assert.Equal({"CAP1|3800"}, Filas(LeerObra(nueva, "SELECT nombre, precio FROM NUEVAA")))
        Assert.Equal({"CEM01|2800", "HERR|0", "MURO01|380", "PEON|450"}, Filas(LeerObra(nueva, "SELECT nombre, precio FROM NUEVAP ORDER BY nombre")))
        Assert.Equal({"MURO01|CEM01|0.05", "MURO01|HERR|0.03", "MURO01|PEON|0.1"}, Filas(LeerObra(nueva, "SELECT nombre, componente, cantidad FROM NUEVAF ORDER BY componente")))
    End Sub

    ''' <summary>
    ''' Vista previa shows the sheet, Imprimir prints it on the printer chosen (the PDF printer), and Exportar a HTML and to Excel write the sheet's rows,
    ''' in their order, to the file chosen.
    ''' </summary>
    Public Sub ExportarLaHoja()
        Dim inicio As String = CarpetaDeInicio()
        Plantilla(inicio, "Presupuesto.ens", ControlDe("HP", 1, 0, 10, 10, "1", 300, 760))
        Dim carpeta As String = IO.Path.Combine(IO.Path.GetTempPath(), "SynoTro.Pruebas", Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(carpeta)
        Dim html As String = IO.Path.Combine(carpeta, "Presupuesto.htm")
        Dim xls As String = IO.Path.Combine(carpeta, "Presupuesto.xls")
        ' The save dialogs start in the user's desktop folder.
        IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
        Dim previa As Boolean
        Dim impresion As String = Nothing
        Dim pdf As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Dim antes As Date = Now
        Using f As Principal = Abrir()
            Utilizar(f, "Presupuesto", Sub(v)
                                           Dim r As ReplicaToolBar = CType(v, ReplicaToolBar)
                                           r.btnInsertarMismoNivelHP.PerformClick()
                                           Renglon(arbolHP.FocusedNode, "CAP1", "Cimentación", 1, Nothing)
                                           r.btnInsertarSiguienteNivelHP.PerformClick()
                                           arbolHP.FocusedNode = arbolHP.Nodes(0).Nodes(0)
                                           Renglon(arbolHP.FocusedNode, "C1", "Excavación", 3, 12.5)
                                           r.btnRecalcular.PerformClick()
                                           r.btnVistaPrevia.PerformClick()
                                           Dim vista As Form = Application.OpenForms.OfType(Of PrintPreviewDialog)().FirstOrDefault()
                                           previa = vista IsNot Nothing
                                           If previa Then vista.Close()
                                           Responder(Sub(d)
                                                         impresion = d.Text
                                                         d.DialogResult = DialogResult.OK
                                                     End Sub)
                                           r.btnImprimir.PerformClick()
                                           ' The file, then "¿Desea abrir el archivo generado?".
                                           Responder(ElegirArchivo(html))
                                           Responder(Contestar(DialogResult.No))
                                           r.btnHTML.PerformClick()
                                           Responder(ElegirArchivo(xls))
                                           Responder(Contestar(DialogResult.No))
                                           r.btnExcel.PerformClick()
                                           v.Close()
                                       End Sub)
            f.Close()
        End Using
        Assert.Equal(0, RespuestasPendientes)
        Assert.True(previa)
        Assert.Equal("Print", impresion)
        ' Printed on the default printer, CUPS-PDF, which leaves the job in ~/PDF.
        Dim impreso As Boolean
        For i As Integer = 1 To 60
            impreso = IO.Directory.Exists(pdf) AndAlso IO.Directory.GetFiles(pdf, "*.pdf").Any(Function(a) IO.File.GetLastWriteTime(a) >= antes)
            If impreso Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Assert.True(impreso, "el PDF impreso en " & pdf)
        Dim texto As String = IO.File.ReadAllText(html)
        Assert.True(texto.IndexOf("<td>CAP1</td>") >= 0 AndAlso texto.IndexOf("<td>CAP1</td>") < texto.IndexOf("<td>C1</td>"), texto)
        Assert.Contains("<td>3.00</td><td>12.50</td><td>37.50</td>", texto)
        Assert.True(New IO.FileInfo(xls).Length > 0)
    End Sub

    ''' <summary>
    ''' A row of the sheet pressed with the left button, then the mouse moved off it, starts the drag of the rows
    ''' selected, though nothing was dropped on the sheet before; letting the button go ends it.
    ''' </summary>
    Public Sub ArrastrarUnRenglon()
        Dim inicio As String = CarpetaDeInicio()
        Plantilla(inicio, "Presupuesto.ens", ControlDe("HP", 1, 0, 10, 10, "1", 300, 760))
        Dim arrastrando As Boolean = False
        Using f As Principal = Abrir()
            Utilizar(f, "Presupuesto", Sub(v)
                                           Dim r As ReplicaToolBar = CType(v, ReplicaToolBar)
                                           r.btnInsertarMismoNivelHP.PerformClick()
                                           Renglon(arbolHP.FocusedNode, "C1", "Excavación", 3, 12.5)
                                           Esperar()
                                           Dim punto As Drawing.Point = Enumerable.Range(0, arbolHP.Height).Select(Function(y) New Drawing.Point(60, y)).First(Function(p) arbolHP.GetHitInfo(p).Node IsNot Nothing)
                                           Dim enElMovimiento As Boolean = True
                                           Dim reloj As New Timer With {.Interval = 500}
                                           AddHandler reloj.Tick, Sub()
                                                                      reloj.Stop()
                                                                      arrastrando = enElMovimiento
                                                                      If arrastrando Then Soltar(arbolHP)
                                                                  End Sub
                                           reloj.Start()
                                           DisenoTests.Raton(arbolHP, "OnMouseDown", MouseButtons.Left, punto.X, punto.Y)
                                           DisenoTests.Raton(arbolHP, "OnMouseMove", MouseButtons.Left, punto.X + 40, punto.Y + 40)
                                           enElMovimiento = False
                                           Esperar(800)
                                           reloj.Dispose()
                                           v.Close()
                                       End Sub)
            f.Close()
        End Using
        Assert.True(arrastrando)
    End Sub

#End Region

#Region "What the scenarios are made of"

    ''' <summary>
    ''' Utilizar on a template of the list (the main window's button), with what the user does in the template's window
    ''' once it has loaded; the window is disposed afterwards (Mono's finalizer of a dialog left undisposed fails).
    ''' </summary>
    Private Shared Sub Utilizar(ByVal f As Principal, ByVal plantilla As String, ByVal enLaVentana As Action(Of Form))
        Dim ventana As Form = Nothing
        SeleccionarEnLaLista(f, plantilla)
        Responder(Cargada(Sub(v)
                              ventana = v
                              enLaVentana(v)
                          End Sub))
        f.Usar.PerformClick()
        If ventana IsNot Nothing Then ventana.Dispose()
    End Sub

    ''' <summary>
    ''' The prices server of this machine (the stand-in of the prices web service) answering with these resources, on a
    ''' free port that the client's address setting is pointed at, as the host's configuration would.
    ''' </summary>
    Private Shared Function ServidorDePrecios(ByVal ParamArray insumos() As String) As Global.PreciosWeb.PreciosWebServer
        Dim datos As String = IO.Path.Combine(IO.Path.GetTempPath(), "SynoTro.Pruebas", Guid.NewGuid().ToString("N") & ".xml")
        IO.File.WriteAllText(datos, "<Precios>" & String.Join("", insumos) & "</Precios>")
        Dim libre As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        libre.Start()
        Dim puerto As Integer = CType(libre.LocalEndpoint, Net.IPEndPoint).Port
        libre.Stop()
        Dim servidor As New Global.PreciosWeb.PreciosWebServer(datos, "http://localhost:" & puerto & "/")
        servidor.Start()
        Dim ajustes As Object = GetType(OPUSWebUpdaterUC.MainClass).Assembly.GetType("OPUSWebUpdaterUC.Properties.Settings").GetProperty("Default").GetValue(Nothing)
        ajustes("OPUSWebUpdaterUC_WsOpusCostos_OpusCostosNET") = "http://localhost:" & puerto & "/OpusCostosNET.asmx"
        Return servidor
    End Function

    ''' <summary>Runs statements on a template's database.</summary>
    Private Shared Sub Escribir(ByVal plantilla As String, ByVal ParamArray sentencias() As String)
        Dim cn As SqlCeConnection
        SqlConexionNueva(plantilla & "\" & sqlFileName, cn, True)
        For Each sentencia As String In sentencias
            Using cmd As New SqlCeCommand(sentencia, cn)
                cmd.ExecuteNonQuery()
            End Using
        Next
        SqlCerrarConexion(cn)
    End Sub

    ''' <summary>
    ''' An OPUS obra "CASA" made as the program makes one (the empty obra copied and registered in the catalogue), with a
    ''' concept, the wall MURO01, whose analysis takes cement, labour and tools at 3% of the labour. Returns its folder.
    ''' </summary>
    Private Shared Function ObraConRecursos() As String
        Dim carpeta As String = DirectorioOpus & "\Obras\CASA"
        Copiar_Obra(OGV, DirOGV, carpeta, "CASA", True, False, True)
        Obra(carpeta, "INSERT INTO CASAP (nombre, descripcio, unidad, precio, prefijo) VALUES ('CEM01', 'Cemento gris', 'ton', 2800, 1)",
             "INSERT INTO CASAP (nombre, descripcio, unidad, precio, prefijo) VALUES ('PEON', 'Peon', 'jor', 450, 2)",
             "INSERT INTO CASAP (nombre, descripcio, unidad, precio, prefijo) VALUES ('HERR', 'Herramienta menor', '(%)mo', 0, 4)",
             "INSERT INTO CASAP (nombre, descripcio, unidad, precio, prefijo) VALUES ('MURO01', 'Muro de tabique', 'm2', 380, 32)",
             "INSERT INTO CASAF (pref, nombre, prefcomp, componente, cantidad) VALUES (32, 'MURO01', 4, 'HERR', 0.03)",
             "INSERT INTO CASAF (pref, nombre, prefcomp, componente, cantidad) VALUES (32, 'MURO01', 1, 'CEM01', 0.05)",
             "INSERT INTO CASAF (pref, nombre, prefcomp, componente, cantidad) VALUES (32, 'MURO01', 2, 'PEON', 0.1)")
        Return carpeta
    End Function

    ''' <summary>Runs statements on the FoxPro tables of a folder.</summary>
    Private Shared Sub Obra(ByVal carpeta As String, ByVal ParamArray sentencias() As String)
        Using cn As New FoxPro.OleDbConnection("Provider=VFPOLEDB.1;Data Source=" & carpeta)
            cn.Open()
            For Each sentencia As String In sentencias
                Using cmd As New FoxPro.OleDbCommand(sentencia, cn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    ''' <summary>A query on the FoxPro tables of a folder.</summary>
    Private Shared Function LeerObra(ByVal carpeta As String, ByVal consulta As String) As DataTable
        Dim tabla As New DataTable
        Using cn As New FoxPro.OleDbConnection("Provider=VFPOLEDB.1;Data Source=" & carpeta)
            cn.Open()
            Using da As New FoxPro.OleDbDataAdapter(consulta, cn)
                da.Fill(tabla)
            End Using
        End Using
        Return tabla
    End Function

    ''' <summary>The rows of a table as text, values trimmed and joined by "|" (numbers without trailing zeros).</summary>
    Private Shared Function Filas(ByVal tabla As DataTable) As String()
        Return tabla.Rows.Cast(Of DataRow)().Select(Function(x) String.Join("|", x.ItemArray.Select(Function(c) If(TypeOf c Is Decimal OrElse TypeOf c Is Double, CDbl(c).ToString("0.####", Globalization.CultureInfo.InvariantCulture), (c & "").Trim())))).ToArray()
    End Function

    ''' <summary>Types a row of the budget sheet: key, description, quantity and price.</summary>
    Private Shared Sub Renglon(ByVal nodo As TreeListNode, ByVal clave As String, ByVal descripcion As String, ByVal cantidad As Double, ByVal precio As Object)
        nodo.Item("Nombre") = clave
        nodo.Item("Descripcion") = descripcion
        nodo.Item("Cantidad") = cantidad
        If precio IsNot Nothing Then nodo.Item("Precio") = precio
    End Sub

    ''' <summary>A query on a template's database.</summary>
    Private Shared Function Leer(ByVal plantilla As String, ByVal consulta As String) As DataTable
        Dim cn As SqlCeConnection
        SqlConexionNueva(plantilla & "\" & sqlFileName, cn, True)
        Dim tabla As New DataTable
        Using da As New SqlCeDataAdapter(consulta, cn)
            da.Fill(tabla)
        End Using
        SqlCerrarConexion(cn)
        Return tabla
    End Function

    ''' <summary>
    ''' Runs the answer on a window once it has loaded (the program's Load lets the window work while it loads, so an
    ''' answer could otherwise come in the middle of it).
    ''' </summary>
    Private Shared Function Cargada(ByVal respuesta As Action(Of Form)) As Action(Of Form)
        Return Sub(v)
                   Dim mostrada As FieldInfo = GetType(Form).GetField("shown_raised", BindingFlags.NonPublic Or BindingFlags.Instance)
                   If CBool(mostrada.GetValue(v)) Then
                       respuesta(v)
                   Else
                       AddHandler v.Shown, Sub() v.BeginInvoke(respuesta, v)
                   End If
               End Sub
    End Function

    ''' <summary>One control row as the designer saves it: kind, number, tab order, position, size and user name.</summary>
    Private Shared Function ControlDe(ByVal tipo As String, ByVal nombre As Integer, ByVal orden As Integer, ByVal x As Integer, ByVal y As Integer, ByVal nombreUsuario As String, Optional ByVal alto As Integer = 20, Optional ByVal ancho As Integer = 100) As Object()
        Return New Object() {tipo, nombre, orden, x, y, alto, ancho, nombreUsuario, "Panel1"}
    End Function

    ''' <summary>
    ''' A template in the start folder as the program makes and the designer saves one: the empty template database
    ''' copied in, then its controls' rows in GenioCTL, after the row "Panel1" that holds the template's own settings.
    ''' </summary>
    Private Shared Function Plantilla(ByVal inicio As String, ByVal nombre As String, ByVal ParamArray controles As Object()()) As String
        Dim carpeta As String = inicio & "\" & nombre
        IO.Directory.CreateDirectory(carpeta)
        CopiarVacio(carpeta)
        Dim cn As SqlCeConnection
        SqlConexionNueva(carpeta & "\" & sqlFileName, cn, True)
        For Each c As Object() In {New Object() {"Panel1", 0, -1, 0, 0, 500, 900, "0", "m2"}}.Concat(controles)
            Dim cmd As New SqlCeCommand("INSERT INTO GenioCTL ([Tag], [Name], [TabIndex], [Left], [Top], [Alto], [Ancho], [NombreUser], [Padre], " &
                "[Text], [Items], [Formula], [ColorA], [ColorR], [ColorG], [ColorB], [ForeColorA], [ForeColorR], [ForeColorG], [ForeColorB], " &
                "[FamilyName], [EmSize], [Bold], [Italic], [Regular], [StrikeOut], [Underline], [Maximo], [Minimo], [Reserv1], [Reserv2], [Reserv3], " &
                "[Reserv4], [Reserv5], [Comentario], [Visible], [Variables], [FormExp], [ToolTip], [ImgCtrl], [ImgItems], [Habilitado], [Unidad], " &
                "[FormatoCo], [UnidItems], [SalidaXLS]) " &
                "VALUES (@tag, @name, @orden, @x, @y, @alto, @ancho, @usuario, @padre, '', '', '', 255, 255, 255, 255, 255, 0, 0, 0, " &
                "'Microsoft Sans Serif', '8.25', 0, 0, 1, 0, 0, 0, 0, 'Point', '', '', '', '', '', 1, '', '', '', 0, '', '', '', '', '', '')", cn)
            For Each p As String In {"@tag", "@name", "@orden", "@x", "@y", "@alto", "@ancho", "@usuario", "@padre"}
                cmd.Parameters.AddWithValue(p, c(cmd.Parameters.Count))
            Next
            cmd.ExecuteNonQuery()
        Next
        SqlCerrarConexion(cn)
        Return carpeta
    End Function

    ''' <summary>A drawing (DXF): two walls, closed outlines of 4 x 3 and 2 x 2, and an axis 5 long.</summary>
    Private Shared Function Plano() As String
        Dim ruta As String = IO.Path.Combine(IO.Path.GetTempPath(), "SynoTro.Pruebas", Guid.NewGuid().ToString("N") & ".dxf")
        Dim muro As Func(Of String, String, String) = Function(h, puntos) "0" & vbLf & "LWPOLYLINE" & vbLf & "5" & vbLf & h & vbLf & "8" & vbLf & "MUROS" & vbLf & "90" & vbLf & "4" & vbLf & "70" & vbLf & "1" & vbLf & puntos
        IO.File.WriteAllText(ruta, String.Join(vbLf, "0", "SECTION", "2", "ENTITIES") & vbLf &
            muro("A1", "10\n0\n20\n0\n10\n4\n20\n0\n10\n4\n20\n3\n10\n0\n20\n3\n".Replace("\n", vbLf)) &
            muro("A2", "10\n6\n20\n0\n10\n8\n20\n0\n10\n8\n20\n2\n10\n6\n20\n2\n".Replace("\n", vbLf)) &
            String.Join(vbLf, "0", "LINE", "5", "A3", "8", "EJES", "10", "0", "20", "5", "11", "3", "21", "9", "0", "ENDSEC", "0", "EOF") & vbLf)
        Return ruta
    End Function

    ''' <summary>The left button let go over the control, as the X server tells it.</summary>
    Private Shared Sub Soltar(ByVal c As Control)
        Dim conexion As IntPtr = XOpenDisplay(IntPtr.Zero)
        Dim e As New XEventoDeRaton With {.Tipo = 5, .Enviado = 1, .Pantalla = conexion, .Ventana = c.Handle, .Raiz = XDefaultRootWindow(conexion), .Estado = &H100UI, .Boton = 1UI, .MismaPantalla = 1}
        XSendEvent(conexion, c.Handle, True, New IntPtr(8), e)
        XFlush(conexion)
        XCloseDisplay(conexion)
    End Sub

    ''' <summary>Clicks each control at its point, one after another, as the mouse does (moved there, pressed, let go),
    ''' while the program goes on handling its messages.</summary>
    Private Shared Sub Clicar(ByVal ParamArray clics() As Tuple(Of Control, Drawing.Point))
        Dim ventanas() As IntPtr = clics.Select(Function(c) c.Item1.Handle).ToArray()
        Dim enPantalla() As Drawing.Point = clics.Select(Function(c) c.Item1.PointToScreen(c.Item2)).ToArray()
        Dim raton As New Threading.Thread(Sub()
                                              Dim conexion As IntPtr = XOpenDisplay(IntPtr.Zero)
                                              For i As Integer = 0 To clics.Length - 1
                                                  ' MotionNotify, ButtonPress, ButtonRelease (with the left button down).
                                                  For Each tipo As Integer In {6, 4, 5}
                                                      Dim e As New XEventoDeRaton With {.Tipo = tipo, .Enviado = 1, .Pantalla = conexion, .Ventana = ventanas(i), .Raiz = XDefaultRootWindow(conexion), .X = clics(i).Item2.X, .Y = clics(i).Item2.Y, .XRaiz = enPantalla(i).X, .YRaiz = enPantalla(i).Y, .Estado = If(tipo = 5, &H100UI, 0UI), .Boton = If(tipo = 6, 0UI, 1UI), .MismaPantalla = 1}
                                                      XSendEvent(conexion, ventanas(i), True, New IntPtr(If(tipo = 6, 64, If(tipo = 4, 4, 8))), e)
                                                      XFlush(conexion)
                                                      Threading.Thread.Sleep(150)
                                                  Next
                                              Next
                                              XCloseDisplay(conexion)
                                          End Sub)
        raton.Start()
        While raton.IsAlive
            Esperar(50)
        End While
        Esperar(500)
    End Sub

#End Region

    <Fact> Public Sub Una_polilinea_mide_su_longitud_en_modo_lineal_y_su_area_en_modo_area()
        Correr("HojaTests.MedirUnaPolilinea")
    End Sub

    ''' <summary>
    ''' The points (0,0), (4,0), (4,3), (0,3) picked with Polilínea, ended with Enter: Medir lineal takes their length, 11;
    ''' Medir área the area they enclose, 12.
    ''' </summary>
    Public Sub MedirUnaPolilinea()
        Dim medidas As New List(Of Double)
        Using visor As New VisorCad
            visor.Show()
            Application.DoEvents()
            Dim dibujo As VectorDraw.Professional.vdObjects.vdDocument = visor.VDrawPro.ActiveDocument.Document
            For Each modo As DevExpress.XtraBars.BarButtonItem In {visor.BtnMedirLineal, visor.BtnMedirArea}
                modo.PerformClick()
                dibujo.ActionUtility.Feed(New VectorDraw.Geometry.gPoint(0, 0, 0), New VectorDraw.Geometry.gPoint(4, 0, 0), New VectorDraw.Geometry.gPoint(4, 3, 0), New VectorDraw.Geometry.gPoint(0, 3, 0), "")
                visor.BtnPolilinea.PerformClick()
                medidas.Add(visor.Medicion)
            Next
            visor.Close()
        End Using
        Assert.Equal({11.0, 12.0}, medidas)
    End Sub

    <Fact> Public Sub Renglones_soltados_bajo_el_ultimo_se_quedan_donde_estaban()
        Correr("HojaTests.SoltarBajoElUltimo")
    End Sub

    ''' <summary>
    ''' Two rows of the sheet dropped on the empty space under the last one, both selected and then the first alone: no row
    ''' is under the drop, so they stay where they were.
    ''' </summary>
    Public Sub SoltarBajoElUltimo()
        Dim inicio As String = CarpetaDeInicio()
        Plantilla(inicio, "Presupuesto.ens", ControlDe("HP", 1, 0, 10, 10, "1", 300, 760))
        Dim renglones As New List(Of String)
        Using f As Principal = Abrir()
            Utilizar(f, "Presupuesto", Sub(v)
                                           Dim r As ReplicaToolBar = CType(v, ReplicaToolBar)
                                           r.btnInsertarMismoNivelHP.PerformClick()
                                           Renglon(arbolHP.FocusedNode, "C1", "Excavación", 3, 12.5)
                                           r.btnInsertarMismoNivelHP.PerformClick()
                                           Renglon(arbolHP.FocusedNode, "C2", "Plantilla", 2, 10)
                                           Esperar()
                                           arbolHP.Selection.Clear()
                                           For Each n As TreeListNode In arbolHP.Nodes : arbolHP.Selection.Add(n) : Next
                                           Dim abajo As Drawing.Point = arbolHP.PointToScreen(New Drawing.Point(60, arbolHP.Height - 20))
                                           Assert.Null(arbolHP.GetHitInfo(arbolHP.PointToClient(abajo)).Node)
                                           For Each arrastrado As Object In {arbolHP.Selection, arbolHP.Nodes(0)}
                                               Dim e As New DragEventArgs(New DataObject(arrastrado), 0, abajo.X, abajo.Y, DragDropEffects.Copy, DragDropEffects.Copy)
                                               GetType(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(arbolHP, {e})
                                               renglones.Add(String.Join("|", arbolHP.Nodes.Cast(Of TreeListNode)().Select(Function(n) n.Item("Nombre") & "")))
                                           Next
                                           v.Close()
                                       End Sub)
            f.Close()
        End Using
        Assert.Equal({"C1|C2", "C1|C2"}, renglones)
    End Sub

End Class
