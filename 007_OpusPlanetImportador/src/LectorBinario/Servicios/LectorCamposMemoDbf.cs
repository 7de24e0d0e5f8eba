/*
 * Reads memo blocks out of an FPT file for a list of block indexes taken from a DBF. The block
 * size comes from the file header. Each index times that size gives a block start, and each
 * block's 8-byte header holds a signature and a content length that come before the content
 * itself. Results are keyed by block index, and an index whose block cannot be read still gets an
 * entry with zero signature, zero length and null content.
 */
namespace Opus.Planet.Importador.LectorBinario.Servicios
{
    using global::Opus.Planet.Importador.LectorBinario.Tipos;
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Text;

    /// <summary>
    /// El almacenamiento de campos memo lleva algo de lógica adicional, ya que los mismos se almacenan en un archivo
    /// con extensión FPT y son referenciados en el DBF mediante un índice de posición.
    /// </summary>
    public class LectorCamposMemoDbf
    {
        private readonly CorredorDeBytes corredorDeBytes;

        public LectorCamposMemoDbf()
        {
            this.corredorDeBytes = new CorredorDeBytes();
        }

        public Dictionary<int, BloqueMemoDbf> ObtenerCamposMemo(string rutaDeArchivoFpt, List<int> posicionesDeCamposMemo)
        {
            var bloquesMemoEncontrados = new Dictionary<int, BloqueMemoDbf>();

            // An empty or null list returns before the file is opened, so no FPT file is needed in
            // that case.
            if (posicionesDeCamposMemo == null || posicionesDeCamposMemo.Count == 0)
            {
                return bloquesMemoEncontrados;
            }

            using (var lectorBinario = new BinaryReader(File.OpenRead(rutaDeArchivoFpt), Encoding.UTF8))
            {
                // From offset 4, ObtenerTamañoDeBloque skips two bytes and reads the block size at
                // offset 6.
                lectorBinario.BaseStream.Position = 4;
                var tamañoDeBloque = this.ObtenerTamañoDeBloque(lectorBinario);
                for (int i = 0; i < posicionesDeCamposMemo.Count; i++)
                {
                    var posicionActual = posicionesDeCamposMemo[i];
                    // The position is multiplied by the block size of the file's header to get the
                    // byte offset. For example, with blocks of 64 bytes, position 3 starts at byte 192.
                    var posicionAInspeccionar = tamañoDeBloque * posicionActual;

                    var bloqueMemoDbf = new BloqueMemoDbf(
                                            posicionActual,
                                            0,0,
                                            null);
                    // The block needs more than 8 bytes after its start: enough for the signature,
                    // the length and at least one content byte. Otherwise the placeholder entry is
                    // kept.
                    if (lectorBinario.BaseStream.Length - posicionAInspeccionar > 8)
                    {
                        lectorBinario.BaseStream.Position = posicionAInspeccionar;

                        var firmaBytes = lectorBinario.ReadBytes(4);
                        var firmaEntera = this.corredorDeBytes.ConvertirBytesAEntero(firmaBytes); ///Little Endian
                        var tamañoDeContenidoBytes = lectorBinario.ReadBytes(4);
                        var tamañoDeContenidoEnteroLittleEndia = this.corredorDeBytes.ConvertirBytesAEntero(tamañoDeContenidoBytes); ///Little Endian
                        // The length is stored big-endian. The bytes 00 00 00 0A read as
                        // 0x0A000000 on a little-endian machine, and the swap turns them into 10.
                        var tamañoDeContenidoEnteroBigEndian = this.corredorDeBytes.AplicarLittleEndian(tamañoDeContenidoEnteroLittleEndia);

                        // A length with the top bit set comes out negative and keeps the
                        // placeholder entry.
                        if (tamañoDeContenidoEnteroBigEndian >= 0)
                        {
                            var bytesDisponibles = lectorBinario.BaseStream.Length - lectorBinario.BaseStream.Position;
                            // Content is clamped to what remains in the file. A stated length of
                            // 100 with 40 bytes left reads 40 bytes, while Tamaño still records
                            // 100.
                            var bytesALeer = (int)Math.Min(tamañoDeContenidoEnteroBigEndian, bytesDisponibles);

                            var contendioDeCampoMemo = lectorBinario.ReadBytes(bytesALeer);

                            bloqueMemoDbf = new BloqueMemoDbf(
                                                posicionActual,
                                                firmaEntera,
                                                tamañoDeContenidoEnteroBigEndian,
                                                contendioDeCampoMemo);
                        }
                    }

                    // A repeated index is read again, but only its first result is kept.
                    if (!bloquesMemoEncontrados.ContainsKey(posicionActual))
                    {
                        bloquesMemoEncontrados.Add(posicionActual, bloqueMemoDbf);
                    }
                }
            }
            return bloquesMemoEncontrados;
        }

        /// <summary>
        /// BinaryReader reads the short little-endian, so the bytes 00 40 give 0x4000, and the swap
        /// turns that into 64.
        /// </summary>
        private short ObtenerTamañoDeBloque(BinaryReader lectorBinario)
        {
            lectorBinario.ReadBytes(2);
            var tamaño = this.corredorDeBytes.AplicarLittleEndian(lectorBinario.ReadInt16());

            return tamaño;
        }
    }
}
