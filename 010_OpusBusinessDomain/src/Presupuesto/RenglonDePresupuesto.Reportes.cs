using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Jalrerex.Commons.BusinessServices.Programacion;
using JalreRex.Commons.Data.Programacion;
using Opus.BusinessDomain.Recursos;

namespace Opus.BusinessDomain.Presupuesto
{
    /// <summary>
    /// A row of the budget as the project database keeps it (table RenglonDePresupuesto) and as the reports read it:
    /// its place in the hierarchy (the repository links RenglonPadre and RenglonesHijos and numbers the WBS), its
    /// concept, quantity, prices and schedule, and the amounts the reports work out for it.
    /// </summary>
    public partial class RenglonDePresupuesto : IDomainObject
    {
        public virtual int Oid { get; set; }

        private int? renglonPadreId;

        /// <summary>The identifier of the parent row (0 at the top).</summary>
        public virtual int ParentOid
        {
            get { return renglonPadreId ?? 0; }
            set { renglonPadreId = value == 0 ? (int?)null : value; }
        }

        public virtual int HojaDePresupuestoId { get; set; }

        /// <summary>The row's position among its siblings.</summary>
        public virtual int Indice { get; set; }

        /// <summary>The row's number in the hierarchy: "1", "1.2", "1.2.3".</summary>
        public virtual string WBS { get; set; }

        public virtual TipoDeRenglonPresupuesto Tipo { get; set; }

        public virtual string ClaveDeRenglon { get; set; }

        public virtual RenglonDePresupuesto RenglonPadre { get; set; }

        public virtual IList<RenglonDePresupuesto> RenglonesHijos { get; set; } = new List<RenglonDePresupuesto>();

        private int? recursoConceptoId;
        private RecursoConcepto concepto;

        /// <summary>The identifier of the concept the row prices (0 when none).</summary>
        public virtual int ConceptoOid
        {
            get { return recursoConceptoId ?? 0; }
        }

        /// <summary>The concept (a resource with its matrix) the row prices; the repository reads it.</summary>
        public virtual RecursoConcepto Concepto
        {
            get { return concepto; }
            set
            {
                concepto = value;
                recursoConceptoId = value?.Oid;
            }
        }

        /// <summary>The unit of the row: its concept's.</summary>
        public virtual string Unidad
        {
            get { return Concepto?.Unidad?.Oid; }
        }

        public virtual decimal Cantidad { get; set; }
        public virtual decimal PrecioUnitario { get; set; }
        public virtual decimal PrecioUnitarioMonedaNacional { get; set; }
        public virtual decimal PrecioUnitarioMonedaExtranjera { get; set; }
        public virtual decimal TotalProgramado { get; set; }

        /// <summary>The units (crews) that carry out the row at the same time.</summary>
        public virtual decimal UEjecutoras { get; set; } = 1;

        public virtual bool ProgramaSegunRendimiento { get; set; }

        /// <summary>The interruptions of the row's work: their first and last day.</summary>
        public virtual IDictionary<DateTime, DateTime> InterrupcionesFechas { get; set; } = new Dictionary<DateTime, DateTime>();

        /// <summary>The row has quantities distributed over dates.</summary>
        public virtual bool EstaProgramada
        {
            get { return FechaInicio.HasValue && FechaFin.HasValue && DistribucionDiaria.Count > 0; }
        }

        /// <summary>
        /// The quantity of each day, as the database keeps it: for each day its date (DateTime.ToBinary, 8 bytes)
        /// and its quantity (the four integers of the decimal).
        /// </summary>
        public virtual byte[] CantidadesPorDia { get; set; }

        /// <summary>The quantity of each day the row is distributed over.</summary>
        public virtual IDictionary<DateTime, decimal> DistribucionDiaria
        {
            get
            {
                var distribucion = new SortedDictionary<DateTime, decimal>();
                if (CantidadesPorDia == null)
                    return distribucion;
                using (var lector = new BinaryReader(new MemoryStream(CantidadesPorDia)))
                {
                    while (lector.BaseStream.Position + 24 <= lector.BaseStream.Length)
                    {
                        var fecha = DateTime.FromBinary(lector.ReadInt64()).Date;
                        var cantidad = new decimal(new[] { lector.ReadInt32(), lector.ReadInt32(), lector.ReadInt32(), lector.ReadInt32() });
                        distribucion[fecha] = distribucion.TryGetValue(fecha, out decimal previa) ? previa + cantidad : cantidad;
                    }
                }
                return distribucion;
            }
            set
            {
                if (value == null || value.Count == 0)
                {
                    CantidadesPorDia = null;
                    return;
                }
                var flujo = new MemoryStream();
                using (var escritor = new BinaryWriter(flujo))
                {
                    foreach (var dia in value.OrderBy(d => d.Key))
                    {
                        escritor.Write(dia.Key.Date.ToBinary());
                        foreach (int parte in decimal.GetBits(dia.Value))
                            escritor.Write(parte);
                    }
                }
                CantidadesPorDia = flujo.ToArray();
            }
        }

