using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraReports.UI;
using JalreRex.Commons.Services.Reporting;
using JalreRex.Commons.Services.Reporting.IU;
using JalreRex.Windows.ProjectContext;
using JalreRex.Windows.ProjectSession;
using Opus.Planet.AdministradorReportes.Example;
using Opus.Planet.AdministradorReportes.Reportes;
using Xunit;

namespace Opus.Planet.AdministradorReportes.Tests
{
    /// <summary>
    /// The project the tests run the reports on: the example's small project, made again by 012 on the local
    /// PostgreSQL (.ci/postgres, login opus), and opened as the selected project window. The settings are kept in a
    /// folder of the tests' own.
    /// </summary>
    public class Proyecto : IDisposable
    {
        public Proyecto()
        {
            Configuracion = Path.Combine(Path.GetTempPath(), "opus013-" + Guid.NewGuid().ToString("N"));
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Configuracion);
            Info = ProyectoDeEjemplo.Prepara("opus_t013", true);
            Contexto = ProyectoDeEjemplo.Abre(Info);
        }

        public string Configuracion { get; }
        public ProjectSessionInfo Info { get; }
        public IProjectContext Contexto { get; }

        /// <summary>The layouts of the system reports, as the application ships them.</summary>
        public static string Layout(string nombre)
        {
            return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Reportes", "Sistema", nombre + ".rm1x");
        }

        /// <summary>Runs an action (and what it puts off) while a timer plays the user: OK in each dialog it opens. The dialogs' captions.</summary>
        public static List<string> Responde(Action accion)
        {
            var vistos = new List<string>();
            using (var reloj = new Timer { Interval = 100 })
            {
                reloj.Tick += (s, e) =>
                {
                    foreach (var dialogo in Application.OpenForms.Cast<Form>().Where(f => f.Modal && f.Visible).ToList())
                    {
                        vistos.Add(dialogo.Text);
                        Controles(dialogo).OfType<Button>().FirstOrDefault(b => b.Text == "OK")?.PerformClick();
                    }
                };
                reloj.Start();
                accion();
                for (int i = 0; i < 10; i++, System.Threading.Thread.Sleep(50))
                    Application.DoEvents();
            }
            return vistos;
        }

        private static IEnumerable<Control> Controles(Control padre)
        {
            return padre.Controls.Cast<Control>().SelectMany(c => new[] { c }.Concat(Controles(c)));
        }

        public void Dispose()
        {
            if (Directory.Exists(Configuracion))
                Directory.Delete(Configuracion, true);
        }
    }

    [CollectionDefinition("Proyecto")]
    public class ColeccionProyecto : ICollectionFixture<Proyecto>
    {
    }

    /// <summary>The module's reporting service with the user's answers given: the options and parameters set by the test.</summary>
    public class Servicio : ServicioReportesUsuarioModulo1
    {
        public Action<OpcionesImpresionDialog> Opciones;
        public Action<XtraReport> Parametros;

        protected override bool PideOpciones(OpcionesImpresionDialog dialogo)
        {
            Opciones?.Invoke(dialogo);
            return true;
        }

        protected override bool PideParametros(XtraReport reporte)
        {
            Parametros?.Invoke(reporte);
            return true;
        }

        public static void Opcion(OpcionesImpresionDialog dialogo, string id, object valor)
        {
            ((OpcionImpresion)dialogo.ObtenerRowPorId(id)).Valor = valor;
        }

        /// <summary>The report's rows as it exports them to Excel: a line per row, its cells' values tab-separated.</summary>
        public static List<string> Renglones(XtraReport reporte)
        {
            string archivo = Path.GetTempFileName() + ".xlsx";
            try
            {
                reporte.ExportToXlsx(archivo);
                return Renglones(archivo);
            }
            finally
            {
                File.Delete(archivo);
            }
        }

        public static List<string> Renglones(string xls)
        {
            using (var flujo = File.OpenRead(xls))
            {
                var hoja = new NPOI.XSSF.UserModel.XSSFWorkbook(flujo).GetSheetAt(0);
                var renglones = new List<string>();
                for (int i = hoja.FirstRowNum; i <= hoja.LastRowNum; i++)
                {
                    var renglon = hoja.GetRow(i);
                    if (renglon == null)
                        continue;
                    renglones.Add(string.Join("\t", Enumerable.Range(0, Math.Max(0, (int)renglon.LastCellNum))
                        .Select(c => renglon.GetCell(c)?.ToString() ?? string.Empty)).TrimEnd('\t'));
                }
                return renglones;
            }
        }
    }
}
