using System;
using System.Globalization;

namespace Opus.Gantt
{
    /// <summary>
    /// The period an activity runs in, given as the texts of its first and last day (YYYYMMDD, or a date in the
    /// current culture).
    /// </summary>
    public class PeriodoDeOperacion
    {
        private readonly bool primeraLeida;
        private readonly bool segundaLeida;

        public PeriodoDeOperacion(string primeraFecha, string segundaFecha)
        {
            DateTime fecha;
            primeraLeida = Leer(primeraFecha, out fecha);
            PrimeraFecha = fecha;
            segundaLeida = Leer(segundaFecha, out fecha);
            SegundaFecha = fecha;
        }

        public DateTime PrimeraFecha { get; private set; }

        public DateTime SegundaFecha { get; private set; }

        /// <summary>
        /// Both texts are dates and the period does not end before it starts.
        /// </summary>
        public bool SonValidas()
        {
            return primeraLeida && segundaLeida && PrimeraFecha <= SegundaFecha;
        }

        private static bool Leer(string texto, out DateTime fecha)
        {
            return DateTime.TryParseExact(texto, "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, out fecha)
                || DateTime.TryParse(texto, CultureInfo.CurrentCulture, DateTimeStyles.None, out fecha);
        }
    }
}
