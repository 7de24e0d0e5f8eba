using System;
using System.Collections.Generic;
using System.IO;
using System.Text.RegularExpressions;
using JalreRex.Windows.ProjectSession;
using Npgsql;

namespace Jalrerex.Commons.Services.Utility.DataBaseManagement
{
    /// <summary>A local database instance (files in a folder) or a database server.</summary>
    public enum DataServerType
    {
        ServerLocalDbRepository,
        ServerRepository
    }

    /// <summary>How to reach a database server: its name, the login and the data folder of a local instance.</summary>
    public class InfoConexion
    {
        public InfoConexion()
        {
        }

        public InfoConexion(string server, string usuario, string password, bool integratedSecurity)
        {
            Server = server;
            Usuario = usuario;
            Password = password;
            IntegratedSecurity = integratedSecurity;
        }

        public InfoConexion(InfoConexion otra)
            : this(otra.Server, otra.Usuario, otra.Password, otra.IntegratedSecurity)
        {
            BaseDeDatos = otra.BaseDeDatos;
            FolderPath = otra.FolderPath;
        }

        public string Server { get; set; }
        public string Usuario { get; set; }
        public string Password { get; set; }
        public bool IntegratedSecurity { get; set; }
        public string BaseDeDatos { get; set; }
        public string FolderPath { get; set; }
    }

    /// <summary>
    /// Connection strings to the project databases. The database server here is PostgreSQL (through Npgsql): a
    /// server written SQL Server's way ("." or "(local)" for this machine, "host\instance", "host,port", a
    /// LocalDB instance) is reached on the host it names; integrated security logs in as the operating system's
    /// user (PGUSER, PGPASSWORD or ~/.pgpass, as PostgreSQL's own tools do).
    /// </summary>
    public static class SQLServerConnectionStringFactory
    {
        /// <summary>The local instance that holds databases kept as files in a folder.</summary>
        public static string LocalDbInstanceName = @"(localdb)\OPUS";

        public static string Create(InfoConexion info, string dataBase)
        {
            return Create(info.Server, info.Usuario, info.Password, info.IntegratedSecurity, dataBase);
        }

        public static string CreateForDataBase(IDataRepositoryInfo info, bool pooling)
        {
            var builder = new NpgsqlConnectionStringBuilder(
                Create(info.Path, info.UserId, info.Password, info.IntegratedSecurity, info.DataBaseName));
            builder.Pooling = pooling;
            return builder.ConnectionString;
        }

        /// <summary>
        /// The database name on the server: a local instance's database is named by its file
        /// ("C:\Datos\Obra1.mdf" is "Obra1").
        /// </summary>
        public static string DataBaseNameOnServer(string dataBase)
        {
            if (string.IsNullOrEmpty(dataBase) || !dataBase.EndsWith(".mdf", StringComparison.OrdinalIgnoreCase))
                return dataBase;
            return Path.GetFileNameWithoutExtension(dataBase.Replace('\\', '/'));
        }

        private static string Create(string server, string user, string password, bool integrated, string dataBase)
        {
            var builder = new NpgsqlConnectionStringBuilder();
            string host = string.IsNullOrEmpty(server) ? "localhost" : server.Trim();
            var port = Regex.Match(host, @",\s*(\d+)$");
            if (port.Success)
            {
                builder.Port = int.Parse(port.Groups[1].Value);
                host = host.Substring(0, port.Index);
            }
            if (host.ToUpper().Contains("LOCALDB") || host.StartsWith("."))
                host = "localhost";
            else if (host.Contains("\\"))
                host = host.Substring(0, host.IndexOf('\\'));
            if (host == "(local)")
                host = "localhost";
            builder.Host = host;
            builder.Database = string.IsNullOrEmpty(dataBase) ? "postgres" : DataBaseNameOnServer(dataBase);
            if (integrated)
            {
                builder.Username = Environment.GetEnvironmentVariable("PGUSER") ?? Environment.UserName;
                builder.Password = Environment.GetEnvironmentVariable("PGPASSWORD");
            }
            else
            {
                builder.Username = user;
                builder.Password = password;
            }
            return builder.ConnectionString;
        }
    }

    /// <summary>Creates, finds and drops the databases of a server.</summary>
    public abstract class SqlServerManager
    {
        protected SqlServerManager(InfoConexion infoConexion)
        {
            InfoConexion = infoConexion;
        }

        public InfoConexion InfoConexion { get; }

