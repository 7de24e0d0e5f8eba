using System.Collections.Concurrent;
using System.Text;

namespace Opus.BusinessDomain.Propuesta
{
    /// <summary>The decimals a project rounds each kind of figure to.</summary>
    public partial class CalculosDecimalesInfo
    {
        public CalculosDecimalesInfo()
        {
            Costos = 2;
            CantidadesEnMatrices = 6;
            CantidadesEnPresupuesto = 3;
            Porcentajes = 6;
            Escalatoria = 2;
        }

        public virtual short Costos { get; set; }
        public virtual short CantidadesEnMatrices { get; set; }
        public virtual short CantidadesEnPresupuesto { get; set; }
        public virtual short Porcentajes { get; set; }
        public virtual short Escalatoria { get; set; }

        /// <summary>
        /// The .NET number format that shows a figure with <paramref name="decimales"/> decimals, with thousands
        /// separators when asked, after the currency symbol when one is given: (2, null, true) gives "#,##0.00".
        /// </summary>
        public virtual string GeneraFormatoDeDespliege(short decimales, string simbolo, bool separadorDeMiles)
        {
            var formato = new StringBuilder();
            if (!string.IsNullOrEmpty(simbolo))
                formato.Append('"').Append(simbolo).Append('"');
            formato.Append(separadorDeMiles ? "#,##0" : "0");
            if (decimales > 0)
                formato.Append('.').Append('0', decimales);
            return formato.ToString();
        }
    }

    /// <summary>The decimals of each open project, by its session alias (the empty alias: the current project).</summary>
    public static class DecimalesInfoSingleton
    {
        private static readonly ConcurrentDictionary<string, CalculosDecimalesInfo> decimales =
            new ConcurrentDictionary<string, CalculosDecimalesInfo>();

        public static CalculosDecimalesInfo GetDecInfo(string alias)
        {
            return decimales.GetOrAdd(alias ?? string.Empty, a => new CalculosDecimalesInfo());
        }
    }

    /// <summary>A currency of the project (table MonedaPropuesta) and its exchange rate to the base currency.</summary>
    public class Moneda
    {
        public virtual int Oid { get; set; }
        public virtual int Indice { get; set; }
        public virtual string Nombre { get; set; }
        public virtual string Abreviacion { get; set; }
        public virtual string Simbolo { get; set; }
        public virtual string Fraccion { get; set; }
        public virtual decimal TipoDeCambio { get; set; }

        /// <summary>The amount in the base currency: 10 dollars at an exchange rate of 17.50 give 175.</summary>
        public virtual decimal ConvertToBase(decimal monto)
        {
            return monto * TipoDeCambio;
        }

        public virtual bool TieneElMismoNombre(Moneda otra)
        {
            return otra != null && string.Equals(Nombre, otra.Nombre, System.StringComparison.OrdinalIgnoreCase);
        }
    }
}
