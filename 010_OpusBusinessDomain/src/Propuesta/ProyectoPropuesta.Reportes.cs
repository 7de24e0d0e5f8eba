using Opus.BusinessDomain.Presupuesto;
using Opus.BusinessDomain.Recursos;

namespace Opus.BusinessDomain.Propuesta
{
    /// <summary>What the reports read of the project: its currencies, budget sheet, calculation settings and logos.</summary>
    public partial class ProyectoPropuesta
    {
        /// <summary>The currency of the work (MonedaBase), the national (Moneda1) and the foreign one (Moneda2).</summary>
        public virtual ConfiguracionMoneda ConfiguracionDeMoneda { get; set; } = new ConfiguracionMoneda();

        public virtual HojaDePresupuesto HojaDePresupuesto { get; set; }

        /// <summary>The client's and the bidder's logos (images in Base64).</summary>
        public virtual string ClienteLogotipo { get; set; }
        public virtual string ConcursanteLogotipo { get; set; }

        /// <summary>The decimals of the costs and the tax of the project.</summary>
        public virtual ConfiguracionCalculos ConfiguracionDeCalculos
        {
            get
            {
                return new ConfiguracionCalculos
                {
                    Costos = CalculosDecimales.Costos,
                    PorcentajeImpuesto = CalculosPorcentajeImpuesto,
                    NombreImpuesto = CalculosNombreImpuesto
                };
            }
        }

        /// <summary>The names of the overheads that are the project's indirect costs, financing, profit and additional charges.</summary>
        public virtual ConfiguracionGastosIndirectos ConfiguracionDeGastosIndirectos
        {
            get
            {
                return new ConfiguracionGastosIndirectos
                {
                    IndirectoOficina = IndirectoOficina, IndirectoCampo = IndirectoCampo, Financiamiento = Financiamiento,
                    Utilidad = Utilidad, CargosAdicionales = CargosAdicionales
                };
            }
        }

        /// <summary>What a recalculation of the project's costs works with: its decimals and currencies.</summary>
        public virtual RecalculoInfo ObtenerInformacionDeRecalculo()
        {
            return new RecalculoInfo(CalculosDecimales, ConfiguracionDeMoneda?.MonedaBase, ConfiguracionDeMoneda?.Moneda1,
                ConfiguracionDeMoneda?.Moneda2);
        }
    }

    public class ConfiguracionCalculos
    {
        public short Costos { get; set; }
        /// <summary>The tax, in percent.</summary>
        public decimal PorcentajeImpuesto { get; set; }
        public string NombreImpuesto { get; set; }
    }

    public class ConfiguracionGastosIndirectos
    {
        public string IndirectoOficina { get; set; }
        public string IndirectoCampo { get; set; }
        public string Financiamiento { get; set; }
        public string Utilidad { get; set; }
        public string CargosAdicionales { get; set; }
    }
}
