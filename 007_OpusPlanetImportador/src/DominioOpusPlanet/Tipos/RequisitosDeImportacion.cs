namespace Opus.Planet.Importador.DominioOpusPlanet.Tipos
{
    /// <summary>
    /// RequisitosDeImportacion
    /// </summary>
    public enum RequisitosDeImportacion
    {
        /// <summary>
        /// NoExisteBaseDatos
        /// </summary>
        NoExisteBaseDatos,
        /// <summary>
        /// ExisteBaseDatos
        /// </summary>
        ExisteBaseDatos,
        /// <summary>
        /// NoEsDirectorioValido
        /// </summary>
        NoEsDirectorioValido,


    }
}
