using System;
using System.Collections.Generic;
using System.Linq;
using DevExpress.XtraPrinting;
using DevExpress.XtraReports.Parameters;
using DevExpress.XtraReports.UI;
using JalreRex.Commons.Data.Programacion;
using JalreRex.Commons.Services.Reporting.Custom.Servicios;
using Opus.BusinessComponents.Repositories;
using Opus.BusinessComponents.Services.ExplosionDeInsumos;
using Opus.BusinessDomain.Presupuesto;
using Opus.BusinessDomain.Recursos;
using Opus.Planet.AdministradorReportes.Datos;
using Opus.Planet.AdministradorReportes.Opciones;
using Opus.Planet.AdministradorReportes.Services;

namespace Opus.Planet.AdministradorReportes.Reportes
{
    /// <summary>An input an activity (a concept, or a grouper) of the programme needs: how much of it and when.</summary>
    public class Suministro
    {
        public RenglonDePresupuesto Actividad { get; set; }
        public Recurso Recurso { get; set; }

        /// <summary>The position of the activity in the budget (its groups sort by it).</summary>
        public int OrdenActividad { get; set; }

        public decimal Cantidad { get; set; }

        public decimal Importe
        {
            get { return Cantidad * Recurso.CostoUnitario; }
        }

        public string Unidad
        {
            get { return Recurso.Unidad?.Oid; }
        }

        /// <summary>The kind of input (the name of its nature).</summary>
        public string TipoDeInsumo
        {
            get { return Recurso.Naturaleza?.Alias ?? Recurso.Tipo.ToString(); }
        }

        /// <summary>The quantity of the input needed each day.</summary>
        public IDictionary<DateTime, decimal> CantidadesPorDia { get; } = new SortedDictionary<DateTime, decimal>();
    }

    /// <summary>The data of the supply programme reports: the project and the inputs of the activities.</summary>
    public class DatosReporteProgramaSuministros : DatosReporteModulo1
    {
        public IList<Suministro> Suministro { get; set; } = new List<Suministro>();
    }

    /// <summary>
    /// Base of the supply programme reports: the inputs (basic resources) the activities of the programme need
    /// (DataMember "Suministro"), grouped by the activities' groupers, the activity, the kind of input and the
    /// input, with a column per period of what is needed in it. The parameters choose the kinds of input and their order.
    /// </summary>
    public class ReporteProgramaSuministrosBase : ReporteModulo1Base
    {
        protected const float Ancho = 900;
        protected GroupHeaderBand EncabezadoDeAgrupador;
        protected GroupFooterBand PieDeAgrupador;
        protected GroupHeaderBand EncabezadoDeActividad;
        protected GroupFooterBand PieDeActividad;
        protected GroupHeaderBand EncabezadoDeTipo;
        protected GroupFooterBand PieDeTipo;
        protected GroupHeaderBand EncabezadoDeInsumo;
        protected GroupFooterBand PieDeInsumo;
        protected CalculatedField BarraPeriodo;
        protected CalculatedField CantidadPeriodo;
        protected CalculatedField ImportePeriodo;
        protected CalculatedField PorcentajePeriodo;
        protected CalculatedField FechaInicioPeriodo;
        protected CalculatedField FechaFinPeriodo;
        protected CalculatedField PorcentajeReporte;
        protected Parameter Nivel;
        protected Parameter Escala;
        protected Parameter TipoDePorcentajes;
        protected Parameter IncluirMateriales;
        protected Parameter IncluirManoDeObra;
        protected Parameter IncluirHerramienta;
        protected Parameter IncluirEquipo;
        protected Parameter IncluirAuxiliares;
        protected Parameter IncluirMatrices;
        protected Parameter IncluirFletes;
        protected Parameter IncluirSubcontratos;
        protected Parameter Ordenarpor;
        protected Parameter CombinarDatosOrdenados;
        protected Parameter FormatoEncabezados;
        protected Parameter ImprimirGuias;

