using System;
using System.Data;
using System.Globalization;
using System.Linq;
using System.Text;
using Npgsql;

namespace Opus.DataAccess
{
    /// <summary>The database of the open project.</summary>
    public static class ConnectionManager
    {
        /// <summary>The open project's connection string: the host sets it when it opens a project.</summary>
        public static string ConnectionString { get; set; }

        /// <summary>A new (closed) connection to the open project's database.</summary>
        public static IDbConnection GetConnection()
        {
            if (string.IsNullOrEmpty(ConnectionString))
                throw new InvalidOperationException("No hay un proyecto abierto: falta la conexión a su base de datos.");
            return new NpgsqlConnection(ConnectionString);
        }
    }

    /// <summary>Runs a statement and gives its rows.</summary>
    public static class SqlHelperNuevo
    {
        /// <summary>The rows of a statement on the open project's database (in the transaction, when one is given).</summary>
        public static DataTable GetDataTableFromSql(string sql, IDbTransaction transaction = null, params IDataParameter[] parameters)
        {
            if (transaction != null)
                return GetDataTableFromSql(transaction.Connection, sql, transaction, parameters);
            using (var connection = ConnectionManager.GetConnection())
                return GetDataTableFromSql(connection, sql, null, parameters);
        }

        /// <summary>The rows of a statement on the connection; a statement that returns no rows gives an empty table.</summary>
        public static DataTable GetDataTableFromSql(IDbConnection connection, string sql, IDbTransaction transaction, IDataParameter[] parameters)
        {
            bool abierta = connection.State == ConnectionState.Open;
            if (!abierta)
                connection.Open();
            try
            {
                using (var command = (NpgsqlCommand)connection.CreateCommand())
                using (var adapter = new NpgsqlDataAdapter(command))
                {
                    command.CommandText = sql;
                    command.Transaction = (NpgsqlTransaction)transaction;
                    foreach (IDataParameter parameter in parameters ?? new IDataParameter[0])
                        command.Parameters.Add(parameter);
                    var table = new DataTable();
                    adapter.Fill(table);
                    return table;
                }
            }
            finally
            {
                if (!abierta)
                    connection.Close();
            }
        }
    }

    /// <summary>Conversions of the values read from the database.</summary>
    public static class DataAccessExtensions
    {
        /// <summary>The value as <typeparamref name="T"/> (numbers and text in the invariant culture).</summary>
        public static T ConvertTo<T>(this object value)
        {
            return (T)Convert.ChangeType(value, typeof(T), CultureInfo.InvariantCulture);
        }

        /// <summary>The text without accents and without characters other than letters, digits, spaces and . , - _ / ( ).</summary>
        public static string NoSpecialCharacters(this string text)
        {
            var sinAcentos = text.Normalize(NormalizationForm.FormD)
                .Where(c => CharUnicodeInfo.GetUnicodeCategory(c) != UnicodeCategory.NonSpacingMark);
            return new string(sinAcentos.Where(c => char.IsLetterOrDigit(c) || char.IsWhiteSpace(c) || ".,-_/()".IndexOf(c) >= 0).ToArray())
                .Normalize(NormalizationForm.FormC);
        }
    }

    /// <summary>The equipment of a budget.</summary>
    public static class Equipo
    {
        /// <summary>The production data of a piece of equipment.</summary>
        public class DatosEquipo
        {
            public int Oid { get; set; }
            public decimal? CapacidadProducto { get; set; }
            public decimal? ProduccionEstimadaHora { get; set; }
        }
    }

    /// <summary>The references (classifications) of the families.</summary>
    public static class Referencia
    {
        public static class Info
        {
            public static class Fields
            {
                public const string Clave = "Clave";
            }
        }
    }

    /// <summary>The families of a reference.</summary>
    public static class ReferenciaFamilia
    {
        public static class Info
        {
            public static class Fields
            {
                public const string Referencia = "IDReferencia";
                public const string Nombre = "NOMBR";
                public const string ClaveFamilia = "ClaveFamilia";
            }
        }
    }
}
