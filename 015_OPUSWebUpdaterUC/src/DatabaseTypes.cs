namespace OPUSWebUpdaterUC
{
    /// <summary>
    /// The kinds of local database the fetched prices can be written to (see DatabaseConnection and DataAccess).
    /// </summary>
    public sealed class DatabaseTypes
    {
        public enum DatabaseType
        {
            MSAccess,
            SQLServerCE,
            dBase
        }
    }
}
