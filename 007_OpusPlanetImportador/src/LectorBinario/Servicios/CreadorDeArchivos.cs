/*
 * Writes bytes to a file inside a folder, joining the two with a slash and replacing any existing
 * file.
 */
namespace Opus.Planet.Importador.LectorBinario.Servicios
{
    using System.IO;

    public class CreadorDeArchivos
    {
        public void Crear(string rutaDeCreacion, string nombreArchivo, byte[] contenido)
        {
            var rutaCompleta = $"{rutaDeCreacion}/{nombreArchivo}";
            File.WriteAllBytes(rutaCompleta, contenido);
        }
    }
}
