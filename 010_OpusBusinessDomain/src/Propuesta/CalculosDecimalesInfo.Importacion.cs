namespace Opus.BusinessDomain.Propuesta
{
    public partial class CalculosDecimalesInfo
    {
        /// <summary>Decimals of the machinery hours.</summary>
        public virtual short DecimalesHorasMaquinaria { get; set; } = 2;

        /// <summary>Decimals of the labour hours.</summary>
        public virtual short DecimalesHorasMano { get; set; } = 2;

        /// <summary>Decimals of the transport figures.</summary>
        public virtual short DecimalesTransporte { get; set; } = 2;
    }
}
