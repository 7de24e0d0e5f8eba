Imports System.Data.SqlServerCe
Imports System.IO
Imports System.Windows.Forms
Imports FoxPro
Imports Xunit
Imports SynoTro.Tests.Escenarios

' Using a template: Utilizar opens its window (ReplicaToolBar), the user fills it in and generates; the summary
' (ResumenMatriz) sends the concept to OPUS, to EBook or to the Planet host, prints and exports it. Each job runs through
' the program's own classes in a scenario process of its own (Escenarios), on an OPUS obra and a template made for it
' (Uso): the obra CASA with its resources, and the template "Muro" whose lists, tree, checks, options and multiple
' selection bring those resources in with formulas of its quantities.
Public Class UsoTests

    <Fact>
    Public Sub Generar_calcula_las_cantidades_de_lo_elegido()
        Correr("UsoTests.GenerarCalculaLasCantidades")
    End Sub

    <Fact>
    Public Sub Enviar_a_OPUS_escribe_el_concepto_en_las_tablas_OG()
        Correr("UsoTests.EnviarAOpus")
    End Sub

    <Fact>
    Public Sub Un_item_de_proyecto_escribe_sus_tablas_OG_en_su_carpeta()
        Correr("UsoTests.EnviarAUnItemDeProyecto")
    End Sub

    <Fact>
    Public Sub Enviar_a_EBook_escribe_el_concepto_en_su_catalogo()
        Correr("UsoTests.EnviarAEBook")
    End Sub

    <Fact>
    Public Sub Planet_recibe_el_DataSet_del_concepto()
        Correr("UsoTests.EnviarAPlanet")
    End Sub

    <Fact>
    Public Sub El_resumen_se_previsualiza_imprime_y_exporta()
        Correr("UsoTests.PrevisualizarImprimirYExportar", 150)
    End Sub

    <Fact>
    Public Sub El_sobrecosto_del_resumen_da_el_precio_de_venta_impreso()
        Correr("UsoTests.SobrecostoDelResumen")
    End Sub

    <Fact>
    Public Sub Los_porcentajes_de_la_plantilla_en_uso_se_guardan()
        Correr("UsoTests.PorcentajesEnUso")
    End Sub

    <Fact>
    Public Sub Un_valor_fuera_de_sus_topes_se_avisa_una_vez_y_vuelve_a_su_casilla()
        Correr("UsoTests.ValoresTope")
    End Sub

    <Fact>
    Public Sub Numeros_generadores_llevan_valores_y_claves_a_la_hoja()
        Correr("UsoTests.NumerosGeneradores")
    End Sub

    <Fact>
    Public Sub La_seleccion_multiple_cerrada_atiende_cada_clic_una_vez()
        Correr("UsoTests.ClicsEnLaSeleccionMultiple")
    End Sub

    <Fact>
    Public Sub Los_ultimos_valores_y_los_guardados_vuelven_al_formulario()
        Correr("UsoTests.ValoresDelFormulario")
    End Sub

    <Fact>
    Public Sub Siguiente_y_Anterior_recorren_las_paginas_y_se_abren_la_pagina_y_el_relato()
        Correr("UsoTests.NavegacionPaginaYRelato")
    End Sub

    <Fact>
    Public Sub Una_matriz_subsidiaria_entra_al_resumen_y_a_OPUS()
        Correr("UsoTests.MatrizSubsidiaria", 150)
    End Sub

    <Fact>
    Public Sub A_una_obra_sin_los_recursos_van_tambien_sus_registros_P_F_y_J()
        Correr("UsoTests.EnviarAOtraObra")
    End Sub

    <Fact>
    Public Sub A_otra_obra_van_la_foto_y_la_clave_del_proveedor_del_recurso_y_el_campo_de_rendimiento_del_componente()
        Correr("UsoTests.FotoYCampoDeRendimiento")
    End Sub

    <Fact>
    Public Sub El_escritor_OG_guarda_registros_con_el_tipo_de_cada_campo()
        Correr("UsoTests.EscritorOG")
    End Sub

    <Fact>
    Public Sub Las_formulas_se_evaluan_con_los_valores_del_formulario()
        Correr("UsoTests.Formulas")
    End Sub

