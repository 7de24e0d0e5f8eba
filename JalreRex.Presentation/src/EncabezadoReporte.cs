namespace JalreRex.Presentation.Reporting
{
    /// <summary>A report header (006 names the type; no member of it is used).</summary>
    public class EncabezadoReporte
    {
    }
}
