using System;
using System.Data;
using Npgsql;

namespace JalreRex.DataBaseUpdate
{
    /// <summary>
    /// One step of a database update. A step is named after the version it brings the database to
    /// (Strategy_a_b_c_d) and has a public parameterless constructor. The updater gives it the project's database
    /// (one connection, in autocommit: each statement commits on its own) and the project session, then calls Update.
    /// </summary>
    public class BasicUpdateStrategy
    {
        /// <summary>Brings the database to this step's version.</summary>
        public virtual void Update(string version)
        {
        }

        /// <summary>The step's one connection to the project's database.</summary>
        protected UniqueConnection UniqueConn { get; private set; }

        /// <summary>Where the project's database is.</summary>
        protected UpdateConfiguration Configuration { get; private set; }

        /// <summary>The project session the update runs in, with the host's components.</summary>
        protected ProjectSessionContext ProjectSession { get; private set; }

        internal void Abrir(UpdateConfiguration configuration, ProjectSessionContext projectSession)
        {
            Configuration = configuration;
            ProjectSession = projectSession;
            UniqueConn = new UniqueConnection(configuration.ConnectionString);
        }

        internal void Cerrar()
        {
            UniqueConn.Dispose();
        }

        /// <summary>The rows of a query; a statement that returns no rows gives an empty table.</summary>
        protected DataTable GetCustomDataTable(string sql)
        {
            return GetCustomDataTable(sql, string.Empty);
        }

        /// <summary>The rows of a query, as a table of that name; a statement that returns no rows gives an empty table.</summary>
        protected DataTable GetCustomDataTable(string sql, string tableName)
        {
            var table = new DataTable(tableName);
            using (var command = UniqueConn.CreateCommand(sql))
            using (var adapter = new NpgsqlDataAdapter(command))
                adapter.Fill(table);
            return table;
        }

        /// <summary>An adapter of every row of the table, from which a command builder makes the table's commands.</summary>
        protected NpgsqlDataAdapter GetDataAdapter(string table)
        {
            return new NpgsqlDataAdapter(UniqueConn.CreateCommand("SELECT * FROM " + table));
        }

        /// <summary>Runs statements that return no rows.</summary>
        protected void ExecuteCustomProcedure(string sql)
        {
            using (var command = UniqueConn.CreateCommand(sql))
                command.ExecuteNonQuery();
        }

        /// <summary>The whole number that a query answers (a key, a count, a Hi); 0 when it answers nothing.</summary>
        protected int ExecuteHiLoScalar(string sql)
        {
            using (var command = UniqueConn.CreateCommand(sql))
            {
                object value = command.ExecuteScalar();
                return value == null || value is DBNull ? 0 : Convert.ToInt32(value);
            }
        }
    }

    /// <summary>Where the project's database is.</summary>
    public class UpdateConfiguration
    {
        public UpdateConfiguration(string connectionString)
        {
            ConnectionString = connectionString;
        }

        public string ConnectionString { get; }
    }

    /// <summary>
    /// One connection to the project's database, shared by the commands of a step. A command is handed out on an open
    /// connection: a step that closed the connection gets it opened again.
    /// </summary>
    public sealed class UniqueConnection : IDisposable
    {
        public UniqueConnection(string connectionString)
        {
            Connection = new NpgsqlConnection(connectionString);
        }

        public NpgsqlConnection Connection { get; }

        public NpgsqlCommand CreateCommand()
        {
            if (Connection.State != ConnectionState.Open)
                Connection.Open();
            return Connection.CreateCommand();
        }

        public NpgsqlCommand CreateCommand(string sql)
        {
            var command = CreateCommand();
            command.CommandText = sql;
            return command;
        }

        public void Dispose()
        {
            Connection.Dispose();
        }
    }
}
