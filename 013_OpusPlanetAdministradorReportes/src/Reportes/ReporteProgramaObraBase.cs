using System.Collections.Generic;
using System.Linq;
using DevExpress.XtraPrinting;
using DevExpress.XtraReports.Parameters;
using DevExpress.XtraReports.UI;
using JalreRex.Commons.Data.Programacion;
using JalreRex.Commons.Services.Reporting.Custom.Servicios;
using Opus.BusinessComponents.Repositories;
using Opus.BusinessDomain.Presupuesto;
using Opus.Planet.AdministradorReportes.Datos;
using Opus.Planet.AdministradorReportes.Opciones;
using Opus.Planet.AdministradorReportes.Reportes.M1;
using Opus.Planet.AdministradorReportes.Services;

namespace Opus.Planet.AdministradorReportes.Reportes
{
    /// <summary>The data of the work programme reports: the project, the activities (or groupers) printed and the budget's figures.</summary>
    public class DatosReporteProgramaObra : DatosReporteModulo1, IDatosReportePresupuesto
    {
        /// <summary>The concepts of the programme (the report by concept).</summary>
        public IList<RenglonDePresupuesto> Actividad { get; set; } = new List<RenglonDePresupuesto>();

        /// <summary>The groupers of the level asked for (the report by grouper).</summary>
        public IList<RenglonDePresupuesto> AgrDetalle { get; set; } = new List<RenglonDePresupuesto>();

        public DatosReportePresupuesto DatosReportePresupuestoExtras { get; } = new DatosReportePresupuesto();
    }

    /// <summary>
    /// Base of the work programme reports: the budget's concepts (DataMember "Actividad") with their amounts and
    /// dates, grouped by the budget's groupers, and a column per period of the programme (made by the Gantt service)
    /// with what each row has distributed in it.
    /// </summary>
    public class ReporteProgramaObraBase : ReporteModulo1Base
    {
        protected const float Ancho = 900;
        protected GroupHeaderBand EncabezadoDeAgrupador;
        protected GroupFooterBand PieDeAgrupador;
        protected CalculatedField CantidadPeriodo;
        protected CalculatedField ImportePeriodo;
        protected CalculatedField PorcentajePeriodo;
        protected CalculatedField FechaInicioPeriodo;
        protected CalculatedField FechaFinPeriodo;
        protected CalculatedField PorcentajeReporte;
        protected Parameter Escala;
        protected Parameter TipoDePorcentajes;
        protected Parameter FormatoEncabezados;
        protected Parameter ImprimirGuias;

        public ReporteProgramaObraBase()
        {
            Landscape = true;
            EncabezadoDeAgrupador = new GroupHeaderBand { Name = "EncabezadoDeAgrupador", HeightF = 0 };
            PieDeAgrupador = new GroupFooterBand { Name = "PieDeAgrupador", HeightF = 0 };
            Bands.AddRange(new Band[] { EncabezadoDeAgrupador, PieDeAgrupador });
            string lista = ListaDeRenglones;
            DataMember = lista;
            CantidadPeriodo = Campo("CantidadPeriodo", lista, "[Cantidad]");
            ImportePeriodo = Campo("ImportePeriodo", lista, "[Total]");
            PorcentajePeriodo = Campo("PorcentajePeriodo", lista, "100");
            FechaInicioPeriodo = Campo("FechaInicioPeriodo", lista, "[FechaInicio]");
            FechaFinPeriodo = Campo("FechaFinPeriodo", lista, "[FechaFin]");
            PorcentajeReporte = Campo("PorcentajeReporte", lista, "[PorcentajeParticipacion]");
            Escala = Parametro("Escala", "Escala del programa", Periodicidad.Mensual);
            TipoDePorcentajes = Parametro("TipoDePorcentajes", "Tipo de porcentajes", Reportes.TipoPorcentajes.RelacionadoAlConcepto);
            FormatoEncabezados = Parametro("FormatoEncabezados", "Formato de los encabezados", Reportes.FormatoEncabezados.Fechas);
            ImprimirGuias = Parametro("ImprimirGuias", "Imprimir guías", false);
            Diseno.Encabezado(this, EncabezadoDeReporte, Ancho);
            var periodo = new XRLabel { Name = "lblPeriodoPrograma", TopF = 112, WidthF = Ancho, HeightF = 16, Font = Diseno.Normal, Tag = ServicioReportesSistemaConGantt<ReporteModulo1Base>.TAGPERIODO };
            EncabezadoDeReporte.Controls.Add(periodo);
            Diseno.Columnas(EncabezadoDePagina, Detalle, lista, 430,
                new Columna("ClaveDeRenglon", "Clave", 70),
                new Columna("Descripcion", "Descripción", 170),
                new Columna("FechaInicio", "Inicio", 60, "{0:dd/MM/yy}", TextAlignment.TopCenter),
                new Columna("FechaFin", "Fin", 60, "{0:dd/MM/yy}", TextAlignment.TopCenter),
                new Columna("Total", "Importe", 70, "{0:n2}", TextAlignment.TopRight));
            Diseno.Tabla(EncabezadoDeAgrupador, "tbAgrupador", 430).Font = Diseno.Negrita;
            Diseno.Tabla(PieDeAgrupador, "tbPieAgrupador", 430);
        }

