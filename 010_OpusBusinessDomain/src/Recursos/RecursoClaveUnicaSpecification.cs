/*
 * Marked obsolete. A resource key, given directly or taken from a resource, counts as unique when
 * the repository reports no resources with it.
 */
using Opus.BusinessDomain.Repositories;
using System;

namespace Opus.BusinessDomain.Recursos
{
    [System.Obsolete]
    public class RecursoClaveUnicaSpecification
    {
        public bool EsSatisfechoPor(Recurso recurso, IRecursoRepository repository)
        {
            return EsSatisfechoPor(recurso.Clave, repository);
        }

        public bool EsSatisfechoPor(string clave, IRecursoRepository repository)
        {
            return (!repository.ExistenRecursosPorClave(clave));
        }
    }
}
