using Jalrerex.Commons.BusinessServices.ProgramaDeObra.Domain;
using System;

namespace Opus.BusinessDomain.Services.ProgramaDeObra
{
    /// <summary>
    /// Utiliario para el manejo de fechas
    /// </summary>
    public static class ServicioFechas
    {

        /// <summary>
        /// Obtiene la hora de una fecha
        /// </summary>
        /// <param name="dateTime"></param>
        /// <returns></returns>
        public static DateTime ObtenerHora(DateTime dateTime)
        {
            // Drops minutes and seconds, so 10:45:30 becomes 10:00.
            return dateTime.Date.AddHours(dateTime.Hour);
        }
        /// <summary>
        /// Obtiene el día de una fecha
        /// </summary>
        /// <param name="dateTime"></param>
        /// <returns></returns>
        public static DateTime ObtenerDia(DateTime dateTime)
        {
            return dateTime.Date;
        }
        /// <summary>
        /// Obtiene la semana de una fecha
        /// </summary>
        /// <param name="dateTime"></param>
        /// <returns></returns>
        public static DateTime ObtenerSemana(DateTime dateTime)
        {
            // The week start comes from the current thread culture, so the same date can map to
            // different week starts on differently configured machines.
            DayOfWeek firstDayOfWeek = System.Threading.Thread.CurrentThread.CurrentCulture.DateTimeFormat.FirstDayOfWeek;

            DateTime result = dateTime.Date;

            // Steps back at most six days.
            while (result.DayOfWeek != firstDayOfWeek)
            {
                result = result.AddDays(-1);
            }

            return result;

        }
        /// <summary>
        /// Obtiene la quincena de una fecha
        /// </summary>
        /// <param name="dateTime"></param>
        /// <returns></returns>
        public static DateTime ObtenerQuincena(DateTime dateTime)
        {
            DateTime result = dateTime.Date;

            // Fortnights start on day 1 or 16. The 20th maps to the 16th and the 9th maps to the
            // 1st.
            while (result.Day != 1 && result.Day != 16)
            {
                result = result.AddDays(-1);
            }
            return result;
        }
        /// <summary>
        /// Obtiene el mes de una fecha
        /// </summary>
        /// <param name="dateHour"></param>
        /// <returns></returns>
        public static DateTime ObtenerMes(DateTime dateHour)
        {
            // Keeps only year and month; the time of day is dropped.
            return new DateTime(dateHour.Year, dateHour.Month, 1);
        }

        /// <summary>
        /// Obtiene la siguiente fecha de acuerdo al tipo de escala para la distribucion
        /// </summary>
        /// <param name="dateTime"></param>
        /// <param name="escala"></param>
        /// <returns></returns>
        public static DateTime GetNextDate(DateTime dateTime, TipoDeEscalaDistribucion escala)
        {
            switch (escala)
            {
                case TipoDeEscalaDistribucion.Diaria:
                    return dateTime.AddDays(1);
                case TipoDeEscalaDistribucion.Semanal:
                    return dateTime.AddDays(7);
                case TipoDeEscalaDistribucion.Quincenal:
                    // Days 1 to 15 jump to the 16th and later days to the 1st of the next month,
                    // so the result is always a fortnight start. For example, 3 Mar gives 16 Mar
                    // and 20 Mar gives 1 Apr. The time of day is lost here.
                    if (dateTime.Day <= 15)
                        dateTime = new DateTime(dateTime.Year, dateTime.Month, 16);
                    else
                    {
                        dateTime = dateTime.AddMonths(1);
                        dateTime = new DateTime(dateTime.Year, dateTime.Month, 1);
                    }
                    return dateTime;
                case TipoDeEscalaDistribucion.Mensual:
                    // AddMonths clamps the day, so 31 Jan becomes the last day of February.
                    return dateTime.AddMonths(1);
                default:
                    // An unknown scale yields MinValue, which callers must check before looping on
                    // the result.
                    return DateTime.MinValue;
            }
        }
    }
}
