using System.IO;

namespace Opus.Planet.Importador.LectorBinario.Tipos
{
    public partial struct EncabezadoDbf
    {
        /// <summary>
        /// Reads the 32 bytes of the table header, little-endian, and leaves the reader on the first field
        /// descriptor.
        /// </summary>
        public EncabezadoDbf(BinaryReader lectorBinario)
        {
            Version = lectorBinario.ReadByte();
            ActualizacionAño = lectorBinario.ReadByte();
            ActualizacionMes = lectorBinario.ReadByte();
            ActualizacionDia = lectorBinario.ReadByte();
            NumeroDeRegistros = lectorBinario.ReadInt32();
            PosicionDePrimerRegistro = lectorBinario.ReadInt16();
            LongitudDelRegistro = lectorBinario.ReadInt16();
            NoUsado1 = lectorBinario.ReadInt64();
            NoUsado2 = lectorBinario.ReadInt64();
            IndicadoresDeTabla = lectorBinario.ReadByte();
            MarcaDePaginaDeCodigos = lectorBinario.ReadByte();
            NoUsado3 = lectorBinario.ReadInt16();
        }

        /// <summary>
        /// The number of records the table holds, deleted ones included.
        /// </summary>
        public int Records
        {
            get { return NumeroDeRegistros; }
        }
    }
}
