using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Linq;
using System.Runtime.CompilerServices;
using DevExpress.XtraPrinting;
using DevExpress.XtraReports.UI;
using Jalrerex.Commons.BusinessServices.Programacion;
using JalreRex.Commons.Data.Programacion;
using JalreRex.Commons.Services.Reporting.Custom.Servicios;
using Jalrerex.Commons.Services.VisualReporting;
using Opus.BusinessComponents.Repositories;
using Opus.BusinessDomain.Presupuesto;
using Opus.BusinessDomain.Propuesta;
using Opus.Planet.AdministradorReportes.Opciones;
using Opus.Planet.AdministradorReportes.Reportes;

namespace Opus.Planet.AdministradorReportes.Services
{
    /// <summary>
    /// Puts the work programme into a report: a column per period of the programme (the page header gives each
    /// period's dates or number; the detail and the groupers' headers what each row has in it), the groupers' labels
    /// and the programme's span. Each row gets its value in period k as the field "Periodo{k}" (and "BarraPeriodo{k}"):
    /// the amount scheduled in it, or its quantity, or its percentage (of the row, or of the whole programme).
    /// </summary>
    public class ServicioReportesSistemaConGantt<T> where T : ReporteModulo1Base
    {
        /// <summary>The tag of the label that shows the programme's span.</summary>
        public const string TAGPERIODO = "PERIODOPROGRAMA";
        public const string PREFIJOPERIODO = "Periodo";
        public const string PREFIJOBARRA = "BarraPeriodo";
        public const string ESPACIOPERIODO = "ESPACIOPERIODO";

        private readonly T reporte;
        private readonly OpcionesReporteTipoGantt configuracion;
        private readonly CalculosDecimalesInfo decInfo;
        private readonly ServicioManejoDeTags<T> tags;
        private List<Periodo> periodos;

        public ServicioReportesSistemaConGantt(T reporte, OpcionesReporteTipoGantt configuracion, ServicioTraduccionVistaAReporte servicioTraduccion, CalculosDecimalesInfo decInfo)
        {
            this.reporte = reporte;
            this.configuracion = configuracion;
            this.decInfo = decInfo ?? new CalculosDecimalesInfo();
            tags = new ServicioManejoDeTags<T>(reporte);
        }

        /// <summary>The periods of the programme: its span (the dates of the options, or those of the budget's rows) cut by the periodicity.</summary>
        public List<Periodo> Periodos
        {
            get
            {
                if (periodos == null)
                {
                    var opciones = configuracion as OpcionesReporteProgramaObraBase;
                    bool entreFechas = opciones != null && opciones.PeriodoPrograma == PeriodoPrograma.EntreFechas;
                    DateTime inicio = entreFechas ? opciones.FechaInicio : DateTime.MinValue, fin = entreFechas ? opciones.FechaFin : DateTime.MinValue;
                    if (inicio == DateTime.MinValue || fin < inicio)
                    {
                        var fechas = new NHHojaDePresupuestoRepository(reporte.ProjectContext.ProjectSessionId).ObtenerRenglones()
                            .Where(r => r.FechaInicio.HasValue && r.FechaFin.HasValue).ToList();
                        inicio = fechas.Count > 0 ? fechas.Min(r => r.FechaInicio.Value) : DateTime.Today;
                        fin = fechas.Count > 0 ? fechas.Max(r => r.FechaFin.Value) : DateTime.Today;
                    }
                    periodos = Periodo.ObtenerPeriodos(new Rango<DateTime>(inicio.Date, fin.Date), configuracion?.Periodicidad ?? Periodicidad.Mensual);
                    PropiedadesDePeriodo<RenglonDePresupuesto>.Registra(periodos.Count);
                    PropiedadesDePeriodo<Suministro>.Registra(periodos.Count);
                }
                return periodos;
            }
        }

