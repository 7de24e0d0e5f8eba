using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.IO.Compression;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using DevExpress.XtraReports.UI;
using JalreRex.Commons.Data.Programacion;
using JalreRex.Commons.Services.Reporting;
using Opus.BusinessComponents.Repositories;
using Opus.BusinessDomain.Datos;
using Opus.BusinessDomain.Presupuesto;
using Opus.BusinessDomain.Propuesta;
using Opus.Planet.AdministradorReportes.Opciones;
using Opus.Planet.AdministradorReportes.Reportes;
using Xunit;

namespace Opus.Planet.AdministradorReportes.Tests
{
    /// <summary>The system reports run on the project: the jobs (preview, print, export, parameters) and the rows and totals they print.</summary>
    [Collection("Proyecto")]
    public class ReportesTests
    {
        private readonly Proyecto proyecto;

        public ReportesTests(Proyecto proyecto)
        {
            this.proyecto = proyecto;
        }

        /// <summary>The rows of the report exported to Excel.</summary>
        private static List<string> Ejecuta(string reporte, Servicio servicio = null)
        {
            string xls = Temporal(".xlsx");
            (servicio ?? new Servicio()).Ejecuta(Proyecto.Layout(reporte), AccionReporte.ExportarExcel, xls);
            var renglones = Servicio.Renglones(xls);
            File.Delete(xls);
            return renglones;
        }

        private static string Temporal(string extension)
        {
            return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + extension);
        }

        private static string[] Renglon(List<string> renglones, string inicio)
        {
            return renglones.Single(r => r.StartsWith(inicio)).Split('\t');
        }

        private static decimal Numero(string texto)
        {
            return decimal.Parse(texto, NumberStyles.Float, CultureInfo.CurrentCulture);
        }

        private IList<RenglonDePresupuesto> Presupuesto()
        {
            return new NHHojaDePresupuestoRepository(proyecto.Contexto.ProjectSessionId).ObtenerRenglones();
        }

        [Fact]
        public void VistaPreviaMuestraElReporte()
        {
            new Servicio().Ejecuta(Proyecto.Layout("Presupuesto"), AccionReporte.VistaPrevia);
            var vistas = Application.OpenForms.OfType<PrintPreviewDialog>().ToList();
            Assert.NotEmpty(vistas);
            foreach (var vista in vistas)
                vista.Close();
        }

        /// <summary>Prints on the default printer (CUPS-PDF, .ci/printer) as the user does: OK in the print dialog; the job lands in ~/PDF under the report's name. The landscape supplies programme prints two pages, each landscape (unturned) and whole.</summary>
        [Fact]
        public void ImprimeElReporteEnLaImpresora()
        {
            var desde = DateTime.Now.AddSeconds(-1);
            Proyecto.Responde(() => new Servicio().Ejecuta(Proyecto.Layout("Programa de suministros por concepto"), AccionReporte.Imprimir));
            var pdf = Impreso("Programa*.pdf", desde);
            Assert.NotNull(pdf);
            var paginas = Regex.Matches(File.ReadAllText(pdf.FullName, Encoding.GetEncoding(28591)), @"/MediaBox \[0 0 (\d+) (\d+)\]\s*/Rotate (\d+)").Cast<Match>().ToList();
            Assert.Equal(2, paginas.Count);
            Assert.All(paginas, p => Assert.True(int.Parse(p.Groups[1].Value) > int.Parse(p.Groups[2].Value) && p.Groups[3].Value == "0"));
            string texto = TextoDePdf(File.ReadAllBytes(pdf.FullName));
            Assert.Equal(2, Regex.Matches(texto, "Clave").Count);
            pdf.Delete();
        }