        public ReporteProgramaSuministrosBase()
        {
            Landscape = true;
            DataMember = "Suministro";
            EncabezadoDeAgrupador = new GroupHeaderBand { Name = "EncabezadoDeAgrupador", HeightF = 0 };
            PieDeAgrupador = new GroupFooterBand { Name = "PieDeAgrupador", HeightF = 0 };
            EncabezadoDeActividad = new GroupHeaderBand { Name = "EncabezadoDeActividad", HeightF = 0 };
            PieDeActividad = new GroupFooterBand { Name = "PieDeActividad", HeightF = 0 };
            EncabezadoDeTipo = new GroupHeaderBand { Name = "EncabezadoDeTipo", HeightF = 0 };
            PieDeTipo = new GroupFooterBand { Name = "PieDeTipo", HeightF = 0 };
            EncabezadoDeInsumo = new GroupHeaderBand { Name = "EncabezadoDeInsumo", HeightF = 0 };
            PieDeInsumo = new GroupFooterBand { Name = "PieDeInsumo", HeightF = 0 };
            Bands.AddRange(new Band[] { EncabezadoDeAgrupador, PieDeAgrupador, EncabezadoDeActividad, PieDeActividad,
                EncabezadoDeTipo, PieDeTipo, EncabezadoDeInsumo, PieDeInsumo });
            EncabezadoDeActividad.GroupFields.Add(new GroupField("OrdenActividad"));
            EncabezadoDeTipo.GroupFields.Add(new GroupField("TipoDeInsumo"));
            EncabezadoDeInsumo.GroupFields.Add(new GroupField("Recurso.Clave"));
            BarraPeriodo = Campo("BarraPeriodo", "[Cantidad]");
            CantidadPeriodo = Campo("CantidadPeriodo", "[Cantidad]");
            ImportePeriodo = Campo("ImportePeriodo", "[Importe]");
            PorcentajePeriodo = Campo("PorcentajePeriodo", "100");
            FechaInicioPeriodo = Campo("FechaInicioPeriodo", "[Actividad.FechaInicio]");
            FechaFinPeriodo = Campo("FechaFinPeriodo", "[Actividad.FechaFin]");
            PorcentajeReporte = Campo("PorcentajeReporte", "100");
            Nivel = ReporteProgramaObraBase.Parametro("Nivel", "Nivel de agrupadores", 1);
            Escala = ReporteProgramaObraBase.Parametro("Escala", "Escala del programa", Periodicidad.Mensual);
            TipoDePorcentajes = ReporteProgramaObraBase.Parametro("TipoDePorcentajes", "Tipo de porcentajes", Reportes.TipoPorcentajes.RelacionadoAlConcepto);
            IncluirMateriales = ReporteProgramaObraBase.Parametro("IncluirMateriales", "Incluir materiales", true);
            IncluirManoDeObra = ReporteProgramaObraBase.Parametro("IncluirManoDeObra", "Incluir mano de obra", true);
            IncluirHerramienta = ReporteProgramaObraBase.Parametro("IncluirHerramienta", "Incluir herramienta", true);
            IncluirEquipo = ReporteProgramaObraBase.Parametro("IncluirEquipo", "Incluir equipo", true);
            IncluirAuxiliares = ReporteProgramaObraBase.Parametro("IncluirAuxiliares", "Incluir auxiliares", true);
            IncluirMatrices = ReporteProgramaObraBase.Parametro("IncluirMatrices", "Incluir matrices", true);
            IncluirFletes = ReporteProgramaObraBase.Parametro("IncluirFletes", "Incluir fletes", true);
            IncluirSubcontratos = ReporteProgramaObraBase.Parametro("IncluirSubcontratos", "Incluir subcontratos", true);
            Ordenarpor = ReporteProgramaObraBase.Parametro("Ordenarpor", "Ordenar por (0: clave, 1: descripción)", 0);
            CombinarDatosOrdenados = ReporteProgramaObraBase.Parametro("CombinarDatosOrdenados", "Combinar datos ordenados", false);
            FormatoEncabezados = ReporteProgramaObraBase.Parametro("FormatoEncabezados", "Formato de los encabezados", Reportes.FormatoEncabezados.Fechas);
            ImprimirGuias = ReporteProgramaObraBase.Parametro("ImprimirGuias", "Imprimir guías", false);
            Diseno.Encabezado(this, EncabezadoDeReporte, Ancho);
            Diseno.Columnas(EncabezadoDePagina, Detalle, "Suministro", 420,
                new Columna("Recurso.Clave", "Clave", 70),
                new Columna("Recurso.Descripcion", "Descripción", 180),
                new Columna("Unidad", "Unidad", 50, null, TextAlignment.TopCenter),
                new Columna("Cantidad", "Cantidad", 60, "{0:n3}", TextAlignment.TopRight),
                new Columna("Importe", "Importe", 60, "{0:n2}", TextAlignment.TopRight));
            Diseno.Tabla(EncabezadoDeAgrupador, "tbAgrupador", 420).Font = Diseno.Negrita;
            Diseno.Tabla(EncabezadoDeActividad, "tbActividad", 420).Font = Diseno.Negrita;
            var tipo = Diseno.Tabla(EncabezadoDeTipo, "tbTipo", 420);
            Diseno.Celda(Diseno.Renglon(tipo), "cellTipo", 420, member: "Suministro.TipoDeInsumo", font: Diseno.Negrita);
            tipo.AdjustSize();
        }

