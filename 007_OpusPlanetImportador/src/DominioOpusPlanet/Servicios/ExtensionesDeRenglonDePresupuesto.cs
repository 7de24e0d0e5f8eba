using Opus.BusinessDomain.Presupuesto;
using Opus.Planet.Importador.DominioOpusPlanet.Tipos;

namespace Opus.Planet.Importador.DominioOpusPlanet.Servicios
{
    /// <summary>
    /// The import's settings of a budget row.
    /// </summary>
    internal static class ExtensionesDeRenglonDePresupuesto
    {
        /// <summary>
        /// The row takes its dates from the activities of the work programme when the import assigns dates to the
        /// budget rows.
        /// </summary>
        internal static void Configurar(this RenglonDePresupuesto renglon, ServiciosDeImportacion servicios, ParametrosDeImportacion parametros)
        {
            renglon.AsignarFechas = parametros.AsignarFechasARenglonesPresupuesto;
        }
    }
}
