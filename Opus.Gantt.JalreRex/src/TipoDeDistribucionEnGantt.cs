using System;

namespace Opus.Gantt.JalreRex
{
    /// <summary>
    /// How a work programme report shows each row's distribution over the periods. TipoPorcentaje set: the
    /// percentages relate the periods to one another (to the programme's total); clear: to the row itself.
    /// </summary>
    [Flags]
    public enum TipoDeDistribucionEnGantt
    {
        Importes = 0,
        TipoPorcentaje = 1,
        Siguiente = 2
    }
}
