using System;
using System.Collections.Generic;
using System.Linq;
using DevExpress.XtraPrinting;
using DevExpress.XtraReports.UI;
using JalreRex.Commons.Services.Reporting.Custom.Servicios;
using Opus.BusinessComponents.Repositories;
using Opus.BusinessDomain.Presupuesto;
using Opus.Planet.AdministradorReportes.Datos;
using Opus.Planet.AdministradorReportes.Services;

namespace Opus.Planet.AdministradorReportes.Reportes
{
    /// <summary>
    /// Base of the budget reports: the project's budget rows (DataMember "Concepto"), grouped by their groupers (a
    /// group header and footer per level of the budget, from the template bands EncabezadoDeAgrupador and
    /// PieDeAgrupador), with their amounts worked out again for the report (ServicioReportesPresupuesto). The layout:
    /// key, description, unit, quantity, unit price and amount.
    /// </summary>
    public class ReportePresupuestoBase : ReporteModulo1Base
    {
        protected const float Ancho = 650;
        protected GroupHeaderBand EncabezadoDeAgrupador;
        protected GroupFooterBand PieDeAgrupador;

        public ReportePresupuestoBase()
        {
            EncabezadoDeAgrupador = new GroupHeaderBand { Name = "EncabezadoDeAgrupador", HeightF = 0 };
            PieDeAgrupador = new GroupFooterBand { Name = "PieDeAgrupador", HeightF = 0 };
            Bands.AddRange(new Band[] { EncabezadoDeAgrupador, PieDeAgrupador });
            DataMember = "Concepto";
            Diseno.Encabezado(this, EncabezadoDeReporte, Ancho);
            Diseno.Columnas(EncabezadoDePagina, Detalle, "Concepto", Ancho,
                new Columna("ClaveDeRenglon", "Clave", 80),
                new Columna("Descripcion", "Descripción", 280),
                new Columna("Unidad", "Unidad", 50, null, TextAlignment.TopCenter),
                new Columna("Cantidad", "Cantidad", 70, "{0:n3}", TextAlignment.TopRight),
                new Columna("PrecioUnitario", "P. unitario", 80, "{0:n2}", TextAlignment.TopRight),
                new Columna("Total", "Importe", 90, "{0:n2}", TextAlignment.TopRight));
            Diseno.Tabla(EncabezadoDeAgrupador, "tbAgrupador", Ancho).Font = Diseno.Negrita;
            Diseno.Tabla(PieDeAgrupador, "tbPieAgrupador", Ancho).Font = Diseno.Negrita;
            Diseno.Tabla(PieDeReporte, "tbPieReporte", Ancho).Font = Diseno.Negrita;
        }

        /// <summary>The report's data: the project, the rows printed and the budget's figures.</summary>
        public DatosReportePresupuestoSistema DatosReportePresupuesto
        {
            get { return (DatosReportePresupuestoSistema)DatosReporte; }
        }

        protected override DatosReporteModulo1 CreaDatosReporte()
        {
            return new DatosReportePresupuestoSistema();
        }

        /// <summary>The service that works out the amounts of the rows and the budget for the report.</summary>
        protected virtual ServicioReportesPresupuesto CreaServicioReportesPresupuesto()
        {
            return new ServicioReportesPresupuesto(this, DatosReportePresupuesto, DecInfo);
        }

        /// <summary>The rows printed (concepts with no rows below, and subcontracts) and every row of the budget.</summary>
        protected virtual (IList<RenglonDePresupuesto> renglonesParaReporte, IList<RenglonDePresupuesto> renglonesSeleccionados) ObtenerRenglonesParaReporte()
        {
            var renglones = ObtenerRenglonesIncluyendoPadres();
            return (renglones.Where(r => r.Tipo == TipoDeRenglonPresupuesto.Subcontratista ||
                                         r.Tipo == TipoDeRenglonPresupuesto.Concepto && !ServicioReportesPresupuesto.ConceptoTieneHijos(renglones, r)).ToList(),
                    renglones);
        }

        /// <summary>Every row of the project's budget, each parent before its children.</summary>
        protected IList<RenglonDePresupuesto> ObtenerRenglonesIncluyendoPadres()
        {
            return new NHHojaDePresupuestoRepository(ProjectContext.ProjectSessionId).ObtenerRenglones();
        }

        /// <summary>Puts the group bands of the budget's levels in the report.</summary>
        protected virtual void ProcesarWBS(ServicioReportesWBS<RenglonDePresupuesto, int, TipoDeRenglonPresupuesto> servicioWBS)
        {
            servicioWBS.ProcesaReporteConWBS(null);
        }

        /// <summary>Reads the rows, groups them by the budget's levels and works out their amounts.</summary>
        public override bool PreparaReporte()
        {
            base.PreparaReporte();
            CargaDatosDecimales();
            var renglones = ObtenerRenglonesParaReporte();
            var todos = renglones.renglonesSeleccionados.Where(r => r != null).Distinct()
                .OrderBy(r => r.WBS, ComparadorWBS.Instancia).ToList();
            DatosReportePresupuesto.Concepto = renglones.renglonesParaReporte.OrderBy(r => r.WBS, ComparadorWBS.Instancia).ToList();
            ProcesarWBS(new ServicioReportesWBS<RenglonDePresupuesto, int, TipoDeRenglonPresupuesto>(this, todos, r => r.Oid, r => r.ParentOid, "Concepto"));
            CreaServicioReportesPresupuesto().ProcesaReportePresupuestoConWbs(todos, false, false);
            DataMember = "Concepto";
            return true;
        }
    }

    /// <summary>Sorts WBS numbers by their parts: "1.2" before "1.10".</summary>
    public class ComparadorWBS : IComparer<string>
    {
        public static readonly ComparadorWBS Instancia = new ComparadorWBS();

        public int Compare(string x, string y)
        {
            var a = (x ?? string.Empty).Split('.');
            var b = (y ?? string.Empty).Split('.');
            for (int i = 0; i < Math.Min(a.Length, b.Length); i++)
            {
                int n, m;
                int c = int.TryParse(a[i], out n) && int.TryParse(b[i], out m) ? n.CompareTo(m) : string.CompareOrdinal(a[i], b[i]);
                if (c != 0)
                    return c;
            }
            return a.Length.CompareTo(b.Length);
        }
    }
}
