using System;
using System.Linq;
using Castle.MicroKernel.Registration;
using Jalrerex.Commons.Services.Utility.DataBaseManagement;
using Jalrerex.Container;
using JalreRex.Commons.Services;
using JalreRex.Dao;
using JalreRex.DataBaseUpdate;
using JalreRex.Windows.ProjectDataRepository;
using Opus.BusinessDomain.Windows.Services;
using Opus.Commons.Services;
using Opus.Commons.Settings;
using Opus.DataAccess;
using Opus.Modulo1.DatabaseUpdate;

/// <summary>
/// Plays the host of the update steps: opens a project whose database Opus.DBSchemaExport made (on the server of the
/// saved settings), hands the application's pieces that the steps reach, runs the updater and prints how each step
/// ended.
/// </summary>
class Program
{
    static int Main(string[] args)
    {
        if (args.Length == 0)
        {
            Console.Error.WriteLine("Uso: Opus.Modulo1.DatabaseUpdate.Example <proyecto>");
            return 1;
        }
        var parametros = new SettingsModulo1().DbServerDefaultParams;
        var infoConexion = parametros.DataServerType == DataServerType.ServerLocalDbRepository
            ? DatabaseServicesFactory.BuildInfoConexionForLocaldb()
            : new InfoConexion(parametros.Path, parametros.UserId, parametros.Password, parametros.IntegratedSecurity);
        var proyecto = new DataRepositoryInfo
        {
            ProjectName = args[0],
            Path = infoConexion.Server,
            DataBaseName = DatabaseServicesFactory.BuildDatabaseNameFromInfoConexion(infoConexion, args[0]),
            UserId = infoConexion.Usuario,
            Password = infoConexion.Password,
            IntegratedSecurity = infoConexion.IntegratedSecurity
        };
        string conexion = SQLServerConnectionStringFactory.CreateForDataBase(proyecto, true);

        // The application's pieces: its folders, the open project's database, and the project's repositories.
        IocContainer.Instance.GetContainer().Register(Component.For<PathProviderService>().Named("PATH_PROVIDER_SERVICE")
            .Instance(new PathProviderService(@"Jalrerex\2022\Propuestas", "Plantillas", "Formatos", "Usuario", "Sistema", "Reportes", "Encabezados")));
        Startup.CurrentConfiguration = new StartupConfiguration { ConnectionString = conexion };
        ConnectionManager.ConnectionString = conexion;
        var dataBaseConfig = new DataBaseConfig();
        dataBaseConfig.MappingAssemblies.Add("Opus.BusinessDomain");
        dataBaseConfig.MappingAssemblies.Add("Opus.Modulo1");
        var configuracion = dataBaseConfig.CreateConfiguration();
        configuracion.SetProperty(NHibernate.Cfg.Environment.ConnectionString, conexion);
        RepositoryGateway.Instance.SessionFactory = configuracion.BuildSessionFactory();

        var updater = new DataBaseUpdater(proyecto, typeof(ModuloUnoUpdateStrategy).Assembly);
        Console.WriteLine("Base de datos {0}, módulo {1}: versión {2}", proyecto.DataBaseName, updater.Module, updater.GetStoredVersion());
        var resultados = updater.Update();
        foreach (var resultado in resultados)
            Console.WriteLine("  {0,-9} {1}", resultado.Version, resultado.Succeeded ? "aplicado"
                : "falló: " + resultado.Error.GetType().Name + ": " + resultado.Error.GetBaseException().Message.Split('\n')[0]);
        Console.WriteLine("Versión almacenada: {0}", updater.GetStoredVersion());
        if (resultados.Any(r => r.Succeeded && r.Step is ModuloUnoUpdateStrategy m && m.CambiaraTotalDelPresupuesto(proyecto)))
            Console.WriteLine("La actualización cambia el total del presupuesto: hay que recalcularlo.");
        return 0;
    }
}
