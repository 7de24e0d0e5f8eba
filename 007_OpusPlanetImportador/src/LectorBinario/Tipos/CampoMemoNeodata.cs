using System;
using System.Globalization;
using System.Text;

namespace Opus.Planet.Importador.LectorBinario.Tipos
{
    /// <summary>
    /// The reference a record keeps to its block of the memo file: four bytes (a little-endian integer) or, in
    /// the older tables, the block number written in ASCII over ten bytes.
    /// </summary>
    public class CampoMemoNeodata
    {
        private readonly byte[] bytesDelCampo;

        public CampoMemoNeodata(byte[] bytesDelCampo)
        {
            this.bytesDelCampo = bytesDelCampo;
        }

        /// <summary>
        /// The block number; 0 (no block) for a blank reference.
        /// </summary>
        public int ObtenerIdentificadorComoEntero()
        {
            if (bytesDelCampo.Length == 4)
            {
                return BitConverter.ToInt32(bytesDelCampo, 0);
            }

            var texto = Encoding.ASCII.GetString(bytesDelCampo).Trim(' ', '\0');
            return texto.Length == 0 ? 0 : int.Parse(texto, NumberStyles.Integer, CultureInfo.InvariantCulture);
        }
    }
}
