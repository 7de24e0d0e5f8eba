// Does the host's part for the report manager (013): opens a project made by 012 (with the data of
// ProyectoDeEjemplo) as the selected project window of the application, and shows the report explorer on it.
using System;
using System.Windows.Forms;
using Opus.Planet.AdministradorReportes.UI;

namespace Opus.Planet.AdministradorReportes.Example
{
    static class Program
    {
        /// <summary>Opus.Planet.AdministradorReportes.Example [project] [/rehacer]</summary>
        [STAThread]
        static void Main(string[] args)
        {
            string proyecto = args.Length > 0 && !args[0].StartsWith("/") ? args[0] : "Reportes013";
            bool rehacer = Array.Exists(args, a => a.Equals("/rehacer", StringComparison.OrdinalIgnoreCase));
            var info = ProyectoDeEjemplo.Prepara(proyecto, rehacer);
            ProyectoDeEjemplo.Abre(info);

            Application.EnableVisualStyles();
            var explorador = new ReportExplorerViewModulo1 { Dock = DockStyle.Fill };
            var ventana = new Form { Text = "Administrador de reportes — " + proyecto, Width = 900, Height = 600 };
            ventana.Controls.Add(explorador);
            explorador.Init();
            Application.Run(ventana);
        }
    }
}