        /// <summary>The quantity of each week (seven days from the row's start), keyed by the week's first day.</summary>
        public virtual IDictionary<DateTime, decimal> DistribucionSemanal
        {
            get { return Acumula(Periodicidad.Semanal); }
        }

        /// <summary>The quantity of each fortnight (1st-15th, 16th-end of month), keyed by its first day.</summary>
        public virtual IDictionary<DateTime, decimal> DistribucionQuincenal
        {
            get { return Acumula(Periodicidad.Quincenal); }
        }

        /// <summary>The quantity of each calendar month, keyed by its first day in the row's span.</summary>
        public virtual IDictionary<DateTime, decimal> DistribucionMensual
        {
            get { return Acumula(Periodicidad.Mensual); }
        }

        private IDictionary<DateTime, decimal> Acumula(Periodicidad periodicidad)
        {
            var diaria = DistribucionDiaria;
            var acumulada = new SortedDictionary<DateTime, decimal>();
            if (diaria.Count == 0)
                return acumulada;
            var periodos = Periodo.ObtenerPeriodos(new Rango<DateTime>(diaria.Keys.First(), diaria.Keys.Last()), periodicidad);
            foreach (var periodo in periodos)
            {
                decimal suma = diaria.Where(d => d.Key >= periodo.Inicio && d.Key <= periodo.Termino).Sum(d => d.Value);
                if (suma != 0)
                    acumulada[periodo.Inicio] = suma;
            }
            return acumulada;
        }

