namespace Opus.BusinessDomain
{
    /// <summary>
    /// Tipo de valor que contiene una distribución
    /// </summary>
    public enum TipoValor
    {
        Cantidades = 0,
        Importes = 1,
        Porcentajes = 2,
        /// <summary>
        /// Jornadas and Personas are converted only by GenerarCadenasPersonalCsv.
        /// </summary>
        Jornadas = 3,
        Personas = 4
    }
}
