/*
 * Carries the settings a recalculation needs: a decimal configuration, base, national and foreign
 * currencies, and a Factor text that starts empty. Currencies can be set only through the
 * constructors, and DecimalesInfo never returns null.
 */
using Opus.BusinessDomain.Propuesta;

namespace Opus.BusinessDomain.Recursos
{
    public class RecalculoInfo
    {
        public RecalculoInfo()
        {
            decimalesInfo = new CalculosDecimalesInfo();
            MonedaBase = null;
            MonedaNacional = null;
            MonedaExtranjera = null;
            Factor = "";
        }

        /// <summary>
        /// configDecimales may be null; DecimalesInfo then creates a default configuration on first
        /// read.
        /// </summary>
        public RecalculoInfo(CalculosDecimalesInfo configDecimales)
        {
            decimalesInfo = configDecimales;
            MonedaBase = null;
            MonedaNacional = null;
            MonedaExtranjera = null;
            Factor = "";
        }

        public RecalculoInfo(CalculosDecimalesInfo configDecimales, Moneda monedaBase, Moneda monedaNacional, Moneda monedaExtranjera)
            : this(configDecimales)
        {
            MonedaBase = monedaBase;
            MonedaNacional = monedaNacional;
            MonedaExtranjera = monedaExtranjera;
            Factor = "";
        }

        /// <summary>
        /// Only the base currency is set here, so MonedaNacional and MonedaExtranjera stay null.
        /// </summary>
        public RecalculoInfo(CalculosDecimalesInfo configDecimales, Moneda monedaBase)
            : this(configDecimales)
        {
            MonedaBase = monedaBase;
            Factor = "";
        }

        public CalculosDecimalesInfo DecimalesInfo
        {
            get { return GetDecimalesInfo(); }                        
        }
        

        public Moneda MonedaBase { get; private set; }
        public Moneda MonedaNacional { get; private set; }
        public Moneda MonedaExtranjera { get; private set; }
        public string Factor { get; set; }

        /// <summary>
        /// Returns true for the same instance. Otherwise it compares the national and foreign
        /// currencies by name, and the base currency plays no part.
        /// </summary>
        public bool MonedasIguales(RecalculoInfo otro)
        {
            if (otro == null)
                return false;

            if (this == otro)
                return true;

            return MonedaNacional.TieneElMismoNombre(otro.MonedaNacional) &&
                MonedaExtranjera.TieneElMismoNombre(otro.MonedaExtranjera);
        }

        private CalculosDecimalesInfo GetDecimalesInfo()
        {
            // Replaces a null configuration with a default one and keeps it in the field, so later
            // reads return that same object.
            return decimalesInfo == null ? decimalesInfo = new CalculosDecimalesInfo() : decimalesInfo;
        }
        private CalculosDecimalesInfo decimalesInfo;
    }
}
