namespace Opus.Planet.Importador.DominioOpusPlanet.Fabricas
{
    /// <summary>
    /// TipoDeImportacion
    /// </summary>
    public enum TipoDeImportacion
    {
        /// <summary>
        /// OPUS2010
        /// </summary>
        OPUS2010,
        /// <summary>
        /// SYNOTRO
        /// </summary>
        SYNOTRO,


    }
}
