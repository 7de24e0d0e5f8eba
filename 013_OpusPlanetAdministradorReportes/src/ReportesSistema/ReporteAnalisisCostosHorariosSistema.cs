/*
 * Customizes the hourly cost analysis report before and while it renders. PreprocesaReporte
 * removes tagged columns from six detail tables based on the currency format and two percentage
 * flags. It then loads recalculation info if it is missing, adjusts the table formatting with it,
 * and shows or hides the unit and date title rows from the presentation settings. For each
 * CostoHorario, ProcesaSubBandas shows or hides rows according to that record's values.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using DevExpress.XtraReports.UI;
using Jalrerex.Commons.Services.VisualReporting;
using JalreRex.Commons.Services.Reporting.Custom;
using Opus.BusinessDomain.Datos;
using Opus.BusinessDomain.Recursos;
using Opus.Planet.AdministradorReportes.Datos;
using Opus.Planet.AdministradorReportes.Reportes;

namespace Opus.Planet.AdministradorReportes.ReportesSistema
{
    public partial class ReporteAnalisisCostosHorariosSistema : ReporteAnalisisCostosHorarios, IReporteSistema
    {
        public ReporteAnalisisCostosHorariosSistema()
        {
            InitializeComponent();
        }

        public ReporteAnalisisCostosHorariosSistema(IContainer container)
        {
            container.Add(this);

            InitializeComponent();
        }

        /// <summary>
        /// A new empty dictionary is built on every get, so no field names are mapped and anything
        /// a caller adds to it is lost.
        /// </summary>
        public Dictionary<string, string> EquivalenciasFieldName
        {
            get { return new Dictionary<string, string>(); }
        }

        protected override DatosReporteModulo1 CreaDatosReporte()
        {
            return base.CreaDatosReporte();
        }

        public void PreprocesaReporte()
        {
            // Every column removal goes through this helper; the table names and column tags are
            // plain strings that must match the tags on the report's tables.
            var gestorTags = new ServicioManejoDeTags<ReportEcoBase>(this);
            // In pesos-and-dollars format the percentage and Total columns go and the MN/ME
            // portion columns stay. Any other format drops the portion columns, then drops each
            // percentage pair whose flag is off.
            if (Formato == FormatoDatos.PesosYDolares)
            {
                var colCalcular = new List<string> { "PorcentajeEnEspera", "TotalPorcentajeEnEspera", "PorcentajeInactivo", "TotalPorcentajeInactivo", "Total" };
                gestorTags.QuitarColumnasDeTabla("DetalleCargosFijos", colCalcular);
                gestorTags.QuitarColumnasDeTabla("DetalleConsumos", colCalcular);
                gestorTags.QuitarColumnasDeTabla("OtrosConsumos", colCalcular);
                gestorTags.QuitarColumnasDeTabla("Operacion", colCalcular);
                gestorTags.QuitarColumnasDeTabla("OtrosCostos", colCalcular);
                gestorTags.QuitarColumnasDeTabla("PieDeDetalle", colCalcular);
            }
            else
            {
                var colCalcular = new List<string> { "PorcionMN", "PorcionME" };
                gestorTags.QuitarColumnasDeTabla("DetalleCargosFijos", colCalcular);
                gestorTags.QuitarColumnasDeTabla("DetalleConsumos", colCalcular);
                gestorTags.QuitarColumnasDeTabla("OtrosConsumos", colCalcular);
                gestorTags.QuitarColumnasDeTabla("Operacion", colCalcular);
                gestorTags.QuitarColumnasDeTabla("OtrosCostos", colCalcular);
                gestorTags.QuitarColumnasDeTabla("PieDeDetalle", colCalcular);

                // Example: format not PesosYDolares, IncluirPorcentajeEnEspera true,
                // IncluirPorcentajeInactivo false. Each of the six tables loses PorcionMN,
                // PorcionME, PorcentajeInactivo and TotalPorcentajeInactivo.
                if (!IncluirPorcentajeEnEspera)
                {
                    colCalcular = new List<string> { "PorcentajeEnEspera", "TotalPorcentajeEnEspera" };
                    gestorTags.QuitarColumnasDeTabla("DetalleCargosFijos", colCalcular);
                    gestorTags.QuitarColumnasDeTabla("DetalleConsumos", colCalcular);
                    gestorTags.QuitarColumnasDeTabla("OtrosConsumos", colCalcular);
                    gestorTags.QuitarColumnasDeTabla("Operacion", colCalcular);
                    gestorTags.QuitarColumnasDeTabla("OtrosCostos", colCalcular);
                    gestorTags.QuitarColumnasDeTabla("PieDeDetalle", colCalcular);
                }

                if (!IncluirPorcentajeInactivo)
                {
                    colCalcular = new List<string> { "PorcentajeInactivo", "TotalPorcentajeInactivo" };
                    gestorTags.QuitarColumnasDeTabla("DetalleCargosFijos", colCalcular);
                    gestorTags.QuitarColumnasDeTabla("DetalleConsumos", colCalcular);
                    gestorTags.QuitarColumnasDeTabla("OtrosConsumos", colCalcular);
                    gestorTags.QuitarColumnasDeTabla("Operacion", colCalcular);
                    gestorTags.QuitarColumnasDeTabla("OtrosCostos", colCalcular);
                    gestorTags.QuitarColumnasDeTabla("PieDeDetalle", colCalcular);
                }
            }

            // The repository is queried only while recInfo is still null, using the project
            // session id. A value already held is reused.
            if (recInfo == null)
                recInfo =
                    new BusinessComponents.Repositories.NHProyectoPropuestaRepository(ProjectContext.ProjectSessionId)
                        .ObtenerInformacionDeRecalculo();

            // Runs after the removals, so the adjustment sees the tables with those columns
            // already taken out.
            gestorTags.FormatoAjusteTablas(recInfo);
            ProcesaConfiguracionRecursoPadre();
        }

        public override bool PreparaReporte()
        {
            return base.PreparaReporte();
        }

        protected override void ProcesaSubBandas(CostoHorario ch)
        {
            base.ProcesaSubBandas(ch);
            // Zero or negative amounts hide these rows; only a positive amount shows them.
            rowAlmacenamiento.Visible = ch.Almacenamiento > 0;
            rowOtrosCargos.Visible = ch.OtrosCargosFijos > 0;

            // The total-of-consumptions row shows only when the OtrosConsumos list is empty.
            xrTableRowTotalDeConsumos.Visible = DatosReporteAnalisisCostosHorarios.OtrosConsumos.Count <= 0;
            // Example: 1 hour per shift hides the row, 2 or more show it.
            xrTableRowSumaSR.Visible = ch.HorasPorTurno > 1;
            // Any nonzero coefficient, negative included, shows the coefficient cells.
            MostrarCoeficienteDeAlmacenamiento(ch.CoeficienteDeAlmacenamiento != 0);
            // All five consumption rows follow the same single flag, not the record's values.
            xrTableRowCombustible.Visible = MostrarClaveDescripcionConsumos;
            xrTableRowOtrasFuentes.Visible = MostrarClaveDescripcionConsumos;
            xrTableRowLubricanteCapacidad.Visible = MostrarClaveDescripcionConsumos;
            xrTableRowLlantas.Visible = MostrarClaveDescripcionConsumos;
            xrTableRowPiezasEspeciales.Visible = MostrarClaveDescripcionConsumos;
        }


        /// <summary>
        /// The chained assignment gives all eight cells, a title and a value for each of four
        /// kinds, the same visibility.
        /// </summary>
        private void MostrarCoeficienteDeAlmacenamiento(bool visible)
        {
            xrTableCellCoeficienteAlmacenamientoTitNinguno.Visible =
            xrTableCellCoeficienteAlmacenamientoNinguno.Visible =
            xrTableCellCoeficienteAlmacenamientoNeumatico.Visible =
            xrTableCellCoeficienteAlmacenamientoTitNeumatico.Visible =
            xrTableCellCoeficienteAlmacenamientoElectrico.Visible =
            xrTableCellCoeficienteAlmacenamientoTitElectrico.Visible =
            xrTableCellCoeficienteAlmacenamientoGasolina.Visible =
            xrTableCellCoeficienteAlmacenamientoTitGasolina.Visible=
            visible;
        }

        protected virtual void ProcesaConfiguracionRecursoPadre()
        {
            // FirstOrDefault yields null when no column has the code, which the checks below treat
            // like a hidden column.
            var unidadPresentacion = Presentacion.Columns.FirstOrDefault(x => x.CodeId == ReporteBase.COLUMNA_UNIDAD);
            var fechaPresentacion = Presentacion.Columns.FirstOrDefault(x => x.CodeId == ReporteBase.COLUMNA_ALCANCE);

            xrTableValoresDinamicos.BeginInit();
            // If the column is missing, not printable or not visible, the whole row containing the
            // title cell is hidden. Otherwise the title is the header caption followed by a colon.
            if (unidadPresentacion == null || unidadPresentacion.IsPrintable == false ||
                unidadPresentacion.Visible == false)
            {
                cellTitUnidad.Parent.Visible = false;
            }
            else
            {
                cellTitUnidad.Text = unidadPresentacion.HeaderCaption + ":";
            }

            // The date row follows the same rule as the unit row, using the scope column.
            if (fechaPresentacion == null || fechaPresentacion.IsPrintable == false ||
                fechaPresentacion.Visible == false)
            {
                cellTitFecha.Parent.Visible = false;
            }
            else
            {
                    cellTitFecha.Text = fechaPresentacion.HeaderCaption + ":"; ;
            }
        }

        protected override void Dispose(bool disposing)
        {
            // Designer components are released only when disposing is true and they exist; the
            // base class is disposed in every case.
            if (disposing && (components != null))
            {
                components.Dispose();
            }

            base.Dispose(disposing);
        }
    }
}
