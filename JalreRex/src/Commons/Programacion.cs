using System;
using System.Collections.Generic;
using System.Linq;
using JalreRex.Commons.Data.Programacion;
using JalreRex.Commons.Rounding;

namespace JalreRex.Commons.Data.Programacion
{
    /// <summary>Length of the periods a schedule is shown or distributed in.</summary>
    public enum Periodicidad
    {
        Diaria,
        Semanal,
        Quincenal,
        Mensual
    }

    /// <summary>A closed range of values, from Inferior to Superior.</summary>
    public class Rango<T> where T : IComparable<T>
    {
        public Rango(T inferior, T superior)
        {
            Inferior = inferior;
            Superior = superior;
        }

        public T Inferior { get; }
        public T Superior { get; }

        public bool Contiene(T valor)
        {
            return valor.CompareTo(Inferior) >= 0 && valor.CompareTo(Superior) <= 0;
        }
    }
}

namespace Jalrerex.Commons.BusinessServices.Programacion
{
    /// <summary>One period of a scheduled interval: its first and last day.</summary>
    public class Periodo
    {
        public Periodo(DateTime inicio, DateTime termino)
        {
            Inicio = inicio;
            Termino = termino;
        }

        public DateTime Inicio { get; }
        public DateTime Termino { get; }

        /// <summary>
        /// Cuts the interval into periods: days; weeks of seven days counted from the interval's start; fortnights
        /// (1st-15th and 16th-end of month); calendar months. The first and last period are clipped to the interval.
        /// </summary>
        public static List<Periodo> ObtenerPeriodos(Rango<DateTime> intervalo, Periodicidad periodicidad)
        {
            var periodos = new List<Periodo>();
            DateTime inicio = intervalo.Inferior.Date;
            DateTime fin = intervalo.Superior.Date;
            while (inicio <= fin)
            {
                DateTime siguiente;
                switch (periodicidad)
                {
                    case Periodicidad.Diaria:
                        siguiente = inicio.AddDays(1);
                        break;
                    case Periodicidad.Semanal:
                        siguiente = inicio.AddDays(7);
                        break;
                    case Periodicidad.Quincenal:
                        siguiente = inicio.Day < 16
                            ? new DateTime(inicio.Year, inicio.Month, 16)
                            : new DateTime(inicio.Year, inicio.Month, 1).AddMonths(1);
                        break;
                    default:
                        siguiente = new DateTime(inicio.Year, inicio.Month, 1).AddMonths(1);
                        break;
                }
                DateTime termino = siguiente.AddDays(-1);
                periodos.Add(new Periodo(inicio, termino < fin ? termino : fin));
                inicio = siguiente;
            }
            return periodos;
        }
    }
}

namespace Jalrerex.Commons.BusinessServices.ProgramaDeObra.Domain
{
    /// <summary>Scale a distribution of a work programme is kept in.</summary>
    public enum TipoDeEscalaDistribucion
    {
        Diaria,
        Semanal,
        Quincenal,
        Mensual
    }
}

namespace Jalrerex.Commons.BusinessServices.ProgramaDeObra.Domain.Calendario
{
    /// <summary>The working calendar of a project's work programme.</summary>
    public class Calendario
    {
    }
}

namespace JalreRex.Commons.Services
{
    /// <summary>
    /// Converts a distribution of quantities over dates into amounts, quantities, people or percentages.
    /// </summary>
    public static class ServicioConversionDistribucion
    {
        /// <summary>
        /// Each quantity (rounded to <paramref name="decimalesCantidades"/>) times the unit price, rounded to
        /// <paramref name="decimalesImportes"/>; the rounding difference against <paramref name="total"/> goes to the
        /// last date, so the amounts add up to the total.
        /// </summary>
        public static IDictionary<DateTime, decimal> ConvertirAMontos(IDictionary<DateTime, decimal> distribucion,
            decimal precioUnitario, decimal total, int decimalesImportes, int decimalesCantidades)
        {
            var montos = distribucion.ToDictionary(d => d.Key,
                d => (d.Value.Precision(decimalesCantidades) * precioUnitario).Precision(decimalesImportes));
            return AjustarAlTotal(montos, total);
        }

        /// <summary>
        /// The quantities rounded to <paramref name="decimales"/>; the rounding difference against the total
        /// quantity (<paramref name="cantidadTotal"/>) goes to the last date.
        /// </summary>
        public static IDictionary<DateTime, decimal> ConvertirCantidades(IDictionary<DateTime, decimal> distribucion,
            decimal precioUnitario, decimal cantidadTotal, int decimales)
        {
            var cantidades = distribucion.ToDictionary(d => d.Key, d => d.Value.Precision(decimales));
            return AjustarAlTotal(cantidades, cantidadTotal);
        }

        /// <summary>The number of people on each date that has work distributed to it, zero on the others.</summary>
        public static IDictionary<DateTime, decimal> ConvertirANumeroPersonas(IDictionary<DateTime, decimal> distribucion,
            decimal personas)
        {
            return distribucion.ToDictionary(d => d.Key, d => d.Value != 0 ? personas : 0m);
        }

        /// <summary>Each quantity as a fraction of the total quantity (0.25 for 25 of 100), rounded.</summary>
        public static IDictionary<DateTime, decimal> ConvertirAPorcentajes(IDictionary<DateTime, decimal> distribucion,
            decimal total, int decimales)
        {
            return distribucion.ToDictionary(d => d.Key, d => total == 0 ? 0m : (d.Value / total).Precision(decimales));
        }

        /// <summary>
        /// Each amount as a fraction of <paramref name="totalGeneral"/>; with a zero general total, the line's
        /// <paramref name="participacion"/> is spread over the dates in proportion to the amounts.
        /// </summary>
        public static IDictionary<DateTime, decimal> ConvertirAPorcentajesSobreTotal(IDictionary<DateTime, decimal> importes,
            decimal totalGeneral, decimal participacion, int decimales)
        {
            decimal suma = importes.Values.Sum();
            return importes.ToDictionary(d => d.Key,
                d => totalGeneral != 0 ? (d.Value / totalGeneral).Precision(decimales)
                   : suma == 0 ? 0m : (d.Value / suma * participacion).Precision(decimales));
        }

        private static IDictionary<DateTime, decimal> AjustarAlTotal(Dictionary<DateTime, decimal> valores, decimal total)
        {
            if (valores.Count > 0 && total != 0)
            {
                DateTime ultima = valores.Keys.Max();
                valores[ultima] += total - valores.Values.Sum();
            }
            return valores;
        }
    }
}
