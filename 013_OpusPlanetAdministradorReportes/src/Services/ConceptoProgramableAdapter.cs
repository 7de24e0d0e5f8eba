/*
 * Wraps a budget row (RenglonDePresupuesto) so report code can read it through
 * IProgramableReportable. The constructor picks one of the row's period distributions by the
 * requested Periodicidad and keeps it with the decimal settings and the budget amount. The scalar
 * properties read straight through to the row, while the distribution properties hand the stored
 * distribution to ServicioConversionDistribucion on every read. Only the chosen distribution is
 * kept; prices and totals are read from the row at each access.
 */
using JalreRex.Commons.Data.Programacion;
using Opus.BusinessDomain.Presupuesto;
using Opus.BusinessDomain.Propuesta;
using System;
using System.Collections.Generic;
using JalreRex.Commons.Services;

namespace Opus.Planet.AdministradorReportes.Services
{
    /// <summary>
    /// Clase que adapta un Renglon al contrato IProgramableReportable.
    /// </summary>
    internal class ConceptoProgramableAdapter : IProgramableReportable
    {
        /// <summary>
        /// Wrapped row that every property reads from; the constructor rejects null.
        /// </summary>
        RenglonDePresupuesto concepto;
        /// <summary>
        /// Distribution keyed by date, chosen in the constructor by periodicity; it is the input to
        /// every conversion call below.
        /// </summary>
        IDictionary<DateTime, decimal> distribuciones;
        CalculosDecimalesInfo decInfo;
        /// <summary>
        /// Whole-budget amount used as the denominator in DistribucionPorcentajesATotal.
        /// </summary>
        decimal importePresupuesto;

        internal ConceptoProgramableAdapter(RenglonDePresupuesto concepto, Periodicidad periodicidad, CalculosDecimalesInfo decInfo, decimal importePresupuesto)
        {
            if (concepto == null)
                throw new ArgumentNullException("concepto es nulo");

            if (decInfo == null)
                throw new Exception("decInfo es nulo");

            this.concepto = concepto;
            this.decInfo = decInfo;
            this.importePresupuesto = importePresupuesto;

            // Only the four listed periodicities assign a distribution; any other value leaves
            // distribuciones null.
            switch (periodicidad)
            {
                case Periodicidad.Diaria:
                    this.distribuciones = concepto.DistribucionDiaria;
                    break;

                case Periodicidad.Semanal:
                    this.distribuciones = concepto.DistribucionSemanal;
                    break;

                case Periodicidad.Quincenal:
                    this.distribuciones = concepto.DistribucionQuincenal;
                    break;

                case Periodicidad.Mensual:
                    this.distribuciones = concepto.DistribucionMensual;
                    break;
            }
        }

        public int Oid
        {
            get { return this.concepto.Oid; }
        }

        public bool EstaProgramada
        {
            get { return this.concepto.EstaProgramada; }
        }

        public bool ProgramaSegunRendimiento
        {
            get { return this.concepto.ProgramaSegunRendimiento; }
        }

        public decimal UEjecutoras
        {
            get { return this.concepto.UEjecutoras; }
        }

        public DateTime FechaInicio
        {
            // A row without a start date yields default(DateTime), that is DateTime.MinValue,
            // instead of null; FechaFin below does the same.
            get { return this.concepto.FechaInicio.GetValueOrDefault(); }
        }

        public DateTime FechaFin
        {
            get { return this.concepto.FechaFin.GetValueOrDefault(); }
        }

        public IDictionary<DateTime, DateTime> InterrupcionesFechas
        {
            get { return this.concepto.InterrupcionesFechas; }
        }

        public IDictionary<DateTime, decimal> DistribucionCantidades
        {
            // Returns the chosen distribution as is, without the conversions the other
            // distribution properties apply.
            get { return this.distribuciones; }
        }

        public IDictionary<DateTime, decimal> DistribucionImportes
        {
            get
            {
                // Concept rows convert using their PrecioUnitario, and any other row type passes 1
                // as the unit price. Both branches pass TotalProgramado with the cost and
                // budget-quantity decimal settings.
                if (this.concepto.Tipo == TipoDeRenglonPresupuesto.Concepto)
                {
                    return ServicioConversionDistribucion.ConvertirAMontos(this.distribuciones,
                        this.concepto.PrecioUnitario, this.concepto.TotalProgramado, (int)this.decInfo.Costos, (int)this.decInfo.CantidadesEnPresupuesto);
                }
                else
                {
                    return ServicioConversionDistribucion.ConvertirAMontos(this.distribuciones,
                        1, this.concepto.TotalProgramado, (int)this.decInfo.Costos, (int)this.decInfo.CantidadesEnPresupuesto);
                }
            }
        }

        public IDictionary<DateTime, decimal> DistribucionPorcentajes
        {
            get
            {
                // The base of the percentages depends on the row type: Cantidad for concept rows,
                // Total for the rest.
                if (this.concepto.Tipo == TipoDeRenglonPresupuesto.Concepto)
                {
                    return ServicioConversionDistribucion.ConvertirAPorcentajes(this.distribuciones,
                        this.concepto.Cantidad, 8);
                }
                else
                {
                    return ServicioConversionDistribucion.ConvertirAPorcentajes(this.distribuciones,
                        this.concepto.Total, 8);
                }

            }
        }

        public IDictionary<DateTime, decimal> DistribucionPorcentajesATotal
        {
            get
            {
                IDictionary<DateTime, decimal> distImportes;

                // Repeats the amount conversion from DistribucionImportes with the same arguments,
                // then expresses those amounts against the whole budget.
                if (this.concepto.Tipo == TipoDeRenglonPresupuesto.Concepto)
                {
                    distImportes = ServicioConversionDistribucion.ConvertirAMontos(this.distribuciones,
                        this.concepto.PrecioUnitario, this.concepto.TotalProgramado, (int)this.decInfo.Costos, (int)this.decInfo.CantidadesEnPresupuesto);
                }
                else
                {
                    distImportes = ServicioConversionDistribucion.ConvertirAMontos(this.distribuciones,
                        1, this.concepto.TotalProgramado, (int)this.decInfo.Costos, (int)this.decInfo.CantidadesEnPresupuesto);
                }

                // The third argument is the row's share of the budget: a TotalProgramado of 250
                // over an importePresupuesto of 1000 gives 0.25. A zero budget passes 0 instead,
                // because decimal division by zero throws DivideByZeroException.
                return ServicioConversionDistribucion.ConvertirAPorcentajesSobreTotal(distImportes,
                    this.importePresupuesto, importePresupuesto == 0M ? 0M : this.concepto.TotalProgramado / importePresupuesto, 8);
            }
        }

        public decimal Importe
        {
            // Importe is the row's Total, not the TotalProgramado used by the amount conversions.
            get { return this.concepto.Total; }
        }

        public bool EstaAvanzada
        {
            get { throw new NotImplementedException(); }
        }

        public DateTime FechaFinAvanzada
        {
            get { throw new NotImplementedException(); }
        }
    }
}
