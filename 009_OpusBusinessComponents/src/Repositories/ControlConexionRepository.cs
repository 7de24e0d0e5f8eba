using System;
using System.Collections.Concurrent;
using Jalrerex.Commons.Services.Utility.DataBaseManagement;
using JalreRex.Dao;
using JalreRex.Windows.ProjectSession;
using NHibernate;

namespace Opus.BusinessComponents.Repositories
{
    /// <summary>
    /// The connections of the repositories to the project databases: one session factory per project session,
    /// built the first time a repository of the project is asked for.
    /// </summary>
    public static class ControlConexionRepository
    {
        private static readonly ConcurrentDictionary<string, ISessionFactory> fabricas =
            new ConcurrentDictionary<string, ISessionFactory>();

        /// <summary>
        /// A repository of type <typeparamref name="T"/> (built from the project session's id) on the project's
        /// database.
        /// </summary>
        public static T ObtenerRepositorio<T>(ProjectSessionInfo proyecto)
        {
            fabricas.GetOrAdd(proyecto.ProjectSessionId, id => CrearFabricaDeSesiones(proyecto));
            return (T)Activator.CreateInstance(typeof(T), proyecto.ProjectSessionId);
        }

        /// <summary>
        /// The session factory of the project session; the session must have had a repository asked for.
        /// </summary>
        public static ISessionFactory ObtenerFabricaDeSesiones(string projectSessionId)
        {
            ISessionFactory fabrica;
            if (!fabricas.TryGetValue(projectSessionId, out fabrica))
            {
                throw new InvalidOperationException("La sesión de proyecto " + projectSessionId + " no tiene conexión.");
            }
            return fabrica;
        }

        private static ISessionFactory CrearFabricaDeSesiones(IDataRepositoryInfo proyecto)
        {
            var dataBaseConfig = new DataBaseConfig();
            dataBaseConfig.MappingAssemblies.Add("Opus.BusinessDomain");
            var configuracion = dataBaseConfig.CreateConfiguration();
            configuracion.SetProperty(NHibernate.Cfg.Environment.ConnectionString,
                SQLServerConnectionStringFactory.CreateForDataBase(proyecto, true));
            return configuracion.BuildSessionFactory();
        }
    }
}
