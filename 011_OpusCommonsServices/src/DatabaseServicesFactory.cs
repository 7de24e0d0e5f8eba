using JalreRex.Commons.Services;
using JalreRex.Windows.ProjectSession;
using Jalrerex.Commons.Services.Utility.DataBaseManagement;
using Opus.Commons.Settings;
using System.IO;

namespace Opus.Commons.Services
{
    /// <summary>A class to create instances of SqlServerManager</summary>
    public static class DatabaseServicesFactory
    {
        #region public methods to create SQL server managers

        /// <summary>
        /// builds an instance of SqlServerManager from a configuration on settings
        /// </summary>
        public static SqlServerManager BuildSqlServerManagerFromSettings()
        {
            // Settings are read anew on every call, so a change to the saved choice affects the
            // next service built.
            var setting = new SettingsModulo1();
            if (setting.DbServerDefaultParams.DataServerType == DataServerType.ServerLocalDbRepository)
            {
                // explain: local db instance name, no user, no password, integrated security
                var infoConexion = new InfoConexion(
                    SQLServerConnectionStringFactory.LocalDbInstanceName, string.Empty, string.Empty, true);
                return new SqlServerManagerLocaldb(infoConexion, setting.DbServerDefaultParams.FolderPath);
            }
            else
            {
                // Server mode takes the server name, credentials and security mode from the saved
                // settings.
                var infoConexion = new InfoConexion(
                    setting.DbServerDefaultParams.Path,
                    setting.DbServerDefaultParams.UserId,
                    setting.DbServerDefaultParams.Password,
                    setting.DbServerDefaultParams.IntegratedSecurity);
                return new SqlServerManagerServer(infoConexion);
            }
        }

        /// <summary>
        /// builds an instance of SqlServerManager from a configuration on an given InfoConexion
        /// </summary>
        public static SqlServerManager BuildSqlServerManagerFromInfoConexion(InfoConexion infoConexion)
        {
            if (ServerIsLocaldb(infoConexion.Server))
            {
                // The connection details are used as given, but the data folder is always read
                // from the saved settings.
                var setting = new SettingsModulo1();
                return new SqlServerManagerLocaldb(infoConexion, setting.DbServerDefaultParams.FolderPath);
            }
            else
            {
                return new SqlServerManagerServer(infoConexion);
            }
        }
        #endregion

        #region public methods to create database discovery services
        /// <summary>
        /// builds an instance of DatabaseDiscoveryService from a configuration on settings
        /// </summary>
        public static DatabaseDiscoveryService BuildDatabaseDiscoveryServiceFromSettings()
        {
            var setting = new SettingsModulo1();
            if (setting.DbServerDefaultParams.DataServerType == DataServerType.ServerLocalDbRepository)
            {
                // explain: local db instance name, no user, no password, integrated security
                var infoConexion = new InfoConexion(
                    SQLServerConnectionStringFactory.LocalDbInstanceName, string.Empty, string.Empty, true);
                return new DatabaseDiscoveryServiceLocaldb(infoConexion, setting.DbServerDefaultParams.FolderPath);
            }
            else
            {
                var infoConexion = new InfoConexion(
                    setting.DbServerDefaultParams.Path,
                    setting.DbServerDefaultParams.UserId,
                    setting.DbServerDefaultParams.Password,
                    setting.DbServerDefaultParams.IntegratedSecurity);
                return new DatabaseDiscoveryServiceServer(infoConexion);
            }
        }

        /// <summary>
        /// builds an instance of DatabaseDiscoveryService from a configuration on an given InfoConexion
        /// </summary>
        public static DatabaseDiscoveryService BuildDatabaseDiscoveryServiceFromInfoConexion(InfoConexion infoConexion)
        {
            if (ServerIsLocaldb(infoConexion.Server))
            {
                // The folder comes from the given InfoConexion, unlike
                // BuildSqlServerManagerFromInfoConexion and BuildDatabaseNameFromInfoConexion,
                // which read it from settings.
                return new DatabaseDiscoveryServiceLocaldb(infoConexion, infoConexion.FolderPath);
            }
            return new DatabaseDiscoveryServiceServer(infoConexion);
        }