        /// <summary>The PDF that a job printed since then on the default printer (CUPS-PDF, .ci/printer) leaves in ~/PDF, named after the report.</summary>
        private static FileInfo Impreso(string patron, DateTime desde)
        {
            var carpeta = new DirectoryInfo(Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF"));
            FileInfo pdf = null;
            for (int i = 0; i < 120 && pdf == null; i++, System.Threading.Thread.Sleep(500))
                pdf = carpeta.Exists ? carpeta.GetFiles(patron).FirstOrDefault(f => f.LastWriteTime >= desde && f.Length > 0) : null;
            return pdf;
        }

        /// <summary>The text a PDF shows: the strings of its deflated streams, run together.</summary>
        private static string TextoDePdf(byte[] pdf)
        {
            string crudo = Encoding.GetEncoding(28591).GetString(pdf), texto = string.Empty;
            for (int i = crudo.IndexOf("/FlateDecode"); i >= 0; i = crudo.IndexOf("/FlateDecode", i + 1))
            {
                int inicio = crudo.IndexOf("stream\n", i) + 9, fin = crudo.IndexOf("endstream", inicio) - 5;   // past zlib's header, before its checksum
                using (var flujo = new DeflateStream(new MemoryStream(pdf, inicio, fin - inicio), CompressionMode.Decompress))
                using (var lector = new StreamReader(flujo, Encoding.GetEncoding(28591)))
                    texto += string.Concat(Regex.Matches(lector.ReadToEnd(), @"\(((?:\\.|[^\\)])*)\)").Cast<Match>().Select(m => m.Groups[1].Value));
            }
            return texto;
        }

        [Fact]
        public void ExportaAExcel()
        {
            var renglones = Ejecuta("Presupuesto");
            Assert.Contains("Edificio de oficinas", renglones);
            Assert.Contains(renglones, r => r.StartsWith("LOS-01\tLosa de concreto"));
        }

        /// <summary>The texts of each page of the report exported to PDF.</summary>
        private static List<string> PaginasEnPdf(string reporte, Servicio servicio)
        {
            string pdf = Temporal(".pdf");
            servicio.Ejecuta(Proyecto.Layout(reporte), AccionReporte.ExportarPdf, pdf);
            string contenido = File.ReadAllText(pdf, Encoding.GetEncoding(28591));
            File.Delete(pdf);
            Assert.StartsWith("%PDF", contenido);
            return Regex.Matches(contenido, @"stream\n(.*?)\nendstream", RegexOptions.Singleline).Cast<Match>().Select(m => m.Groups[1].Value).ToList();
        }

        /// <summary>A programme of ten months (Entre fechas, Hasta October in the options) goes on to a second page across, each month printed once; a report of two pages has its column titles on both, and a description wrapped on two lines pushes the row below it down (the supplies' ManoDeObra below EXC-01).</summary>
        [Fact]
        public void ExportaAPdf()
        {
            var hastaOctubre = new Servicio
            {
                Opciones = d =>
                {
                    Servicio.Opcion(d, OpcionesReporteProgramaObraBase.OPCPROPERIODOPROGRAMA, PeriodoPrograma.EntreFechas);
                    Servicio.Opcion(d, OpcionesReporteProgramaObraBase.OPCPROFECHAFIN, new DateTime(2025, 10, 31));
                }
            };
            var programa = PaginasEnPdf("Programa de obra", hastaOctubre);
            Assert.Equal(2, programa.Count);
            Assert.Contains("(MUR-01)", programa[0]);
            foreach (var mes in Enumerable.Range(1, 10).Select(m => new DateTime(2025, m, 1).ToString("MMM yyyy")))
                Assert.Single(Regex.Matches(string.Concat(programa), Regex.Escape("(" + mes + ")")).Cast<Match>());
            var suministros = PaginasEnPdf("Programa de suministros por concepto", new Servicio());
            Assert.Equal(2, suministros.Count);
            Assert.All(suministros, pagina => Assert.Contains("(Clave)", pagina));
            Assert.True(Arriba(suministros[0], "EXC-01") - Arriba(suministros[0], "ManoDeObra") >= 16);   // two lines of 8 points
        }

        /// <summary>Where the first line of a text stands on an exported page (points from the foot).</summary>
        private static float Arriba(string pagina, string texto)
        {
            return float.Parse(Regex.Match(pagina, @"(\S+) Td \(" + Regex.Escape(texto) + @"\)").Groups[1].Value, CultureInfo.InvariantCulture);
        }

        /// <summary>A weekly programme opened with its parameters has a column per week, goes on to a second page across, and prints from its preview's Print (OK in the print dialog).</summary>
        [Fact]
        public void LosParametrosCambianElReporte()
        {
            var servicio = new Servicio { Parametros = r => r.Parameters["Escala"].Value = Periodicidad.Semanal };
            var desde = DateTime.Now.AddSeconds(-1);
            XtraReport reporte = null;
            Proyecto.Responde(() =>
            {
                reporte = servicio.Ejecuta(Proyecto.Layout("Programa de obra"), AccionReporte.Parametros);
                var barra = Application.OpenForms.OfType<PrintPreviewDialog>().Last().Controls.OfType<ToolBar>().Single();
                typeof(ToolBar).GetMethod("OnButtonClick", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(barra, new object[] { new ToolBarButtonClickEventArgs(barra.Buttons[0]) });
            });
            Application.OpenForms.OfType<PrintPreviewDialog>().ToList().ForEach(v => v.Close());
            var impreso = Impreso("Programa_de_obra_*.pdf", desde);
            Assert.NotNull(impreso);
            impreso.Delete();
            var titulos = Renglon(Servicio.Renglones(reporte), "Clave\t");
            Assert.Equal("06/01-12/01", titulos[6]);
            Assert.Equal(12, titulos.Length - 6);
            string pdf = Temporal(".pdf");
            reporte.ExportToPdf(pdf);
            Assert.Contains("/Count 2 ", File.ReadAllText(pdf));   // the weeks past the page's width go on to a second page
            File.Delete(pdf);
        }

        [Fact]
        public void PresupuestoConSusImportesYTotales()
        {
            var renglones = Ejecuta("Presupuesto");
            Assert.Contains("Cliente:\t\tGobierno del Estado de Nuevo León", renglones);
            decimal subtotal = 0;
            foreach (var concepto in Presupuesto().Where(r => r.Tipo == TipoDeRenglonPresupuesto.Concepto))
            {
                var renglon = Renglon(renglones, concepto.ClaveDeRenglon + "\t");
                decimal importe = Math.Round(concepto.PrecioUnitario * concepto.Cantidad, 2, MidpointRounding.AwayFromZero);
                Assert.Equal(concepto.Cantidad, Numero(renglon[4]));
                Assert.Equal(concepto.PrecioUnitario, Numero(renglon[5]));
                Assert.Equal(importe, Numero(renglon[6]));
                subtotal += importe;
            }
            Assert.Equal(Numero(Renglon(renglones, "A01\t")[6]) + Numero(Renglon(renglones, "A02\t")[6]), subtotal);
            Assert.Equal(subtotal, Numero(Renglon(renglones, "PRES\t")[6]));
            Assert.Equal(subtotal, Numero(Renglon(renglones, "\tSUBTOTAL DEL PRESUPUESTO")[6]));
            decimal iva = Math.Round(subtotal * 0.16m, 2, MidpointRounding.AwayFromZero);
            Assert.Equal(iva, Numero(Renglon(renglones, "\tIVA (16.00%)")[6]));
            Assert.Equal(subtotal + iva, Numero(Renglon(renglones, "\tIMPORTE TOTAL DEL PRESUPUESTO")[6]));
            Assert.Contains(renglones, r => r.StartsWith("(DOSCIENTOS OCHENTA Y SEIS MIL") && r.EndsWith("/100 M.N.)"));
        }

        [Fact]
        public void PresupuestoACostoDirectoConSobrecostos()
        {
            var servicio = new Servicio
            {
                Opciones = d => Servicio.Opcion(d, OpcionesReporteTipoPresupuesto.OPCPREPRECIODECONCEPTOS, OpcionesReporteTipoPresupuestoBase.PrecioDeConcepto.CostoDirecto)
            };
            var renglones = Ejecuta("Presupuesto", servicio);
            decimal directo = 0;
            foreach (var concepto in Presupuesto().Where(r => r.Tipo == TipoDeRenglonPresupuesto.Concepto))
            {
                Assert.Equal(concepto.Concepto.CostoUnitario, Numero(Renglon(renglones, concepto.ClaveDeRenglon + "\t")[5]));
                directo += Math.Round(concepto.Concepto.CostoUnitario * concepto.Cantidad, 2, MidpointRounding.AwayFromZero);
            }
            var indirectos = Renglon(renglones, "\tIndirectos de oficina y de campo");
            decimal importeIndirectos = Math.Round(directo * 0.15m, 2, MidpointRounding.AwayFromZero);
            Assert.Equal(importeIndirectos, Numero(indirectos.Last()));
            Assert.Contains("15.00%", indirectos);
            decimal conSobrecostos = directo + importeIndirectos + Math.Round(directo * 0.10m, 2, MidpointRounding.AwayFromZero);
            Assert.Equal(conSobrecostos, Numero(Renglon(renglones, "\tSubtotal\t")[6]));
            Assert.Equal(conSobrecostos + Math.Round(conSobrecostos * 0.16m, 2, MidpointRounding.AwayFromZero),
                Numero(Renglon(renglones, "\tIMPORTE TOTAL DEL PRESUPUESTO")[6]));
        }

        [Fact]
        public void PresupuestoConTotalesAlPieDeLosAgrupadores()
        {
            var servicio = new Servicio
            {
                Opciones = d => Servicio.Opcion(d, OpcionesReporteTipoPresupuesto.OPCPREPOSICIONDETOTALES, PosicionTotales.AlPieDeAgrupador)
            };
            var renglones = Ejecuta("Presupuesto", servicio);
            var cimentacion = Presupuesto().Where(r => r.Tipo == TipoDeRenglonPresupuesto.Concepto && r.RenglonPadre.ClaveDeRenglon == "A01")
                .Sum(r => Math.Round(r.PrecioUnitario * r.Cantidad, 2, MidpointRounding.AwayFromZero));
            Assert.Equal(cimentacion, Numero(Renglon(renglones, "\tIMPORTE DE PRELIMINARES Y CIMENTACIÓN")[6]));
            Assert.True(renglones.IndexOf(renglones.Single(r => r.StartsWith("\tIMPORTE DE PRELIMINARES"))) > renglones.FindIndex(r => r.StartsWith("PLA-01")));
        }

        /// <summary>The budget of the rows selected in the sheet, printed as they stand there: the budget's top row (level zero, with no row above it) and a concept print the concept alone.</summary>
        [Fact]
        public void PresupuestoDeLosRenglonesSeleccionados()
        {
            var servicio = new Servicio
            {
                OidsSeleccionados = Presupuesto().Where(r => r.ClaveDeRenglon == "PRES" || r.ClaveDeRenglon == "MUR-01").Select(r => r.Oid).ToList(),
                Opciones = d =>
                {
                    Servicio.Opcion(d, OpcionesReporteTipoPresupuestoBase.OPCPRERANGO, RangoImpresion.Seleccionado);
                    Servicio.Opcion(d, OpcionesReportePresupuesto.OPCPREIMPRIMIRDESGLOSE, OpcionesReporteTipoPresupuestoBase.ImprimirDesgloseAgrupadores.TalComoEnLaHoja);
                }
            };
            var renglones = Ejecuta("Presupuesto", servicio);
            Assert.Equal(250m, Numero(Renglon(renglones, "MUR-01\t")[4]));
            Assert.DoesNotContain(renglones, r => r.StartsWith("LOS-01"));
        }

        /// <summary>A budget laid out with a detail cell bound to a field by its name alone (no list before it) prints its concepts.</summary>
        [Fact]
        public void PresupuestoConUnaCeldaLigadaSoloAlCampo()
        {
            var servicio = new Servicio
            {
                Parametros = r =>
                {
                    var celda = new XRTableCell { Name = "celCantidadSola", WidthF = 60 };
                    celda.DataBindings.Add(new XRBinding("Text", null, "Cantidad", "{0:n3}"));
                    ((XRTable)r.Bands[BandKind.Detail].Controls[0]).Rows[0].Cells.Add(celda);
                }
            };
            var reporte = servicio.Ejecuta(Proyecto.Layout("Presupuesto"), AccionReporte.Parametros);
            Application.OpenForms.OfType<PrintPreviewDialog>().ToList().ForEach(v => v.Close());
            Assert.Contains(Servicio.Renglones(reporte), r => r.StartsWith("LOS-01\tLosa de concreto"));
        }

        [Fact]
        public void ProgramaDeObraPorPeriodo()
        {
            var renglones = Ejecuta("Programa de obra");
            Assert.Equal(new[] { "Jan 2025", "Feb 2025", "Mar 2025" }.Select(m => DateTime.ParseExact(m, "MMM yyyy", CultureInfo.InvariantCulture).ToString("MMM yyyy")),
                Renglon(renglones, "Clave\t").Skip(6));
            var muro = Renglon(renglones, "MUR-01\t");
            decimal febrero = Numero(muro[7]), marzo = Numero(muro[8]);
            Assert.Equal(Numero(muro[5]), febrero + marzo);
            var dias = Enumerable.Range(0, 40).Select(d => new DateTime(2025, 2, 10).AddDays(d))
                .Where(d => d <= new DateTime(2025, 3, 21) && d.DayOfWeek != DayOfWeek.Saturday && d.DayOfWeek != DayOfWeek.Sunday).ToList();
            Assert.Equal(dias.Count(d => d.Month == 2), dias.Count(d => d.Month == 3));
            Assert.True(Math.Abs(febrero - marzo) < 10m);
            var estructura = Renglon(renglones, "A02\t");
            Assert.Equal(Numero(estructura[7]), febrero);
            Assert.Equal(Numero(estructura[8]), marzo + Numero(Renglon(renglones, "LOS-01\t")[8]));
        }

        [Fact]
        public void ProgramaDeObraPorAgrupador()
        {
            var renglones = Ejecuta("Programa de obra por agrupador");
            Assert.DoesNotContain(renglones, r => r.StartsWith("EXC-01"));
            var cimentacion = Renglon(renglones, "A01\t");
            Assert.Equal(Numero(cimentacion[5]), Numero(cimentacion[6]) + Numero(cimentacion[7]));
            Assert.Equal(Numero(Renglon(renglones, "PRES\t")[5]), Numero(cimentacion[5]) + Numero(Renglon(renglones, "A02\t")[5]));
        }

        /// <summary>In a sheet whose groupers carry no quantity of their own, the programme by grouper laid out with a quantity column leaves the groupers' quantity blank, as the budget's grouper rows do.</summary>
        [Fact]
        public void ProgramaDeObraPorAgrupadorSinCantidadesEnAgrupadores()
        {
            CantidadesEnAgrupadores(false);
            try
            {
                var conCantidad = new Servicio
                {
                    Parametros = r =>
                    {
                        var celda = new XRTableCell { Name = "celCantidad", WidthF = 60 };
                        celda.DataBindings.Add(new XRBinding("Text", null, "AgrDetalle.Cantidad", "{0:n2}"));
                        ((XRTable)r.Bands[BandKind.Detail].Controls[0]).Rows[0].Cells.Add(celda);
                    }
                };
                var reporte = conCantidad.Ejecuta(Proyecto.Layout("Programa de obra por agrupador"), AccionReporte.Parametros);
                Application.OpenForms.OfType<PrintPreviewDialog>().ToList().ForEach(v => v.Close());
                var cimentacion = Renglon(Servicio.Renglones(reporte), "A01\t");
                Assert.NotEmpty(cimentacion[5]);
                Assert.Equal(string.Empty, cimentacion[6]);
            }
            finally
            {
                CantidadesEnAgrupadores(true);
            }
        }

        private void CantidadesEnAgrupadores(bool valor)
        {
            using (var sesion = proyecto.Contexto.WorkSpaceDataSession.OpenSession())
            using (var transaccion = sesion.BeginTransaction())
            {
                sesion.CreateCriteria<ProyectoPropuesta>().SetMaxResults(1).UniqueResult<ProyectoPropuesta>().HojaDePresupuesto.CantidadesEnAgrupadores = valor;
                transaccion.Commit();
            }
        }

        [Fact]
        public void ProgramaDeSuministrosPorConceptoYPorAgrupador()
        {
            var porConcepto = Ejecuta("Programa de suministros por concepto");
            var cemento = porConcepto.Where(r => r.StartsWith("CEM-01\t")).Select(r => Numero(r.Split('\t')[4])).ToList();
            Assert.Equal(new[] { 80 * 0.05m * 0.35m, 250 * 0.01m, 180 * 0.1m * 0.35m }, cemento);
            var porAgrupador = Ejecuta("Programa de suministros por agrupador");
            Assert.Equal(new[] { 1.4m, 8.8m }, porAgrupador.Where(r => r.StartsWith("CEM-01\t")).Select(r => Numero(r.Split('\t')[4])));
            Assert.Contains("A02\tESTRUCTURA Y MUROS", porAgrupador);

            var sinMateriales = new Servicio { Parametros = r => r.Parameters["IncluirMateriales"].Value = false };
            var reporte = sinMateriales.Ejecuta(Proyecto.Layout("Programa de suministros por concepto"), AccionReporte.Parametros);
            Application.OpenForms.OfType<PrintPreviewDialog>().ToList().ForEach(v => v.Close());
            var renglones = Servicio.Renglones(reporte);
            Assert.DoesNotContain(renglones, r => r.StartsWith("CEM-01"));
            Assert.Contains(renglones, r => r.StartsWith("MO-01\tPeón"));
        }

        [Fact]
        public void AnalisisDeCostosHorarios()
        {
            var renglones = Ejecuta("Análisis de costos horarios").Select(Valores).ToList();
            Assert.Contains(new[] { "EQ-01", "Revolvedora de 1 saco" }, renglones);
            Assert.Contains(new[] { "Total de cargos fijos", "45.5", "22.75", "9.1" }, renglones);
            Assert.Contains(new[] { "Costo horario", "133", "66.5", "26.6" }, renglones);

            var enDosMonedas = new Servicio { Opciones = d => Servicio.Opcion(d, "Formato", FormatoDatos.PesosYDolares) };
            var dosMonedas = Ejecuta("Análisis de costos horarios", enDosMonedas).Select(Valores).ToList();
            Assert.Contains(new[] { "Total de cargos fijos" }, dosMonedas);
            Assert.Contains(new[] { "Costo horario", "133", "0" }, dosMonedas);
        }

        private static string[] Valores(string renglon)
        {
            return renglon.Split(new[] { '\t' }, StringSplitOptions.RemoveEmptyEntries);
        }
    }
}
