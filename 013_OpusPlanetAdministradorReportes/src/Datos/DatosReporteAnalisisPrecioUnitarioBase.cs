/*
 * Holds the data a unit-price analysis report reads: budget rows in Concepto and overcharges in
 * Sobrecosto.
 */
using System.Collections.Generic;
using Opus.BusinessDomain.Presupuesto;
using Opus.BusinessDomain.Presupuesto.Sobrecostos;

namespace Opus.Planet.AdministradorReportes.Datos
{
    public class DatosReporteAnalisisPrecioUnitarioBase : DatosReporteModulo1
    {
        /// <summary>
        /// Not initialized here, so it stays null until a caller assigns it.
        /// </summary>
        public IList<RenglonDePresupuesto> Concepto { get; set; }
        public List<Sobrecosto> Sobrecosto { get; set; }

        public DatosReporteAnalisisPrecioUnitarioBase()
        {
            // Starts empty so callers can add overcharges without a null check.
            Sobrecosto = new List<Sobrecosto>();
        }
    }
}
