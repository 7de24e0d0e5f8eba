using System.Collections.Generic;
using Opus.BusinessDomain.Recursos;

namespace Opus.BusinessDomain.ExplosionDeInsumos
{
    /// <summary>An input (Recurso) found in the explosion of a budget concept, with its quantity per unit of the concept.</summary>
    public class DetalleExplosionConcepto : DetalleExplosionBase
    {
    }
}

namespace Opus.BusinessDomain.ExplosionDeInsumos.DTOS
{
    /// <summary>A budget row exploded into its inputs: the concept it prices (0 when none) and the inputs per unit.</summary>
    public class ConceptoParaExplosion
    {
        public int RenglonOid { get; set; }
        public int ConceptoOid { get; set; }
        public List<DetalleExplosionConcepto> DetallesExplosionables { get; } = new List<DetalleExplosionConcepto>();
    }
}
