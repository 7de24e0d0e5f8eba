using System;
using JalreRex.Commons.Services.Reporting.IU;
using Opus.Planet.AdministradorReportes.Reportes;

namespace Opus.Planet.AdministradorReportes.Opciones
{
    /// <summary>
    /// Clase concreta que define de manera detallada
    /// las opciones de impresión para el reporte de <i>Presupuesto</i>
    /// </summary>
    public class OpcionesReportePresupuesto : OpcionesReporteTipoPresupuesto
    {
        #region Constantes
        /// <summary>
        /// ImprimirDesglose and PrecioUnitarioConLetra are also used by other option classes, so
        /// those dialogs share these row ids.
        /// </summary>
        public const string OPCPREIMPRIMIRDESGLOSE = "ImprimirDesglose";
        public const string OPCPREPRECIOUNITARIOCONLETRA = "PrecioUnitarioConLetra";
        public const string OPCPREIMPORTECONLETRA = "ImporteConLetra";
        #endregion

        /// <summary>
        /// Inicializa una nueva instancia de <see cref="OpcionesReportePresupuesto"/>.
        /// </summary>
        /// <param name="dlg">Diálogo de opciones de impresión con las opciones y valores actuales.</param>
        ///  <param name="cantidadesEnAgrupadores">Sí el presupuesto contiene, en al menos un agrupador,
        /// una cantidad definida por el usuario (estos agrupadores se llaman agrupadores con cantidad).</param>
        /// <exception cref="ArgumentNullException">
        /// Lanzada si <paramref name="dlg"/> es <see langword="null"/>.
        /// </exception>
        public OpcionesReportePresupuesto(OpcionesImpresionDialog dlg, bool cantidadesEnAgrupadores)
            : base(dlg, cantidadesEnAgrupadores)
        {
            // Assigned after the base constructor ran, overriding any value the base set.
            ImprimirDesgloseDeAgrupadores = (ImprimirDesgloseAgrupadores)dlg.GetOptionValueInt(OPCPREIMPRIMIRDESGLOSE);
            // PrecioUnitarioConLetra is stored in PrecioConLetraEnOtroRenglon, the amount in words
            // printed on its own line.
            PrecioConLetraEnOtroRenglon = dlg.GetOptionValueBoolean(OPCPREPRECIOUNITARIOCONLETRA);
            ImporteConLetra = dlg.GetOptionValueBoolean(OPCPREIMPORTECONLETRA);
        }
    }
}
