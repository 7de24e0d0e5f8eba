using NHibernate;
using NHibernate.Criterion;
using Opus.BusinessDomain.Recursos;
using Opus.BusinessDomain.Repositories;

namespace Opus.BusinessComponents.Repositories
{
    public partial class NHRecursoRepository : IRecursoRepository
    {
        /// <summary>Whether the project has a resource with the key (keys are compared in capitals, as Recurso gives them).</summary>
        public bool ExistenRecursosPorClave(string clave)
        {
            using (var sesion = fabricaDeSesiones.OpenSession())
            {
                return sesion.CreateCriteria<Recurso>()
                    .Add(Restrictions.Eq(Projections.SqlFunction("upper", NHibernateUtil.String, Projections.Property("Clave")), (clave ?? string.Empty).ToUpper()))
                    .SetProjection(Projections.RowCount())
                    .UniqueResult<int>() > 0;
            }
        }
    }
}
