/*
 * Pair of equipment percentages, on standby and inactive, both starting at zero.
 */
using System;

namespace Opus.BusinessDomain.Recursos
{
    public class PorcentajeDeEquipo
    {    
        public PorcentajeDeEquipo()
        {
            EnEspera = Decimal.Zero;
            Inactivo = Decimal.Zero;
        }

        public decimal EnEspera { get; set; }
        public decimal Inactivo { get; set; }        
    }
}
