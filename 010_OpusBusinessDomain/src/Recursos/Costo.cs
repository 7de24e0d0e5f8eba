/*
 * Holds a cost as a consolidated amount plus inactive and on-standby amounts, each with Mn and Me
 * parts; every value starts at zero.
 */
using System;

namespace Opus.BusinessDomain.Recursos
{
    public class Costo
    {
        public Costo()
        {
            Inicializar();
        }

        public decimal Consolidado { get; set; }
        public decimal Inactivo { get; set; }
        public decimal EnEspera { get; set; }
        public decimal Mn { get; set; }
        public decimal Me { get; set; }
        public decimal InactivoMn { get; set; }
        public decimal InactivoMe { get; set; }
        public decimal EnEsperaMn { get; set; }
        public decimal EnEsperaMe { get; set; }        

        /// <summary>
        /// Sets all nine amounts back to zero. The constructor calls it, and calling it again
        /// clears an instance so it can be reused.
        /// </summary>
        public void Inicializar()
        {
            Consolidado = Decimal.Zero;
            Inactivo = Decimal.Zero;
            EnEspera = Decimal.Zero;
            Mn = Decimal.Zero;
            Me = Decimal.Zero;
            InactivoMn = Decimal.Zero;
            InactivoMe = Decimal.Zero;
            EnEsperaMn = Decimal.Zero;
            EnEsperaMe = Decimal.Zero;
        }        
    }
}
