namespace Opus.BusinessComponents.Services
{
    /// <summary>
    /// Explicit values keep the numbers stable if they are stored or compared as integers.
    /// </summary>
    public enum FiltroDeConceptos
    {
        Todos = 0,
        Presupuesto = 1,
        FueraDeCatalogo = 2
    }
}