        public virtual decimal CantidadExtra { get; set; }
        public virtual decimal CantidadManoDeObraHh { get; set; }
        public virtual decimal CantidadManoDeObraJor { get; set; }
        public virtual decimal CantidadUnitManoDeObraHh { get; set; }
        public virtual decimal CantidadUnitManoDeObraJor { get; set; }
        public virtual decimal CostoAuxiliarExplotado { get; set; }
        public virtual decimal CostoAuxiliarExplotadoMe { get; set; }
        public virtual decimal CostoAuxiliarExplotadoMn { get; set; }
        public virtual decimal CostoAuxiliares { get; set; }
        public virtual decimal CostoAuxiliaresMe { get; set; }
        public virtual decimal CostoAuxiliaresMn { get; set; }
        public virtual decimal CostoBase { get; set; }
        public virtual decimal CostoBaseExtra { get; set; }
        public virtual decimal CostoBaseExtraMe { get; set; }
        public virtual decimal CostoBaseExtraMn { get; set; }
        public virtual decimal CostoBaseMe { get; set; }
        public virtual decimal CostoBaseMn { get; set; }
        public virtual decimal CostoContratoExplotado { get; set; }
        public virtual decimal CostoContratoExplotadoMe { get; set; }
        public virtual decimal CostoContratoExplotadoMn { get; set; }
        public virtual decimal CostoContratos { get; set; }
        public virtual decimal CostoContratosMe { get; set; }
        public virtual decimal CostoContratosMn { get; set; }
        public virtual decimal CostoEquipo { get; set; }
        public virtual decimal CostoEquipoExplotado { get; set; }
        public virtual decimal CostoEquipoExplotadoMe { get; set; }
        public virtual decimal CostoEquipoExplotadoMn { get; set; }
        public virtual decimal CostoEquipoMe { get; set; }
        public virtual decimal CostoEquipoMn { get; set; }
        public virtual decimal CostoFleteExplotado { get; set; }
        public virtual decimal CostoFleteExplotadoMe { get; set; }
        public virtual decimal CostoFleteExplotadoMn { get; set; }
        public virtual decimal CostoFletes { get; set; }
        public virtual decimal CostoFletesMe { get; set; }
        public virtual decimal CostoFletesMn { get; set; }
        public virtual decimal CostoHerramienta { get; set; }
        public virtual decimal CostoHerramientaExplotado { get; set; }
        public virtual decimal CostoHerramientaExplotadoMe { get; set; }
        public virtual decimal CostoHerramientaExplotadoMn { get; set; }
        public virtual decimal CostoHerramientaMe { get; set; }
        public virtual decimal CostoHerramientaMn { get; set; }
        public virtual decimal CostoManoDeObra { get; set; }
        public virtual decimal CostoManoDeObraExplotado { get; set; }
        public virtual decimal CostoManoDeObraExplotadoMe { get; set; }
        public virtual decimal CostoManoDeObraExplotadoMn { get; set; }
        public virtual decimal CostoManoDeObraMe { get; set; }
        public virtual decimal CostoManoDeObraMn { get; set; }
        public virtual decimal CostoMaterial { get; set; }
        public virtual decimal CostoMaterialExplotado { get; set; }
        public virtual decimal CostoMaterialExplotadoMe { get; set; }
        public virtual decimal CostoMaterialExplotadoMn { get; set; }
        public virtual decimal CostoMaterialMe { get; set; }
        public virtual decimal CostoMaterialMn { get; set; }
        public virtual decimal CostoMatrices { get; set; }
        public virtual decimal CostoMatricesMe { get; set; }
        public virtual decimal CostoMatricesMn { get; set; }
        public virtual decimal ManoDeObraSalarioBase { get; set; }
        public virtual decimal ManoDeObraSalarioBaseCotizacion { get; set; }
        public virtual decimal ManoDeObraSalarioGravable { get; set; }
        public virtual decimal PorcentajeParticipacion { get; set; }
        public virtual decimal PrecioUnitarioExtra { get; set; }
        public virtual decimal PrecioUnitarioExtraMe { get; set; }
        public virtual decimal PrecioUnitarioExtraMn { get; set; }
        public virtual decimal Total { get; set; }
        public virtual decimal TotalAuxiliarExplotado { get; set; }
        public virtual decimal TotalAuxiliarExplotadoMe { get; set; }
        public virtual decimal TotalAuxiliarExplotadoMn { get; set; }
        public virtual decimal TotalAuxiliares { get; set; }
        public virtual decimal TotalAuxiliaresMe { get; set; }
        public virtual decimal TotalAuxiliaresMn { get; set; }
        public virtual decimal TotalContratoExplotado { get; set; }
        public virtual decimal TotalContratoExplotadoMe { get; set; }
        public virtual decimal TotalContratoExplotadoMn { get; set; }
        public virtual decimal TotalContratos { get; set; }
        public virtual decimal TotalContratosMe { get; set; }
        public virtual decimal TotalContratosMn { get; set; }
        public virtual decimal TotalCostoDirecto { get; set; }
        public virtual decimal TotalCostoDirectoMe { get; set; }
        public virtual decimal TotalCostoDirectoMn { get; set; }
        public virtual decimal TotalEquipo { get; set; }
        public virtual decimal TotalEquipoExplotado { get; set; }
        public virtual decimal TotalEquipoExplotadoMe { get; set; }
        public virtual decimal TotalEquipoExplotadoMn { get; set; }
        public virtual decimal TotalEquipoMe { get; set; }
        public virtual decimal TotalEquipoMn { get; set; }
        public virtual decimal TotalExtra { get; set; }
        public virtual decimal TotalExtraCostoDirecto { get; set; }
        public virtual decimal TotalExtraCostoDirectoMe { get; set; }
        public virtual decimal TotalExtraCostoDirectoMn { get; set; }
        public virtual decimal TotalExtraMe { get; set; }
        public virtual decimal TotalExtraMn { get; set; }
        public virtual decimal TotalFleteExplotado { get; set; }
        public virtual decimal TotalFleteExplotadoMe { get; set; }
        public virtual decimal TotalFleteExplotadoMn { get; set; }
        public virtual decimal TotalFletes { get; set; }
        public virtual decimal TotalFletesMe { get; set; }
        public virtual decimal TotalFletesMn { get; set; }
        public virtual decimal TotalHerramienta { get; set; }
        public virtual decimal TotalHerramientaExplotado { get; set; }
        public virtual decimal TotalHerramientaExplotadoMe { get; set; }
        public virtual decimal TotalHerramientaExplotadoMn { get; set; }
        public virtual decimal TotalHerramientaMe { get; set; }
        public virtual decimal TotalHerramientaMn { get; set; }
        public virtual decimal TotalManoDeObra { get; set; }
        public virtual decimal TotalManoDeObraExplotado { get; set; }
        public virtual decimal TotalManoDeObraExplotadoMe { get; set; }
        public virtual decimal TotalManoDeObraExplotadoMn { get; set; }
        public virtual decimal TotalManoDeObraMe { get; set; }
        public virtual decimal TotalManoDeObraMn { get; set; }
        public virtual decimal TotalManoDeObraSalarioBase { get; set; }
        public virtual decimal TotalManoDeObraSalarioBaseCotizacion { get; set; }
        public virtual decimal TotalManoDeObraSalarioGravable { get; set; }
        public virtual decimal TotalMaterial { get; set; }
        public virtual decimal TotalMaterialExplotado { get; set; }
        public virtual decimal TotalMaterialExplotadoMe { get; set; }
        public virtual decimal TotalMaterialExplotadoMn { get; set; }
        public virtual decimal TotalMaterialMe { get; set; }
        public virtual decimal TotalMaterialMn { get; set; }
        public virtual decimal TotalMatrices { get; set; }
        public virtual decimal TotalMatricesMe { get; set; }
        public virtual decimal TotalMatricesMn { get; set; }
        public virtual decimal TotalMonedaExtranjera { get; set; }
        public virtual decimal TotalMonedaNacional { get; set; }
    }

    /// <summary>The identifier of a budget row, as the hierarchy queries return it.</summary>
    public class RenglonDePresupuestoDto
    {
        public int RenglonDePresupuestoId { get; set; }
    }

    /// <summary>The budget sheet of a project (table HojaDePresupuesto).</summary>
    public class HojaDePresupuesto
    {
        public virtual int Oid { get; set; }

        /// <summary>The groupers of the budget may have a quantity of their own.</summary>
        public virtual bool CantidadesEnAgrupadores { get; set; }
    }
}
