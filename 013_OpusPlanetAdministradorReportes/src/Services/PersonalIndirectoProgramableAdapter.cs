/*
 * Exposes an indirect-staff entry (PersonalEnIndirecto) through IProgramableReportable. The
 * constructor stores the entry, the TipoCantidades mode, the decimal settings and a total amount,
 * and picks the distribution that matches the Periodicidad. Scalar properties pass through to the
 * entry. Distribution properties run the stored distribution through
 * ServicioConversionDistribucion on every read, and TipoCantidades decides whether quantities come
 * out as converted amounts or as a number of people.
 */
using System;
using System.Collections.Generic;
using JalreRex.Commons.Data.Programacion;
using JalreRex.Commons.Services;
using Opus.BusinessDomain.Indirectos.DTOS;
using Opus.BusinessDomain.Propuesta;
using Opus.Planet.AdministradorReportes.Reportes;

namespace Opus.Planet.AdministradorReportes.Services
{
    /// <summary>
    /// Clase que adapta un PersonalEnIndirecto al contrato IProgramableReportable.
    /// </summary>
    internal class PersonalIndirectoProgramableAdapter : IProgramableReportable
    {
        PersonalEnIndirecto personalIndirecto;
        /// <summary>
        /// Chosen by periodicity; the daily case reads CantidadesPorDia from the entry.
        /// </summary>
        IDictionary<DateTime, decimal> distribuciones;
        CalculosDecimalesInfo decInfo;
        /// <summary>
        /// Total against which DistribucionPorcentajesATotal measures this entry.
        /// </summary>
        decimal importeTotal;
        /// <summary>
        /// Selects which conversion DistribucionCantidades applies.
        /// </summary>
        TipoCantidades tipoCantidades;
        
        internal PersonalIndirectoProgramableAdapter(PersonalEnIndirecto personalIndirecto, Periodicidad periodicidad,TipoCantidades tipoCantidades, CalculosDecimalesInfo decInfo, decimal importeTotal)
        {
            if (personalIndirecto == null)
                throw new ArgumentNullException("concepto es nulo");

            if (decInfo == null)
                throw new Exception("decInfo es nulo");

            this.personalIndirecto = personalIndirecto;
            this.tipoCantidades = tipoCantidades;
            this.decInfo = decInfo;
            this.importeTotal = importeTotal;

            // Periodicities other than the four listed leave distribuciones null.
            switch (periodicidad)
            {
                case Periodicidad.Diaria:
                    this.distribuciones = personalIndirecto.CantidadesPorDia;
                    break;

                case Periodicidad.Semanal:
                    this.distribuciones = personalIndirecto.DistribucionSemanal;
                    break;

                case Periodicidad.Quincenal:
                    this.distribuciones = personalIndirecto.DistribucionQuincenal;
                    break;

                case Periodicidad.Mensual:
                    this.distribuciones = personalIndirecto.DistribucionMensual;
                    break;
            }
        }

        public int Oid
        {
            get { return this.personalIndirecto.Oid; }
        }

        public bool EstaProgramada
        {
            get { return this.personalIndirecto.EstaProgramada; }
        }

        public DateTime FechaInicio
        {
            get { return this.personalIndirecto.FechaInicio; }
        }

        public DateTime FechaFin
        {
            get { return this.personalIndirecto.FechaTermino; }
        }

        public IDictionary<DateTime, DateTime> InterrupcionesFechas
        {
            // Builds a new empty dictionary on each read; nothing is stored between calls.
            get { return new Dictionary<DateTime, DateTime>(); }//los rendimientos no se interrumpen
        }

        public IDictionary<DateTime, decimal> DistribucionCantidades
        {
            get
            {
                // Cantidades mode converts with SalarioRealUnidad and Jornadas at the
                // matrix-quantity decimal setting. Any other mode maps the distribution to a head
                // count from Personas.
                if (tipoCantidades == TipoCantidades.Cantidades)
                {
                    return ServicioConversionDistribucion.ConvertirCantidades(this.distribuciones,
                        this.personalIndirecto.SalarioRealUnidad, this.personalIndirecto.Jornadas, (int)this.decInfo.CantidadesEnMatrices);
                }
                else {
                    return ServicioConversionDistribucion.ConvertirANumeroPersonas(this.distribuciones, this.personalIndirecto.Personas);
                }
            }
        }

        public IDictionary<DateTime, decimal> DistribucionImportes
        {
            get
            {
                // Amounts use SalarioRealUnidad as the unit value and the entry's Importe as the
                // total, with the cost and matrix-quantity decimal settings.
                return ServicioConversionDistribucion.ConvertirAMontos(this.distribuciones,
                    this.personalIndirecto.SalarioRealUnidad, this.personalIndirecto.Importe, (int)this.decInfo.Costos, (int)this.decInfo.CantidadesEnMatrices);
            }
        }

        public IDictionary<DateTime, decimal> DistribucionPorcentajes
        {
            get
            {
                // Percentages are taken over Jornadas, with the same final argument 8 as the other
                // percentage conversions.
                return ServicioConversionDistribucion.ConvertirAPorcentajes(this.distribuciones,
                    this.personalIndirecto.Jornadas, 8);
            }
        }

        public IDictionary<DateTime, decimal> DistribucionPorcentajesATotal
        {
            get
            {
                // Reads DistribucionImportes, so the amount conversion runs again here. The share
                // passed is Importe / importeTotal, for example 300 / 1200 = 0.25. A zero total
                // passes 0 to avoid DivideByZeroException.
                return ServicioConversionDistribucion.ConvertirAPorcentajesSobreTotal(DistribucionImportes,
                    this.importeTotal, importeTotal == 0M ? 0M : personalIndirecto.Importe / importeTotal, 8);
            }
        }

        public decimal Importe
        {
            get { return this.personalIndirecto.Importe; }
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
