/*
 * Sets grouping and sorting on a DevExpress resource report that already contains group header,
 * group footer and detail bands. Each method maps an option enum to a data field name. If the
 * grouping option maps to a field, it is added to the group header; otherwise both group bands are
 * removed so detail rows print ungrouped. A sort field is added to the detail band when the order
 * option maps to a field. The first method reads fields through the Recurso member and applies a
 * sort direction; the escalation variant uses flat field names and passes no direction.
 */
using System.Collections.Generic;

using DevExpress.XtraReports.UI;
using DevExpress.XtraPrinting;

using Jalrerex.Commons.Services.VisualReporting;


using Opus.Planet.AdministradorReportes.Opciones;
using Opus.Planet.AdministradorReportes.Reportes;

namespace Opus.Planet.AdministradorReportes.Services
{
    public static class ServicioReportesRecursos
    {
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void ProcesaAgrupacionYFiltroReportesRecursos(ReporteModulo1Base reporte, ERRecursosAgrupacion agrupacion, 
            XRRecursosOrden orden, ERRecursosOrdenSentido ordenSentido)
        {
            // The band lookups are cast directly, so the report is expected to already contain
            // these band kinds.
            GroupHeaderBand groupHeader1 = (GroupHeaderBand)reporte.Bands[BandKind.GroupHeader];
            GroupFooterBand groupFooter1 = (GroupFooterBand)reporte.Bands[BandKind.GroupFooter];
            //Agrupacion
            string grupo = null;
            // Any value other than the two listed cases leaves grupo null, which removes the group
            // bands below.
            switch (agrupacion)
            {
                case ERRecursosAgrupacion.PorTipo:
                    grupo = "Recurso.Naturaleza.Oid";
                    break;
                case ERRecursosAgrupacion.PorFamilia:
                     grupo = "Recurso.Familia";
                     break;
            }

            if (grupo != null)
            {
                groupHeader1.GroupFields.Add(new GroupField(grupo));
            }
            else
            {
                // Both bands are removed together so that a report without grouping prints no
                // empty header or footer.
                reporte.Bands.Remove(groupHeader1);
                reporte.Bands.Remove(groupFooter1);
            }

            //Orden
            DetailBand detailBand1 = (DetailBand)reporte.Bands[BandKind.Detail];
            string campoOrden = null;
            switch (orden)
            {
                case XRRecursosOrden.PorClave:
                    campoOrden = "Recurso.Clave";
                     break;
                case XRRecursosOrden.PorDescripcion:
                    campoOrden = "Recurso.Descripcion";
                    break;
                // Importe is read directly rather than through the Recurso member.
                case XRRecursosOrden.PorImporte:
                    campoOrden = "Importe";
                    break;
            }
            if (campoOrden != null)
            {
                // Any direction other than Ascendente sorts descending.
                detailBand1.SortFields.Add(new GroupField(campoOrden, ordenSentido == ERRecursosOrdenSentido.Ascendente? XRColumnSortOrder.Ascending: XRColumnSortOrder.Descending));
            }
        }

        /// <summary>
        /// Procesa las agrupaciones y los filtros en reportes de Escalatoria de recursos.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        internal static void ProcesaAgrupacionYFiltroReportesEscalatoriaRecursos(ReporteModulo1Base reporte, EscalatoriaRecursosAgrupacion agrupacion,
            EscalatoriaRecursosOrden orden)
        {
            GroupHeaderBand groupHeader1 = (GroupHeaderBand)reporte.Bands[BandKind.GroupHeader];
            GroupFooterBand groupFooter1 = (GroupFooterBand)reporte.Bands[BandKind.GroupFooter];
            //Agrupacion
            string grupo = null;
            switch (agrupacion)
            {
                case EscalatoriaRecursosAgrupacion.PorTipo:
                    grupo = "NaturalezaOid";
                    break;
                case EscalatoriaRecursosAgrupacion.PorFamilia:
                    grupo = "Familia";
                    break;
                // Only this variant can group by FamiliaDeIndices.
                case EscalatoriaRecursosAgrupacion.PorFamiliaDeIndices:
                    grupo = "FamiliaDeIndices";
                    break;
            }
            if (grupo != null)
            {
                groupHeader1.GroupFields.Add(new GroupField(grupo));
            }
            else
            {
                reporte.Bands.Remove(groupHeader1);
                reporte.Bands.Remove(groupFooter1);
            }

            //Orden
            DetailBand detailBand1 = (DetailBand)reporte.Bands[BandKind.Detail];
            string campoOrden = null;
            switch (orden)
            {
                case EscalatoriaRecursosOrden.PorClave:
                    campoOrden = "Clave";
                    break;
                case EscalatoriaRecursosOrden.PorDescripcion:
                    campoOrden = "Descripcion";
                    break;
            }
            if (campoOrden != null)
            {
                // No sort order is passed, so the GroupField's default order applies.
                detailBand1.SortFields.Add(new GroupField(campoOrden));
            }

        }
    }
}
