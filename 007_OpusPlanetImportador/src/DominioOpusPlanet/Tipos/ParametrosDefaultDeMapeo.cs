namespace Opus.Planet.Importador.DominioOpusPlanet.Tipos
{
    /// <summary>
    /// The values an imported row takes when the source has none.
    /// </summary>
    public static class ParametrosDefaultDeMapeo
    {
        /// <summary>The unit of measure of a contract.</summary>
        public const string UnidadContrato = "LOTE";
    }
}
