/*
 * Consumption factor record. It extends FactorDeCargoFijo with a resource key, a component, a
 * quantity, a unit price with Mn and Me prices, a name, a unit and the text of a formula
 * evaluation.
 */
using Opus.BusinessDomain.Recursos.Matrices;

namespace Opus.BusinessDomain.Recursos
{
    public class FactorDeConsumo : FactorDeCargoFijo
    {
        public int Oid { get; set; }
        public string Recurso { get; set; }
        public RecursoComponente Componente { get; set; }
        public decimal Cantidad { get; set; }
        public decimal PrecioUnitario { get; set; }
        public decimal PrecioMn { get; set; }
        public decimal PrecioMe { get; set; }
        public string NombreRecurso { get; set; }
        public string Unidad { get; set; }
        public string EvaluacionFormula { get; set; }

        public FactorDeConsumo() : base() { }
    }
}
