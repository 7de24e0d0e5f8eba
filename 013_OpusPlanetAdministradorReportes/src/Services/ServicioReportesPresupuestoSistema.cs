using System;
using System.Collections.Generic;
using System.Linq;
using DevExpress.XtraReports.UI;
using JalreRex.Commons.Rounding;
using Opus.BusinessDomain.Presupuesto;
using Opus.BusinessDomain.Propuesta;
using Opus.BusinessDomain.Recursos;
using Opus.Planet.AdministradorReportes.Opciones;
using Opus.Planet.AdministradorReportes.Reportes;
using Opus.Planet.AdministradorReportes.Reportes.M1;

namespace Opus.Planet.AdministradorReportes.Services
{
    /// <summary>
    /// The amounts of the budget report for its options: the price each concept prints at (its direct cost, unit
    /// price, unit price with tax, or labour), and at the foot the overcharges over the direct cost, the subtotal,
    /// the materials, the tax and the total of the budget; each row's share of the total.
    /// </summary>
    public class ServicioReportesPresupuestoSistema : ServicioReportesPresupuesto
    {
        private readonly OpcionesReporteTipoPresupuestoBase configuracion;

        public ServicioReportesPresupuestoSistema(ReporteModulo1Base reporte, IDatosReportePresupuesto datosReporte, CalculosDecimalesInfo decInfo,
            OpcionesReporteTipoPresupuestoBase configuracion)
            : base(reporte, datosReporte, decInfo)
        {
            this.configuracion = configuracion;
        }

        private decimal Impuesto
        {
            get { return datosReporte.Proyecto.CalculosPorcentajeImpuesto; }
        }

        protected override decimal ObtenPrecioUnitarioPorOpcion(RenglonDePresupuesto r)
        {
            return Precio(r, r.CostoBase, r.PrecioUnitario, 0);
        }

        protected override decimal ObtenPrecioUnitarioMNPorOpcion(RenglonDePresupuesto r)
        {
            return Precio(r, r.CostoBaseMn, r.PrecioUnitarioMonedaNacional, 1);
        }

        protected override decimal ObtenPrecioUnitarioMEPorOpcion(RenglonDePresupuesto r)
        {
            return Precio(r, r.CostoBaseMe, r.PrecioUnitarioMonedaExtranjera, 2);
        }

        protected override decimal ObtenPrecioUnitarioExtraPorOpcion(RenglonDePresupuesto r)
        {
            return ObtenPrecioUnitarioPorOpcion(r);
        }

        protected override decimal ObtenPrecioUnitarioExtraMNPorOpcion(RenglonDePresupuesto r)
        {
            return ObtenPrecioUnitarioMNPorOpcion(r);
        }

        protected override decimal ObtenPrecioUnitarioExtraMEPorOpcion(RenglonDePresupuesto r)
        {
            return ObtenPrecioUnitarioMEPorOpcion(r);
        }

        /// <summary>The price of the option, in the currency (0 the work's, 1 national, 2 foreign).</summary>
        private decimal Precio(RenglonDePresupuesto r, decimal costoDirecto, decimal precioUnitario, int moneda)
        {
            switch (configuracion.PrecioDeConceptos)
            {
                case OpcionesReporteTipoPresupuestoBase.PrecioDeConcepto.CostoDirecto:
                    return costoDirecto;
                case OpcionesReporteTipoPresupuestoBase.PrecioDeConcepto.PrecioUnitarioMasImpuesto:
                    return (precioUnitario * (1 + Impuesto / 100m)).Precision(decInfo.Costos);
                case OpcionesReporteTipoPresupuestoBase.PrecioDeConcepto.ManoDeObra:
                    return ManoDeObra(r, moneda);
                default:
                    return precioUnitario;
            }
        }

        /// <summary>The labour cost per unit of the concept: its labour at the first level or down to the basic resources, or the base salaries.</summary>
        private decimal ManoDeObra(RenglonDePresupuesto r, int moneda)
        {
            if (r.Concepto == null)
                return 0;
            bool explotado = configuracion.TipoManoObra != OpcionesReporteTipoPresupuestoBase.TipoManoDeObra.SalarioRealPrimerNivel;
            decimal total = 0;
            foreach (var insumo in Insumos(r.Concepto, 1m, explotado).Where(i => i.Key is RecursoManoDeObra))
            {
                decimal costo = configuracion.TipoManoObra == OpcionesReporteTipoPresupuestoBase.TipoManoDeObra.SalarioRealPrimerNivel
                    || configuracion.TipoManoObra == OpcionesReporteTipoPresupuestoBase.TipoManoDeObra.SalarioRealExplotado
                    ? (moneda == 0 ? insumo.Key.CostoUnitario : moneda == 1 ? insumo.Key.CostoUnitarioMn : insumo.Key.CostoUnitarioMe)
                    : (moneda == 0 ? ((RecursoManoDeObra)insumo.Key).SalarioBase : moneda == 1 ? ((RecursoManoDeObra)insumo.Key).SalarioBaseMonedaNacional
                        : ((RecursoManoDeObra)insumo.Key).SalarioBaseMonedaExtranjera);
                total += (insumo.Value.Precision(decInfo.CantidadesEnMatrices) * costo).Precision(decInfo.Costos);
            }
            return total;
        }

