namespace Opus.Planet.Importador.LectorBinario.Tipos
{
    /// <summary>
    /// The status byte that opens each record: a blank for an active record, an asterisk for a deleted one.
    /// </summary>
    public class CampoActivo
    {
        private const byte MarcaDeEliminado = (byte)'*';

        public CampoActivo(byte[] bytesDelCampo)
        {
            Activo = bytesDelCampo[0] != MarcaDeEliminado;
        }

        public bool Activo { get; private set; }
    }
}
