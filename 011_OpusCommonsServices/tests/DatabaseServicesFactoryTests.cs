using System;
using System.IO;
using Jalrerex.Commons.Services.Utility.DataBaseManagement;
using Opus.Commons.Services;
using Opus.Commons.Settings;
using Xunit;

namespace Opus.Commons.Services.Tests
{
    /// <summary>
    /// The factory reads the saved settings (kept under XDG_CONFIG_HOME, pointed at a folder of the test) and builds
    /// the services of a local instance or of a server; the server's services work against the local PostgreSQL
    /// (made by .ci/postgres).
    /// </summary>
    public class DatabaseServicesFactoryTests : IDisposable
    {
        private readonly string carpeta = Path.Combine(Path.GetTempPath(), "opus011-" + Guid.NewGuid().ToString("N"));
        private readonly string xdgAnterior = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME");

        public DatabaseServicesFactoryTests()
        {
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", carpeta);
        }

        public void Dispose()
        {
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", xdgAnterior);
            if (Directory.Exists(carpeta))
                Directory.Delete(carpeta, true);
        }

        private static void Guardar(DataServerType tipo, string folder)
        {
            var settings = new SettingsModulo1();
            settings.DbServerDefaultParams.DataServerType = tipo;
            settings.DbServerDefaultParams.FolderPath = folder;
            settings.Save();
        }

        [Fact]
        public void LocalDbSettingGivesTheLocalInstanceAndItsFolder()
        {
            string datos = Path.Combine(carpeta, "Datos");
            Guardar(DataServerType.ServerLocalDbRepository, datos);

            var manager = Assert.IsType<SqlServerManagerLocaldb>(DatabaseServicesFactory.BuildSqlServerManagerFromSettings());
            Assert.Equal(datos, manager.FolderPath);
            Assert.Equal(SQLServerConnectionStringFactory.LocalDbInstanceName, manager.InfoConexion.Server);
            Assert.IsType<DatabaseDiscoveryServiceLocaldb>(DatabaseServicesFactory.BuildDatabaseDiscoveryServiceFromSettings());
            Assert.Equal(Path.Combine(datos, "Obra1.mdf"), DatabaseServicesFactory.BuildDatabaseNameFromSettings("Obra1.bak"));
            Assert.Equal(datos, DatabaseServicesFactory.GetUbicationFromSettings());
            // On the server the local database is the one named by its file.
            Assert.Equal("Obra1", manager.NombreEnServidor(DatabaseServicesFactory.BuildDatabaseNameFromSettings("Obra1")));
        }

        [Fact]
        public void ServerSettingGivesServerServicesThatWorkOnTheServer()
        {
            Guardar(DataServerType.ServerRepository, carpeta);
            const string nombre = "opus_t011";

            var manager = Assert.IsType<SqlServerManagerServer>(DatabaseServicesFactory.BuildSqlServerManagerFromSettings());
            Assert.Equal("localhost", DatabaseServicesFactory.GetUbicationFromSettings());
            Assert.Equal(nombre, DatabaseServicesFactory.BuildDatabaseNameFromSettings(nombre));
            manager.DropDatabase(nombre);
            Assert.False(manager.ExistsDatabase(nombre));

            manager.CreateDatabase(DatabaseServicesFactory.BuildDatabaseNameFromSettings(nombre));
            Assert.True(manager.ExistsDatabase(nombre));
            var discovery = Assert.IsType<DatabaseDiscoveryServiceServer>(DatabaseServicesFactory.BuildDatabaseDiscoveryServiceFromSettings());
            Assert.Contains(nombre, discovery.GetDatabases());

            manager.DropDatabase(nombre);
            Assert.DoesNotContain(nombre, discovery.GetDatabases());
        }

        [Fact]
        public void GivenConnectionChoosesByTheServerName()
        {
            string datos = Path.Combine(carpeta, "Datos");
            Guardar(DataServerType.ServerRepository, datos);
            var local = DatabaseServicesFactory.BuildInfoConexionForLocaldb();
            local.FolderPath = Path.Combine(carpeta, "Otra");

            // A local instance: the manager and the database name take the settings' folder, the discovery
            // service the connection's own folder.
            Assert.Equal(datos, Assert.IsType<SqlServerManagerLocaldb>(DatabaseServicesFactory.BuildSqlServerManagerFromInfoConexion(local)).FolderPath);
            Assert.Equal(Path.Combine(datos, "Obra2.mdf"), DatabaseServicesFactory.BuildDatabaseNameFromInfoConexion(local, "Obra2"));
            Assert.Equal(local.FolderPath, Assert.IsType<DatabaseDiscoveryServiceLocaldb>(DatabaseServicesFactory.BuildDatabaseDiscoveryServiceFromInfoConexion(local)).FolderPath);

            var servidor = DatabaseServicesFactory.BuildInfoConexionForOpusDb();
            Assert.IsType<SqlServerManagerServer>(DatabaseServicesFactory.BuildSqlServerManagerFromInfoConexion(servidor));
            Assert.Equal("Obra2", DatabaseServicesFactory.BuildDatabaseNameFromInfoConexion(servidor, "Obra2"));
            Assert.Equal(@".\OPUSDB", DatabaseServicesFactory.GetUbicationFromProjectSessionInfo(
                new JalreRex.Windows.ProjectSession.ProjectSessionInfo { Path = servidor.Server, DataBaseName = "Obra2" }));
        }
    }
}
