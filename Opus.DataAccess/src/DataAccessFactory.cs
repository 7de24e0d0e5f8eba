using System;
using System.Collections.Generic;
using System.Configuration;
using System.Data;
using Npgsql;

namespace Opus.DataAccess
{
    /// <summary>
    /// The data access of one database named in the application's configuration (connectionStrings), for example
    /// the domain's database "DominioBD": connections, adapters, Hi values and units of work. Disposing it rolls back
    /// the units of work that were not completed.
    /// </summary>
    public sealed class DataAccessFactory : IDisposable
    {
        private readonly List<UnitOfWork> unidades = new List<UnitOfWork>();

        private DataAccessFactory(string connectionString)
        {
            ConnectionString = connectionString;
        }

        public string ConnectionString { get; }

        public static DataAccessFactory GetFactory(string nombre)
        {
            var conexion = ConfigurationManager.ConnectionStrings[nombre];
            if (conexion == null)
                throw new ConfigurationErrorsException("La configuración no tiene la conexión " + nombre + ".");
            return new DataAccessFactory(conexion.ConnectionString);
        }

        public DataBaseManager CreateDataBaseManager()
        {
            return new DataBaseManager(ConnectionString);
        }

        public IDbDataAdapter CreateDataAdapter(IDbCommand command)
        {
            return new NpgsqlDataAdapter((NpgsqlCommand)command);
        }

        public HiLoManager CreateHiLoManager()
        {
            return new HiLoManager(ConnectionString);
        }

        public UnitOfWork CreateUnitOfWork()
        {
            var unidad = new UnitOfWork(ConnectionString);
            unidades.Add(unidad);
            return unidad;
        }

        public void Dispose()
        {
            foreach (var unidad in unidades)
                unidad.Dispose();
            unidades.Clear();
        }
    }

    public class DataBaseManager
    {
        private readonly string connectionString;

        internal DataBaseManager(string connectionString)
        {
            this.connectionString = connectionString;
        }

        /// <summary>A new (closed) connection to the database.</summary>
        public IDbConnection CreateConnection()
        {
            return new NpgsqlConnection(connectionString);
        }
    }

    /// <summary>The Hi values of the database: each named sequence hands out the next one.</summary>
    public class HiLoManager
    {
        private readonly string connectionString;

        internal HiLoManager(string connectionString)
        {
            this.connectionString = connectionString;
        }

        public int GetNextHi(string secuencia)
        {
            using (var connection = new NpgsqlConnection(connectionString))
            {
                connection.Open();
                string nombre = "\"" + secuencia.Replace("\"", "\"\"") + "\"";
                using (var crear = new NpgsqlCommand("CREATE SEQUENCE IF NOT EXISTS " + nombre, connection))
                    crear.ExecuteNonQuery();
                using (var siguiente = new NpgsqlCommand("SELECT nextval(@secuencia::regclass)", connection))
                {
                    siguiente.Parameters.AddWithValue("secuencia", nombre);
                    return Convert.ToInt32(siguiente.ExecuteScalar());
                }
            }
        }
    }

    /// <summary>Statements that take effect together: Complete commits them; disposing without it rolls them back.</summary>
    public sealed class UnitOfWork : IDisposable
    {
        private readonly NpgsqlConnection connection;
        private NpgsqlTransaction transaction;

        internal UnitOfWork(string connectionString)
        {
            connection = new NpgsqlConnection(connectionString);
        }

        public UnitOfWorkConnection CreateDbConnection()
        {
            if (transaction == null)
            {
                connection.Open();
                transaction = connection.BeginTransaction();
            }
            return new UnitOfWorkConnection(connection, transaction);
        }

        public void Complete()
        {
            transaction?.Commit();
            transaction = null;
        }

        public void Dispose()
        {
            transaction?.Rollback();
            transaction = null;
            connection.Dispose();
        }
    }

    /// <summary>The connection of a unit of work, which makes its actions.</summary>
    public class UnitOfWorkConnection
    {
        private readonly NpgsqlConnection connection;
        private readonly NpgsqlTransaction transaction;

        internal UnitOfWorkConnection(NpgsqlConnection connection, NpgsqlTransaction transaction)
        {
            this.connection = connection;
            this.transaction = transaction;
        }

        public DbAction CreateAction()
        {
            return new DbAction(new NpgsqlCommand { Connection = connection, Transaction = transaction });
        }
    }

    /// <summary>A statement of a unit of work.</summary>
    public class DbAction
    {
        private readonly NpgsqlCommand command;

        internal DbAction(NpgsqlCommand command)
        {
            this.command = command;
        }

        public string CommandText
        {
            get { return command.CommandText; }
            set { command.CommandText = value; }
        }

        public int Execute()
        {
            return command.ExecuteNonQuery();
        }
    }
}
