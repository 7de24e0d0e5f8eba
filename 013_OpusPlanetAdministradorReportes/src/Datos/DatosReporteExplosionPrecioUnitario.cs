/*
 * Adds explosion components to the unit-price analysis data; Componente starts empty, like the
 * inherited Sobrecosto list.
 */
using System.Collections.Generic;
using Opus.BusinessDomain.ExplosionDeInsumos;

namespace Opus.Planet.AdministradorReportes.Datos
{
    public class DatosReporteExplosionPrecioUnitario : DatosReporteAnalisisPrecioUnitarioBase
    {
        public List<DetalleExplosionConcepto> Componente { get; set; }

        public DatosReporteExplosionPrecioUnitario()
        {
            Componente = new List<DetalleExplosionConcepto>();
        }
    }
}
