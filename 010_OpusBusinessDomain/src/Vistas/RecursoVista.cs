using Opus.BusinessDomain.Recursos;

namespace Opus.BusinessDomain.Vistas
{
    /// <summary>What a grid shows of a resource.</summary>
    public class RecursoVista
    {
        public RecursoVista(Recurso recurso)
        {
            Recurso = recurso;
        }

        public Recurso Recurso { get; }
    }
}
