using System.Collections.Generic;
using Opus.BusinessDomain.Presupuesto;
using Opus.BusinessDomain.Propuesta;
using Opus.Planet.AdministradorReportes.Datos;

namespace Opus.Planet.AdministradorReportes.Reportes.M1
{
    /// <summary>What a budget report shows besides its rows: the project and the budget's figures.</summary>
    public interface IDatosReportePresupuesto
    {
        ProyectoPropuesta Proyecto { get; }
        DatosReportePresupuesto DatosReportePresupuestoExtras { get; }
    }

    /// <summary>
    /// The figures of a whole budget that its report prints at the foot: the totals of each amount of its rows, the
    /// subtotal with the overcharges, the materials, the tax and the total of the budget.
    /// </summary>
    public class DatosReportePresupuesto
    {
        public decimal CantidadManoDeObraHh { get; set; }
        public decimal CantidadManoDeObraJor { get; set; }
        public decimal ImporteImpuesto { get; set; }
        public decimal ImporteImpuestoME { get; set; }
        public decimal ImporteImpuestoMN { get; set; }
        public decimal ImporteMateriales { get; set; }
        public decimal ImporteMaterialesMe { get; set; }
        public decimal ImporteMaterialesMn { get; set; }
        public decimal Total { get; set; }
        public decimal TotalAuxiliarExplotado { get; set; }
        public decimal TotalAuxiliarExplotadoMe { get; set; }
        public decimal TotalAuxiliarExplotadoMn { get; set; }
        public decimal TotalAuxiliares { get; set; }
        public decimal TotalAuxiliaresMe { get; set; }
        public decimal TotalAuxiliaresMn { get; set; }
        public decimal TotalContratoExplotado { get; set; }
        public decimal TotalContratoExplotadoMe { get; set; }
        public decimal TotalContratoExplotadoMn { get; set; }
        public decimal TotalContratos { get; set; }
        public decimal TotalContratosMe { get; set; }
        public decimal TotalContratosMn { get; set; }
        public decimal TotalCostoDirecto { get; set; }
        public decimal TotalCostoDirectoMe { get; set; }
        public decimal TotalCostoDirectoMn { get; set; }
        public decimal TotalEquipo { get; set; }
        public decimal TotalEquipoExplotado { get; set; }
        public decimal TotalEquipoExplotadoMe { get; set; }
        public decimal TotalEquipoExplotadoMn { get; set; }
        public decimal TotalEquipoMe { get; set; }
        public decimal TotalEquipoMn { get; set; }
        public decimal TotalExtra { get; set; }
        public decimal TotalExtraCostoDirecto { get; set; }
        public decimal TotalExtraCostoDirectoMe { get; set; }
        public decimal TotalExtraCostoDirectoMn { get; set; }
        public decimal TotalExtraMe { get; set; }
        public decimal TotalExtraMn { get; set; }
        public decimal TotalFleteExplotado { get; set; }
        public decimal TotalFleteExplotadoMe { get; set; }
        public decimal TotalFleteExplotadoMn { get; set; }
        public decimal TotalFletes { get; set; }
        public decimal TotalFletesMe { get; set; }
        public decimal TotalFletesMn { get; set; }
        public decimal TotalHerramienta { get; set; }
        public decimal TotalHerramientaExplotado { get; set; }
        public decimal TotalHerramientaExplotadoMe { get; set; }
        public decimal TotalHerramientaExplotadoMn { get; set; }
        public decimal TotalHerramientaMe { get; set; }
        public decimal TotalHerramientaMn { get; set; }
        public decimal TotalManoDeObra { get; set; }
        public decimal TotalManoDeObraExplotado { get; set; }
        public decimal TotalManoDeObraExplotadoMe { get; set; }
        public decimal TotalManoDeObraExplotadoMn { get; set; }
        public decimal TotalManoDeObraMe { get; set; }
        public decimal TotalManoDeObraMn { get; set; }
        public decimal TotalManoDeObraSalarioBase { get; set; }
        public decimal TotalManoDeObraSalarioBaseCotizacion { get; set; }
        public decimal TotalManoDeObraSalarioGravable { get; set; }
        public decimal TotalMaterial { get; set; }
        public decimal TotalMaterialExplotado { get; set; }
        public decimal TotalMaterialExplotadoMe { get; set; }
        public decimal TotalMaterialExplotadoMn { get; set; }
        public decimal TotalMaterialMe { get; set; }
        public decimal TotalMaterialMn { get; set; }
        public decimal TotalMatrices { get; set; }
        public decimal TotalMatricesMe { get; set; }
        public decimal TotalMatricesMn { get; set; }
        public decimal TotalMonedaExtranjera { get; set; }
        public decimal TotalMonedaNacional { get; set; }
        public decimal TotalPresupuesto { get; set; }
        public decimal TotalPresupuestoME { get; set; }
        public decimal TotalPresupuestoMN { get; set; }
        public decimal TotalProgramado { get; set; }
        public decimal SubtotalConSobrecostos { get; set; }
        public decimal SubtotalConSobrecostosMn { get; set; }
        public decimal SubtotalConSobrecostosMe { get; set; }
    }
}

namespace Opus.Planet.AdministradorReportes.Reportes
{
    using Opus.Planet.AdministradorReportes.Reportes.M1;

    /// <summary>The data of the budget report: the project, its printed rows (Concepto) and the budget's figures.</summary>
    public class DatosReportePresupuestoSistema : DatosReporteModulo1, IDatosReportePresupuesto
    {
        public IList<RenglonDePresupuesto> Concepto { get; set; } = new List<RenglonDePresupuesto>();
        public DatosReportePresupuesto DatosReportePresupuestoExtras { get; } = new DatosReportePresupuesto();
    }
}
