/*
 * Byte-order helpers used by the memo reader: one reads an int in the machine's byte order, and
 * the others reverse the byte order of an int or a short.
 */
namespace Opus.Planet.Importador.LectorBinario.Servicios
{
    using System;

    public class CorredorDeBytes
    {
        public int ConvertirBytesAEntero(byte[] bytes)
        {
            int AsInt32 = BitConverter.ToInt32(bytes, 0);

            return AsInt32;
        }

        /// <summary>
        /// The swap works in both directions: on a little-endian machine 0x00000040 becomes
        /// 0x40000000, and 0x40000000 becomes 0x00000040.
        /// </summary>
        public int AplicarLittleEndian(int enteroARecorrer)
        {
            var bindatosBits = BitConverter.GetBytes(enteroARecorrer);
            Array.Reverse(bindatosBits);
            var enteroConOrdenDeIntel = BitConverter.ToInt32(bindatosBits, 0);

            return enteroConOrdenDeIntel;
        }

        public short AplicarLittleEndian(short enteroARecorrer)
        {
            var bindatosBits = BitConverter.GetBytes(enteroARecorrer);
            Array.Reverse(bindatosBits);
            var enteroConOrdenDeIntel = BitConverter.ToInt16(bindatosBits, 0);

            return enteroConOrdenDeIntel;
        }
    }
}
