namespace Opus.Planet.Importador.DominioOpusPlanet.Tipos
{
    /// <summary>
    /// CreacionBaseDatos
    /// </summary>
    public enum CreacionBaseDatos
    {
        /// <summary>
        /// SobreEscribir
        /// </summary>
        SobreEscribir,
        /// <summary>
        /// CrearNueva
        /// </summary>
        CrearNueva,
        /// <summary>
        /// NoCrear
        /// </summary>
        NoCrear,


    }
}
