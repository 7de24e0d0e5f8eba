using System.Collections.Generic;
using Opus.BusinessDomain.Recursos;

namespace Opus.BusinessDomain.ExplosionDeInsumos.Interfaces
{
    /// <summary>A resource whose inputs can be exploded.</summary>
    public interface IRecursoExplosionable
    {
        string Clave { get; }
        TipoDeRecurso TipoDeNaturaleza { get; }
        List<DetalleExplosionRecurso> DetallesExplosionables { get; }
    }

    /// <summary>An entity whose explosion can be rounded and adjusted.</summary>
    public interface IEntidadConExplosionAjustable<TDetalle> where TDetalle : DetalleExplosionBase
    {
    }
}
