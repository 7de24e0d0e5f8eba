/*
 * Builds the options for the program-of-work report from the print dialog. The dialog and the
 * Gantt display settings go to the base class constructor, and then this class reads one more flag
 * from the dialog: whether each row shows quantity totals.
 */
using JalreRex.Commons.Data.Programacion;
namespace Opus.Planet.AdministradorReportes.Opciones
{
    using Opus.BusinessDomain;
    using Opus.BusinessDomain.Recursos;
    using Opus.Gantt.JalreRex;
    using Planet.AdministradorReportes.Reportes;
    using System.Drawing;


    public class OpcionesReporteProgramaObra : OpcionesReporteProgramaObraBase
    {
        public OpcionesReporteProgramaObra(JalreRex.Commons.Services.Reporting.IU.OpcionesImpresionDialog dlg, Periodicidad periodicidad, FormatoEncabezados formatoEncabezados,
              TipoDeDistribucionEnGantt distribucionEnGantt, Color colorBarra, float radioBarra, bool imprimirEnAgrupadores, bool cantidadesEnAgrupador) : base(dlg,
              periodicidad, formatoEncabezados, distribucionEnGantt, colorBarra, radioBarra, imprimirEnAgrupadores, cantidadesEnAgrupador)
        {
            // This runs after the base constructor has finished. The key is the constant declared
            // on the base class, so the dialog read uses the same name the base defines.
            this.TotalesPorRenglonCantidades = dlg.GetOptionValueBoolean(OpcionesReporteProgramaObraBase.OPCPROTOTALCANTIDADES);
        }
    }
}
