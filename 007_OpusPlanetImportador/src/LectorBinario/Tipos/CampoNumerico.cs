using System;
using System.Globalization;
using System.Text;

namespace Opus.Planet.Importador.LectorBinario.Tipos
{
    /// <summary>
    /// A number field: the number written in ASCII, right-aligned and padded with blanks, with a point before
    /// the decimals.
    /// </summary>
    public class CampoNumerico
    {
        private readonly string texto;
        private readonly int decimales;

        public CampoNumerico(byte[] bytesDelCampo, int decimales)
        {
            this.texto = Encoding.ASCII.GetString(bytesDelCampo).Trim(' ', '\0');
            this.decimales = decimales;
        }

        /// <summary>
        /// The value rounded to the field's decimals; a blank field has no value (DBNull). A field that holds no
        /// number (asterisks where the value did not fit) throws, naming the field and the record.
        /// </summary>
        public object Convertir(int length, string nombre, DbfFieldType tipo, int renglon)
        {
            if (texto.Length == 0)
            {
                return DBNull.Value;
            }

            decimal valor;
            if (!decimal.TryParse(texto, NumberStyles.Float, CultureInfo.InvariantCulture, out valor))
            {
                throw new FormatException(string.Format("El campo {0} ({1}, {2} bytes) del registro {3} no tiene un número: '{4}'.",
                    nombre, tipo, length, renglon, texto));
            }

            return Math.Round(valor, decimales);
        }

        /// <summary>
        /// The value of a whole-number field, written the xBase way (ASCII, right-aligned); a blank field is 0.
        /// </summary>
        public int ConvertirAEnteroNormalizadoXBase(int length, string nombre, int renglon)
        {
            if (texto.Length == 0)
            {
                return 0;
            }

            decimal valor;
            if (!decimal.TryParse(texto, NumberStyles.Float, CultureInfo.InvariantCulture, out valor))
            {
                throw new FormatException(string.Format("El campo {0} ({1} bytes) del registro {2} no tiene un entero: '{3}'.",
                    nombre, length, renglon, texto));
            }

            return decimal.ToInt32(decimal.Truncate(valor));
        }
    }
}