        /// <summary>The options the report is printed with.</summary>
        public OpcionesReporteTipoPrograma Configuracion { get; set; }

        public DatosReporteProgramaObra DatosReporteProgramaObra
        {
            get { return (DatosReporteProgramaObra)DatosReporte; }
        }

        /// <summary>The list of the report's rows.</summary>
        protected virtual string ListaDeRenglones
        {
            get { return "Actividad"; }
        }

        protected override DatosReporteModulo1 CreaDatosReporte()
        {
            return new DatosReporteProgramaObra();
        }

        /// <summary>The rows the report prints: the concepts.</summary>
        protected virtual IList<RenglonDePresupuesto> RenglonesDelReporte(IList<RenglonDePresupuesto> renglones)
        {
            return renglones.Where(r => r.Tipo == TipoDeRenglonPresupuesto.Concepto && !r.RenglonesHijos.Any()).ToList();
        }

        protected virtual void ProcesarWBS(ServicioReportesWBS<RenglonDePresupuesto, int, TipoDeRenglonPresupuesto> servicioWBS)
        {
            servicioWBS.ProcesaReporteConWBS(null);
        }

        /// <summary>Reads the budget, works out its amounts, groups the rows and gives each its distribution over the periods.</summary>
        public override bool PreparaReporte()
        {
            base.PreparaReporte();
            CargaDatosDecimales();
            var renglones = new NHHojaDePresupuestoRepository(ProjectContext.ProjectSessionId).ObtenerRenglones();
            var detalle = RenglonesDelReporte(renglones);
            if (ListaDeRenglones == "Actividad")
                DatosReporteProgramaObra.Actividad = detalle;
            else
                DatosReporteProgramaObra.AgrDetalle = detalle;
            var servicioWBS = new ServicioReportesWBS<RenglonDePresupuesto, int, TipoDeRenglonPresupuesto>(this, renglones, r => r.Oid, r => r.ParentOid, ListaDeRenglones);
            ProcesarWBS(servicioWBS);
            new ServicioReportesPresupuesto(this, DatosReporteProgramaObra, DecInfo).ProcesaReportePresupuestoConWbs(renglones, false, false);
            new ServicioReportesSistemaConGantt<ReporteModulo1Base>(this, Configuracion, null, DecInfo)
                .AsignaDistribuciones(renglones, DatosReporteProgramaObra.DatosReportePresupuestoExtras.Total);
            DataMember = ListaDeRenglones;
            return true;
        }

        private CalculatedField Campo(string nombre, string lista, string expresion)
        {
            return new CalculatedField { Name = nombre, DataMember = lista, Expression = expresion };
        }

        internal static Parameter Parametro(string nombre, string descripcion, object valor)
        {
            return new Parameter { Name = nombre, Description = descripcion, Value = valor, Type = valor.GetType() };
        }
    }

    /// <summary>Base of the work programme by grouper: the groupers of the level asked for (DataMember "AgrDetalle").</summary>
    public class ReporteProgramaObraAgrupadorBase : ReporteProgramaObraBase
    {
        protected Parameter ParamNivel;

        public ReporteProgramaObraAgrupadorBase()
        {
            ParamNivel = Parametro("ParamNivel", "Nivel de agrupadores", 1);
        }

        protected override string ListaDeRenglones
        {
            get { return "AgrDetalle"; }
        }

        /// <summary>The groupers of the level (1: those below the budget's top row); the deepest there are when the level is deeper.</summary>
        protected override IList<RenglonDePresupuesto> RenglonesDelReporte(IList<RenglonDePresupuesto> renglones)
        {
            var agrupadores = renglones.Where(r => r.Tipo != TipoDeRenglonPresupuesto.Concepto && r.RenglonesHijos.Any()).ToList();
            if (agrupadores.Count == 0)
                return agrupadores;
            int nivel = (Configuracion?.Nivel ?? 1) + 1;
            int profundidad = System.Math.Min(nivel, agrupadores.Max(r => r.WBS.Split('.').Length));
            return agrupadores.Where(r => r.WBS.Split('.').Length == profundidad).ToList();
        }
    }
}
