using System.Data;
using Npgsql;

namespace BudgetExport
{
    /// <summary>
    /// Reads the project's database (the exporter's source): a connection opened on the connection string that
    /// SQLServerConnectionStringFactory gives for the project, and the tables its queries return.
    /// </summary>
    public class DataAccess
    {
        private NpgsqlConnection connection;

        public void Open(string connectionString)
        {
            connection = new NpgsqlConnection(connectionString);
            connection.Open();
        }

        public void Close()
        {
            connection.Close();
            connection.Dispose();
        }

        /// <summary>The rows a query returns.</summary>
        public DataTable GetDataTable(string sql)
        {
            var table = new DataTable();
            using (var adapter = new NpgsqlDataAdapter(sql, connection))
            {
                adapter.Fill(table);
            }
            return table;
        }
    }
}
