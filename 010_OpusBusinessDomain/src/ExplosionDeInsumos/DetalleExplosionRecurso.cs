using Opus.BusinessDomain.ExplosionDeInsumos.Interfaces;
using Opus.BusinessDomain.Recursos;

namespace Opus.BusinessDomain.ExplosionDeInsumos
{
    /// <summary>One input that an explosion of inputs finds in a resource or concept, with its quantity.</summary>
    public abstract class DetalleExplosionBase
    {
        public virtual Recurso Recurso { get; set; }
        public virtual decimal CantidadOriginal { get; set; }
        /// <summary>
        /// For an input measured as a percentage (whose unit cost is 0): its amount in base, national and foreign
        /// currency, as the matrix that holds it works it out; null for other inputs.
        /// </summary>
        public virtual decimal[] Importes { get; set; }
    }

    /// <summary>An input (Recurso) found in the explosion of a resource (RecursoExplosionable).</summary>
    public class DetalleExplosionRecurso : DetalleExplosionBase
    {
        public virtual IRecursoExplosionable RecursoExplosionable { get; set; }
    }
}