        /// <summary>The options the report is printed with.</summary>
        public OpcionesReporteTipoPrograma Configuracion { get; set; }

        public DatosReporteProgramaSuministros DatosReporteProgramaSuministros
        {
            get { return (DatosReporteProgramaSuministros)DatosReporte; }
        }

        protected override DatosReporteModulo1 CreaDatosReporte()
        {
            return new DatosReporteProgramaSuministros();
        }

        /// <summary>Each input's activity: the concept itself (the report by concept) or its grouper of the level asked for.</summary>
        protected virtual RenglonDePresupuesto Actividad(RenglonDePresupuesto concepto)
        {
            return concepto;
        }

        /// <summary>Explodes the scheduled concepts into their basic inputs, of the kinds asked for, and distributes them as the concepts are.</summary>
        public override bool PreparaReporte()
        {
            base.PreparaReporte();
            CargaDatosDecimales();
            var renglones = new NHHojaDePresupuestoRepository(ProjectContext.ProjectSessionId).ObtenerRenglones();
            var explosion = new ServicioExplosionPorConcepto(ProjectContext.ProjectSessionId, new ParametrosDeExplosionArgs(NivelDeExplosion.RecursosBasicos))
                .ExplotarConceptosParaAcumuladores(new List<int>(), false);
            var tipos = TiposIncluidos();
            var orden = renglones.Select((r, i) => new { r, i }).ToDictionary(x => x.r.Oid, x => x.i);
            var suministros = new Dictionary<Tuple<int, int>, Suministro>();
            foreach (var concepto in renglones.Where(r => r.Tipo == TipoDeRenglonPresupuesto.Concepto && r.EstaProgramada && explosion.ContainsKey(r.Oid)))
            {
                var actividad = Actividad(concepto);
                var diaria = concepto.DistribucionDiaria;
                foreach (var detalle in explosion[concepto.Oid].DetallesExplosionables.Where(d => tipos.Contains(Tipo(d.Recurso))))
                {
                    var clave = Tuple.Create(actividad.Oid, detalle.Recurso.Oid);
                    Suministro suministro;
                    if (!suministros.TryGetValue(clave, out suministro))
                        suministros[clave] = suministro = new Suministro { Actividad = actividad, Recurso = detalle.Recurso, OrdenActividad = orden[actividad.Oid] };
                    suministro.Cantidad += concepto.Cantidad * detalle.CantidadOriginal;
                    foreach (var dia in diaria)
                    {
                        decimal previa;
                        suministro.CantidadesPorDia.TryGetValue(dia.Key, out previa);
                        suministro.CantidadesPorDia[dia.Key] = previa + dia.Value * detalle.CantidadOriginal;
                    }
                }
            }
            bool porDescripcion = Convert.ToInt32(Ordenarpor.Value) == 1;
            if (porDescripcion)
                EncabezadoDeInsumo.GroupFields[0].FieldName = "Recurso.Descripcion";
            DatosReporteProgramaSuministros.Suministro = suministros.Values.OrderBy(s => s.OrdenActividad).ThenBy(s => s.TipoDeInsumo)
                .ThenBy(s => porDescripcion ? s.Recurso.Descripcion : s.Recurso.Clave).ToList();

            var servicioWBS = new ServicioReportesWBS<RenglonDePresupuesto, int, TipoDeRenglonPresupuesto>(this, renglones, r => r.Oid, r => r.ParentOid, "Suministro", "Actividad");
            servicioWBS.ProcesaReporteConWBS(null);
            EncabezadoDeActividad.Level = servicioWBS.Niveles;
            PieDeActividad.Level = servicioWBS.Niveles;
            EncabezadoDeTipo.Level = PieDeTipo.Level = servicioWBS.Niveles + 1;
            EncabezadoDeInsumo.Level = PieDeInsumo.Level = servicioWBS.Niveles + 2;
            new ServicioReportesSistemaConGantt<ReporteModulo1Base>(this, Configuracion, null, DecInfo).AsignaSuministros(DatosReporteProgramaSuministros.Suministro);
            return true;
        }

