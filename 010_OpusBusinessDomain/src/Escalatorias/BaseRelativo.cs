using Opus.BusinessDomain.Propuesta;
using Opus.BusinessDomain.Recursos;

namespace Opus.BusinessDomain.Escalatorias
{
    /// <summary>An escalation (price adjustment) of the project.</summary>
    public partial class Escalatoria
    {
        public virtual int Id { get; set; }
    }

    /// <summary>
    /// A resource's share in an escalation: its contract and adjustment costs, and the increase factor, rounded
    /// with the decimals of the current project.
    /// </summary>
    public abstract class BaseRelativo
    {
        private CalculosDecimalesInfo decInfo;

        protected BaseRelativo()
        {
        }

        protected BaseRelativo(Escalatoria escalatoria, Recurso recurso)
        {
            Escalatoria = escalatoria;
            Recurso = recurso;
        }

        public virtual Escalatoria Escalatoria { get; set; }
        public virtual Recurso Recurso { get; set; }
        public virtual decimal CostoDeContrato { get; set; }
        public virtual decimal CostoDeAjuste { get; set; }
        public virtual decimal FactorDeIncremento { get; set; }

        public virtual CalculosDecimalesInfo DecInfo
        {
            get { return decInfo ?? (decInfo = DecimalesInfoSingleton.GetDecInfo(string.Empty)); }
            set { decInfo = value; }
        }
    }
}
