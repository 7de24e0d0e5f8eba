using System;
using System.IO;
using Castle.MicroKernel.Registration;
using Jalrerex.Container;
using JalreRex.Commons.Services;
using JalreRex.DataBaseUpdate;
using JalreRex.Windows.ProjectDataRepository;
using Xunit;

namespace Opus.Modulo1.DatabaseUpdate.Tests
{
    /// <summary>
    /// The file step keeps the old budget-control format in each folder of the templates that holds a format of its
    /// own, through the path provider the host registered.
    /// </summary>
    public class Strategy_1_0_0_150Tests : IDisposable
    {
        private static readonly string Raiz = Path.Combine(Path.GetTempPath(), "opus006-" + Guid.NewGuid().ToString("N"));
        private readonly string plantillas = Path.Combine(Raiz, "PlantillasDeDocumentos");

        static Strategy_1_0_0_150Tests()
        {
            IocContainer.Instance.GetContainer().Register(Component.For<PathProviderService>().Named("PATH_PROVIDER_SERVICE")
                .Instance(new PathProviderService(Raiz, "Plantillas", "Formatos", "Usuario", "Sistema", "Reportes", "Encabezados")));
        }

        public void Dispose()
        {
            Directory.Delete(Raiz, true);
        }

        private string Archivo(string carpeta, string nombre, string contenido)
        {
            string ruta = Path.Combine(plantillas, carpeta, nombre);
            Directory.CreateDirectory(Path.GetDirectoryName(ruta));
            File.WriteAllText(ruta, contenido);
            return ruta;
        }

        [Fact]
        public void CopiesTheOldFormatIntoEachFolderWithAFormatOfItsOwn()
        {
            Archivo("", "ControlPresupuestal.xlsx", "formato anterior");
            Archivo("Obra A", "ControlPresupuestal - Obra A.xlsx", "de la obra A");
            Archivo("Obra B", "ControlPresupuestal.xlsx", "propio de la obra B");
            string copiaPrevia = Archivo("Obra C", "ControlPresupuestal - Formato pre 3.8.16.xlsx", "copia previa");
            Archivo("Otros", "Presupuesto.xlsx", "otro formato");
            var updater = new DataBaseUpdater(new DataRepositoryInfo { DataBaseName = "sin_base" }, typeof(ModuloUnoUpdateStrategy).Assembly);

            updater.Run(new Strategy_1_0_0_150());

            string respaldo = "ControlPresupuestal - Formato pre 3.8.16.xlsx";
            Assert.Equal("formato anterior", File.ReadAllText(Path.Combine(plantillas, "Obra A", respaldo)));
            Assert.False(File.Exists(Path.Combine(plantillas, "Obra B", respaldo)));
            Assert.Equal("copia previa", File.ReadAllText(copiaPrevia));
            Assert.False(File.Exists(Path.Combine(plantillas, "Otros", respaldo)));
            Assert.False(File.Exists(Path.Combine(plantillas, respaldo)));
        }
    }
}