        /// <summary>The database's name on the server.</summary>
        public abstract string NombreEnServidor(string dataBase);

        public bool ExistsDatabase(string dataBase)
        {
            using (var cmd = Comando("SELECT count(*) FROM pg_database WHERE datname = @nombre"))
            {
                cmd.Parameters.AddWithValue("nombre", NombreEnServidor(dataBase));
                return Convert.ToInt64(cmd.ExecuteScalar()) > 0;
            }
        }

        public void CreateDatabase(string dataBase)
        {
            Ejecutar("CREATE DATABASE " + Identificador(NombreEnServidor(dataBase)) + " ENCODING 'UTF8'");
        }

        public void DropDatabase(string dataBase)
        {
            NpgsqlConnection.ClearAllPools();
            Ejecutar("DROP DATABASE IF EXISTS " + Identificador(NombreEnServidor(dataBase)));
        }

        public string GetConnectionString(string dataBase)
        {
            return SQLServerConnectionStringFactory.Create(InfoConexion, NombreEnServidor(dataBase));
        }

        private void Ejecutar(string sql)
        {
            using (var cmd = Comando(sql))
                cmd.ExecuteNonQuery();
        }

        private NpgsqlCommand Comando(string sql)
        {
            var connection = new NpgsqlConnection(SQLServerConnectionStringFactory.Create(InfoConexion, null));
            connection.Open();
            var cmd = new NpgsqlCommand(sql, connection);
            cmd.Disposed += (s, e) => connection.Dispose();
            return cmd;
        }

        internal static string Identificador(string nombre)
        {
            return "\"" + nombre.Replace("\"", "\"\"") + "\"";
        }
    }

    /// <summary>A server's databases, named as the server names them.</summary>
    public class SqlServerManagerServer : SqlServerManager
    {
        public SqlServerManagerServer(InfoConexion infoConexion) : base(infoConexion)
        {
        }

        public override string NombreEnServidor(string dataBase)
        {
            return dataBase;
        }
    }

    /// <summary>The databases of the local instance, named by their file in the data folder.</summary>
    public class SqlServerManagerLocaldb : SqlServerManager
    {
        public SqlServerManagerLocaldb(InfoConexion infoConexion, string folderPath) : base(infoConexion)
        {
            FolderPath = folderPath;
        }

        public string FolderPath { get; }

        public override string NombreEnServidor(string dataBase)
        {
            return SQLServerConnectionStringFactory.DataBaseNameOnServer(dataBase);
        }
    }

    /// <summary>Lists the project databases a login can open.</summary>
    public abstract class DatabaseDiscoveryService
    {
        protected DatabaseDiscoveryService(InfoConexion infoConexion)
        {
            InfoConexion = infoConexion;
        }

        public InfoConexion InfoConexion { get; }

        public IList<string> GetDatabases()
        {
            var nombres = new List<string>();
            using (var connection = new NpgsqlConnection(SQLServerConnectionStringFactory.Create(InfoConexion, null)))
            {
                connection.Open();
                using (var cmd = new NpgsqlCommand("SELECT datname FROM pg_database WHERE NOT datistemplate " +
                    "AND datname <> 'postgres' AND has_database_privilege(datname, 'CONNECT') ORDER BY datname", connection))
                using (var reader = cmd.ExecuteReader())
                {
                    while (reader.Read())
                        nombres.Add(Nombre(reader.GetString(0)));
                }
            }
            return nombres;
        }

        /// <summary>How the database is named to the user.</summary>
        protected abstract string Nombre(string nombreEnServidor);
    }

    public class DatabaseDiscoveryServiceServer : DatabaseDiscoveryService
    {
        public DatabaseDiscoveryServiceServer(InfoConexion infoConexion) : base(infoConexion)
        {
        }

        protected override string Nombre(string nombreEnServidor)
        {
            return nombreEnServidor;
        }
    }

    /// <summary>The local instance's databases, named by their file in the data folder.</summary>
    public class DatabaseDiscoveryServiceLocaldb : DatabaseDiscoveryService
    {
        public DatabaseDiscoveryServiceLocaldb(InfoConexion infoConexion, string folderPath) : base(infoConexion)
        {
            FolderPath = folderPath;
        }

        public string FolderPath { get; }

        protected override string Nombre(string nombreEnServidor)
        {
            return Path.Combine(FolderPath ?? string.Empty, nombreEnServidor + ".mdf");
        }
    }
}
