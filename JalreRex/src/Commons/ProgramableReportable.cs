using System;
using System.Collections.Generic;

namespace JalreRex.Commons.Data.Programacion
{
    /// <summary>A row of a work programme as the Gantt service reads it: its span and its distributions.</summary>
    public interface IProgramableReportable
    {
        int Oid { get; }
        bool EstaProgramada { get; }
        DateTime FechaInicio { get; }
        DateTime FechaFin { get; }
        IDictionary<DateTime, DateTime> InterrupcionesFechas { get; }
        IDictionary<DateTime, decimal> DistribucionCantidades { get; }
        IDictionary<DateTime, decimal> DistribucionImportes { get; }
        IDictionary<DateTime, decimal> DistribucionPorcentajes { get; }
        IDictionary<DateTime, decimal> DistribucionPorcentajesATotal { get; }
        decimal Importe { get; }
        bool EstaAvanzada { get; }
        DateTime FechaFinAvanzada { get; }
    }
}
