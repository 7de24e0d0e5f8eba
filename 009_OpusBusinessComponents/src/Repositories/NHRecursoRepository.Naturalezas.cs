using System.Linq;
using NHibernate;
using Opus.BusinessDomain.Recursos;

namespace Opus.BusinessComponents.Repositories
{
    public partial class NHRecursoRepository
    {
        /// <summary>
        /// Gives every resource without a nature the nature of its kind, making the nature (named after the kind)
        /// when the project has none of that kind.
        /// </summary>
        public void RevisaNaturalezasDeRecursos()
        {
            using (var sesion = fabricaDeSesiones.OpenSession())
            using (var transaccion = sesion.BeginTransaction())
            {
                var naturalezas = sesion.CreateCriteria<NaturalezaDeRecurso>().List<NaturalezaDeRecurso>().ToList();
                foreach (var recurso in sesion.CreateCriteria<Recurso>().List<Recurso>().Where(r => r.Naturaleza == null))
                {
                    var naturaleza = naturalezas.FirstOrDefault(n => n.TipoRecurso == recurso.Tipo);
                    if (naturaleza == null)
                    {
                        naturaleza = new NaturalezaDeRecurso(recurso.Tipo) { Alias = recurso.Tipo.ToString() };
                        sesion.Save(naturaleza);
                        naturalezas.Add(naturaleza);
                    }
                    recurso.Naturaleza = naturaleza;
                }
                transaccion.Commit();
            }
        }
    }
}
