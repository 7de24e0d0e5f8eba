namespace BudgetExport
{
    /// <summary>The overhead percentages of a project (general, or of one budget line), as Sobrecosto names them.</summary>
    public class CostTotals
    {
        public decimal IndirectoOficina { get; set; }
        public decimal IndirectoCampo { get; set; }
        public decimal Financiamiento { get; set; }
        public decimal Utilidad { get; set; }
        public decimal CargosAdicionales { get; set; }
    }
}
