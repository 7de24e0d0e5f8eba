/*
 * Reads the saved database-server settings, turns them into connection info for either LocalDB or
 * a server with credentials, and hands that to the helper for the named project. It then either
 * drops the project's schema or creates the database first and its tables second, and reports the
 * table count.
 */
using System;
using System.Linq;
using ConfigurationManager;
using Jalrerex.Commons.Services.Utility.DataBaseManagement;
using Opus.Commons.Services;
using Opus.Commons.Settings;

namespace Opus.DBSchemaExport
{
    class Program
    {
        static void Main(string[] args)
        {
            LogConfiguration.UseConfigFileInsteadOfProcessForStandAloneExecutableOnly = true;

            // Opus.DBSchemaExport <project>                   creates the project's database and its schema
            // Opus.DBSchemaExport <project> <mapping>...      the same, from the given mappings only
            // Opus.DBSchemaExport <project> /drop             drops the schema, keeping the database
            // on the database server of the saved settings.
            if (args.Length == 0)
            {
                Console.Error.WriteLine("Uso: Opus.DBSchemaExport <proyecto> [/drop | <mapeo.hbm.xml>...]");
                Environment.ExitCode = 1;
                return;
            }
            var parametros = new SettingsModulo1().DbServerDefaultParams;
            // For LocalDB, the saved path and credentials are not used.
            var infoConexion = parametros.DataServerType == DataServerType.ServerLocalDbRepository
                ? DatabaseServicesFactory.BuildInfoConexionForLocaldb()
                : new InfoConexion(parametros.Path, parametros.UserId, parametros.Password, parametros.IntegratedSecurity);
            var helper = new OpusDBHelper(infoConexion);
            string proyecto = args[0];
            // "/drop" only counts as the sole second argument, so with three arguments it is
            // passed on as a mapping name.
            if (args.Length == 2 && args[1].Equals("/drop", StringComparison.OrdinalIgnoreCase))
            {
                helper.TirarEsquemaBD(proyecto);
                Console.WriteLine("Esquema de {0} eliminado.", proyecto);
                return;
            }
            // The database has to exist before the schema export connects to it.
            helper.CrearBaseDeDatos(proyecto);
            var config = args.Length > 1 ? helper.GenerarEsquemaBD(args.Skip(1).ToArray(), proyecto) : helper.GenerarEsquemaBD(proyecto);
            // Entity tables plus collection tables, each name counted once, so three entities and
            // one collection table give 4.
            Console.WriteLine("Base de datos {0}: {1} tablas.", DatabaseServicesFactory.BuildDatabaseNameFromInfoConexion(infoConexion, proyecto),
                config.ClassMappings.Select(c => c.Table.Name).Concat(config.CollectionMappings.Where(c => c.CollectionTable != null).Select(c => c.CollectionTable.Name)).Distinct().Count());
        }
    }
}
