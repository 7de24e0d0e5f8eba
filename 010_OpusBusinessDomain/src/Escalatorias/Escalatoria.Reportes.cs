using System;

namespace Opus.BusinessDomain.Escalatorias
{
    public partial class Escalatoria
    {
        public virtual string Clave { get; set; }
        public virtual string Descripcion { get; set; }
        public virtual DateTime Fecha { get; set; }
        /// <summary>The adjustment factor of the escalation.</summary>
        public virtual decimal Factor { get; set; }
        public virtual decimal ImporteDeAjuste { get; set; }
        public virtual decimal ImporteDeContrato { get; set; }
    }
}
