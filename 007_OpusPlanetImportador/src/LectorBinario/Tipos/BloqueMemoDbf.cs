/*
 * Holds one memo block read from an FPT file and gives its content as UTF-8 text or as raw bytes.
 * Null content becomes an empty string in the text form.
 */
namespace Opus.Planet.Importador.LectorBinario.Tipos
{
    using System.Linq;
    using System.Text;

    public class BloqueMemoDbf
    {
        public int IndiceDePosicion { get; private set; }

        public int FirmaDeBloque { get; private set; }

        public int Tamaño { get; private set; }

        public byte[] Contenido { get; private set; }

        public BloqueMemoDbf(int indiceDePosicion, int firmaDeBloque, int tamañoDeContenidoEnBytes, byte[] contenido)
        {
            this.IndiceDePosicion = indiceDePosicion;
            this.FirmaDeBloque = firmaDeBloque;
            this.Tamaño = tamañoDeContenidoEnBytes;
            this.Contenido = contenido;
        }

        public string ObtenerContenidoEnTexto()
        {
            if (this.Contenido == null)
            {
                return string.Empty;
            }

            var texto = Encoding.UTF8.GetString(this.Contenido);

            return texto;
        }

        /// <summary>
        /// Drops a single trailing zero byte only. The bytes 41 42 00 become 41 42, but 41 00 00
        /// become just 41 00; null or empty content comes back unchanged.
        /// </summary>
        public byte[] ObtenerContenidoDeArchivo()
        {
            if (this.Contenido == null || this.Contenido.Length == 0)
            {
                return this.Contenido;
            }

            var ultimoByteEsNulo = ((byte)0).Equals(this.Contenido[this.Contenido.Length - 1]);
            if (ultimoByteEsNulo)
            {
                return this.Contenido.Take(this.Contenido.Length - 1).ToArray();
            }

            return this.Contenido;
        }
    }
}