        private static IEnumerable<KeyValuePair<Recurso, decimal>> Insumos(Recurso recurso, decimal factor, bool explotado)
        {
            if (recurso.Matriz == null)
                yield break;
            foreach (var componente in recurso.Matriz.Componentes.Where(c => c.Recurso != null))
            {
                if (explotado && componente.Recurso.Matriz != null && componente.Recurso.Matriz.Componentes.Count > 0 && componente.Recurso != recurso)
                    foreach (var insumo in Insumos(componente.Recurso, factor * componente.Cantidad, true))
                        yield return insumo;
                else
                    yield return new KeyValuePair<Recurso, decimal>(componente.Recurso, factor * componente.Cantidad);
            }
        }

        /// <summary>
        /// The budget's totals, then: each printed overcharge (a percentage of the subtotal, when the concepts print at
        /// their direct cost) written in its cells, the subtotal with them, the tax on it (or on the materials) and the
        /// total of the budget; and each row's share of the subtotal.
        /// </summary>
        protected override void CalculaImportesPresupuesto(IList<RenglonDePresupuesto> renglonesConPadres)
        {
            base.CalculaImportesPresupuesto(renglonesConPadres);
            var extras = datosReporte.DatosReportePresupuestoExtras;
            decimal[] subtotal = { extras.Total, extras.TotalMonedaNacional, extras.TotalMonedaExtranjera };
            if (configuracion.PrecioDeConceptos == OpcionesReporteTipoPresupuestoBase.PrecioDeConcepto.CostoDirecto && configuracion.Sobrecostos != null)
            {
                decimal[] base0 = (decimal[])subtotal.Clone();
                foreach (var sobrecosto in configuracion.Sobrecostos.Where(s => s.SeImprime))
                {
                    decimal[] porcentajes = { sobrecosto.ValorMo, sobrecosto.ValorMn, sobrecosto.ValorMe };
                    string[] sufijos = { string.Empty, "Mn", "Me" };
                    for (int m = 0; m < 3; m++)
                    {
                        decimal importe = (base0[m] * porcentajes[m] / 100m).Precision(decInfo.Costos);
                        subtotal[m] += importe;
                        foreach (var celda in reporte.AllControls<XRLabel>().Where(c => c.Name == sobrecosto.Nombre + sufijos[m]))
                            celda.Text = importe.ToString("n" + decInfo.Costos);
                    }
                }
            }
            extras.SubtotalConSobrecostos = subtotal[0];
            extras.SubtotalConSobrecostosMn = subtotal[1];
            extras.SubtotalConSobrecostosMe = subtotal[2];

            bool sobreMateriales = configuracion.ImpuestoTipo == TipoImpuesto.Materiales;
            decimal tasa = configuracion.ImprimirImpuesto ? Impuesto / 100m : 0;
            extras.ImporteImpuesto = ((sobreMateriales ? extras.ImporteMateriales : subtotal[0]) * tasa).Precision(decInfo.Costos);
            extras.ImporteImpuestoMN = ((sobreMateriales ? extras.ImporteMaterialesMn : subtotal[1]) * tasa).Precision(decInfo.Costos);
            extras.ImporteImpuestoME = ((sobreMateriales ? extras.ImporteMaterialesMe : subtotal[2]) * tasa).Precision(decInfo.Costos);
            extras.TotalPresupuesto = subtotal[0] + extras.ImporteImpuesto;
            extras.TotalPresupuestoMN = subtotal[1] + extras.ImporteImpuestoMN;
            extras.TotalPresupuestoME = subtotal[2] + extras.ImporteImpuestoME;

            foreach (var renglon in renglonesConPadres.Concat(agrupadoresEnReporte).Distinct())
                renglon.PorcentajeParticipacion = extras.Total == 0 ? 0 : (renglon.Total / extras.Total * 100m).Precision(decInfo.Porcentajes);
        }
    }
}
