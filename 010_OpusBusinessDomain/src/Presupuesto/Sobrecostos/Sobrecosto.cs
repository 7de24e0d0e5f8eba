namespace Opus.BusinessDomain.Presupuesto.Sobrecostos
{
    /// <summary>What an overcharge works on: a percentage of the direct cost, or the payroll.</summary>
    public enum TipoSobrecosto
    {
        Porcentaje = 0,
        Nomina = 1
    }

    /// <summary>An overcharge (indirect costs, financing, profit…) applied to the direct cost, as the reports print it.</summary>
    public interface ISobrecosto
    {
        bool SeImprime { get; }
        string Nombre { get; }
        string Descripcion { get; }
        TipoSobrecosto Tipo { get; }
        /// <summary>The percentage in the currency of the work, the national and the foreign currency.</summary>
        decimal ValorMo { get; }
        decimal ValorMn { get; }
        decimal ValorMe { get; }
    }

    /// <summary>An overcharge of the budget sheet (or of a row) — table Sobrecosto.</summary>
    public class Sobrecosto : ISobrecosto
    {
        public virtual int Oid { get; set; }
        public virtual int HojaDePresupuestoId { get; set; }
        /// <summary>The row the overcharge belongs to (null: the whole budget's).</summary>
        public virtual int? RenglonDePresupuestoId { get; set; }
        public virtual int Indice { get; set; }
        public virtual bool SeImprime { get; set; } = true;
        public virtual string Nombre { get; set; }
        public virtual string Descripcion { get; set; }
        public virtual TipoSobrecosto Tipo { get; set; }
        public virtual decimal ValorMo { get; set; }
        public virtual decimal ValorMn { get; set; }
        public virtual decimal ValorMe { get; set; }
    }
}
