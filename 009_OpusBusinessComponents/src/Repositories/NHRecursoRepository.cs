using System.Collections.Generic;
using NHibernate;
using Opus.BusinessDomain.Recursos;

namespace Opus.BusinessComponents.Repositories
{
    /// <summary>
    /// The resources of a project's database (through NHibernate), for the project session given.
    /// </summary>
    public partial class NHRecursoRepository
    {
        private readonly ISessionFactory fabricaDeSesiones;

        public NHRecursoRepository(string projectSessionId)
        {
            fabricaDeSesiones = ControlConexionRepository.ObtenerFabricaDeSesiones(projectSessionId);
        }

        /// <summary>
        /// Saves the resources (new ones are inserted, known ones updated) in one transaction.
        /// </summary>
        public void GuardarRecursos(IList<Recurso> recursos)
        {
            using (var sesion = fabricaDeSesiones.OpenSession())
            using (var transaccion = sesion.BeginTransaction())
            {
                foreach (var recurso in recursos)
                {
                    sesion.SaveOrUpdate(recurso);
                }
                transaccion.Commit();
            }
        }
    }
}
