using Jalrerex.Container;
using JalreRex.Windows.ProjectSession;

namespace JalreRex.DataBaseUpdate
{
    /// <summary>The project session an update runs in: the project's database and the host's components.</summary>
    public class ProjectSessionContext
    {
        public ProjectSessionContext(IDataRepositoryInfo dataRepository, ComponentService componentService)
        {
            DataRepository = dataRepository;
            ComponentService = componentService;
        }

        public IDataRepositoryInfo DataRepository { get; }

        /// <summary>The components the host registered (for example "PATH_PROVIDER_SERVICE").</summary>
        public ComponentService ComponentService { get; }
    }
}
