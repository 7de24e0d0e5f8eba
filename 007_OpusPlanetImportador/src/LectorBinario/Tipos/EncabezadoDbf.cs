using System;
using System.Runtime.InteropServices;

namespace Opus.Planet.Importador.LectorBinario.Tipos
{
    /// <summary>
    /// EncabezadoDbf
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public partial struct EncabezadoDbf
    {
        /// <summary>
        /// Version
        /// </summary>
        public byte Version;
        /// <summary>
        /// ActualizacionAño
        /// </summary>
        public byte ActualizacionAño;
        /// <summary>
        /// ActualizacionMes
        /// </summary>
        public byte ActualizacionMes;
        /// <summary>
        /// ActualizacionDia
        /// </summary>
        public byte ActualizacionDia;
        /// <summary>
        /// NumeroDeRegistros
        /// </summary>
        public int NumeroDeRegistros;
        /// <summary>
        /// PosicionDePrimerRegistro
        /// </summary>
        public short PosicionDePrimerRegistro;
        /// <summary>
        /// LongitudDelRegistro
        /// </summary>
        public short LongitudDelRegistro;
        /// <summary>
        /// NoUsado1
        /// </summary>
        public long NoUsado1;
        /// <summary>
        /// NoUsado2
        /// </summary>
        public long NoUsado2;
        /// <summary>
        /// IndicadoresDeTabla
        /// </summary>
        public byte IndicadoresDeTabla;
        /// <summary>
        /// MarcaDePaginaDeCodigos
        /// </summary>
        public byte MarcaDePaginaDeCodigos;
        /// <summary>
        /// NoUsado3
        /// </summary>
        public short NoUsado3;


    }
}
