using System;
using System.Collections.Generic;
using System.Globalization;

namespace Opus.Gantt
{
    /// <summary>
    /// The Gantt of the rows of a work programme: the periods of the activities put on it, and the span they
    /// cover.
    /// </summary>
    public class OPUSGantt
    {
        private readonly List<PeriodoDeOperacion> periodos = new List<PeriodoDeOperacion>();

        public OPUSGantt(string unidadDeMedida, TipoRenglon tipoDeRenglon)
        {
            UnidadDeMedidaG = unidadDeMedida;
            TipoDeRenglon = tipoDeRenglon;
        }

        /// <summary>
        /// The kind of row the Gantt shows.
        /// </summary>
        public enum TipoRenglon
        {
            Concepto
        }

        public TipoRenglon TipoDeRenglon { get; private set; }

        /// <summary>
        /// The unit of measure of the activity being put on the Gantt.
        /// </summary>
        public string UnidadDeMedidaG { get; set; }

        public DateTime? Inicio { get; private set; }

        public DateTime? Fin { get; private set; }

        /// <summary>
        /// Puts an activity's period on the Gantt, widening its span; a period whose dates can't be read, or that
        /// ends before it starts, is left out (false).
        /// </summary>
        public bool AgregarActividadEnPeriodo(PeriodoDeOperacion periodo)
        {
            if (periodo == null || !periodo.SonValidas())
            {
                return false;
            }

            periodos.Add(periodo);
            Inicio = Inicio == null || periodo.PrimeraFecha < Inicio ? periodo.PrimeraFecha : Inicio;
            Fin = Fin == null || periodo.SegundaFecha > Fin ? periodo.SegundaFecha : Fin;
            return true;
        }

        /// <summary>
        /// What the import put on the Gantt: how many activities and the span they cover; empty when none.
        /// </summary>
        public string InformacionDeImportacionDeFechas
        {
            get
            {
                if (periodos.Count == 0)
                {
                    return string.Empty;
                }

                return string.Format(CultureInfo.InvariantCulture, "{0}Actividades con fechas: {1}, del {2:dd/MM/yyyy} al {3:dd/MM/yyyy}.",
                    Environment.NewLine, periodos.Count, Inicio, Fin);
            }
        }
    }
}
