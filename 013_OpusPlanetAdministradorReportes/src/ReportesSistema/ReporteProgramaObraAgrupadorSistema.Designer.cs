namespace Opus.Planet.AdministradorReportes.ReportesSistema
{
    #region Using Directives
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Drawing;
    using System.Linq;
    using Reportes;

    using Jalrerex.Commons.Services.VisualReporting;
    using JalreRex.Presentation;

    using DevExpress.XtraReports.UI;
    using Services;
    using BusinessDomain.Presupuesto;

    #endregion

    public class ReporteProgramaObraAgrupadorSistema : ReporteProgramaObraAgrupadorBase, IReporteSistema
    {
        private System.ComponentModel.IContainer components = null;
        private DevExpress.XtraReports.UI.CalculatedField calculatedFieldPieDePreciosPersonalizado;

        public ReporteProgramaObraAgrupadorSistema()
        {
            InitializeComponent();
        }

        public ReporteProgramaObraAgrupadorSistema(IContainer container)
        {
            container.Add(this);
            InitializeComponent();
        }

        private TreeControlPresentation ViewPresentation => (TreeControlPresentation)((ServicioTraduccionVistaAReporte)ServicioTraduccionBaseAReporte).ViewPresentation;

        //Implementacion de IReporteSistema
        public void PreprocesaReporte()
        {
            //Carga datos a mostrar en el reporte segun la configuracion de precios decimales en reporte
            CargaDatosDecimales();

            var servicioReportes = new ServicioReportesSistemaConGantt<ReporteModulo1Base>(this, Configuracion, (ServicioTraduccionVistaAReporte)ServicioTraduccionBaseAReporte, DecInfo);
            servicioReportes.ProcesaLabelDeAgrupadorConWBSParaActividades("Agrupador");
            servicioReportes.ProcesarControlesProgramaDeObra();
            servicioReportes.CreaControlesPeriodoEnAgrupador("EncabezadoDeAgrupador", "RenglonPadre.BarraPeriodo");
            servicioReportes.ProcesaTagEspeciales();
        }


        protected override void ProcesarWBS(JalreRex.Commons.Services.Reporting.Custom.Servicios.ServicioReportesWBS<RenglonDePresupuesto, int, TipoDeRenglonPresupuesto> servicioWBS)
        {
            servicioWBS.ProcesaReporteConWBS(AfterFormatReport);
        }

        private void AfterFormatReport(Band band, int nivel)
        {
            var servicioTags = new ServicioManejoDeTags<ReporteModulo1Base>(this);
            if (ViewPresentation != null && ViewPresentation.TipoDeFormato == TipoDeFormato.Estructurado)
            {
                // Band puede ser un GroupHeader, GroupFooter o el Detalle del reporte
                var rowPresentation = ViewPresentation.Rows.FirstOrDefault(r => r.Level == nivel + 1);
                if (rowPresentation != null)
                {
                    servicioTags.ProcesarFormatoRow(band, rowPresentation, Configuracion.AplicarColor == ColorEnImpresion.FormatoDePresentacion, OnProcessControlToFormatRow);
                }
            }
            else if (ViewPresentation != null && ViewPresentation.TipoDeFormato == TipoDeFormato.Presentado)
            {
                if (band is GroupBand)
                {
                    servicioTags.ProcesaBoldRow(band);
                }
            }
        }

        private bool OnProcessControlToFormatRow(XRControl control)
        {
            return !(control.Name.ToUpper().Contains("TABLEDATOSPERIODO") ||
                control.Name.ToUpper().Contains("TABLADATOSPER") ||
                control.Name.ToUpper().Contains("TABLEFOOTERPERIODO") ||
                control.Name.ToUpper().Contains("CELLDATOSPERIODO") ||
                control.Name.ToUpper().Contains("CELLAGRUPADORPERIODO") ||
                control.Name.ToUpper().Contains("CELLPIEAGRUPADORPERIODO"));
        }

        private void Detalle_BeforePrint(object sender, System.Drawing.Printing.PrintEventArgs e)
        {
            if (ViewPresentation != null && ViewPresentation.TipoDeFormato == TipoDeFormato.Estructurado)
            {
                Band band = (Band)sender;
                var renglon = GetCurrentRow() as BusinessDomain.Presupuesto.RenglonDePresupuesto;
                if (renglon == null)
                {
                    return;
                }
                var servicioTags = new ServicioManejoDeTags<ReporteModulo1Base>(this);
                RowPresentation rowPresentation = null;
                XRTable xrTable = band.Controls[0] as XRTable;
                if (xrTable == null || xrTable.Rows.Count == 0)
                {
                    return;
                }
                XRTableRow xrTableRow = xrTable.Rows.FirstRow;
                if (renglon.Tipo == TipoDeRenglonPresupuesto.Precios)
                {
                    rowPresentation = ViewPresentation.Rows.FirstOrDefault(r => r.Level == 0)?.Clone() as RowPresentation;
                }
                else
                {
                    rowPresentation = ViewPresentation.Rows.FirstOrDefault(r => r.Level == renglon.Nivel + 1)?.Clone() as RowPresentation;
                }
                if (rowPresentation != null)
                {
                    rowPresentation.Font = new System.Drawing.Font(rowPresentation.Font.FontFamily, xrTableRow.Font.Size, rowPresentation.Font.Style);
                    servicioTags.ProcesarFormatoRowInControl(xrTableRow, rowPresentation, Configuracion.AplicarColor == ColorEnImpresion.FormatoDePresentacion, OnProcessControlToFormatRow);
                }
            }
        }

        private void ReporteProgramaObraAgrupadorSistema_BeforePrint(object sender, System.Drawing.Printing.PrintEventArgs e)
        {
            this.ProcesarBindingsInControl(Detalle);
        }

        protected void ProcesarBindingsInControl(XRControl control)
        {
            if (control is XRTableCell)
            {
                if (control.DataBindings.Count > 0)//si tiene bindings
                {
                    string columna = null;
                    XRBinding binding = control.DataBindings[0];
                    int indexOf = binding.DataMember.IndexOf('.');
                    if (indexOf >= 0)
                    {
                        columna = binding.DataMember.Substring(indexOf + 1);
                    }
                    if (columna != "ClaveDeRenglon" && columna != "Descripcion")
                    {
                        control.BeforePrint += new System.Drawing.Printing.PrintEventHandler(celda_BeforePrint);
                    }
                }
            }
            foreach (XRControl c in control.Controls)
            {            
                this.ProcesarBindingsInControl(c);
            }
        }

        private void celda_BeforePrint(object sender, System.Drawing.Printing.PrintEventArgs e)
        {
            XRTableCell celda = sender as XRTableCell;
            object dataRow = celda.Report.GetCurrentRow();
            if (dataRow != null)
            {
                XRBinding binding = celda.DataBindings[0];
                int indexOf = binding.DataMember.IndexOf('.');
                string columna = null;
                if (indexOf >= 0)
                {
                    columna = binding.DataMember.Substring(indexOf + 1);
                }
                if (columna != null)
                {
                    var dataRowType = (dataRow as Opus.BusinessDomain.Presupuesto.RenglonDePresupuesto).Tipo;
                    string[] columnasNoVisibles = ServicioReportesPresupuesto.columnasNoVisibles.ToArray();
                    string[] columnasUnitarias = ServicioReportesPresupuesto.columnasUnitarias.ToArray();
                    if ((dataRowType == TipoDeRenglonPresupuesto.Concepto && columnasNoVisibles.Contains(columna, StringComparer.OrdinalIgnoreCase)) ||
                        (dataRowType == TipoDeRenglonPresupuesto.Agrupador && (!DatosReporte.Proyecto.HojaDePresupuesto.CantidadesEnAgrupadores) && columnasUnitarias.Contains(columna, StringComparer.OrdinalIgnoreCase)))
                    {
                        celda.Text = string.Empty;
                    }
                }
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.calculatedFieldPieDePreciosPersonalizado = new DevExpress.XtraReports.UI.CalculatedField();
            ((System.ComponentModel.ISupportInitialize)(this.bindingSource)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
            // 
            // Detalle
            // 
            this.Detalle.BeforePrint += new System.Drawing.Printing.PrintEventHandler(this.Detalle_BeforePrint);
            // 
            // calculatedFieldPieDePreciosPersonalizado
            // 
            this.calculatedFieldPieDePreciosPersonalizado.DataMember = "AgrDetalle";
            this.calculatedFieldPieDePreciosPersonalizado.Expression = "Iif([PieDePreciosPersonalizado]=1, 'Si' , 'No')";
            this.calculatedFieldPieDePreciosPersonalizado.Name = "calculatedFieldPieDePreciosPersonalizado";
            // 
            // ReporteProgramaObraAgrupadorSistema
            // 
            this.Bands.AddRange(new DevExpress.XtraReports.UI.Band[] {
            this.Detalle,
            this.EncabezadoDeReporte,
            this.EncabezadoDePagina,
            this.PieDeReporte,
            this.PieDePagina,
            this.EncabezadoDeAgrupador,
            this.PieDeAgrupador});
            this.CalculatedFields.AddRange(new DevExpress.XtraReports.UI.CalculatedField[] {
            this.CantidadPeriodo,
            this.ImportePeriodo,
            this.PorcentajePeriodo,
            this.FechaInicioPeriodo,
            this.FechaFinPeriodo,
            this.PorcentajeReporte,
            this.calculatedFieldPieDePreciosPersonalizado});
            this.Parameters.AddRange(new DevExpress.XtraReports.Parameters.Parameter[] {
            this.ParamNivel,
            this.Escala,
            this.TipoDePorcentajes,
            this.FormatoEncabezados,
            this.ImprimirGuias});
            this.ReportPrintOptions.PrintOnEmptyDataSource = false;
            this.Version = "19.1";
            this.BeforePrint += new System.Drawing.Printing.PrintEventHandler(this.ReporteProgramaObraAgrupadorSistema_BeforePrint);
            ((System.ComponentModel.ISupportInitialize)(this.bindingSource)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this)).EndInit();
        }
    }
}