        #endregion

        #region public method to generate fully qualified databasename
        /// <summary>
        /// Build database name from settings
        /// </summary>
        /// <param name="databaseName"></param>
        public static string BuildDatabaseNameFromSettings(string databaseName)
        {
            var setting = new SettingsModulo1();
            if (setting.DbServerDefaultParams.DataServerType == DataServerType.ServerLocalDbRepository)
            {
                // A local database is addressed by its file path. For example, folder "C:\Data"
                // and name "Sales" give "C:\Data\Sales.mdf", and a name "Sales.bak" also becomes
                // "C:\Data\Sales.mdf" because its extension is replaced.
                return Path.ChangeExtension(Path.Combine(setting.DbServerDefaultParams.FolderPath, databaseName), ".mdf");
            }
            // A server database keeps its bare name unchanged.
            return databaseName;
        }
        /// <summary>
        /// Build database name from an given InfoConexion
        /// </summary>
        /// <param name="infoConexion"></param>
        /// <param name="databaseName"></param>
        public static string BuildDatabaseNameFromInfoConexion(InfoConexion infoConexion, string databaseName)
        {
            if (ServerIsLocaldb(infoConexion.Server))
            {
                var setting = new SettingsModulo1();
                // Uses the settings folder, not a folder from infoConexion, so the path can differ
                // from where a discovery service built from the same InfoConexion looks.
                return Path.ChangeExtension(Path.Combine(setting.DbServerDefaultParams.FolderPath, databaseName), ".mdf");
            }
            return databaseName;
        }
        #endregion

        #region public method to generate SqlServer connection
        /// <summary>
        /// Get database path from project session info
        /// </summary>
        /// <param name="info">info</param>
        /// <returns>database path</returns>
        public static string GetUbicationFromProjectSessionInfo(ProjectSessionInfo info)
        {
            // For a local database, info.Path holds the server name, and the data location is the
            // folder part of the database file path.
            if (ServerIsLocaldb(info.Path))
            {
                // Returns null when DataBaseName has no directory part, and throws when it is
                // null.
                return Path.GetDirectoryName(info.DataBaseName);
            }
            else
            {
                // For a server, the server name itself is reported as the location.
                return info.Path;
            }
        }

        /// <summary>
        /// Get database path from settings
        /// </summary>
        /// <returns>database path</returns>
        public static string GetUbicationFromSettings()
        {
            var setting = new SettingsModulo1();
            if (setting.DbServerDefaultParams.DataServerType == DataServerType.ServerLocalDbRepository)
            {
                // For a local database, the location is the data folder, while for a server it is
                // the server path.
                return setting.DbServerDefaultParams.FolderPath;
            }
            else
            {
                return setting.DbServerDefaultParams.Path;
            }
        }
        #endregion

        #region public methods to manage connection strings

        public static InfoConexion BuildInfoConexionForOpusDb()
        {
            // A fixed named instance on the local machine, reached with integrated security and no
            // user or password.
            return new InfoConexion(".\\OPUSDB", null, null, true);
        }

        public static InfoConexion BuildInfoConexionForLocaldb()
        {
            // explain: localdb, no user, no password, integrated security true
            return new InfoConexion(SQLServerConnectionStringFactory.LocalDbInstanceName, null, null, true);
        }

        /// <summary>
        /// Matches "LOCALDB" anywhere in the name, ignoring case, so any server name containing it
        /// takes the local-file branch in every method here. A null name throws.
        /// </summary>
        public static bool ServerIsLocaldb(string nameServer)
        {
            return nameServer.ToUpper().Contains("LOCALDB");
        }

        #endregion

    }

}
