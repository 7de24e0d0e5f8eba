using System;
using System.Collections.Generic;

namespace Opus.BusinessDomain.Indirectos.DTOS
{
    /// <summary>Staff of the indirect costs and its schedule: the workdays of each day, week, fortnight and month.</summary>
    public class PersonalEnIndirecto
    {
        public int Oid { get; set; }
        public bool EstaProgramada { get; set; }
        public DateTime FechaInicio { get; set; }
        public DateTime FechaTermino { get; set; }
        public IDictionary<DateTime, decimal> CantidadesPorDia { get; set; } = new Dictionary<DateTime, decimal>();
        public IDictionary<DateTime, decimal> DistribucionSemanal { get; set; } = new Dictionary<DateTime, decimal>();
        public IDictionary<DateTime, decimal> DistribucionQuincenal { get; set; } = new Dictionary<DateTime, decimal>();
        public IDictionary<DateTime, decimal> DistribucionMensual { get; set; } = new Dictionary<DateTime, decimal>();
        /// <summary>The real salary of one workday.</summary>
        public decimal SalarioRealUnidad { get; set; }
        public decimal Jornadas { get; set; }
        public decimal Personas { get; set; }
        public decimal Importe { get; set; }
    }
}
