using System;
using System.Globalization;
using System.Text;

namespace Opus.Planet.Importador.LectorBinario.Tipos
{
    /// <summary>
    /// A date field: eight ASCII digits, YYYYMMDD.
    /// </summary>
    public class CampoFecha
    {
        /// <summary>
        /// The date; a blank field has no value (DBNull).
        /// </summary>
        public object Convertir(byte[] bytesDelCampo)
        {
            var texto = Encoding.ASCII.GetString(bytesDelCampo).Trim(' ', '\0');
            if (texto.Length == 0)
            {
                return DBNull.Value;
            }

            return DateTime.ParseExact(texto, "yyyyMMdd", CultureInfo.InvariantCulture);
        }
    }
}