        private HashSet<TipoDeRecurso> TiposIncluidos()
        {
            var tipos = new HashSet<TipoDeRecurso>();
            Action<Parameter, TipoDeRecurso[]> incluye = (p, t) => { if (Convert.ToBoolean(p.Value)) tipos.UnionWith(t); };
            incluye(IncluirMateriales, new[] { TipoDeRecurso.Material });
            incluye(IncluirManoDeObra, new[] { TipoDeRecurso.ManoDeObra });
            incluye(IncluirHerramienta, new[] { TipoDeRecurso.Herramienta });
            incluye(IncluirEquipo, new[] { TipoDeRecurso.Equipo, TipoDeRecurso.EquipoCostoHorario });
            incluye(IncluirAuxiliares, new[] { TipoDeRecurso.Auxiliar });
            incluye(IncluirMatrices, new[] { TipoDeRecurso.Concepto });
            incluye(IncluirFletes, new[] { TipoDeRecurso.Flete });
            incluye(IncluirSubcontratos, new[] { TipoDeRecurso.Contrato });
            return tipos;
        }

        private static TipoDeRecurso Tipo(Recurso recurso)
        {
            return recurso.TipoDeNaturaleza != TipoDeRecurso.Ninguno ? recurso.TipoDeNaturaleza : recurso.Tipo;
        }

        private CalculatedField Campo(string nombre, string expresion)
        {
            return new CalculatedField { Name = nombre, DataMember = "Suministro", Expression = expresion };
        }
    }

    /// <summary>Base of the supply programme by grouper: the inputs of the groupers of the level asked for.</summary>
    public class ReporteProgramaSuministrosAgrupadorBase : ReporteProgramaSuministrosBase
    {

        /// <summary>The concept's grouper of the level (1: below the budget's top row), or its parent when it is not that deep.</summary>
        protected override RenglonDePresupuesto Actividad(RenglonDePresupuesto concepto)
        {
            int nivel = Convert.ToInt32(Nivel.Value) + 1;
            var ancestros = new List<RenglonDePresupuesto>();
            for (var padre = concepto.RenglonPadre; padre != null; padre = padre.RenglonPadre)
                ancestros.Insert(0, padre);
            return ancestros.Count == 0 ? concepto : ancestros[Math.Min(nivel, ancestros.Count) - 1];
        }
    }

    /// <summary>Base of the supply programme by concept: the inputs of each concept.</summary>
    public class ReporteProgramaSuministrosConceptosBase : ReporteProgramaSuministrosBase
    {
    }
}
