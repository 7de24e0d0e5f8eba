/*
 * Holds a resource's quantity, fixed-cost flag and Total, and derives amounts from them. Contract
 * and adjustment amounts are quantity times cost. The participation factor is the contract
 * amount's share of Total, and it scales FactorDeIncremento into the adjustment factor.
 */
using JalreRex.Commons.Rounding;

namespace Opus.BusinessDomain.Escalatorias
{
    public class EscalatoriaRecurso : BaseRelativo 
    {
        public virtual int Oid
        {
            get;
            set;
        }
        public virtual bool EsCostoFijo
        { 
            get; 
            set; 
        }
        public virtual decimal Cantidad
        {
            get;
            set;
        }

        public virtual decimal ImporteDeContrato
        { 
            // Quantity is passed through Precision before the multiplication, and the product is
            // passed through Precision again, so both DecInfo settings shape the result.
            get { return (Cantidad.Precision(DecInfo.CantidadesEnMatrices) * CostoDeContrato).Precision(DecInfo.Costos); }
        }
       
        public virtual decimal ImporteDeAjuste
        {
            get { return (Cantidad.Precision(DecInfo.CantidadesEnMatrices) * CostoDeAjuste).Precision(DecInfo.Costos); }
        }

        public virtual decimal FactorDeParticipacion
        {
            get
            {
                // A Total of zero returns 0 instead of dividing, so FactorDeAjuste is also 0;
                // otherwise, for example, 250 / 1000 gives 0.25.
                if (Total == 0)
                {
                    return 0;
                }
                return (ImporteDeContrato / this.Total).Precision(6);
            }
        }

        public virtual decimal FactorDeAjuste
        { 
            get { return (FactorDeIncremento * FactorDeParticipacion).Precision(6); }
        }
        public virtual decimal Total
        {
            get;
            set;
        }
        public EscalatoriaRecurso()
            :  base() 
        {         }

        public EscalatoriaRecurso(Escalatoria escalatoria, Recursos.Recurso recurso)
            : base(escalatoria, recurso) {  }
    }
}
