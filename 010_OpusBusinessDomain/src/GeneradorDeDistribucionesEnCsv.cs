/*
 * Turns date-keyed distributions into '|'-separated text cells, plus a matching header row of
 * programmed period start dates. Each public method first calls RevisaPeriodicidadActual so the
 * cached period list matches the requested periodicity. It then sorts the distribution by date and
 * picks a format mask by value type. ProcesaPeriodosDistribuidos writes the cells, padding with -1
 * for leading periods. The masks are built once from the decimal settings in the constructor.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using JalreRex.Commons.Data.Programacion;
using Opus.BusinessDomain;
using JalreRex.Commons.Services;
using Jalrerex.Commons.BusinessServices.Programacion;
using Opus.BusinessDomain.Propuesta;

namespace Opus.BusinessDomain
{
    public class GeneradorDeDistribucionesEnCsv
    {
        private readonly CalculosDecimalesInfo decimalesInfo;
        private readonly Rango<DateTime> intervaloProgramado;
        /// <summary>
        /// Composite format strings built by InicializarMascaras; each wraps a display format taken
        /// from decimalesInfo and ends with the '|' cell separator.
        /// </summary>
        private string mascaraParaMontos;
        private string mascaraParaCantidades;
        private string mascaraParaPorcentajes;
        /// <summary>
        /// Periods of intervaloProgramado for periodicidadActual, filled by
        /// RevisaPeriodicidadActual; ProcesaPeriodosDistribuidos reads its first element, so it
        /// must be filled before cells are written.
        /// </summary>
        private List<Periodo> periodosProgramados;
        private Periodicidad periodicidadActual;

        public GeneradorDeDistribucionesEnCsv( CalculosDecimalesInfo precision,
                                               Rango<DateTime> unIntervaloProgamado)
        {
            decimalesInfo = precision;
            intervaloProgramado = unIntervaloProgamado;
            InicializarMascaras();
        }

        /// <summary>
        /// Masks are rebuilt only in the constructor, so after this call every later format uses an
        /// empty mask.
        /// </summary>
        public void Limpiar()
        {
            mascaraParaCantidades = string.Empty;
            mascaraParaMontos = string.Empty;
            mascaraParaPorcentajes = string.Empty;
        }

        public string GenerarCadenaCsv( IDictionary<DateTime, decimal> distribuciones, 
                                        Periodicidad unaPeriodicidad, TipoValor tipoValor)
        {
            // Must run first: ProcesaPeriodosDistribuidos reads periodosProgramados, and the
            // headers must come from the same periodicity.
            RevisaPeriodicidadActual(unaPeriodicidad);

            IDictionary<DateTime, decimal> distOrdenada = OrdenadaDistribuciones(distribuciones);
            string mascara = "";

            // Jornadas and Personas match no case here, so the mask stays empty.
            switch (tipoValor)
            {
                case TipoValor.Cantidades:
                    mascara = mascaraParaCantidades;
                    break;

                case TipoValor.Importes:
                    mascara = mascaraParaMontos;
                    break;

                case TipoValor.Porcentajes:
                    mascara = mascaraParaPorcentajes;
                    break;
            }

            // Only percentages set the flag, and then ProcesaPeriodosDistribuidos replaces the
            // mask with its own format.
            return ProcesaPeriodosDistribuidos(distOrdenada, mascara, tipoValor == TipoValor.Porcentajes);
        }

        /// <summary>
        /// Converts the sorted values before formatting: Importes to amounts from salario and total
        /// with cost decimals, Jornadas from salario and numeroJornadas, Personas from
        /// numeroPersonas; results are never formatted as percentages.
        /// </summary>
        public string GenerarCadenasPersonalCsv(IDictionary<DateTime, decimal> distribuciones, decimal total, decimal salario,
                                                decimal numeroJornadas, decimal numeroPersonas, Periodicidad unaPeriodicidad,
                                                TipoValor tipoValor)
        {
            string masc = "";
            RevisaPeriodicidadActual(unaPeriodicidad);
            IDictionary<DateTime, decimal> distOrdenada = OrdenadaDistribuciones(distribuciones);
            IDictionary<DateTime, decimal> distConvertida = null;

            switch (tipoValor)
            {
                case TipoValor.Importes:

                    distConvertida = ServicioConversionDistribucion.ConvertirAMontos(distOrdenada,
                                                                                            salario,
                                                                                            total,
                                                                                            decimalesInfo.Costos,
                                                                                            0);
                    masc = mascaraParaMontos;
                    break;

                case TipoValor.Jornadas:

                    distConvertida = ServicioConversionDistribucion.ConvertirCantidades(distOrdenada,
                                                                                               salario,
                                                                                               numeroJornadas,
                                                                                               decimalesInfo.CantidadesEnMatrices);
                    masc = mascaraParaCantidades;
                    break;

                case TipoValor.Personas:

                    distConvertida = ServicioConversionDistribucion.ConvertirANumeroPersonas(distOrdenada, numeroPersonas);
                    masc = mascaraParaCantidades;
                    break;
            }

            return ProcesaPeriodosDistribuidos(distConvertida, masc, false);
        }

        public string GeneraCadenaPeriodosProgramados(Periodicidad unaPeriodicidad)
        {
            RevisaPeriodicidadActual(unaPeriodicidad);
            // Each header ends in '|' so the header row lines up cell for cell with the value
            // rows.
            string formatoDeEncabezado = (unaPeriodicidad == Periodicidad.Mensual ? "{0:MMM-yyyy}|" : "{0:dd-MMM-yyyy}|");

            StringBuilder periodosProg = new StringBuilder();
            foreach (Periodo periodo in periodosProgramados)
            {
                periodosProg.AppendFormat(formatoDeEncabezado, periodo.Inicio);
            }

            return periodosProg.ToString();
        }

        private void RevisaPeriodicidadActual(Periodicidad periodicidad)
        {
            // Recomputes the period list only on the first call or when the periodicity changes;
            // otherwise the cached list is reused.
            if (periodosProgramados == null || periodicidadActual != periodicidad)
            {
                periodosProgramados = Periodo.ObtenerPeriodos( intervaloProgramado, periodicidad );
                periodicidadActual = periodicidad;
            }
        }

        private IDictionary<DateTime, decimal> OrdenadaDistribuciones(IDictionary<DateTime, decimal> distribuciones)
        {
            // Rebuilds the map in ascending date order, which ProcesaPeriodosDistribuidos relies
            // on to take the first key as the earliest date.
            return distribuciones.OrderBy( d => d.Key ).ToDictionary( d => d.Key, d => d.Value );
        }

        private string ProcesaPeriodosDistribuidos(   IDictionary<DateTime, decimal> distribuciones,
                                                            string formato, bool esPorcentaje)
        {
            // Year 1900 means not yet set: the first key replaces menor, and each key overwrites
            // mayor, so mayor ends as the last key.
            DateTime menor = new DateTime(1900, 1, 1);
            DateTime mayor = new DateTime(1900, 1, 1);

            StringBuilder celdas = new StringBuilder();

            foreach (KeyValuePair<DateTime, decimal> kv in distribuciones)
            {
                if (menor.Year == 1900)
                    menor = kv.Key;

                mayor = kv.Key;
            }

            Rango<DateTime> rangoDist = new Rango<DateTime>(menor , mayor);
            
            // Pads with -1 for each programmed period that starts before the first distributed
            // date. Example: monthly periods January through April and a distribution starting on
            // 1 March give "-1|-1|" before the March value.
            if (rangoDist.Inferior > intervaloProgramado.Inferior && rangoDist.Inferior > periodosProgramados[0].Termino )
            {
                foreach (Periodo periodo in periodosProgramados)
                {
                   if (periodo.Inicio < rangoDist.Inferior)
                        celdas.Append(string.Format("{0}|", -1m));
                }
            }

            foreach ( KeyValuePair<DateTime, decimal> kv in distribuciones )
            {
                decimal valor =  esPorcentaje ? kv.Value * 100 : kv.Value;
                // Percentages are scaled by 100 and written with six decimals, e.g. 0.25 becomes
                // "25.000000|  ".
                formato = esPorcentaje ? "{0:#0.000000}|  " : formato;

                celdas.AppendFormat(formato, valor);
            }
            // Returns null rather than an empty string when no padding and no values were written.
            return celdas.Length != 0 ? celdas.ToString() : null;
        }

        private void InicializarMascaras()
        {
            // Each mask is "{0:" plus the display format plus "}|"; the percentage mask also
            // carries two trailing spaces.
            mascaraParaMontos = "{0:" + decimalesInfo.GeneraFormatoDeDespliege(decimalesInfo.Costos, null, true) + "}|";
            mascaraParaCantidades = "{0:" + decimalesInfo.GeneraFormatoDeDespliege( decimalesInfo.CantidadesEnMatrices, null, true ) + "}|";
            mascaraParaPorcentajes = "{0:" + decimalesInfo.GeneraFormatoDeDespliege(decimalesInfo.Porcentajes, null, false) + "}|  ";
        }
    }
}