        /// <summary>The groupers' headers: their key, description, dates and amount (of the member <paramref name="agrupador"/> each level's grouper becomes).</summary>
        public void ProcesaLabelDeAgrupadorConWBSParaActividades(string agrupador)
        {
            var renglon = RenglonDeBanda("EncabezadoDeAgrupador");
            reporte.ProcesaTagsEspeciales(tags.servicioTraduccion.GetTableDetail(), (control, binding) =>
            {
                string campo = binding.DataMember.Substring(binding.DataMember.IndexOf('.') + 1);
                if (campo.StartsWith(PREFIJOPERIODO))
                    return;
                bool propio = campo == "ClaveDeRenglon" || campo == "Descripcion" || campo == "FechaInicio" || campo == "FechaFin" || campo == "Total";
                if (propio)
                    tags.CopiaTableCellYCambiaBinding(control, agrupador + "." + campo, renglon, "cellAgrupador" + campo, true);
                else
                    tags.CreaCeldaEnRow(renglon, control, string.Empty);
            });
        }

        /// <summary>The groupers' and activities' headers of a supply programme; <paramref name="actividad"/> is the path to the row's activity.</summary>
        public void ProcesaLabelAgrupadorConWBSParaSuministros(string actividad)
        {
            var agrupador = RenglonDeBanda("EncabezadoDeAgrupador");
            var renglonActividad = RenglonDeBanda("EncabezadoDeActividad");
            reporte.ProcesaTagsEspeciales(tags.servicioTraduccion.GetTableDetail(), (control, binding) =>
            {
                string campo = binding.DataMember.Substring(binding.DataMember.IndexOf('.') + 1);
                if (campo.StartsWith(PREFIJOPERIODO))
                    return;
                if (campo == "Recurso.Clave")
                {
                    tags.CopiaTableCellYCambiaBinding(control, "Agrupador.ClaveDeRenglon", agrupador, "cellAgrupadorClave", true);
                    tags.CopiaTableCellYCambiaBinding(control, actividad + ".ClaveDeRenglon", renglonActividad, "cellActividadClave", true);
                }
                else if (campo == "Recurso.Descripcion")
                {
                    tags.CopiaTableCellYCambiaBinding(control, "Agrupador.Descripcion", agrupador, "cellAgrupadorDescripcion", true);
                    tags.CopiaTableCellYCambiaBinding(control, actividad + ".Descripcion", renglonActividad, "cellActividadDescripcion", true);
                }
                else
                {
                    tags.CreaCeldaEnRow(agrupador, control, string.Empty);
                    tags.CreaCeldaEnRow(renglonActividad, control, string.Empty);
                }
            });
        }

        /// <summary>A column per period: its caption in the page header, its value in the detail.</summary>
        public void ProcesarControlesProgramaDeObra()
        {
            var titulos = tags.ObtenerContenedor(reporte.Bands[BandKind.PageHeader]).Rows.FirstRow;
            var detalle = tags.servicioTraduccion.GetTableDetail();
            var datos = detalle.Rows.FirstRow;
            var lista = reporte.DataMember;
            var plantillaTitulo = titulos.Cells[titulos.Cells.Count - 1];
            var plantillaDato = datos.Cells[datos.Cells.Count - 1];
            string formato = Formato();
            for (int k = 1; k <= Periodos.Count; k++)
            {
                tags.CreaCeldaEnRow(titulos, plantillaTitulo, Encabezado(k), "cellTituloPeriodo" + k, true).WidthF = Ancho();
                var celda = tags.CreaCeldaEnRow(datos, plantillaDato, string.Empty, "cellDatosPeriodo" + k, false);
                celda.WidthF = Ancho();
                celda.DataBindings.Add(new XRBinding("Text", null, ListaDe(plantillaDato) + PREFIJOPERIODO + k, formato));
            }
            Ensancha(titulos.Table);
            Ensancha(detalle);
        }

