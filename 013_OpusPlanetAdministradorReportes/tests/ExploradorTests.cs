using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using Castle.Windsor;
using DevExpress.XtraTreeList;
using DevExpress.XtraTreeList.Nodes;
using Jalrerex.Container;
using JalreRex.Commons.Services.Reporting.Custom;
using JalreRex.Windows.Application;
using Opus.Commons.Settings;
using Opus.Planet.AdministradorReportes.UI;
using Xunit;

namespace Opus.Planet.AdministradorReportes.Tests
{
    /// <summary>The explorer as the host shows it, with what the tests look at.</summary>
    public class Explorador : ReportExplorerViewModulo1
    {
        public TreeList Arbol => tlExplorer;
        public bool PuedeEjecutar => CanExecuteReports;
        public bool VistaPreviaHabilitada => bbiPreview.Enabled;

        public IEnumerable<TreeListNode> Nodos(TreeListNodes nodos = null)
        {
            foreach (TreeListNode nodo in nodos ?? tlExplorer.Nodes)
            {
                yield return nodo;
                foreach (var hijo in Nodos(nodo.Nodes))
                    yield return hijo;
            }
        }

        public void Enfoca(string ruta)
        {
            tlExplorer.FocusedNode = Nodos().First(n => (string)n.Tag == ruta);
        }

        /// <summary>Types a new name over the node of the path, as the in-place editor does; the messages shown.</summary>
        public List<string> Renombra(string ruta, string nombre)
        {
            CreateControl();
            return Proyecto.Responde(() => Nodos().First(n => (string)n.Tag == ruta).SetValue(colName, nombre));
        }
    }

    [Collection("Proyecto")]
    public class ExploradorTests : IDisposable
    {
        private readonly Proyecto proyecto;
        private readonly string raiz = Path.Combine(Path.GetTempPath(), "reportes013-" + Guid.NewGuid().ToString("N"));

        public ExploradorTests(Proyecto proyecto)
        {
            this.proyecto = proyecto;
            Directory.CreateDirectory(Path.Combine(raiz, "Sistema"));
            File.Copy(Proyecto.Layout("Presupuesto"), Path.Combine(raiz, "Sistema", "Presupuesto.rm1x"));
        }

        public void Dispose()
        {
            File.Delete(SettingsModulo1.FilePath);
            Directory.Delete(raiz, true);
        }

        private static Explorador Abre()
        {
            var explorador = new Explorador();
            explorador.Init();
            return explorador;
        }

        [Fact]
        public void AbreEnLaCarpetaRaizYLaConserva()
        {
            File.Delete(SettingsModulo1.FilePath);
            using (var explorador = Abre())
            {
                Assert.Equal(ReportExplorerPresenter.CarpetaPredeterminada, explorador.Presenter.CurrentSearchPath);
                var reportes = explorador.Nodos().Where(n => Equals(n.GetValue("Tipo"), "Reporte")).Select(n => (string)n.GetValue("Nombre")).ToList();
                Assert.Contains("Presupuesto", reportes);
                Assert.Contains("Análisis de costos horarios", reportes);
                Assert.Equal(6, reportes.Count);

                explorador.Presenter.CambiaCarpetaRaiz(raiz);
            }
            Assert.Equal(raiz, new SettingsModulo1().ExplorerReportParams.PathCarpetaRaiz);
            using (var explorador = Abre())
            {
                Assert.Equal(raiz, explorador.Presenter.CurrentSearchPath);
                Assert.Equal(new[] { Path.GetFileName(raiz), "Sistema", "Presupuesto" }, explorador.Nodos().Select(n => (string)n.GetValue("Nombre")));
            }
        }

        [Fact]
        public void EjecutaReportesSoloConUnProyectoSeleccionado()
        {
            var ventanas = IocContainer.Instance.GetContainer().Resolve<ApplicationModel>().ProjectWindows;
            var ventana = ventanas.Selected;
            using (var explorador = Abre())
            {
                explorador.Presenter.CambiaCarpetaRaiz(raiz);
                explorador.CargaArbol(null);
                explorador.Enfoca(Path.Combine(raiz, "Sistema"));
                Assert.False(explorador.PuedeEjecutar);
                explorador.Enfoca(Path.Combine(raiz, "Sistema", "Presupuesto.rm1x"));
                Assert.True(explorador.VistaPreviaHabilitada);
                try
                {
                    ventanas.Selected = null;
                    Assert.False(explorador.PuedeEjecutar);
                    Assert.False(explorador.VistaPreviaHabilitada);
                }
                finally
                {
                    ventanas.Selected = ventana;
                }
                Assert.True(explorador.VistaPreviaHabilitada);
            }
        }

