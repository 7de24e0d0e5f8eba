using System;

namespace Opus.BusinessDomain.Estimaciones
{
    /// <summary>How long the period of an estimate (a progress billing) is.</summary>
    public enum TipoDePeriodoEstimacion
    {
        Semanal,
        Quincenal,
        Mensual,
        Otro
    }

    /// <summary>An estimate (progress billing) of the work done in a period.</summary>
    public class Estimacion
    {
        public virtual int Oid { get; set; }
        public virtual int Numero { get; set; }
        public virtual TipoDePeriodoEstimacion TipoDePeriodoEstimacion { get; set; }
        public virtual string Clave { get; set; }
        public virtual DateTime FechaDeCaptura { get; set; }
        public virtual DateTime FechaInicial { get; set; }
        public virtual DateTime FechaFinal { get; set; }
        public virtual decimal Total { get; set; }
        /// <summary>The adjustment factor applied to the estimate, when there is one.</summary>
        public virtual decimal? Factor { get; set; }
    }
}
