namespace JalreRex.Windows.ProjectSession
{
    /// <summary>Where a project's database is: the server, the database and the login.</summary>
    public interface IDataRepositoryInfo
    {
        string Path { get; }
        string DataBaseName { get; }
        string UserId { get; }
        string Password { get; }
        bool IntegratedSecurity { get; }
    }

    /// <summary>A project open in the application, and where its database is.</summary>
    public partial class ProjectSessionInfo : IDataRepositoryInfo
    {
        public string ProjectSessionId { get; set; }
        public string ShortName { get; set; }
        public string ProjectTypeId { get; set; }
        /// <summary>The server (or, for a local database, the server name holding "LOCALDB").</summary>
        public string Path { get; set; }
        public string DataBaseName { get; set; }
        public string UserId { get; set; }
        public string Password { get; set; }
        public bool IntegratedSecurity { get; set; }
    }
}

namespace JalreRex.Windows.ProjectDataRepository
{
    using JalreRex.Windows.ProjectSession;

    /// <summary>The data repository (database) of one project.</summary>
    public class DataRepositoryInfo : IDataRepositoryInfo
    {
        public string ProjectName { get; set; }
        public string Path { get; set; }
        public string DataBaseName { get; set; }
        public string UserId { get; set; }
        public string Password { get; set; }
        public bool IntegratedSecurity { get; set; }
    }
}

namespace JalreRex.Windows.Views.DataTransfer
{
    /// <summary>Base of the data a view hands to its presenter.</summary>
    [System.Serializable]
    public abstract class ViewDataDTO
    {
    }
}
