/*
 * Holds the Gantt-based options for program reports. The constructor passes period, header format,
 * bar colour and bar radius to the Gantt base class. It then records the report type, the
 * distribution type and whether distributions are printed on grouping rows, and it works out the
 * percentage mode from the distribution type. The many total flags and the remaining settings are
 * left for callers to set.
 */
using JalreRex.Commons.Data.Programacion;
namespace Opus.Planet.AdministradorReportes.Opciones
{
    using Opus.BusinessDomain;
    using Opus.BusinessDomain.Recursos;
    using Opus.Gantt;
    using Opus.Gantt.JalreRex;
    using Planet.AdministradorReportes.Reportes;
    using System.Collections.Generic;
    using System.Drawing;


    public class OpcionesReporteTipoPrograma : OpcionesReporteTipoGantt
    {
        public PeriodoPrograma PeriodoPrograma { get; set; }
        public TipoPorcentajes TipoPorcentaje { get;  set; }
        public Opus.Gantt.JalreRex.TipoDeDistribucionEnGantt TipoDeDistribucion { get; set; }
        public bool ImprimirDistribucionesEnAgrupadores { get; set; }
        /// <summary>
        /// This set starts as null because the constructor never fills it.
        /// </summary>
        public HashSet<TipoDeRecurso> TiposDeRecursoAdmitidos { get; set; }
        public TipoDeReportePO TipoDeReportePO { get; set; }

        public bool TotalPorHojaParcial { get; set; }
        public bool TotalPorHojaAcumulado { get; set; }
        public bool TotalPorPeriodoCantidadParcial { get; set; }
        public bool TotalPorPeriodoCantidadAcumulada { get; set; }
        public bool TotalPorPeriodoMontoParcial { get; set; }
        public bool TotalPorPeriodoMontoAcumulado { get; set; }
        public bool TotalPorPeriodoPorcentajeParcial { get; set; }
        public bool TotalPorPeriodoPorcentajeAcumulado { get; set; }
        public bool TotalesPorRenglonCantidades { get; set; }
        public bool TotalesPorRenglonMontos { get; set; }
        public bool TotalesPorRenglonPorcentajes { get; set; }
        public bool TotalesPorRenglonPersonas { get; set; }
        /// <summary>
        /// Nivel and CantidadesEnAgrupadores are not set here, so they start at 0 and false.
        /// </summary>
        public int Nivel { get; set; }
        public bool CantidadesEnAgrupadores { get; set; }
        /// <summary>
        /// This is a public field, not a property, unlike the members around it.
        /// </summary>
        public ColorEnImpresion AplicarColor;

        public OpcionesReporteTipoPrograma(TipoDeReportePO tipoDeReportePO, Periodicidad periodicidad, FormatoEncabezados formatoEncabezados,
              TipoDeDistribucionEnGantt distribucionEnGantt, Color colorBarra, float radioBarra, bool imprimirEnAgrupadores) : base(periodicidad, formatoEncabezados, colorBarra, radioBarra)
        {
            // Colour defaults to monochrome. Callers can overwrite the field after construction.
            this.AplicarColor = Opus.Planet.AdministradorReportes.Reportes.ColorEnImpresion.Monocromatico;
            this.TipoDeReportePO = tipoDeReportePO;
            this.TipoDeDistribucion = distribucionEnGantt;
            this.ImprimirDistribucionesEnAgrupadores = imprimirEnAgrupadores;
            // TipoDeDistribucionEnGantt is tested as a bit flag. If the distribution includes the
            // TipoPorcentaje bit, the AND result is non-zero and the percentages are
            // RelacionadosEntreSi. Without that bit the result is 0, which gives
            // RelacionadoAlConcepto.
            this.TipoPorcentaje = (Opus.Gantt.JalreRex.TipoDeDistribucionEnGantt.TipoPorcentaje & this.TipoDeDistribucion) == 0 ? TipoPorcentajes.RelacionadoAlConcepto : TipoPorcentajes.RelacionadosEntreSi;
        }
    }
}