#Region "Scenarios"

    ''' <summary>
    ''' The form filled in: sizes typed on the first page, a list item and the mortar check; on the second page the
    ''' labour list, a node of the tree, an option and all the items of the multiple selection (its menu). Generar shows
    ''' the summary with the quantities of the chosen resources as their formulas give them, and only those.
    ''' </summary>
    Public Sub GenerarCalculaLasCantidades()
        Dim plantilla As String = Uso.Preparar()
        Dim cantidades As New Dictionary(Of String, Double)
        Dim precioHerramienta As Double
        Dim imagenes As String = ""
        Using f As Principal = Abrir()
            Responder(Uso.EnLaPlantilla(Sub(r)
                                            Uso.Llenar(r, 10, 2.5, 1, True)
                                            Uso.Elegir(r, "6", "2")
                                            CType(Uso.Buscar(r, "8"), RadioButton).Checked = True
                                            ' Every extra, through the list's menu (Seleccionar todo).
                                            r.ComboBox_MouseDown(Uso.Buscar(r, "9"), New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
                                            r.SeleccionarTodo.PerformClick()
                                            Dim foto As PictureBox = CType(Uso.Buscar(r, "14"), PictureBox)
                                            imagenes = foto.AccessibleDescription & " " & (foto.Image IsNot Nothing)
                                            Responder(Sub(s)
                                                          cantidades = Uso.Cantidades(CType(s, ResumenMatriz))
                                                          precioHerramienta = Uso.Precio(CType(s, ResumenMatriz), "HERRAMIENTA")
                                                          imagenes &= " " & CType(s, ResumenMatriz).picPrincipal.AccessibleDescription
                                                          s.Close()
                                                      End Sub)
                                            r.btnGenerar.PerformClick()
                                            r.Close()
                                        End Sub))
            f.UsarMatriz(plantilla)
            f.Close()
        End Using
        Assert.Equal(New Dictionary(Of String, Double) From {
            {"LADRILLO", 1500}, {"MORTERO", 0.5}, {"OFICIAL", 2.5}, {"REVOLVEDORA", 1.25}, {"HERRAMIENTA", 0.03},
            {"PINTURA", 12.5}, {"ANDAMIO", 2}, {"PEON", 0.5}}, cantidades)
        ' A percentage of the labour ("(%)mo") is priced at the labour's total: 2.5 OFICIAL × 450 + 0.5 PEON × 350.
        Assert.Equal(1300.0, precioHerramienta)
        ' The template's picture, shown in its window and in the summary.
        Assert.Equal("muro.png True muro.png", imagenes)
    End Sub

    ''' <summary>
    ''' Started by OPUS for the obra CASA with the concept's key and description given (GenDesc.txt, option 2): the
    ''' concept is OPUS's own: its analysis goes to the OG tables beside the program under that key, and no P record;
    ''' the resources the obra has are not repeated (A_una_obra_sin_los_recursos: the others are).
    ''' </summary>
    Public Sub EnviarAOpus()
        Dim plantilla As String = Uso.Preparar()
        Using f As Principal = Abrir()
            Uso.ComoLoIniciaOpus("MURO-01", "Muro de block de 10 m con aplanado", "2")
            Responder(Uso.EnLaPlantilla(Sub(r)
                                            Uso.Llenar(r, 10, 2.5, 0, True)
                                            Responder(Sub(s)
                                                          CType(s, ResumenMatriz).btnOPUS.PerformClick()
                                                      End Sub)
                                            r.btnGenerar.PerformClick()
                                        End Sub))
            f.UsarMatriz(plantilla)
            f.Close()
        End Using
        File.Delete(IO.Path.Combine(Application.StartupPath, "GenDesc.txt"))
        Assert.Equal(0, Uso.Fox(Application.StartupPath, "SELECT * FROM OGP").Rows.Count)
        Dim f2 As DataTable = Uso.Fox(Application.StartupPath, "SELECT * FROM OGF ORDER BY clavenum")
        Assert.Equal({"MURO-01 BLOCK15 312.5", "MURO-01 MORTERO 0.5", "MURO-01 OFICIAL 2.5", "MURO-01 REVOLVEDORA 1.25", "MURO-01 HERRAMIENTA 0.03", "MURO-01 ARENA 0.75"},
                     f2.Rows.Cast(Of DataRow).Select(Function(x) CStr(x("nombre")).Trim() & " " & CStr(x("componente")).Trim() & " " & CDec(x("cantidad")).ToString("0.####", Globalization.CultureInfo.InvariantCulture)))
    End Sub

    ''' <summary>
    ''' Opened as an item of a project from the program's own start (the project's window names the item's folder as
    ''' its obra, OG), the summary's Enviar writes the concept, as SYNOTRO, and its analysis into that folder, where
    ''' the project reads its items from.
    ''' </summary>
    Public Sub EnviarAUnItemDeProyecto()
        Dim plantilla As String = Uso.Preparar()
        Dim item As String = IO.Path.Combine(IO.Path.GetDirectoryName(plantilla.Replace("\", "/")), "Casa.pry", "10")
        Directory.CreateDirectory(item)
        Using f As Principal = Abrir()
            Proyecto = True
            ObraProy = "OG"
            PathObraProy = item.Replace("/", "\")
            PathProyINI = PathObraProy & "\Genio.ini"
            Responder(Uso.GenerarYEnviar("MURO-01"))
            f.UsarMatriz(plantilla)
            f.Close()
        End Using
        Assert.Contains("SYNOTRO", Uso.Fox(item, "SELECT * FROM OGP").Rows.Cast(Of DataRow).Select(Function(x) CStr(x("nombre")).Trim()))
        Assert.Equal(6, Uso.Fox(item, "SELECT * FROM OGF WHERE nombre = 'SYNOTRO'").Rows.Count)
    End Sub

    ''' <summary>
    ''' Started by EBook: the summary's Enviar a EBook puts the concept (price, unit, description) and its resources
    ''' into the EBook catalogue.
    ''' </summary>
    Public Sub EnviarAEBook()
        Dim plantilla As String = Uso.Preparar()
        Dim catalogo As String = IO.Path.Combine(Application.StartupPath, "EBook.sdf")
        If File.Exists(catalogo) Then File.Delete(catalogo)
        Using f As Principal = Abrir()
            eBook = True
            Responder(Uso.EnLaPlantilla(Sub(r)
                                            Uso.Llenar(r, 4, 2, 1, False)
                                            Responder(Sub(s)
                                                          Dim resumen As ResumenMatriz = CType(s, ResumenMatriz)
                                                          resumen.txtClave.Text = "MURO-LAD"
                                                          resumen.btnEnviarEBook.PerformClick()
                                                      End Sub)
                                            r.btnGenerar.PerformClick()
                                        End Sub))
            f.UsarMatriz(plantilla)
            f.Close()
        End Using
        Dim p As DataTable = Uso.Ce(catalogo, "SELECT * FROM EBOOKP")
        Assert.Equal("MURO-LAD", CStr(p.Rows(0)("NOMBRE")))
        Assert.Equal(1496.8, CDbl(p.Rows(0)("PRECIO")), 6)
        Assert.Equal("Muro de ladrillo de 4 m", CStr(p.Rows(0)("DESCRIPCIO")))
        Dim f2 As DataTable = Uso.Ce(catalogo, "SELECT * FROM EBOOKF ORDER BY CLAVENUM")
        Assert.Equal({"LADRILLO 480 2.1", "OFICIAL 0.8 450", "REVOLVEDORA 0.4 85", "HERRAMIENTA 0.03 360", "ARENA 0.24 350"},
                     f2.Rows.Cast(Of DataRow).Select(Function(x) x("COMPONENTE") & " " & CDbl(x("CANTIDAD")).ToString(Globalization.CultureInfo.InvariantCulture) & " " & CDbl(x("COSTO")).ToString(Globalization.CultureInfo.InvariantCulture)))
    End Sub

    ''' <summary>
    ''' The Planet host's call: New Principal(True).AbreMatrizPlanet opens the template; its summary's Enviar a Planet
    ''' returns the concept as a DataSet (the concept and its resources in TablaP, its analysis in TablaF, a machine's
    ''' costs in TablaJ) with the key given.
    ''' </summary>
    Public Sub EnviarAPlanet()
        Dim plantilla As String = Uso.Preparar()
        Responder(Uso.EnLaPlantilla(Sub(r)
                                        Uso.Llenar(r, 5, 3, 0, False)
                                        Responder(Sub(s)
                                                      Responder(Contestar(DialogResult.Yes))
                                                      CType(s, ResumenMatriz).btnEnviarPlanet.PerformClick()
                                                  End Sub)
                                        r.btnGenerar.PerformClick()
                                    End Sub))
        Dim clave As String = "MURO-P"
        Dim ds As DataSet = New Principal(True).AbreMatrizPlanet(plantilla, clave)
        Assert.Equal("MURO-P", clave)
        Assert.Equal({"MURO-P", "BLOCK15", "OFICIAL", "REVOLVEDORA", "HERRAMIENTA", "ARENA"}, ds.Tables("TablaP").Rows.Cast(Of DataRow).Select(Function(x) CStr(x("Nombre")).Trim()))
        Assert.Equal({"BLOCK15 187.5", "OFICIAL 1.5", "REVOLVEDORA 0.75", "HERRAMIENTA 0.03", "ARENA 0.45"},
                     ds.Tables("TablaF").Rows.Cast(Of DataRow).Select(Function(x) CStr(x("Componente")).Trim() & " " & CDbl(x("Cantidad")).ToString(Globalization.CultureInfo.InvariantCulture)))
        Assert.Equal({"REVOLVEDORA"}, ds.Tables("TablaJ").Rows.Cast(Of DataRow).Select(Function(x) CStr(x("Nombre")).Trim()))
    End Sub

    ''' <summary>
    ''' The summary's preview shows the document; Imprimir prints it on the printer chosen (the PDF printer); each export writes its file with the
    ''' concept's key and resources (Excel, Word, HTML, PDF; text through the grid).
    ''' </summary>
    Public Sub PrevisualizarImprimirYExportar()
        Dim plantilla As String = Uso.Preparar()
        Dim carpeta As String = IO.Path.Combine(IO.Path.GetTempPath(), "SynoTro.Pruebas", Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(carpeta)
        Dim vista As Boolean, impresora As Boolean
        Using f As Principal = Abrir()
            Responder(Uso.EnLaPlantilla(Sub(r)
                                            Uso.Llenar(r, 10, 2.5, 0, False)
                                            Responder(Sub(s)
                                                          Dim resumen As ResumenMatriz = CType(s, ResumenMatriz)
                                                          resumen.txtClave.Text = "MURO-01"
                                                          resumen.btnVistaPrevia.PerformClick()
                                                          Dim previa As PrintPreviewDialog = Application.OpenForms.OfType(Of PrintPreviewDialog)().FirstOrDefault()
                                                          vista = previa IsNot Nothing AndAlso previa.Visible
                                                          previa?.Close()
                                                          Responder(Sub(d)
                                                                        impresora = True
                                                                        d.DialogResult = DialogResult.OK
                                                                    End Sub)
                                                          resumen.btnImprimir.PerformClick()
                                                          For Each formato As Object() In {({resumen.btnExcel, "xls"}), ({resumen.btnWord, "rtf"}), ({resumen.btnHTML, "htm"}), ({resumen.btnPDF, "pdf"}), ({resumen.btnTXT, "txt"})}
                                                              Responder(ElegirArchivo(IO.Path.Combine(carpeta, "Matriz." & formato(1))))
                                                              Responder(Contestar(DialogResult.No))
                                                              CType(formato(0), DevExpress.XtraBars.BarItem).PerformClick()
                                                          Next
                                                          s.Close()
                                                      End Sub)
                                            r.btnGenerar.PerformClick()
                                            r.Close()
                                        End Sub))
            f.UsarMatriz(plantilla)
            f.Close()
        End Using
        Assert.True(vista, "la vista previa")
        Assert.True(impresora, "el diálogo de impresión")
        For Each ext As String In {"xls", "rtf", "htm", "pdf", "txt"}
            Dim archivo As String = IO.Path.Combine(carpeta, "Matriz." & ext)
            Assert.True(IO.File.Exists(archivo), archivo)
        Next
        For Each ext As String In {"rtf", "htm", "txt"}
            Assert.Contains("BLOCK15", IO.File.ReadAllText(IO.Path.Combine(carpeta, "Matriz." & ext)))
        Next
    End Sub

    ''' <summary>
    ''' Sobrecosto in the summary: the surcharges typed in Porcentajes (Genio.ptj) are printed, with "Incluir sobrecosto"
    ''' down, after the direct cost, each on the cost before it, ending with the sale price.
    ''' </summary>
    Public Sub SobrecostoDelResumen()
        Dim plantilla As String = Uso.Preparar()
        Dim html As String = IO.Path.Combine(IO.Path.GetTempPath(), "SynoTro.Pruebas", Guid.NewGuid().ToString("N") & ".htm")
        Using f As Principal = Abrir()
            Responder(Uso.EnLaPlantilla(Sub(r)
                                            Uso.Llenar(r, 10, 2.5, 0, False)
                                            Responder(Sub(s)
                                                          Dim resumen As ResumenMatriz = CType(s, ResumenMatriz)
                                                          resumen.txtClave.Text = "MURO-01"
                                                          Responder(Sub(p)
                                                                        Dim porcentajes As Porcentajes = CType(p, Porcentajes)
                                                                        ' Each line typed in the grid's new row; Enter goes down to the next new row.
                                                                        Dim celdas As DataGridView = porcentajes.GridControl1.Controls.OfType(Of DataGridView)().First()
                                                                        For Each linea As String() In {({"Indirectos", "10"}), ({"Utilidad", "5"}), Nothing}
                                                                            celdas.CurrentCell = celdas(0, celdas.RowCount - 1)
                                                                            Application.DoEvents()
                                                                            If linea Is Nothing Then Exit For
                                                                            porcentajes.GridViewPorcentajes.SetRowCellValue(porcentajes.GridViewPorcentajes.RowCount - 1, "ColLeyenda", linea(0))
                                                                            porcentajes.GridViewPorcentajes.SetRowCellValue(porcentajes.GridViewPorcentajes.RowCount - 1, "ColPtj", linea(1))
                                                                        Next
                                                                        Responder(Contestar(DialogResult.Yes))
                                                                        porcentajes.BtnAceptar.PerformClick()
                                                                    End Sub)
                                                          resumen.btnSobrecosto.PerformClick()
                                                          resumen.btnIncluirSobrecosto.Down = True
                                                          Responder(ElegirArchivo(html))
                                                          Responder(Contestar(DialogResult.No))
                                                          resumen.btnHTML.PerformClick()
                                                          s.Close()
                                                      End Sub)
                                            r.btnGenerar.PerformClick()
                                            r.Close()
                                        End Sub))
            f.UsarMatriz(plantilla)
            f.Close()
        End Using
        Dim texto As String = IO.File.ReadAllText(html)
        IO.File.Delete(IO.Path.Combine(Application.StartupPath, "Genio.ptj"))
        ' Direct cost 4183.75: Indirectos 10% = 418.38, Utilidad 5% of 4602.13 = 230.11, sale price 4832.23.
        Assert.Contains("Indirectos:", texto)
        Assert.Contains("418.38", texto)
        Assert.Contains("230.11", texto)
        Assert.Contains("Precio de venta:", texto)
        Assert.Contains("4,832.23", texto)
    End Sub

    ''' <summary>
    ''' Alto limited to 0.08-0.3 (Valores Tope): leaving it with 2.5 for Largo says "Valor Incorrecto" once and puts the
    ''' focus back in Alto; within its limits the focus goes on.
    ''' </summary>
    Public Sub ValoresTope()
        Dim plantilla As String = Uso.Preparar()
        Dim cn As SqlCeConnection
        SqlConexionNueva(IO.Path.Combine(plantilla.Replace("\", "/"), sqlFileName), cn, True)
        Call New SqlCeCommand("UPDATE GenioCTL SET Minimo = 0.08, Maximo = 0.3 WHERE Name = 2", cn).ExecuteNonQuery()
        SqlCerrarConexion(cn)
        Dim avisos As Integer
        Dim foco As String = ""
        Using f As Principal = Abrir()
            Responder(Uso.EnLaPlantilla(Sub(r)
                                            Dim largo As Control = Uso.Buscar(r, "1"), alto As Control = Uso.Buscar(r, "2")
                                            alto.Select()
                                            alto.Text = "2.5"
                                            Responder(Sub(m)
                                                          avisos += 1
                                                          m.DialogResult = DialogResult.OK
                                                      End Sub)
                                            largo.Select()
                                            Esperar(1000)
                                            foco = If(r.ActiveControl Is alto, "Alto", "")
                                            alto.Text = "0.15"
                                            largo.Select()
                                            Esperar(500)
                                            foco &= If(r.ActiveControl Is largo, " Largo", "")
                                            r.Close()
                                        End Sub))
            f.UsarMatriz(plantilla)
            f.Close()
        End Using
        Assert.Equal(1, avisos)
        Assert.Equal("Alto Largo", foco)
    End Sub

    ''' <summary>Porcentajes from the template's window (BtnPtj) keeps the lines typed in Genio.ptj.</summary>
    Public Sub PorcentajesEnUso()
        Dim plantilla As String = Uso.Preparar()
        Using f As Principal = Abrir()
            Responder(Uso.EnLaPlantilla(Sub(r)
                                            Responder(Sub(p)
                                                          Dim porcentajes As Porcentajes = CType(p, Porcentajes)
                                                          ' The line typed in the grid's new row; Enter goes down to the next new row.
                                                          Dim celdas As DataGridView = porcentajes.GridControl1.Controls.OfType(Of DataGridView)().First()
                                                          celdas.CurrentCell = celdas(0, celdas.RowCount - 1)
                                                          Application.DoEvents()
                                                          porcentajes.GridViewPorcentajes.SetRowCellValue(0, "ColLeyenda", "Financiamiento")
                                                          porcentajes.GridViewPorcentajes.SetRowCellValue(0, "ColPtj", "3")
                                                          celdas.CurrentCell = celdas(0, celdas.RowCount - 1)
                                                          Application.DoEvents()
                                                          Responder(Contestar(DialogResult.Yes))
                                                          porcentajes.BtnAceptar.PerformClick()
                                                      End Sub)
                                            r.BtnPtj.PerformClick()
                                            r.Close()
                                        End Sub))
            f.UsarMatriz(plantilla)
            f.Close()
        End Using
        Dim ptj As String = IO.Path.Combine(Application.StartupPath, "Genio.ptj")
        Dim lineas As String() = IO.File.ReadAllLines(ptj)
        IO.File.Delete(ptj)
        Assert.Equal({"Financiamiento\3\\Sumatoria"}, lineas)
    End Sub

    ''' <summary>
    ''' A template with its workbook: Números generadores writes each quantity to its cell (SalidaXLS) and the keys of the
    ''' chosen item's resources to theirs (Formula1); Ver hoja de cálculo shows the workbook.
    ''' </summary>
    Public Sub NumerosGeneradores()
        Dim plantilla As String = Uso.Preparar(conHoja:=True)
        Dim largo, clave As Object
        Dim visible As Boolean
        Using f As Principal = Abrir()
            Responder(Uso.EnLaPlantilla(Sub(r)
                                            Uso.Llenar(r, 10, 2.5, 0, False)
                                            r.BtnNumGen.PerformClick()
                                            largo = utilsXls.GetCellValue("Hoja1", "B2")
                                            clave = utilsXls.GetCellValue("Hoja1", "C2")
                                            r.BtnExcelAsociado.PerformClick()
                                            visible = Uso.HojaVisible()
                                            r.Close()
                                        End Sub))
            f.UsarMatriz(plantilla)
            f.Close()
        End Using
        Assert.Equal("10", CStr(largo))
        Assert.Equal("BLOCK15", CStr(clave))
        Assert.True(visible, "la hoja de cálculo a la vista")
    End Sub

    ''' <summary>
    ''' The multiple selection's list shown and closed by a click elsewhere (the mortar check), then its combo clicked again
    ''' and again: the combo keeps the one handler of its clicks that it got when the list closed, and each click runs it once.
    ''' </summary>
    Public Sub ClicsEnLaSeleccionMultiple()
        Dim plantilla As String = Uso.Preparar()
        Dim manejadores As New List(Of Integer)
        Using f As Principal = Abrir()
            Responder(Uso.EnLaPlantilla(Sub(r)
                                            Dim extras As ComboBox = CType(Uso.Buscar(r, "9"), ComboBox)
                                            r.ComboBox_DropDown(extras, EventArgs.Empty)
                                            Dim clic As Reflection.MethodInfo = GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                            clic.Invoke(Uso.Buscar(r, "4"), New Object() {EventArgs.Empty})
                                            manejadores.Add(Uso.ClicsAtendidos(extras))
                                            For i As Integer = 1 To 6
                                                clic.Invoke(extras, New Object() {EventArgs.Empty})
                                            Next
                                            manejadores.Add(Uso.ClicsAtendidos(extras))
                                            r.Close()
                                        End Sub))
            f.UsarMatriz(plantilla)
            f.Close()
        End Using
        Assert.Equal({1, 1}, manejadores)
    End Sub

    ''' <summary>
    ''' The values generated last come back when the template is used again; Guardar valores keeps the form's values as
    ''' its defaults and Leer valores brings them back after they were changed.
    ''' </summary>
    Public Sub ValoresDelFormulario()
        Dim plantilla As String = Uso.Preparar()
        Dim vueltos, leidos As String
        Using f As Principal = Abrir()
            Responder(Uso.EnLaPlantilla(Sub(r)
                                            Uso.Llenar(r, 7, 3, 1, True)
                                            Uso.Elegir(r, "6", "2")
                                            Responder(Sub(s) s.Close())
                                            r.btnGenerar.PerformClick()
                                            r.Close()
                                        End Sub))
            f.UsarMatriz(plantilla)
            Responder(Uso.EnLaPlantilla(Sub(r)
                                            vueltos = Uso.Valores(r)
                                            Uso.Llenar(r, 4, 2, 0, False)
                                            Responder(Contestar(DialogResult.Yes))
                                            r.GuardarValores.PerformClick()
                                            Uso.Llenar(r, 9, 9, 1, True)
                                            Responder(Contestar(DialogResult.Yes))
                                            r.LeerValores.PerformClick()
                                            leidos = Uso.Valores(r)
                                            r.Close()
                                        End Sub))
            f.UsarMatriz(plantilla)
            f.Close()
        End Using
        Assert.Equal("7 3 1 True 2", vueltos)
        Assert.Equal("4 2 0 False 2", leidos)
    End Sub

    ''' <summary>
    ''' The template's pages: Siguiente goes to the next (and is disabled on the last), Anterior back. Ver página hands
    ''' the template's information page, and the relato its sound file, to the desktop's opener.
    ''' </summary>
    Public Sub NavegacionPaginaYRelato()
        Dim plantilla As String = Uso.Preparar()
        Dim abiertos As String = Uso.AbridorDeEscritorio()
        Dim paginas As New List(Of String)
        Using f As Principal = Abrir()
            Responder(Uso.EnLaPlantilla(Sub(r)
                                            Dim hojas As TabControl = CType(Uso.Buscar(r, "10"), TabControl)
                                            r.BtnSiguiente.PerformClick()
                                            paginas.Add(hojas.SelectedTab.Text & " " & r.BtnSiguiente.Enabled & " " & r.BtnAnterior.Enabled)
                                            r.BtnAnterior.PerformClick()
                                            paginas.Add(hojas.SelectedTab.Text & " " & r.BtnSiguiente.Enabled & " " & r.BtnAnterior.Enabled)
                                            r.btnVerPagina.PerformClick()
                                            Uso.Esperando(abiertos, 1)
                                            r.btnSonido.PerformClick()
                                            Uso.Esperando(abiertos, 2)
                                            r.Close()
                                        End Sub))
            f.UsarMatriz(plantilla)
            f.Close()
        End Using
        Assert.Equal({"Acabado False True", "Muro True False"}, paginas)
        Dim lineas As String() = IO.File.ReadAllLines(abiertos)
        Assert.Equal("http://localhost/muro.html", lineas(0))
        Assert.Equal(IO.Path.Combine(plantilla.Replace("\", "/"), "relato.wav"), lineas(1).Replace("\", "/"))
    End Sub

    ''' <summary>
    ''' The subsidiary's button opens its template; generated, its price (and description) go back to the parent, whose
    ''' summary shows it as a row of its own (a "Matriz", its quantity by the button's formula); sent to OPUS (once a key
    ''' the obra holds is refused), the subsidiary goes with its own analysis.
    ''' </summary>
    Public Sub MatrizSubsidiaria()
        Dim plantilla As String = Uso.Preparar()
        Dim fila As String = ""
        Dim aviso As String = ""
        Using f As Principal = Abrir()
            Uso.ComoLoIniciaOpus("MURO-01", "Muro")
            Responder(Uso.EnLaPlantilla(Sub(r)
                                            Uso.Llenar(r, 10, 2.5, 0, False)
                                            Responder(Uso.EnLaPlantilla(Sub(sub1)
                                                                            Uso.Buscar(sub1, "1").Text = "0.6"
                                                                            sub1.btnGenerar.PerformClick()
                                                                        End Sub))
                                            CType(Uso.Buscar(r, "13"), Button).PerformClick()
                                            Responder(Sub(s)
                                                          Dim resumen As ResumenMatriz = CType(s, ResumenMatriz)
                                                          fila = Uso.Fila(resumen, "Cimiento")
                                                          ' A key the obra holds, typed in another case, is refused.
                                                          Responder(Sub(m)
                                                                        aviso = DisenoTests.TextoDelMensaje(m)
                                                                        m.DialogResult = DialogResult.OK
                                                                    End Sub)
                                                          resumen.txtClave.Text = "cemento"
                                                          resumen.btnOPUS.PerformClick()
                                                          resumen.txtClave.Text = "MURO-01"
                                                          resumen.btnOPUS.PerformClick()
                                                      End Sub)
                                            r.btnGenerar.PerformClick()
                                        End Sub))
            f.UsarMatriz(plantilla)
            f.Close()
        End Using
        File.Delete(IO.Path.Combine(Application.StartupPath, "GenDesc.txt"))
        Assert.Equal("Ya existe la clave en la obra", aviso)
        ' Cimiento of 0.6 m: 0.21 ton of cement (672) and 0.3 m3 of sand (105) per metre, 10 m.
        Assert.Equal("3 Cimiento de 0.6 m M 777 10", fila)
        Dim p As DataTable = Uso.Fox(Application.StartupPath, "SELECT * FROM OGP")
        Assert.Equal({"CIMIENTO", "MURO-01"}, p.Rows.Cast(Of DataRow).Select(Function(x) CStr(x("nombre")).Trim().ToUpper()).OrderBy(Function(x) x))
        Dim f2 As DataTable = Uso.Fox(Application.StartupPath, "SELECT * FROM OGF")
        Assert.Contains("MURO-01 CIMIENTO 32", f2.Rows.Cast(Of DataRow).Select(Function(x) CStr(x("nombre")).Trim() & " " & CStr(x("componente")).Trim().ToUpper() & " " & CStr(x("prefcomp"))))
        Assert.Contains("CIMIENTO CEMENTO 0.21", f2.Rows.Cast(Of DataRow).Select(Function(x) CStr(x("nombre")).Trim().ToUpper() & " " & CStr(x("componente")).Trim() & " " & CDec(x("cantidad")).ToString("0.####", Globalization.CultureInfo.InvariantCulture)))
    End Sub

    ''' <summary>
    ''' Started by OPUS for an obra that lacks the template's resources (NUEVA): the OG tables get, besides the concept,
    ''' each resource used (its P record as the obra CASA has it), an auxiliary's composition (F) with its components,
    ''' and a machine's costs (J).
    ''' </summary>
    Public Sub EnviarAOtraObra()
        ' The program's dates go through text in the Mexican form (day/month/year), as on the Windows it was made for.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-MX")
        Dim plantilla As String = Uso.Preparar()
        Dim nueva As String = Uso.ObraVacia("NUEVA")
        Using f As Principal = Abrir()
            Uso.ComoLoIniciaOpus("MURO-02", "Muro")
            Recibido_Obra = "NUEVA"
            Recibido_Directorio = nueva.Replace("/", "\")
            Responder(Uso.GenerarYEnviar("MURO-02"))
            f.UsarMatriz(plantilla)
            f.Close()
        End Using
        File.Delete(IO.Path.Combine(Application.StartupPath, "GenDesc.txt"))
        Dim p As DataTable = Uso.Fox(Application.StartupPath, "SELECT * FROM OGP ORDER BY nombre")
        Assert.Equal({"ARENA 1 M3", "BLOCK15 1 PZA", "CEMENTO 1 TON", "HERRAMIENTA 4 (%)mo", "MORTERO 16 M3", "MURO-02 32 M2", "OFICIAL 2 JOR", "REVOLVEDORA 8 HR"},
                     p.Rows.Cast(Of DataRow).Select(Function(x) CStr(x("nombre")).Trim() & " " & CStr(x("prefijo")) & " " & CStr(x("unidad")).Trim()))
        Dim block As DataRow = p.Select("nombre = 'BLOCK15'")(0)
        Assert.Equal(8.5D, CDec(block("precio")))
        Assert.Equal(New Date(2020, 3, 5), CDate(block("fecha")))
        Assert.Equal("Block de concreto 15x20x40", CStr(block("descripcio")))
        Dim f2 As DataTable = Uso.Fox(Application.StartupPath, "SELECT * FROM OGF WHERE nombre = 'MORTERO'")
        Assert.Equal({"CEMENTO 0.3", "ARENA 1"}, f2.Rows.Cast(Of DataRow).Select(Function(x) CStr(x("componente")).Trim() & " " & CDec(x("cantidad")).ToString("0.####", Globalization.CultureInfo.InvariantCulture)))
        Dim j As DataTable = Uso.Fox(Application.StartupPath, "SELECT * FROM OGJ")
        Assert.Equal({"REVOLVEDORA 85 25000"}, j.Rows.Cast(Of DataRow).Select(Function(x) CStr(x("nombre")).Trim() & " " & CDec(x("renta_hora")).ToString("0.##", Globalization.CultureInfo.InvariantCulture) & " " & CDec(x("costo_base")).ToString("0.##", Globalization.CultureInfo.InvariantCulture)))
    End Sub

    ''' <summary>
    ''' As A_una_obra_sin_los_recursos, with a photo and a provider's key named in a resource (ARCHIFOTO and CLV_PROVEE of P)
    ''' and the yield field of a component (CAMPOREND of F): all go with their records, as they are.
    ''' </summary>
    Public Sub FotoYCampoDeRendimiento()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-MX")
        Dim plantilla As String = Uso.Preparar()
        Dim cn As SqlCeConnection
        SqlConexionNueva(IO.Path.Combine(plantilla.Replace("\", "/"), sqlFileName), cn, True)
        Call New SqlCeCommand("UPDATE GenioP SET Archifoto = 'block15.jpg', Clv_Provee = 'PROV-7' WHERE Nombre = 'BLOCK15'", cn).ExecuteNonQuery()
        Call New SqlCeCommand("UPDATE GenioF SET CampoRend = 'RENDTO' WHERE Componente = 'ARENA'", cn).ExecuteNonQuery()
        SqlCerrarConexion(cn)
        Dim nueva As String = Uso.ObraVacia("NUEVA")
        Using f As Principal = Abrir()
            Uso.ComoLoIniciaOpus("MURO-02", "Muro")
            Recibido_Obra = "NUEVA"
            Recibido_Directorio = nueva.Replace("/", "\")
            Responder(Uso.GenerarYEnviar("MURO-02"))
            f.UsarMatriz(plantilla)
            f.Close()
        End Using
        File.Delete(IO.Path.Combine(Application.StartupPath, "GenDesc.txt"))
        Dim block As DataRow = Uso.Fox(Application.StartupPath, "SELECT * FROM OGP WHERE nombre = 'BLOCK15'").Rows(0)
        Assert.Equal("block15.jpg", CStr(block("archifoto")).Trim())
        Assert.Equal("PROV-7", CStr(block("clv_provee")).Trim())
        Assert.Equal("RENDTO", CStr(Uso.Fox(Application.StartupPath, "SELECT * FROM OGF WHERE nombre = 'MORTERO' AND componente = 'ARENA'").Rows(0)("camporend")).Trim())
    End Sub

    ''' <summary>
    ''' The writer that stands in for OG.dll: Crea opens an obra (its P, F and J made from the program's empty tables when
    ''' missing); a record begun with InsertEnTabla gets its fields (text, numbers, a date, a logical) and is written by
    ''' PostEnTabla; Existe1/Existe2 find it; ActualizaDatos runs the SQL it is given; Finaliza answers 0 once a field or a
    ''' command failed. EcoConvertidor's RegistraObra lists an obra.
    ''' </summary>
    Public Sub EscritorOG()
        Dim carpeta As String = IO.Path.Combine(IO.Path.GetTempPath(), "SynoTro.Pruebas", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(carpeta)
        Dim s As String = charSep
        Assert.Equal(1, Inicia((carpeta & s).ToCharArray, ("OGF" & s).ToCharArray, charSep))
        Assert.Equal(1, Crea((carpeta & s).ToCharArray, s.ToCharArray, charSep, ("PRU" & s).ToCharArray, 0))
        InsertEnTabla("P"c)
        For Each campo As String() In {({"Prefijo", "1"}), ({"Nombre", "CEMENTO"}), ({"unidad", "TON"}), ({"Precio", "3200.5"}),
                                       ({"fecha", New Date(2021, 7, 9).ToShortDateString}), ({"descripcio", "Cemento gris"}), ({"clv_provee", "PROV-7"})}
            AsignaEnTabla((campo(0) & s).ToCharArray, (campo(1) & s).ToCharArray, "P"c)
        Next
        PostEnTabla("P"c)
        InsertEnTabla("F"c)
        AsignaEnTabla(("nombre" & s).ToCharArray, ("MURO" & s).ToCharArray, "F"c)
        AsignaEnTabla(("componente" & s).ToCharArray, ("CEMENTO" & s).ToCharArray, "F"c)
        AsignaEnTabla(("cantidad" & s).ToCharArray, ("0.25" & s).ToCharArray, "F"c)
        AsignaEnTabla(("darendim" & s).ToCharArray, ("True" & s).ToCharArray, "F"c)
        PostEnTabla("F"c)
        Assert.Equal(1, Existe1(("Nombre" & s).ToCharArray, ("CEMENTO" & s).ToCharArray, ("PRUP.DBF" & s).ToCharArray))
        Assert.Equal(0, Existe1(("Nombre" & s).ToCharArray, ("ARENA" & s).ToCharArray, ("PRUP.DBF" & s).ToCharArray))
        Assert.Equal(1, Existe2(("Nombre" & s).ToCharArray, ("Componente" & s).ToCharArray, ("MURO" & s).ToCharArray, ("CEMENTO" & s).ToCharArray, ("PRUF.DBF" & s).ToCharArray))
        Assert.Equal(0, Existe2(("Nombre" & s).ToCharArray, ("Componente" & s).ToCharArray, ("MURO" & s).ToCharArray, ("ARENA" & s).ToCharArray, ("PRUF.DBF" & s).ToCharArray))
        ActualizaDatosWideString(("Insert into PRUF.DBF (pref,nombre,prefcomp,componente,cantidad) values ('32','MURO','1','ARENA','0.5')" & s).ToCharArray)
        Assert.Equal(1, Existe2(("Nombre" & s).ToCharArray, ("Componente" & s).ToCharArray, ("MURO" & s).ToCharArray, ("ARENA" & s).ToCharArray, ("PRUF.DBF" & s).ToCharArray))
        Destruye()
        Assert.Equal(1, Finaliza())

        Dim p As DataRow = Uso.Fox(carpeta, "SELECT * FROM PRUP").Rows(0)
        Assert.Equal("1 CEMENTO TON 3200.5 2021-07-09 Cemento gris PROV-7", p("prefijo") & " " & CStr(p("nombre")).Trim() & " " & CStr(p("unidad")).Trim() & " " &
                     CDec(p("precio")).ToString("0.##", Globalization.CultureInfo.InvariantCulture) & " " & CDate(p("fecha")).ToString("yyyy-MM-dd") & " " &
                     CStr(p("descripcio")) & " " & CStr(p("clv_provee")).Trim())
        Dim f As DataTable = Uso.Fox(carpeta, "SELECT * FROM PRUF")
        Assert.Equal({"CEMENTO 0.25 True", "ARENA 0.5 False"}, f.Rows.Cast(Of DataRow).Select(Function(x) CStr(x("componente")).Trim() & " " & CDec(x("cantidad")).ToString("0.##", Globalization.CultureInfo.InvariantCulture) & " " & CBool(x("darendim"))))

        ' A field the table lacks, or SQL that can't run, makes Finaliza answer 0.
        Inicia((carpeta & s).ToCharArray, ("OGF" & s).ToCharArray, charSep)
        Crea((carpeta & s).ToCharArray, s.ToCharArray, charSep, ("PRU" & s).ToCharArray, 0)
        InsertEnTabla("P"c)
        AsignaEnTabla(("NoExiste" & s).ToCharArray, ("1" & s).ToCharArray, "P"c)
        PostEnTabla("P"c)
        Destruye()
        Assert.Equal(0, Finaliza())
        Inicia((carpeta & s).ToCharArray, ("OGF" & s).ToCharArray, charSep)
        ActualizaDatos(("Insert into NOHAY.DBF (a) values ('1')" & s).ToCharArray)
        Assert.Equal(0, Finaliza())

        ' EcoConvertidor's RegistraObra: the obra goes into OPUS's catalogue of obras (cucb), once.
        Uso.Sql(carpeta, "CREATE TABLE cucb (NOMBRE C(60), DIRECTORIO C(254))")
        Assert.True(RegistraObra(carpeta, "PRU", "C:\Obras\PRU"))
        Assert.True(RegistraObra(carpeta, "PRU", "C:\Obras\PRU"))
        Assert.Equal({"PRU C:\Obras\PRU"}, Uso.Fox(carpeta, "SELECT * FROM cucb").Rows.Cast(Of DataRow).Select(Function(x) CStr(x("nombre")).Trim() & " " & CStr(x("directorio")).Trim()))
    End Sub

    ''' <summary>
    ''' A formula takes the form's values by name (quantities, checks, options), Excel's functions in Spanish or English,
    ''' and numbers with a decimal point.
    ''' </summary>
    Public Sub Formulas()
        Dim plantilla As String = Uso.Preparar()
        Dim resultados As New List(Of Double)
        Using f As Principal = Abrir()
            Responder(Uso.EnLaPlantilla(Sub(r)
                                            Uso.Llenar(r, 10, 2.5, 0, True)
                                            CType(Uso.Buscar(r, "8"), RadioButton).Checked = True
                                            For Each formula As String In {"Largo*Alto", "(Largo+Alto)*2+ConMortero", "REDONDEAR(Largo/3;2)", "ROUND(Alto*1.333;1)",
                                                                           "Largo*DosManos+UnaMano", "REDONDMAS(Largo/3;0)-0.5"}
                                                resultados.Add(r.Evaluar_Formula(formula))
                                            Next
                                            r.Close()
                                        End Sub))
            f.UsarMatriz(plantilla)
            f.Close()
        End Using
        Assert.Equal({25.0, 26.0, 3.33, 3.3, 10.0, 3.5}, resultados)
    End Sub

#End Region

    <Fact>
    Public Sub Generar_con_el_arbol_sin_nodo_elegido_muestra_el_resumen()
        Correr("UsoTests.GenerarConElArbolSinNodo")
    End Sub

    ''' <summary>
    ''' The finishes tree left with no node chosen: Generar shows the summary with the first page's resources, and none
    ''' of the tree's.
    ''' </summary>
    Public Sub GenerarConElArbolSinNodo()
        Dim plantilla As String = Uso.Preparar()
        Dim resumen As String = ""
        Using f As Principal = Abrir()
            Responder(Uso.EnLaPlantilla(Sub(r)
                                            Uso.Llenar(r, 10, 2.5, 1, False)
                                            CType(Uso.Buscar(r, "6"), Tree).TreeView1.SelectedNode = Nothing
                                            Responder(Sub(s)
                                                          If TypeOf s Is ResumenMatriz Then resumen = String.Join(" ", Uso.Cantidades(CType(s, ResumenMatriz)).Keys.OrderBy(Function(k) k)) Else resumen = s.Text
                                                          s.Close()
                                                      End Sub)
                                            r.btnGenerar.PerformClick()
                                            r.Close()
                                        End Sub))
            f.UsarMatriz(plantilla)
            f.Close()
        End Using
        Assert.Equal("HERRAMIENTA LADRILLO OFICIAL REVOLVEDORA", resumen)
    End Sub

End Class

''' <summary>
''' What using a template needs around it: the OPUS install beside the program (Escenarios.OpusDePrueba) with the obra
''' CASA registered in it (its P, F and J made from the program's empty obra tables, OGV; its C with the decimals), and
''' in the start folder the template "Muro.mat" made as the designer leaves one: its controls (GenioCTL), the resources
''' of its items with their formulas (Genio), the copies of those resources from the obra (GenioP/F/J), unprotected.
''' </summary>
Friend Module Uso

    Public Const Obra As String = "CASA"
    Public DirObra As String

    ''' <summary>Makes the start folder, the OPUS install, the obra and the template; returns the template's folder.</summary>
    Public Function Preparar(Optional ByVal conHoja As Boolean = False) As String
        Dim inicio As String = CarpetaDeInicio()
        Dim opus As String = IO.Path.Combine(IO.Path.GetDirectoryName(inicio.Replace("\", "/")), "OPUS")
        DirObra = IO.Path.Combine(opus, "Obras", Obra)
        HacerObra(opus)
        Dim muro As String = IO.Path.Combine(inicio.Replace("\", "/"), "Muro.mat")
        HacerSubsidiaria(IO.Path.Combine(muro, "Cimiento.mat"))
        Dim plantilla As String = HacerPlantilla(muro)
        If conHoja Then
            ' The workbook linked as the designer links one (its bytes kept in CONFIG): Largo's quantity goes to B2,
            ' the key of BLOCK15 to C2.
            Dim hoja As String = IO.Path.Combine(IO.Path.GetDirectoryName(inicio.Replace("\", "/")), "Muro.xls")
            IO.File.Copy(IO.Path.Combine(Application.StartupPath, "Eval.xls"), hoja)
            Call New UtilXls().InsertaXlsEnBD(hoja.Replace("/", "\"))
            Dim cn As SqlCeConnection
            SqlConexionNueva(IO.Path.Combine(plantilla.Replace("\", "/"), sqlFileName), cn, True)
            Call New SqlCeCommand("UPDATE GenioCTL SET SalidaXLS = '{Hoja1$B2}' WHERE Name = 1", cn).ExecuteNonQuery()
            Call New SqlCeCommand("UPDATE Genio SET Formula1 = '{Hoja1$C2}' WHERE Concepto = 'BLOCK15'", cn).ExecuteNonQuery()
            SqlCerrarConexion(cn)
        End If
        Return plantilla
    End Function

    Private Sub HacerObra(ByVal opus As String)
        Directory.CreateDirectory(DirObra)
        For Each t As String In {"P", "F", "J"}
            For Each ext As String In {".dbf", ".fpt", ".cdx"}
                Dim origen As String = IO.Path.Combine(Application.StartupPath, "OGV", "OGV" & t & ext)
                If File.Exists(origen) Then File.Copy(origen, IO.Path.Combine(DirObra, Obra & t & ext))
            Next
        Next
        Sql(DirObra, "CREATE TABLE CASAC (DECCAND I, DECPRE I, VERSION N(18,6))")
        Sql(DirObra, "INSERT INTO CASAC (DECCAND, DECPRE, VERSION) VALUES (4, 2, 0)")
        Dim p As String = "INSERT INTO CASAP (PREFIJO, NOMBRE, UNIDAD, BASICO, PRECIO, FECHA, DESCRIPCIO, DESCCORTA, TOTALMN) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?)"
        For Each r As Object() In {
            New Object() {1, "BLOCK15", "PZA", "S", 8.5D, "Block de concreto 15x20x40"},
            New Object() {1, "LADRILLO", "PZA", "S", 2.1D, "Ladrillo rojo recocido"},
            New Object() {1, "CEMENTO", "TON", "S", 3200D, "Cemento gris"},
            New Object() {1, "ARENA", "M3", "S", 350D, "Arena de río"},
            New Object() {1, "PINTURA", "LT", "S", 95D, "Pintura vinílica"},
            New Object() {2, "OFICIAL", "JOR", "S", 450D, "Oficial albañil"},
            New Object() {2, "PEON", "JOR", "S", 350D, "Peón"},
            New Object() {4, "HERRAMIENTA", "(%)mo", "S", 0D, "Herramienta menor"},
            New Object() {8, "REVOLVEDORA", "HR", "S", 85D, "Revolvedora de 1 saco"},
            New Object() {8, "ANDAMIO", "DIA", "S", 150D, "Andamio tubular"},
            New Object() {16, "MORTERO", "M3", "N", 1310D, "Mortero cemento-arena 1:4"}}
            Sql(DirObra, p, r(0), r(1), r(2), r(3), r(4), New DateTime(2020, 3, 5), r(5), CStr(r(5)).Split(" "c)(0), r(4))
        Next
        Dim f As String = "INSERT INTO CASAF (PREF, NOMBRE, PREFCOMP, COMPONENTE, CLAVENUM, NOELE, RENDTO, CANTIDAD, EXPRESION, COSTO, IMPORTE) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)"
        Sql(DirObra, f, 16, "MORTERO", 1, "CEMENTO", 100, 1, 1, 0.3D, "0.3", 3200D, 960D)
        Sql(DirObra, f, 16, "MORTERO", 1, "ARENA", 200, 1, 1, 1D, "1", 350D, 350D)
        Sql(DirObra, "INSERT INTO CASAJ (NOMBRE, COSTO_BASE, VIDA_UTIL, HORAS_AN, RENTA_HORA) VALUES (?, ?, ?, ?, ?)", "REVOLVEDORA", 25000D, 8000D, 1200D, 85D)
        Sql(DirObra, "INSERT INTO CASAJ (NOMBRE, COSTO_BASE, VIDA_UTIL, HORAS_AN, RENTA_HORA) VALUES (?, ?, ?, ?, ?)", "ANDAMIO", 9000D, 2000D, 300D, 150D)
        ' As OPUS lists its obras (EcoConvertidor's RegistraObra).
        RegistraObra(opus, Obra, DirObra.Replace("/", "\"))
    End Sub

    ''' <summary>An obra with empty P, F and J (the program's OGV tables) and its C, in the OPUS folder; returns its folder.</summary>
    Public Function ObraVacia(ByVal nombre As String) As String
        Dim carpeta As String = IO.Path.Combine(IO.Path.GetDirectoryName(DirObra), nombre)
        Directory.CreateDirectory(carpeta)
        For Each t As String In {"P", "F", "J"}
            For Each ext As String In {".dbf", ".fpt", ".cdx"}
                Dim origen As String = IO.Path.Combine(Application.StartupPath, "OGV", "OGV" & t & ext)
                If File.Exists(origen) Then File.Copy(origen, IO.Path.Combine(carpeta, nombre & t & ext))
            Next
        Next
        Sql(carpeta, "CREATE TABLE " & nombre & "C (DECCAND I, DECPRE I, VERSION N(18,6))")
        Sql(carpeta, "INSERT INTO " & nombre & "C (DECCAND, DECPRE, VERSION) VALUES (4, 2, 0)")
        Return carpeta
    End Function

    ''' <summary>
    ''' Muro.mat: two pages of a tab control; on "Muro" the sizes (Largo, Alto), the material list, the mortar check and
    ''' the subsidiary template "Cimiento" (a button; its quantity is Largo) and a picture (the summary's too); on "Acabado" the labour list, the finishes
    ''' tree, the coats options and the multiple selection of extras. Its information page and relato are in Panel1.
    ''' </summary>
    Private Function HacerPlantilla(ByVal carpeta As String) As String
        Directory.CreateDirectory(carpeta)
        File.Copy(IO.Path.Combine(Application.StartupPath, "Gen.sys"), IO.Path.Combine(carpeta, "muro.png"))
        Return Plantilla(carpeta, Sub(cn)
                                      Poner(cn, "Panel1", 0, -1, "0", 0, {{"Alto", 320}, {"Ancho", 470}, {"Formula", "Muro de [Material] de [Largo] m"}, {"Padre", "M2"},
                                          {"AccName", "http://localhost/muro.html"}, {"Text", "relato.wav"}, {"Reserv4", "14"}})
                                      Poner(cn, "TabControl", 10, 0, "0", 5, {{"Alto", 260}, {"Ancho", 440}})
                                      Poner(cn, "TabPage", 11, 1, "10", 0, {{"Text", "Muro"}, {"Alto", 230}, {"Ancho", 430}})
                                      Poner(cn, "TabPage", 12, 2, "10", 0, {{"Text", "Acabado"}, {"Alto", 230}, {"Ancho", 430}})
                                      Poner(cn, "TextBox", 1, 3, "11", 10, {{"AccName", "Largo"}, {"NombreUser", "Largo"}, {"Text", "Largo"}})
                                      Poner(cn, "TextBox", 2, 4, "11", 40, {{"AccName", "Alto"}, {"NombreUser", "Alto"}, {"Text", "Alto"}})
                                      Poner(cn, "ComboBox", 3, 5, "11", 70, {{"NombreUser", "Material"}, {"Items", Items("Block", "Ladrillo")}})
                                      Poner(cn, "Check", 4, 6, "11", 100, {{"NombreUser", "ConMortero"}, {"Text", "Con mortero"}})
                                      Poner(cn, "Button", 13, 7, "11", 130, {{"NombreUser", "Cimiento"}, {"Text", "Cimiento"}, {"Formula", "Largo"},
                                          {"Reserv5", "Cimiento.mat"}, {"ImgItems", "SI"}})
                                      Poner(cn, "PictureBox", 14, 13, "11", 10, {{"Left", 200}, {"Alto", 80}, {"Ancho", 100}, {"Items", "muro.png"}})
                                      Poner(cn, "ComboBox", 5, 8, "12", 10, {{"NombreUser", "Mano"}, {"Items", Items("Oficial")}})
                                      Poner(cn, "Tree", 6, 9, "12", 40, {{"NombreUser", "Acabado"}, {"Alto", 80},
                                          {"Items", "Acabados" & Chr(202) & "0" & Chr(202) & Nodo("Aplanado", "0", "1") & Nodo("Pintura", "0", "2")}})
                                      Poner(cn, "Radio", 7, 10, "12", 130, {{"NombreUser", "UnaMano"}, {"Text", "Una mano"}})
                                      Poner(cn, "Radio", 8, 11, "12", 155, {{"NombreUser", "DosManos"}, {"Text", "Dos manos"}})
                                      Poner(cn, "ComboBox", 9, 12, "12", 180, {{"NombreUser", "Extras"}, {"Items", Items("Andamio", "Limpieza")}, {"Reserv5", "True"}})
                                  End Sub,
                         New Object() {"BLOCK15", 3, 0, 1, "Largo*Alto*12.5", "PZA", "block"},
                         New Object() {"LADRILLO", 3, 1, 1, "Largo*Alto*60", "PZA", "ladrillo"},
                         New Object() {"MORTERO", 3, 0, 16, "Largo*Alto*0.02*ConMortero", "M3", ""},
                         New Object() {"MORTERO", 3, 1, 16, "Largo*Alto*0.02*ConMortero", "M3", ""},
                         New Object() {"OFICIAL", 5, 0, 2, "Largo*Alto/10", "JOR", ""},
                         New Object() {"REVOLVEDORA", 5, 0, 8, "Largo*Alto*0.05", "HR", ""},
                         New Object() {"HERRAMIENTA", 5, 0, 4, "0.03", "(%)mo", ""},
                         New Object() {"ARENA", 6, 1, 1, "Largo*Alto*0.03", "M3", "aplanado"},
                         New Object() {"PINTURA", 6, 2, 1, "Largo*Alto*0.25*(UnaMano+2*DosManos)", "LT", "pintura"},
                         New Object() {"ANDAMIO", 9, 0, 8, "Largo/5", "DIA", ""},
                         New Object() {"PEON", 9, 1, 2, "0.5", "JOR", ""})
    End Function

    ''' <summary>Cimiento.mat, the subsidiary: its width and a concrete list with cement and sand per metre.</summary>
    Private Sub HacerSubsidiaria(ByVal carpeta As String)
        Plantilla(carpeta, Sub(cn)
                               Poner(cn, "Panel1", 0, -1, "0", 0, {{"Alto", 200}, {"Ancho", 300}, {"Formula", "Cimiento de [Ancho] m"}, {"Padre", "M"}})
                               Poner(cn, "TextBox", 1, 0, "0", 10, {{"AccName", "Ancho"}, {"NombreUser", "Ancho"}, {"Text", "Ancho"}})
                               Poner(cn, "ComboBox", 2, 1, "0", 40, {{"NombreUser", "Concreto"}, {"Items", Items("Simple")}})
                           End Sub,
                  New Object() {"CEMENTO", 2, 0, 1, "Ancho*0.35", "TON", ""},
                  New Object() {"ARENA", 2, 0, 1, "Ancho*0.5", "M3", ""})
    End Sub

    ''' <summary>A template as the designer saves one: its controls, the resources of its items, unprotected.</summary>
    Private Function Plantilla(ByVal carpeta As String, ByVal controles As Action(Of SqlCeConnection), ByVal ParamArray recursos As Object()()) As String
        Directory.CreateDirectory(carpeta)
        CopiarVacio(carpeta)
        File.WriteAllBytes(IO.Path.Combine(carpeta, "relato.wav"), New Byte() {})
        Dim cn As SqlCeConnection
        SqlConexionNueva(IO.Path.Combine(carpeta, sqlFileName), cn, True)
        controles(cn)
        For Each m As Object() In recursos
            Dim cmd As New SqlCeCommand("INSERT INTO Genio (Obra, Concepto, Descripcio, Control, Item, Prefijo, Directorio, Formula, Unidad, Constantes, DescCorta) " &
                                        "VALUES (@o, @c, '', @ctl, @it, @p, @dir, @f, @u, '', @dc)", cn)
            cmd.Parameters.AddWithValue("@o", Obra)
            cmd.Parameters.AddWithValue("@c", m(0))
            cmd.Parameters.AddWithValue("@ctl", m(1))
            cmd.Parameters.AddWithValue("@it", m(2))
            cmd.Parameters.AddWithValue("@p", m(3))
            cmd.Parameters.AddWithValue("@dir", DirObra.Replace("/", "\"))
            cmd.Parameters.AddWithValue("@f", m(4))
            cmd.Parameters.AddWithValue("@u", m(5))
            cmd.Parameters.AddWithValue("@dc", m(6))
            cmd.ExecuteNonQuery()
        Next
        Dim mapeo As New DataTable
        Call New SqlCeDataAdapter("SELECT * FROM Genio", cn).Fill(mapeo)
        SqlCerrarConexion(cn)
        ' As the designer leaves a template on saving it: unprotected, and the resources of its items copied from the obra.
        DirectorioMatrices = carpeta.Replace("/", "\")
        CreaPassword(mensajeDefault, keyDefault, stringUnprotected)
        OpusLocalData.GuardarLocalPyF(mapeo)
        Return carpeta.Replace("/", "\")
    End Function

    Private Sub Poner(ByVal cn As SqlCeConnection, ByVal tipo As String, ByVal nombre As Integer, ByVal orden As Integer, ByVal padre As String, ByVal arriba As Integer, ByVal valores(,) As Object)
        Dim fila As New Dictionary(Of String, Object) From {
            {"Text", ""}, {"Name", nombre}, {"Left", 10}, {"Top", arriba}, {"Tag", tipo}, {"Padre", padre}, {"Items", ""}, {"Alto", 21},
            {"Ancho", 150}, {"AccName", DBNull.Value}, {"TabIndex", orden}, {"ColorA", 255}, {"ColorR", 255}, {"ColorG", 255}, {"ColorB", 255},
            {"FamilyName", "Microsoft Sans Serif"}, {"EmSize", 8.25F}, {"ForeColorA", 255}, {"ForeColorR", 0}, {"ForeColorG", 0},
            {"ForeColorB", 0}, {"Formula", ""}, {"Bold", 0}, {"Italic", 0}, {"Regular", 0}, {"StrikeOut", 0}, {"Underline", 0},
            {"Maximo", 0.0}, {"Minimo", 0.0}, {"Reserv1", "Point"}, {"Reserv2", "0"}, {"Reserv3", "False"}, {"Reserv4", ""},
            {"Reserv5", ""}, {"Comentario", ""}, {"NombreUser", ""}, {"Visible", True}, {"Variables", ""}, {"FormExp", ""},
            {"ToolTip", ""}, {"ImgCtrl", 0}, {"ImgItems", ""}, {"Habilitado", ""}, {"Unidad", ""}, {"FormatoCo", ""},
            {"UnidItems", ""}, {"SalidaXLS", ""}}
        For i As Integer = 0 To valores.GetLength(0) - 1
            fila(CStr(valores(i, 0))) = valores(i, 1)
        Next
        Dim cmd As New SqlCeCommand("INSERT INTO GenioCTL ([" & String.Join("], [", fila.Keys) & "]) VALUES (" & String.Join(", ", fila.Keys.Select(Function(k) "@" & k)) & ")", cn)
        For Each v As KeyValuePair(Of String, Object) In fila
            cmd.Parameters.AddWithValue("@" & v.Key, v.Value)
        Next
        cmd.ExecuteNonQuery()
    End Sub

    ''' <summary>A list's items as the template stores them: each ends with Chr(206).</summary>
    Private Function Items(ByVal ParamArray textos() As String) As String
        Return String.Concat(textos.Select(Function(t) t & Chr(206)))
    End Function

    ''' <summary>A node of a tree as the template stores it: its text, its parent's key, its own key.</summary>
    Private Function Nodo(ByVal texto As String, ByVal padre As String, ByVal clave As String) As String
        Return Chr(200) & texto & Chr(205) & padre & Chr(206) & clave & Chr(201)
    End Function

    ''' <summary>As OPUS starts the program for the obra (the command line "CASA,folder") after leaving GenDesc.txt.</summary>
    Public Sub ComoLoIniciaOpus(ByVal clave As String, ByVal descripcion As String, Optional ByVal opcion As String = "0")
        File.WriteAllText(IO.Path.Combine(Application.StartupPath, "GenDesc.txt"), clave & vbCrLf & opcion & vbCrLf & descripcion & vbCrLf)
        Recibido_Obra = Obra
        Recibido_Directorio = DirObra.Replace("/", "\")
        Ejecucion_full = True
        desdeOpus = True
    End Sub

    ' ---- what a user does in the template's window ----

    ''' <summary>
    ''' Runs the action on the template's window once its Load has ended: Load lets messages through while it fills the
    ''' window (the window shows before it is ready); the window's timer starts when it is.
    ''' </summary>
    Public Function EnLaPlantilla(ByVal accion As Action(Of ReplicaToolBar)) As Action(Of Form)
        Return Sub(f)
                   Dim r As ReplicaToolBar = CType(f, ReplicaToolBar)
                   Dim espera As New Timer With {.Interval = 100}
                   AddHandler espera.Tick, Sub()
                                               If Not r.Timer1.Enabled Then Exit Sub
                                               espera.Stop()
                                               r.BeginInvoke(accion, r)
                                           End Sub
                   espera.Start()
               End Sub
    End Function

    ''' <summary>The first page filled in, Generar, and the summary sent to OPUS under the key given.</summary>
    Public Function GenerarYEnviar(ByVal clave As String) As Action(Of Form)
        Return EnLaPlantilla(Sub(r)
                                 Llenar(r, 10, 2.5, 0, True)
                                 Responder(Sub(s)
                                               CType(s, ResumenMatriz).txtClave.Text = clave
                                               CType(s, ResumenMatriz).btnOPUS.PerformClick()
                                           End Sub)
                                 r.btnGenerar.PerformClick()
                             End Sub)
    End Function

    ''' <summary>The first page: sizes, material (list item) and the mortar check.</summary>
    Public Sub Llenar(ByVal r As ReplicaToolBar, ByVal largo As Double, ByVal alto As Double, ByVal material As Integer, ByVal conMortero As Boolean)
        Buscar(r, "1").Text = largo.ToString(Globalization.CultureInfo.InvariantCulture)
        Buscar(r, "2").Text = alto.ToString(Globalization.CultureInfo.InvariantCulture)
        CType(Buscar(r, "3"), ComboBox).SelectedIndex = material
        CType(Buscar(r, "4"), CheckBox).Checked = conMortero
    End Sub

    ''' <summary>Selects the node of a tree control by its key, as a click on it does.</summary>
    Public Sub Elegir(ByVal r As ReplicaToolBar, ByVal arbol As String, ByVal clave As String)
        Dim t As Tree = CType(Buscar(r, arbol), Tree)
        Dim n As TreeNode = t.TreeView1.Nodes(0).Nodes.Cast(Of TreeNode)().First(Function(x) CStr(x.Tag) = clave)
        t.TreeView1.SelectedNode = n
        t.popupContainerEdit1.Text = n.Text
    End Sub

    ''' <summary>How many handlers the control's Click runs.</summary>
    Public Function ClicsAtendidos(ByVal c As Control) As Integer
        Dim clave As Object = GetType(Control).GetField("ClickEvent", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        Dim eventos As System.ComponentModel.EventHandlerList = CType(GetType(System.ComponentModel.Component).GetProperty("Events", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(c), System.ComponentModel.EventHandlerList)
        Dim d As [Delegate] = eventos(clave)
        Return If(d Is Nothing, 0, d.GetInvocationList().Length)
    End Function

    ''' <summary>The first page's values and the tree's node: "Largo Alto Material ConMortero Acabado".</summary>
    Public Function Valores(ByVal r As ReplicaToolBar) As String
        Return Buscar(r, "1").Text & " " & Buscar(r, "2").Text & " " & CType(Buscar(r, "3"), ComboBox).SelectedIndex & " " &
            CType(Buscar(r, "4"), CheckBox).Checked & " " & CStr(CType(Buscar(r, "6"), Tree).TreeView1.SelectedNode.Tag)
    End Function

    Public Function Buscar(ByVal raiz As Control, ByVal nombre As String) As Control
        Return Controles(raiz).First(Function(c) c.Name = nombre)
    End Function

    ''' <summary>The summary's shown rows: resource and quantity.</summary>
    Public Function Cantidades(ByVal s As ResumenMatriz) As Dictionary(Of String, Double)
        Dim d As New Dictionary(Of String, Double)
        For i As Integer = 0 To s.gridViewResumen.RowCount - 1
            Dim fila As DataRow = s.gridViewResumen.GetDataRow(i)
            d(CStr(fila("Nombre")).Trim()) = CDbl(fila("Cantidad"))
        Next
        Return d
    End Function

    ''' <summary>A summary row: prefix, description, unit, price and quantity.</summary>
    Public Function Fila(ByVal s As ResumenMatriz, ByVal nombre As String) As String
        For i As Integer = 0 To s.gridViewResumen.RowCount - 1
            Dim r As DataRow = s.gridViewResumen.GetDataRow(i)
            If CStr(r("Nombre")).Trim() = nombre Then Return r("Prefijo") & " " & r("Descripcion") & " " & r("Unidad") & " " & CDbl(r("Precio")).ToString(Globalization.CultureInfo.InvariantCulture) & " " & CDbl(r("Cantidad")).ToString(Globalization.CultureInfo.InvariantCulture)
        Next
        Return ""
    End Function

    Public Function Precio(ByVal s As ResumenMatriz, ByVal nombre As String) As Double
        For i As Integer = 0 To s.gridViewResumen.RowCount - 1
            If CStr(s.gridViewResumen.GetDataRow(i)("Nombre")).Trim() = nombre Then Return CDbl(s.gridViewResumen.GetDataRow(i)("Precio"))
        Next
        Return Double.NaN
    End Function

    ''' <summary>Whether the template's workbook shows (the Excel stand-in's window, on a thread of its own).</summary>
    Public Function HojaVisible() As Boolean
        Dim fin As Date = Now.AddSeconds(10)
        While Now < fin
            If Application.OpenForms.Cast(Of Form)().Any(Function(f) f.GetType().Name = "ExcelWindow" AndAlso f.Visible) Then Return True
            Esperar(200)
        End While
        Return False
    End Function

    ''' <summary>
    ''' The desktop's opener (xdg-open), where the system hands a page or a document: here one that adds what it was
    ''' given to a file, whose path it returns.
    ''' </summary>
    Public Function AbridorDeEscritorio() As String
        Dim bin As String = IO.Path.Combine(IO.Path.GetTempPath(), "SynoTro.Pruebas", Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(bin)
        Dim nota As String = IO.Path.Combine(bin, "abiertos.txt")
        IO.File.WriteAllText(IO.Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> '" & nota & "'" & vbLf)
        Process.Start("chmod", "+x """ & IO.Path.Combine(bin, "xdg-open") & """").WaitForExit()
        Environment.SetEnvironmentVariable("PATH", bin & IO.Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        Return nota
    End Function

    ''' <summary>Waits until the opener has been handed so many things.</summary>
    Public Sub Esperando(ByVal nota As String, ByVal cuantos As Integer)
        For i As Integer = 1 To 50
            If IO.File.Exists(nota) AndAlso IO.File.ReadAllLines(nota).Length >= cuantos Then Exit Sub
            Esperar(100)
        Next
    End Sub

    ' ---- reading the tables ----

    Public Sub Sql(ByVal carpeta As String, ByVal texto As String, ParamArray valores() As Object)
        Using cn As New OleDbConnection("Data Source=" & carpeta)
            cn.Open()
            Dim cmd As New OleDbCommand(texto, cn)
            For Each v As Object In valores
                cmd.Parameters.AddWithValue("@p", v)
            Next
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Function Fox(ByVal carpeta As String, ByVal texto As String) As DataTable
        Using cn As New OleDbConnection("Data Source=" & carpeta)
            cn.Open()
            Dim t As New DataTable
            Call New OleDbDataAdapter(texto, cn).Fill(t)
            Return t
        End Using
    End Function

    Public Function Ce(ByVal archivo As String, ByVal texto As String) As DataTable
        Dim cn As SqlCeConnection
        SqlConexionNueva(archivo, cn, True)
        Dim t As New DataTable
        Call New SqlCeDataAdapter(texto, cn).Fill(t)
        SqlCerrarConexion(cn)
        Return t
    End Function

End Module
