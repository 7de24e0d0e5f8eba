/*
 * Builds an ADO.NET connection object for a database file, chosen by database type, with
 * GetConnection as the entry point. GetFullConection picks the connection class and
 * GetRightConnectionString supplies the matching string. The caller receives the connection typed
 * as object and must cast it.
 */
using System.Data.OleDb;
using System.Data.SqlClient;
using System.IO;

namespace OPUSWebUpdaterUC
{
    internal sealed class DatabaseConnection
    {
        public static object GetConnection(DatabaseTypes.DatabaseType DbType, string DbLocation)
        {
            return GetFullConection(DbType, DbLocation);
        }

        private static object GetFullConection(DatabaseTypes.DatabaseType DbType, string DbLocation)
        {
            switch (DbType)
            {
                case DatabaseTypes.DatabaseType.MSAccess:
                    return new OleDbConnection(GetRightConnectionString(DbType, DbLocation));
                
                case DatabaseTypes.DatabaseType.SQLServerCE:
                    return new SqlConnection(GetRightConnectionString(DbType, DbLocation));
                
                case DatabaseTypes.DatabaseType.dBase:
                    return new OleDbConnection(GetRightConnectionString(DbType, DbLocation));
                
                // Any other database type yields null rather than a connection.
                default:
                    return null;
            }
        }

        private static string GetRightConnectionString(DatabaseTypes.DatabaseType DbType, string DbLocation)
        {
            switch (DbType)
            {
                case DatabaseTypes.DatabaseType.MSAccess:
                    // Access files go to the Jet 4.0 OLE DB provider, with the full file path as
                    // the data source.
                    return string.Format("Provider=Microsoft.Jet.OLEDB.4.0; Data Source={0};", DbLocation);

                case DatabaseTypes.DatabaseType.SQLServerCE:
                    return "";
                    
                case DatabaseTypes.DatabaseType.dBase:
                    // The Visual FoxPro OLE DB provider is given the file's folder, not the file
                    // itself: for C:\data\items.dbf the data source is 'C:\data'.
                    return string.Format("Provider=VFPOLEDB.1 ;Data Source='{0}'", Path.GetDirectoryName(DbLocation));
                
                default:
                    
                    return "";
            }
        }
    }
}
