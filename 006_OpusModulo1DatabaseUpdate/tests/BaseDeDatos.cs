using System;
using System.Data;
using Jalrerex.Commons.Services.Utility.DataBaseManagement;
using JalreRex.Windows.ProjectDataRepository;
using Npgsql;
using Opus.DBSchemaExport;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Opus.Modulo1.DatabaseUpdate.Tests
{
    /// <summary>A project database on the local PostgreSQL (made by .ci/postgres, login opus), made by 012's program.</summary>
    public sealed class BaseDeDatos : IDisposable
    {
        public const string Nombre = "opus_t006";
        private static readonly InfoConexion Servidor = new InfoConexion("localhost", "opus", "opus", false);

        public BaseDeDatos()
        {
            new SqlServerManagerServer(Servidor).DropDatabase(Nombre);
            var helper = new OpusDBHelper(Servidor);
            helper.CrearBaseDeDatos(Nombre);
            helper.GenerarEsquemaBD(Nombre);
        }

        public DataRepositoryInfo Proyecto { get; } = new DataRepositoryInfo
        {
            ProjectName = Nombre, Path = Servidor.Server, DataBaseName = Nombre, UserId = Servidor.Usuario, Password = Servidor.Password
        };

        public DataTable Consulta(string sql)
        {
            using (var adapter = new NpgsqlDataAdapter(sql, SQLServerConnectionStringFactory.Create(Servidor, Nombre)))
            {
                var tabla = new DataTable();
                adapter.Fill(tabla);
                return tabla;
            }
        }

        public void Dispose()
        {
            new SqlServerManagerServer(Servidor).DropDatabase(Nombre);
        }
    }
}
