namespace Opus.BusinessDomain.Datos
{
    /// <summary>The currencies a report shows its amounts in.</summary>
    public enum FormatoDatos
    {
        /// <summary>In the currency of the work only.</summary>
        MonedaDeObra,
        /// <summary>Split into the national (pesos) and foreign (dollars) portions.</summary>
        PesosYDolares
    }
}
