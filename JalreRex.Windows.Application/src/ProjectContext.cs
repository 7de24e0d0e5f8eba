using System.Collections.Generic;
using System.Linq;
using JalreRex.Windows.ProjectSession;
using NHibernate;

namespace JalreRex.Windows.ProjectContext
{
    /// <summary>What a project window offers its tools: the project, its session and the services kept for it.</summary>
    public interface IProjectContext
    {
        /// <summary>The identifier of the project's root (its proposal).</summary>
        int ProjectRootId { get; }

        string ProjectSessionId { get; }

        /// <summary>The sessions on the project's database.</summary>
        ISessionFactory WorkSpaceDataSession { get; }

        /// <summary>The service of type T kept for the project (null when there is none).</summary>
        T Find<T>() where T : class;
    }

    /// <summary>Gives where the project's database is.</summary>
    public class ProjectContextSessionService
    {
        private readonly ProjectSessionInfo sessionInfo;

        public ProjectContextSessionService(ProjectSessionInfo sessionInfo)
        {
            this.sessionInfo = sessionInfo;
        }

        public ProjectSessionInfo GetService()
        {
            return sessionInfo;
        }
    }

    /// <summary>The context of an open project: its session, its database sessions and its services.</summary>
    public class ProjectContext : IProjectContext
    {
        private readonly List<object> servicios = new List<object>();

        public ProjectContext(int projectRootId, ProjectSessionInfo sessionInfo, ISessionFactory workSpaceDataSession)
        {
            ProjectRootId = projectRootId;
            ProjectSessionId = sessionInfo.ProjectSessionId;
            WorkSpaceDataSession = workSpaceDataSession;
            servicios.Add(new ProjectContextSessionService(sessionInfo));
        }

        public int ProjectRootId { get; }
        public string ProjectSessionId { get; }
        public ISessionFactory WorkSpaceDataSession { get; }

        public void Add(object servicio)
        {
            servicios.Add(servicio);
        }

        public T Find<T>() where T : class
        {
            return servicios.OfType<T>().FirstOrDefault();
        }
    }
}
