using System;
using JalreRex.Commons.Services.Reporting.IU;

namespace Opus.Planet.AdministradorReportes.Opciones
{
    public class OpcionesReportePresupuestoAgrupadores : OpcionesReporteTipoPresupuesto
    {
        #region Constantes
        /// <summary>
        /// Same id as OPCPRONIVELDEAGRUPAMIENTO in the work-schedule options and the estimate
        /// summary level.
        /// </summary>
        public const string OPCPRONIVELDEAGRUPAMIENTO = "NivelDeAgrupamiento";
        #endregion

        /// <summary>
        /// Inicializa una nueva instancia de <see cref="OpcionesReportePresupuestoAgrupadores"/>.
        /// </summary>
        /// <param name="dlg">Diálogo de opciones de impresión con las opciones y valores actuales.</param>
        ///  <param name="cantidadesEnAgrupadores">Sí el presupuesto contiene, en al menos un agrupador,
        /// una cantidad definida por el usuario (estos agrupadores se llaman agrupadores con cantidad).</param>
        /// <exception cref="ArgumentNullException">
        /// Lanzada si <paramref name="dlg"/> es <see langword="null"/>.
        /// </exception>
        public OpcionesReportePresupuestoAgrupadores(OpcionesImpresionDialog dlg, bool cantidadesEnAgrupadores)
            : base(dlg, cantidadesEnAgrupadores)
        {
            // Grouping level taken as a raw integer from the dialog; no bounds are applied here.
            Nivel = dlg.GetOptionValueInt(OPCPRONIVELDEAGRUPAMIENTO);
        }
    }
}
