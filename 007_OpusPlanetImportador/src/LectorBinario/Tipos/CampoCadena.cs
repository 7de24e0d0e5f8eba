using System.Text;

namespace Opus.Planet.Importador.LectorBinario.Tipos
{
    /// <summary>
    /// A text field: the text in the Windows Latin code page (1252) of the tables, without the blanks around it.
    /// </summary>
    public class CampoCadena
    {
        private static readonly Encoding Codificacion = Encoding.GetEncoding(1252);

        public string Convertir(byte[] bytesDelCampo)
        {
            return Codificacion.GetString(bytesDelCampo).Trim(' ', '\0');
        }
    }
}
