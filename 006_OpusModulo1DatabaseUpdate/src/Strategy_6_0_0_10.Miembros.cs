namespace Opus.Modulo1.DatabaseUpdate
{
    /// <summary>The table of the closings' general data and its VAT column.</summary>
    public partial class Strategy_6_0_0_10
    {
        private const string DatosGeneralesCierre = "DatosGeneralesCierre";
        private const string IVA = "IVA";
    }
}