        /// <summary>
        /// A column per period in the band's table: the value of the member's row in the period ("RenglonPadre.BarraPeriodo":
        /// the row's grouper), or blank cells that keep the columns in line (ESPACIOPERIODO).
        /// </summary>
        public void CreaControlesPeriodoEnAgrupador(string banda, string member)
        {
            var renglon = RenglonDeBanda(banda);
            var plantilla = tags.servicioTraduccion.GetTableDetail().Rows.FirstRow.Cells.LastOrDefault() as XRControl ?? renglon;
            string lista = string.IsNullOrEmpty(reporte.DataMember) ? string.Empty : reporte.DataMember + ".";
            for (int k = 1; k <= Periodos.Count; k++)
            {
                var celda = tags.CreaCeldaEnRow(renglon, plantilla, string.Empty, "cellAgrupadorPeriodo" + k, true);
                celda.WidthF = Ancho();
                if (member != ESPACIOPERIODO)
                    celda.DataBindings.Add(new XRBinding("Text", null, lista + member + k, Formato()));
            }
            Ensancha(renglon.Table);
        }

        /// <summary>Writes the programme's span and periodicity in the label tagged for it.</summary>
        public void ProcesaTagEspeciales()
        {
            foreach (var etiqueta in reporte.AllControls<XRLabel>().Where(l => Equals(l.Tag, TAGPERIODO)))
                etiqueta.Text = Periodos.Count == 0 ? string.Empty
                    : string.Format(CultureInfo.CurrentCulture, "Programa del {0:d} al {1:d}, por periodos de tipo {2}",
                        Periodos.First().Inicio, Periodos.Last().Termino, configuracion?.Periodicidad ?? Periodicidad.Mensual);
        }

        /// <summary>
        /// Gives each row its value in each period: the concepts their daily distribution in the periods (as amounts,
        /// quantities or percentages, as the options ask), the groupers the sum of the rows below them.
        /// </summary>
        public void AsignaDistribuciones(IList<RenglonDePresupuesto> renglones, decimal importePresupuesto)
        {
            var opciones = configuracion as OpcionesReporteTipoPrograma;
            bool cantidades = opciones != null && opciones.TotalesPorRenglonCantidades;
            bool porcentajes = !cantidades && opciones != null && opciones.TotalesPorRenglonPorcentajes;
            bool entreSi = opciones == null || opciones.TipoPorcentaje == TipoPorcentajes.RelacionadosEntreSi;
            var importes = new Dictionary<RenglonDePresupuesto, decimal[]>();
            foreach (var renglon in renglones.Reverse())
            {
                decimal[] valores;
                if (renglon.Tipo == TipoDeRenglonPresupuesto.Concepto && !renglon.RenglonesHijos.Any())
                {
                    if (!renglon.EstaProgramada)
                        continue;
                    var adaptador = new ConceptoProgramableAdapter(renglon, Periodicidad.Diaria, decInfo, importePresupuesto);
                    importes[renglon] = EnPeriodos(adaptador.DistribucionImportes);
                    valores = cantidades ? EnPeriodos(adaptador.DistribucionCantidades)
                        : porcentajes ? EnPeriodos(entreSi ? adaptador.DistribucionPorcentajesATotal : adaptador.DistribucionPorcentajes, 100m)
                        : importes[renglon];
                }
                else
                {
                    var hijos = renglon.RenglonesHijos.Where(importes.ContainsKey).ToList();
                    if (hijos.Count == 0)
                        continue;
                    importes[renglon] = Enumerable.Range(0, Periodos.Count).Select(k => hijos.Sum(h => importes[h][k])).ToArray();
                    valores = cantidades ? null
                        : porcentajes ? importes[renglon].Select(i => entreSi ? Porcentaje(i, importePresupuesto) : Porcentaje(i, renglon.Total)).ToArray()
                        : importes[renglon];
                }
                if (valores != null)
                    PropiedadesDePeriodo<RenglonDePresupuesto>.Asigna(renglon, valores);
            }
        }

        /// <summary>Gives each supply row its quantity in each period (from its quantity of each day).</summary>
        public void AsignaSuministros(IEnumerable<Suministro> suministros)
        {
            foreach (var suministro in suministros)
                PropiedadesDePeriodo<Suministro>.Asigna(suministro, EnPeriodos(suministro.CantidadesPorDia));
        }

        private decimal[] EnPeriodos(IDictionary<DateTime, decimal> distribucion, decimal factor = 1m)
        {
            return Periodos.Select(p => distribucion.Where(d => d.Key.Date >= p.Inicio && d.Key.Date <= p.Termino).Sum(d => d.Value) * factor).ToArray();
        }

