using System.Data;
using Npgsql;

namespace JalreRex.Commons.Services.DbAccess
{
    /// <summary>Plain ADO.NET access to a project database (PostgreSQL through Npgsql).</summary>
    public static class DbHelper
    {
        /// <summary>The tables a stored procedure (a function, on PostgreSQL) returns.</summary>
        public static DataSet GetDataSet(string connectionString, string storedProcedure)
        {
            using (var connection = new NpgsqlConnection(connectionString))
            using (var command = new NpgsqlCommand(storedProcedure, connection) { CommandType = CommandType.StoredProcedure })
            using (var adapter = new NpgsqlDataAdapter(command))
            {
                var dataSet = new DataSet();
                adapter.Fill(dataSet);
                return dataSet;
            }
        }
    }
}
