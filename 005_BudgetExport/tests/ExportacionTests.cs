using System;
using System.Collections;
using System.Data;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using App.Windows;
using DevExpress.XtraEditors;
using DevExpress.XtraGrid;
using DevExpress.XtraGrid.Views.Grid;
using JalreRex.Windows.ProjectSession;
using OpusExport;
using Xunit;
using static BudgetExport.Tests.Entorno;

namespace BudgetExport.Tests
{
    /// <summary>The jobs of the dialog "Exportar hacia OPUS 2010", as the user does them.</summary>
    [Collection("Exportacion")]
    public class ExportacionTests
    {
        private static string Texto(Form form, string control)
        {
            return ((System.Windows.Forms.Control)Entorno.Control(form, control)).Text;
        }

        [Fact]
        public void DialogOpensOnTheGivenProjectWithTheObrasFolderOfOpus2010()
        {
            var form = new OpusExportForm("p1");
            Assert.Equal("Casa Río-2", ((ButtonEdit)Entorno.Control(form, "ObraNameBox")).Text);
            Assert.Equal(Opus2010 + @"\Obras\Casa Río-2", Texto(form, "txtDirectorio"));

            var sinProyecto = new OpusExportForm(null);
            Assert.Equal(string.Empty, ((ButtonEdit)Entorno.Control(sinProyecto, "ObraNameBox")).Text);
        }

        [Fact]
        public void PickingAProjectMakesItTheSourceAndFollowsItWithTheFolder()
        {
            var form = new OpusExportForm(null);
            string[] listados = null;
            Responde(() => Invoca(form, "ObraNameBox_ButtonClick", null, null), dialogo: f =>
            {
                var dialogo = (ProjectSelectionDialog)f;
                var vista = (GridView)Entorno.Control(dialogo, "gridViewObras");
                listados = ((IEnumerable)((GridControl)Entorno.Control(dialogo, "gridControlObras")).DataSource)
                    .Cast<ProjectSessionInfo>().Select(p => p.ShortName).ToArray();
                vista.FocusedRowHandle = Array.IndexOf(listados, "Otra obra");
                ((SimpleButton)Entorno.Control(dialogo, "btnAbrir")).PerformClick();
                return true;
            });

            // The cost adjustments are not offered.
            Assert.Equal(new[] { "Casa Río-2", "Otra obra" }, listados);
            Assert.Equal("Otra obra", ((ButtonEdit)Entorno.Control(form, "ObraNameBox")).Text);
            Assert.Equal(Opus2010 + @"\Obras\Otra obra", Texto(form, "txtDirectorio"));
        }

        [Fact]
        public void ChoosingAFolderPutsItAsTheTarget()
        {
            // The folder dialog browses from the desktop: one of the test's.
            string escritorio = Path.Combine(Carpeta, "Escritorio");
            Directory.CreateDirectory(Path.Combine(escritorio, "Obras", "Casa"));
            Directory.CreateDirectory(Path.Combine(escritorio, "Respaldo"));
            File.WriteAllText(Path.Combine(Carpeta, "config", "user-dirs.dirs"), "XDG_DESKTOP_DIR=\"" + escritorio + "\"\n");
            var form = new OpusExportForm("p1");
            ((System.Windows.Forms.Control)Entorno.Control(form, "txtDirectorio")).Text = Path.Combine(escritorio, "Obras", "Casa");

            Responde(() => Invoca(form, "btnDirectorio_ButtonClick", null, null), dialogo: f =>
            {
                // The user picks another folder in the tree and accepts.
                var arbol = Controles(f).OfType<TreeView>().Single();
                arbol.GetType().GetProperty("SelectedPath", BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic)
                    .SetValue(arbol, Path.Combine(escritorio, "Respaldo"));
                Controles(f).OfType<Button>().Single(b => b.Text == "OK").PerformClick();
                return true;
            });

            Assert.Equal(Path.Combine(escritorio, "Respaldo"), Texto(form, "txtDirectorio"));
        }

        [Fact]
        public void ExportWritesTheObraFromTheTemplatesAndRegistersItInCucb()
        {
            Assert.Equal(new[] { "Se envió la información a OPUS 2010" }, Mensajes);
            var tablas = Directory.GetFiles(Obra, "*.dbf").Select(Path.GetFileName).OrderBy(n => n).ToArray();
            Assert.Equal(new[] { "CASA_R_O_21.dbf", "CASA_R_O_23.dbf", "CASA_R_O_2A.dbf", "CASA_R_O_2C.dbf", "CASA_R_O_2F.dbf",
                "CASA_R_O_2J.dbf", "CASA_R_O_2N.dbf", "CASA_R_O_2P.dbf", "CASA_R_O_2Z.dbf" }, tablas);
            Assert.Equal(12, Tabla(Obra, "CASA_R_O_2P").Rows.Count);
            Assert.Equal(5, Tabla(Obra, "CASA_R_O_21").Rows.Count);

            var catalogo = new OpusExportForm("p1").LoadProjectTable().Rows.Cast<DataRow>().ToList();
            var obra = Assert.Single(catalogo);
            Assert.Equal("CASA_R_O_2", obra["nombre"]);
            Assert.Equal((Opus2010 + @"\Obras\Casa Río-2").ToUpper(), obra["directorio"]);
        }

        [Fact]
        public void ExportingAgainAsksAndReplacesTheObraAndItsCatalogueEntry()
        {
            Assert.NotEmpty(Mensajes);
            var form = new OpusExportForm("p1");
            var mensajes = Responde(() => Invoca(form, "btnabrirCmp_Click", null, EventArgs.Empty), DialogResult.Yes);

            Assert.Equal(new[] { "La base de datos ya existe en el directorio, ¿Desea reemplazarla?", "Se envió la información a OPUS 2010" }, mensajes);
            Assert.Equal(12, Tabla(Obra, "CASA_R_O_2P").Rows.Count);
            Assert.Single(Tabla(Obra, "CASA_R_O_2C").Rows.Cast<DataRow>());
            Assert.Single(form.LoadProjectTable().Rows.Cast<DataRow>());
        }

        [Fact]
        public void WithoutOpus2010InstalledTheObraIsWrittenButNotCatalogued()
        {
            DesinstalaOpus2010();
            try
            {
                var form = new OpusExportForm("p2");
                Assert.Equal(string.Empty, Texto(form, "txtDirectorio"));
                string destino = Path.Combine(Carpeta, "SinOpus");
                ((System.Windows.Forms.Control)Entorno.Control(form, "txtDirectorio")).Text = destino;

                var mensajes = Responde(() => Invoca(form, "btnabrirCmp_Click", null, EventArgs.Empty));

                Assert.Equal(new[] { "OPUS2010 no se encuentra instalado. Para abrir la obra debe buscarla manualmente.", "Se envió la información a OPUS 2010" }, mensajes);
                Assert.Equal(12, Tabla(destino, "OTRA_OBRAP").Rows.Count);
                Assert.Equal(0, form.LoadProjectTable().Rows.Count);
            }
            finally
            {
                InstalaOpus2010();
            }
        }

        [Fact]
        public void CancelClosesTheDialogWithoutExporting()
        {
            var form = new OpusExportForm("p2");
            form.Show();
            ((SimpleButton)Entorno.Control(form, "btnCancelar")).PerformClick();
            Application.DoEvents();

            Assert.True(form.IsDisposed);
            Assert.False(Directory.Exists(Path.Combine(Opus2010, "Obras", "Otra obra")));
        }
    }
}