        private static decimal Porcentaje(decimal parte, decimal total)
        {
            return total == 0 ? 0 : parte / total * 100m;
        }

        private string Formato()
        {
            var opciones = configuracion as OpcionesReporteTipoPrograma;
            int decimales = opciones != null && opciones.TotalesPorRenglonCantidades ? decInfo.CantidadesEnPresupuesto : decInfo.Costos;
            return "{0:n" + decimales + "}";
        }

        private float Ancho()
        {
            return configuracion != null && configuracion.AnchoPeriodo > 0 ? configuracion.AnchoPeriodo : 100;
        }

        private string Encabezado(int k)
        {
            var periodo = Periodos[k - 1];
            var periodicidad = configuracion?.Periodicidad ?? Periodicidad.Mensual;
            if (configuracion != null && configuracion.FormatoEncabezados == FormatoEncabezados.Numero)
                return (periodicidad == Periodicidad.Diaria ? "Día " : periodicidad == Periodicidad.Semanal ? "Semana "
                    : periodicidad == Periodicidad.Quincenal ? "Quincena " : "Mes ") + k;
            return periodicidad == Periodicidad.Mensual
                ? periodo.Inicio.ToString("MMM yyyy", CultureInfo.CurrentCulture)
                : periodo.Inicio.ToString("dd/MM", CultureInfo.CurrentCulture) + "-" + periodo.Termino.ToString("dd/MM", CultureInfo.CurrentCulture);
        }

        /// <summary>The first row of the table of the band named so (made when there is none).</summary>
        private XRTableRow RenglonDeBanda(string nombre)
        {
            var tabla = tags.ObtenerContenedor(reporte.Bands[nombre]);
            var renglon = tabla.Rows.FirstRow;
            if (renglon == null)
            {
                renglon = new XRTableRow { Name = "tbRow" + nombre, HeightF = 16 };
                tabla.Rows.Add(renglon);
                tabla.HeightF += 16;
            }
            return renglon;
        }

        /// <summary>"List." when the cell is bound to a field of the report's list.</summary>
        private string ListaDe(XRControl celda)
        {
            var member = celda.DataBindings["Text"]?.DataMember ?? string.Empty;
            return string.IsNullOrEmpty(reporte.DataMember) || !member.StartsWith(reporte.DataMember + ".") ? string.Empty : reporte.DataMember + ".";
        }

        /// <summary>Widens the table to hold its cells as they are.</summary>
        private static void Ensancha(XRTable tabla)
        {
            if (tabla == null)
                return;
            tabla.WidthF = tabla.Rows.Select(r => r.Cells.Sum(c => c.WidthF)).DefaultIfEmpty(tabla.WidthF).Max();
            tabla.AdjustSize();
        }
    }

    /// <summary>The value of a row in each period of a programme, as the fields Periodo{k} and BarraPeriodo{k} of the row's type.</summary>
    internal static class PropiedadesDePeriodo<TRow> where TRow : class
    {
        private static readonly ConditionalWeakTable<TRow, decimal[]> valores = new ConditionalWeakTable<TRow, decimal[]>();
        private static readonly CamposNumerados<TRow> campos = new CamposNumerados<TRow>(
            (ServicioReportesSistemaConGantt<ReporteModulo1Base>.PREFIJOPERIODO, typeof(decimal?), (renglon, periodo) => Valor(renglon, periodo)),
            (ServicioReportesSistemaConGantt<ReporteModulo1Base>.PREFIJOBARRA, typeof(decimal?), (renglon, periodo) => Valor(renglon, periodo)));

        internal static void Asigna(TRow renglon, decimal[] periodos)
        {
            valores.Remove(renglon);
            valores.Add(renglon, periodos);
        }

        internal static object Valor(TRow renglon, int periodo)
        {
            decimal[] periodos;
            if (!valores.TryGetValue(renglon, out periodos) || periodo > periodos.Length || periodos[periodo - 1] == 0)
                return null;
            return periodos[periodo - 1];
        }

        internal static void Registra(int cuantos)
        {
            campos.Registra(cuantos);
        }
    }
}
