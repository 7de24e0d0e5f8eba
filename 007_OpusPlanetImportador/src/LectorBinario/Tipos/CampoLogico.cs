using System;

namespace Opus.Planet.Importador.LectorBinario.Tipos
{
    /// <summary>
    /// A logical field: one letter, T or Y for true, F or N for false (either case); a blank or '?' is not set.
    /// </summary>
    public class CampoLogico
    {
        public object Convertir(byte[] bytesDelCampo)
        {
            switch ((char)bytesDelCampo[0])
            {
                case 'T':
                case 't':
                case 'Y':
                case 'y':
                    return true;
                case 'F':
                case 'f':
                case 'N':
                case 'n':
                    return false;
                default:
                    return DBNull.Value;
            }
        }
    }
}