        [Fact]
        public void DisenaConLaConexionDelProyecto()
        {
            var ventanas = IocContainer.Instance.GetContainer().Resolve<ApplicationModel>().ProjectWindows;
            using (var explorador = Abre())
            {
                var metodo = explorador.Presenter.GetType().GetMethod("GetCustomParamsToDesign", BindingFlags.Instance | BindingFlags.NonPublic);
                var parametros = (Dictionary<string, object>)metodo.Invoke(explorador.Presenter, null);
                Assert.Equal(proyecto.Contexto.ProjectRootId.ToString(), parametros["PROJECTID"]);
                Assert.Equal(proyecto.Info.DataBaseName, parametros["DATABASENAME"]);
                Assert.Equal(proyecto.Info.Path, parametros["PATH"]);
                Assert.Equal(false, parametros["INTEGRATEDSECURITY"]);
                Assert.NotEqual(proyecto.Info.UserId, parametros["USERID"]);
                Assert.NotEqual(proyecto.Info.Password, parametros["PASSWORD"]);
                Assert.NotEmpty((string)parametros["PASSWORD"]);

                var ventana = ventanas.Selected;
                try
                {
                    ventanas.Selected = null;
                    Assert.Null(metodo.Invoke(explorador.Presenter, null));
                }
                finally
                {
                    ventanas.Selected = ventana;
                }
            }
        }

        [Fact]
        public void NuevaCarpeta()
        {
            using (var explorador = Abre())
            {
                var presentador = explorador.Presenter;
                Assert.Equal(Path.Combine(raiz, "Nueva carpeta"), presentador.NuevaCarpeta(raiz));
                Assert.Equal(Path.Combine(raiz, "Nueva carpeta (2)"), presentador.NuevaCarpeta(raiz));
                Assert.True(Directory.Exists(Path.Combine(raiz, "Nueva carpeta (2)")));
            }
        }

        [Fact]
        public void CambiaElNombre()
        {
            using (var explorador = Abre())
            {
                var presentador = explorador.Presenter;
                presentador.CambiaCarpetaRaiz(raiz);
                explorador.CargaArbol(null);
                string reporte = Path.Combine(raiz, "Sistema", "Presupuesto.rm1x");
                Assert.Equal(new[] { "Explorador de reportes" }, explorador.Renombra(reporte, "mal/nombre"));
                Assert.Equal("Presupuesto", explorador.Nodos().Single(n => (string)n.Tag == reporte).GetValue("Nombre"));
                Assert.Empty(explorador.Renombra(reporte, "Presupuesto de obra"));
                Assert.False(File.Exists(reporte));
                Assert.Equal("Presupuesto de obra", explorador.Nodos().Single(n => (string)n.Tag == Path.Combine(raiz, "Sistema", "Presupuesto de obra.rm1x")).GetValue("Nombre"));
                Assert.Equal(Path.Combine(raiz, "Reportes"), presentador.Renombra(Path.Combine(raiz, "Sistema"), "Reportes"));
                Assert.True(File.Exists(Path.Combine(raiz, "Reportes", "Presupuesto de obra.rm1x")));
                presentador.NuevaCarpeta(raiz);
                Assert.Throws<IOException>(() => presentador.Renombra(Path.Combine(raiz, "Nueva carpeta"), "Reportes"));
                Assert.Throws<ArgumentException>(() => presentador.Renombra(Path.Combine(raiz, "Nueva carpeta"), " "));
            }
        }

        [Fact]
        public void Elimina()
        {
            using (var explorador = Abre())
            {
                string carpeta = Path.Combine(raiz, "Sistema");
                explorador.Presenter.Elimina(new[] { Path.Combine(carpeta, "Presupuesto.rm1x") });
                Assert.Empty(Directory.GetFiles(carpeta));
                explorador.Presenter.Elimina(new[] { carpeta });
                Assert.False(Directory.Exists(carpeta));
            }
        }

        [Fact]
        public void CopiaCortaYPega()
        {
            using (var explorador = Abre())
            {
                var presentador = explorador.Presenter;
                string reporte = Path.Combine(raiz, "Sistema", "Presupuesto.rm1x");
                string destino = presentador.NuevaCarpeta(raiz);
                Assert.False(presentador.PuedePegar);

                presentador.Copia(new[] { reporte });
                Assert.Equal(new[] { Path.Combine(destino, "Presupuesto.rm1x") }, presentador.Pega(destino));
                Assert.Equal(new[] { Path.Combine(destino, "Copia de Presupuesto.rm1x") }, presentador.Pega(destino));
                Assert.True(File.Exists(reporte));

                presentador.Corta(new[] { Path.Combine(raiz, "Sistema") });
                Assert.Equal(new[] { Path.Combine(destino, "Sistema") }, presentador.Pega(destino));
                Assert.False(Directory.Exists(Path.Combine(raiz, "Sistema")));
                Assert.True(File.Exists(Path.Combine(destino, "Sistema", "Presupuesto.rm1x")));
                Assert.False(presentador.PuedePegar);
            }
        }
    }
}
