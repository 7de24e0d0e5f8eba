/*
 * Operation factor record. It extends FactorDeCargoFijo with a resource key, a component, a
 * quantity, a salary with Mn and Me parts, a flag marking a fixed salary, a name and a unit.
 */
using Opus.BusinessDomain.Recursos.Matrices;

namespace Opus.BusinessDomain.Recursos
{
    public class FactorDeOperacion : FactorDeCargoFijo
    {
        public int Oid { get; set; }
        public string Recurso { get; set; }
        public RecursoComponente Componente { get; set; }
        public decimal Cantidad { get; set; }
        public decimal Salario { get; set; }
        public decimal SalarioMn { get; set; }
        public decimal SalarioMe { get; set; }
        public bool SalarioFijado { get; set; }
        public string NombreRecurso { get; set; }
        public string Unidad { get; set; }

        public FactorDeOperacion() : base() { }
    }
}
