using JalreRex.Commons.Services.Reporting.IU;
using Opus.Planet.AdministradorReportes.Reportes;

namespace Opus.Planet.AdministradorReportes.Opciones
{
    /// <summary>
    /// The options of the budget reports: those of every budget-type report, plus the price the concepts print at,
    /// the tax, what the overcharges apply to and where the totals go.
    /// </summary>
    public class OpcionesReporteTipoPresupuesto : OpcionesReporteTipoPresupuestoBase
    {
        public const string OPCPREPRECIODECONCEPTOS = "PrecioDeConceptos";
        public const string OPCPREIMPRIMIRIMPUESTO = "ImprimirImpuesto";
        public const string OPCPREIMPUESTO = "Impuesto";
        public const string OPCPREAPLICARSOBRECOSTOSA = "AplicarSobrecostosA";
        public const string OPCPREPOSICIONDETOTALES = "PosicionDeTotales";

        public OpcionesReporteTipoPresupuesto(OpcionesImpresionDialog dlg, bool cantidadesEnAgrupadores)
            : base(dlg, cantidadesEnAgrupadores)
        {
            PrecioDeConceptos = (PrecioDeConcepto)dlg.GetOptionValueInt(OPCPREPRECIODECONCEPTOS);
            ImprimirImpuesto = dlg.GetOptionValueBoolean(OPCPREIMPRIMIRIMPUESTO);
            ImpuestoTipo = (TipoImpuesto)dlg.GetOptionValueInt(OPCPREIMPUESTO);
            AplicarSobrecostosA = (AplicacionSobrecostosA)dlg.GetOptionValueInt(OPCPREAPLICARSOBRECOSTOSA);
            PosicionDeTotales = (PosicionTotales)dlg.GetOptionValueInt(OPCPREPOSICIONDETOTALES);
        }
    }
}
