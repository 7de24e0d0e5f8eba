using JalreRex.Commons.Services.Reporting.IU;
using Opus.Planet.AdministradorReportes.Reportes;

namespace Opus.Planet.AdministradorReportes.Opciones
{
    /// <summary>The options of the resource catalogue reports: how the resources are grouped and sorted.</summary>
    public class OpcionesReporteCatalogos
    {
        public const string OPCCATAGRUPACION = "Agrupacion";
        public const string OPCCATORDEN = "Orden";
        public const string OPCCATORDENSENTIDO = "OrdenSentido";

        public OpcionesReporteCatalogos(OpcionesImpresionDialog dlg)
        {
            Agrupacion = (ERRecursosAgrupacion)dlg.GetOptionValueInt(OPCCATAGRUPACION);
            Orden = (XRRecursosOrden)dlg.GetOptionValueInt(OPCCATORDEN);
            OrdenSentido = (ERRecursosOrdenSentido)dlg.GetOptionValueInt(OPCCATORDENSENTIDO);
        }

        public ERRecursosAgrupacion Agrupacion { get; set; }
        public XRRecursosOrden Orden { get; set; }
        public ERRecursosOrdenSentido OrdenSentido { get; set; }
    }
}
