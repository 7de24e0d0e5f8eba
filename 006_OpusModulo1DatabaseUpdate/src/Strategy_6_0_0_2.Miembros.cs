namespace Opus.Modulo1.DatabaseUpdate
{
    /// <summary>The tables and columns of the budget's equipment and of its hourly-cost histories.</summary>
    public partial class Strategy_6_0_0_2
    {
        private const string EquipoPresupuestoOtrosRecursos = "EquipoPresupuestoOtrosRecursos";
        private const string EquipoPresupuestoOperacionMaquina = "EquipoPresupuestoOperacionMaquina";
        private const string EquipoPresupuestoCatalogo = "EquipoPresupuestoCatalogo";
        private const string FechaInicial = "FechaInicial";
        private const string FechaFinal = "FechaFinal";
        private const string OtrosRecursos = "OtrosRecursos";
        private const string Operador = "Operador";
        private const string HistoriaCostoHorario = "HistoriaCostoHorario";
        private const string Periodos = "Periodos";
        private const string Ha_Existe = "Ha_Existe";
        private const string CostoHorario = "CostoHorario";
        private const string PrecioHorario = "PrecioHorario";
        private const string TipoCambio = "TipoCambio";
        private const string Actualizado = "Actualizado";
        private const string Tabla = "Hi";
    }
}
