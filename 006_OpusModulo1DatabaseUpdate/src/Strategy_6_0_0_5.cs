/*
 * Takes the database named in the current connection string and renames its logical data and log
 * files to that name followed by "_Data" and "_log", where they differ. It then switches the
 * session back to that database.
 */
using JalreRex.Commons.Services.ApplicationService;
using JalreRex.Commons.Services.Security;
using Opus.BusinessDomain;
using Opus.BusinessDomain.Windows;
using Opus.BusinessDomain.Windows.Services;
using System;
using System.Data.SqlClient;
using JalreRex.Commons.Utils;
using JalreRex.Dominio;
using JalreRex.Commons.Services;


namespace Opus.Modulo1.DatabaseUpdate
{
    public class Strategy_6_0_0_5 : ModuloUnoUpdateStrategy
    {
        public override void Update(string version)
        {
            // The connection is never opened; it only supplies the database name from the
            // connection string.
            var connection = new SqlConnection(Startup.CurrentConfiguration.ConnectionString);
            RevisaLogicalName(connection, 1, "_Data");
            RevisaLogicalName(connection, 2, "_log");
            // The rename runs after USE master, so this statement returns the session to the
            // application database.
            this.ExecuteCustomProcedure($"USE {connection.Database} ");
        }

        private void RevisaLogicalName(SqlConnection connection, int tipo, string sufijo)
        {
            string logicalName= String.Empty;
            // type + 1 maps data files (type 0) to 1 and log files (type 1) to 2, matching tipo.
            // The ORDER BY puts files of the requested kind first, ordered by file_id.
            string sql;sql = $@"SELECT  b.type + 1 as ESLOG, b.name  AS LOGICALNAME
                                FROM sys.databases a
                                INNER JOIN sys.master_files  b 
                                ON a.database_id = b.database_id AND b.type IN (0, 1)
                                WHERE a.name = '{connection.Database.Replace("'", "''")}'
                                ORDER BY CASE WHEN b.type + 1 = {tipo} THEN 0 ELSE 1 END, b.file_id";

            var logicalNames = this.GetCustomDataTable(sql, "LogicalNames");
            // At least two files are needed. When the first two rows are both of the requested
            // kind, the second is used. For example, data files 1 and 3 with log file 2 give file
            // 3 for tipo 1.
            if (logicalNames.Rows.Count > 1)
            {
                int row = 0;
                if (logicalNames.Rows[0]["ESLOG"].ToString() == tipo.ToString() && logicalNames.Rows[1]["ESLOG"].ToString() == tipo.ToString())
                    row = 1;

                logicalName = logicalNames.Rows[row]["LOGICALNAME"].ToString();
                // For a database named Obra and tipo 1, a data file not already named Obra_Data is
                // renamed to that.
                if (logicalName != $"{connection.Database}{sufijo}")
                {
                    string queryUpdate = $"USE master ALTER DATABASE {connection.Database} MODIFY FILE ( NAME = '{logicalName.Replace("'", "''")}', NEWNAME = '{connection.Database.Replace("'", "''")}{sufijo}' );";
                    ExecuteCustomProcedure(queryUpdate);
                }
            }
        }
    }
}
