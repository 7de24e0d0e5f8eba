using System.Runtime.InteropServices;

namespace Opus.Planet.Importador.LectorBinario.Tipos
{
    /// <summary>
    /// CampoDbf
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public partial struct CampoDbf
    {
        /// <summary>
        /// Nombre
        /// </summary>
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 11)]
        public string Nombre;
        /// <summary>
        /// TipoDeCampo
        /// </summary>
        public char TipoDeCampo;
        /// <summary>
        /// DesplazamientoDeCampo
        /// </summary>
        public int DesplazamientoDeCampo;
        /// <summary>
        /// LongitudDeCampoEnBytes
        /// </summary>
        public byte LongitudDeCampoEnBytes;
        /// <summary>
        /// NumeroDeCifrasDecimales
        /// </summary>
        public byte NumeroDeCifrasDecimales;
        /// <summary>
        /// IndicadorDeCampo
        /// </summary>
        public byte IndicadorDeCampo;
        /// <summary>
        /// NoUsado1
        /// </summary>
        public int NoUsado1;
        /// <summary>
        /// NoUsado2
        /// </summary>
        public byte NoUsado2;
        /// <summary>
        /// NoUsado3
        /// </summary>
        public long NoUsado3;


    }
}
