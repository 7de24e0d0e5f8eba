/*
 * Three system versions of DevExpress reports built on shared base reports: one for a work program
 * and two for supply programs. Each implements PreprocesaReporte by loading decimal data and then
 * running a fixed series of calls on a ServicioReportesSistemaConGantt built from the report's
 * configuration, translation service and decimal info. The work-program report also styles its
 * rows from a tree view presentation. ProcesarWBS passes AfterFormatReport as a per-band callback,
 * Detalle_BeforePrint restyles controls for each current row, and the report's BeforePrint hooks
 * cells so some Partida values print blank. OnProcessControlToFormatRow is the filter passed to
 * every formatting call. The two supply reports expose a one-entry field-name mapping through
 * EquivalenciasFieldName.
 */
namespace Opus.Planet.AdministradorReportes.ReportesSistema {
  using System;
  using System.Collections.Generic;
  using System.Drawing.Printing;
  using System.Linq;

  using Opus.BusinessComponents;
  using Opus.BusinessDomain;
  using Opus.BusinessDomain.Presupuesto;

  using DevExpress.XtraReports.UI;
  using DevExpress.XtraReports.UserDesigner;

  using JalreRex.Commons;
  using JalreRex.Commons.Services.Reporting.Custom.Servicios;
  using JalreRex.Dao;
  using JalreRex.Presentation;
  using Opus.Planet.AdministradorReportes.Reportes;
  using Opus.Planet.AdministradorReportes.Services;
  using Jalrerex.Commons.Services.VisualReporting;

  public class ReporteProgramaObraSistema : ReporteProgramaObraBase, IReporteSistema {

    private System.ComponentModel.IContainer components;
    private DevExpress.XtraReports.UI.CalculatedField calculatedFieldPieDePreciosPersonalizado;

    public ReporteProgramaObraSistema() {
      InitializeComponent();
    }

    public ReporteProgramaObraSistema(System.ComponentModel.IContainer container) {

      container.Add(this);

      InitializeComponent();

      // Only this constructor switches the report to monochrome when the configuration asks for
      // it; the parameterless constructor does not.
      if (Configuracion.AplicarColor == ColorEnImpresion.Monocromatico) {
        new ServicioManejoDeTags<ReporteModulo1Base>(this).AplicarMonocromatico();
      }
    }

    /// <summary>
    /// Casts the base translation service to ServicioTraduccionVistaAReporte on every access, so a
    /// different service type throws InvalidCastException. Callers check the result for null before
    /// using it.
    /// </summary>
    private TreeControlPresentation ViewPresentation {
      get {
        return (TreeControlPresentation)((ServicioTraduccionVistaAReporte)ServicioTraduccionBaseAReporte).ViewPresentation;
      }
    }

    #region IReporteSistema

    public void PreprocesaReporte() {

      CargaDatosDecimales();

      // A new service is built on each call, and its steps run in this order against the report's
      // current controls.
      var servicioReporteSistema = new ServicioReportesSistemaConGantt<ReporteModulo1Base>(this, Configuracion, (ServicioTraduccionVistaAReporte)ServicioTraduccionBaseAReporte, DecInfo);
      servicioReporteSistema.ProcesaLabelDeAgrupadorConWBSParaActividades("Agrupador");
      servicioReporteSistema.ProcesarControlesProgramaDeObra();
      servicioReporteSistema.CreaControlesPeriodoEnAgrupador("EncabezadoDeAgrupador", "RenglonPadre.BarraPeriodo");
      servicioReporteSistema.ProcesaTagEspeciales();
    }

    #endregion

    protected override void ProcesarWBS(ServicioReportesWBS<RenglonDePresupuesto, int, TipoDeRenglonPresupuesto> servicioWBS) {

      // WBS processing runs first and calls AfterFormatReport for each band and level it formats.
      // After that, in Estructurado format, the level-0 view row styles the detail band and both
      // footers, and colour is applied only in the detail band.
      servicioWBS.ProcesaReporteConWBS(AfterFormatReport);

      if (ViewPresentation != null) {

        if (ViewPresentation.TipoDeFormato == TipoDeFormato.Estructurado) {
          var servicioManejoDeTags = new ServicioManejoDeTags<ReporteModulo1Base>(this);
          var band = Bands[BandKind.Detail];
          // If the view has no level-0 row, none of the three bands is restyled.
          var rw = ViewPresentation.Rows.FirstOrDefault(r => r.Level == 0);
          if (rw != null) {
            servicioManejoDeTags.ProcesarFormatoRow(band, rw, Configuracion.AplicarColor == ColorEnImpresion.FormatoDePresentacion, OnProcessControlToFormatRow);
            servicioManejoDeTags.ProcesarFormatoRow(Bands[BandKind.ReportFooter], rw, false, OnProcessControlToFormatRow);
            servicioManejoDeTags.ProcesarFormatoRow(Bands[BandKind.PageFooter], rw, false, OnProcessControlToFormatRow);
          }
        }
      }
    }

    private void AfterFormatReport(DevExpress.XtraReports.UI.Band band, int nivel) {

      var servicioManejoDeTags = new ServicioManejoDeTags<ReporteModulo1Base>(this);

      if (ViewPresentation != null) {

        if (ViewPresentation.TipoDeFormato == TipoDeFormato.Estructurado) {
          // Group levels are shifted by one because level 0 belongs to the detail band, so a band
          // at nivel 2 takes the view row at Level 3. If no row exists at that level, the band is
          // left as it is.
          var rw = ViewPresentation.Rows.FirstOrDefault(r => r.Level == nivel + 1);
          if (rw != null) {
            servicioManejoDeTags.ProcesarFormatoRow(band, rw, Configuracion.AplicarColor == ColorEnImpresion.FormatoDePresentacion, OnProcessControlToFormatRow);
          }
        }
        else if (ViewPresentation.TipoDeFormato == TipoDeFormato.Presentado && band is GroupBand) {
          servicioManejoDeTags.ProcesaBoldRow(band);
        }
      }
    }

    /// <summary>
    /// Acts as the filter for the formatting calls: false leaves a control unstyled. The name is
    /// upper-cased before matching, so "cellDatosPeriodo3" contains "CELLDATOSPERIODO" and is
    /// skipped.
    /// </summary>
    private bool OnProcessControlToFormatRow(XRControl control) {

      if (control.Name.ToUpper().Contains("TABLEDATOSPERIODO")
        || control.Name.ToUpper().Contains("TABLADATOSPER")
        || control.Name.ToUpper().Contains("TABLEFOOTERPERIODO")
        || control.Name.ToUpper().Contains("CELLDATOSPERIODO")
        || control.Name.ToUpper().Contains("CELLAGRUPADORPERIODO")
        || control.Name.ToUpper().Contains("CELLPIEAGRUPADORPERIODO")) {
        return false;
      }

      return true;
    }

    private void ReporteProgramaObraSistema_BeforePrint(object sender, PrintEventArgs e) {
      // Walks the whole control tree of the Detalle band and attaches celda_BeforePrint to
      // qualifying cells.
      ProcesarBindingsInControl(this.Detalle);
    }

    /// <summary>
    /// Only table cells with at least one binding qualify, and the field is the text after the
    /// first dot of the first binding's DataMember, so "Actividad.Cantidad" gives "Cantidad". With
    /// no dot the field stays null and the cell is still hooked, because only ClaveDeRenglon and
    /// Descripcion are excluded.
    /// </summary>
    protected void ProcesarBindingsInControl(XRControl control) {

      if (control is XRTableCell) {
        if (control.DataBindings.Count > 0) {
          string field = null;
          var binding = control.DataBindings[0];
          var di = binding.DataMember.IndexOf('.');
          if (di >= 0) {
            field = binding.DataMember.Substring(di + 1);
          }
          if (field != "ClaveDeRenglon" && field != "Descripcion") {
            control.BeforePrint += celda_BeforePrint;
          }
        }
      }

      foreach (XRControl subControl in control.Controls) {
        ProcesarBindingsInControl(subControl);
      }
    }

    private void celda_BeforePrint(object sender, PrintEventArgs e) {

      var celda = sender as XRTableCell;
      // The current row is cast directly, so a row of any other type throws here.
      var renglon = (Opus.BusinessDomain.Presupuesto.RenglonDePresupuesto)celda.Report.GetCurrentRow();
      if (renglon != null) {
        var binding = celda.DataBindings[0];
        var di = binding.DataMember.IndexOf('.');
        string field = null;
        if (di >= 0) {
          field = binding.DataMember.Substring(di + 1);
        }
        // A cell whose DataMember has no dot is never blanked.
        if (field != null) {
          // && binds tighter than ||, so both tests apply only to Partida rows. A cell is blanked
          // when its field is in columnasNoVisibles, or when it is in columnasUnitarias and the
          // project's sheet has CantidadesEnAgrupadores off. Both lookups ignore case.
          if (renglon.Tipo == TipoDeRenglonPresupuesto.Partida && ServicioReportesPresupuesto.columnasNoVisibles.Contains(field, StringComparer.OrdinalIgnoreCase)
            || renglon.Tipo == TipoDeRenglonPresupuesto.Partida && !DatosReporteProgramaObra.Proyecto.HojaDePresupuesto.CantidadesEnAgrupadores && ServicioReportesPresupuesto.columnasUnitarias.Contains(field, StringComparer.OrdinalIgnoreCase)) {
            celda.Text = string.Empty;
          }
        }
      }
    }

    private void Detalle_BeforePrint(object sender, PrintEventArgs e) {

      var row = ((sender as DetailBand).Report).GetCurrentRow();

      if (row != null) {

        // The first table row in the band supplies the font size, and a band with no table row is
        // skipped.
        var xtraTableRow = ((Band)sender).AllControls<XRTableRow>().FirstOrDefault();
        if (xtraTableRow == null) {
          return;
        }

        RowPresentation prw = null;
        if (ViewPresentation != null) {

          if (ViewPresentation.TipoDeFormato == TipoDeFormato.Estructurado) {
            if (((Opus.BusinessDomain.Presupuesto.RenglonDePresupuesto)row).Tipo == Opus.BusinessDomain.Presupuesto.TipoDeRenglonPresupuesto.Partida) {
              // A Partida at Nivel 1 takes the view row at Level 2, while every other row type
              // takes Level 0. The chosen row is cloned and then changed.
              prw = (RowPresentation)ViewPresentation.Rows.FirstOrDefault(r => r.Level == ((Opus.BusinessDomain.Presupuesto.RenglonDePresupuesto)row).Nivel + 1)?.Clone();
            }
            else {
              prw = (RowPresentation)ViewPresentation.Rows.FirstOrDefault(r => r.Level == 0)?.Clone();
            }

            if (prw != null) {
              // Keeps the view's font family and style but takes the size from the band's table
              // row. Formatting is applied under the report's first control, with colour only when
              // AplicarColor is FormatoDePresentacion.
              prw.Font = new System.Drawing.Font(prw.Font.FontFamily, xtraTableRow.Font.Size, prw.Font.Style);
              (new ServicioManejoDeTags<ReporteModulo1Base>(this)).ProcesarFormatoRowInControl(((sender as DetailBand).Report).Controls[0], prw, Configuracion.AplicarColor == ColorEnImpresion.FormatoDePresentacion, OnProcessControlToFormatRow);
            }
          }
        }
      }
    }

    protected override void Dispose(bool disposing) {
      if (disposing && (components != null)) {
        components.Dispose();
      }
      base.Dispose(disposing);
    }

    /// <summary>
    /// The added calculated field reads PieDePreciosPersonalizado on the Actividad member and
    /// yields 'Si' when it equals 1, otherwise 'No'. Both BeforePrint handlers are wired here, and
    /// with PrintOnEmptyDataSource off an empty source prints nothing.
    /// </summary>
    private void InitializeComponent() {
      this.calculatedFieldPieDePreciosPersonalizado = new DevExpress.XtraReports.UI.CalculatedField();
      this.Detalle.BeforePrint += new System.Drawing.Printing.PrintEventHandler(this.Detalle_BeforePrint);
      ((System.ComponentModel.ISupportInitialize)(this.bindingSource)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
      // 
      // calculatedFieldPieDePreciosPersonalizado
      // 
      this.calculatedFieldPieDePreciosPersonalizado.DataMember = "Actividad";
      this.calculatedFieldPieDePreciosPersonalizado.Expression = "Iif([PieDePreciosPersonalizado]=1, 'Si' , 'No')";
      this.calculatedFieldPieDePreciosPersonalizado.Name = "calculatedFieldPieDePreciosPersonalizado";
      // 
      // ReporteProgramaObraSistema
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
            this.Escala,
            this.TipoDePorcentajes,
            this.FormatoEncabezados,
            this.ImprimirGuias});
      this.ReportPrintOptions.PrintOnEmptyDataSource = false;
      this.Version = "18.1";
      this.BeforePrint += new System.Drawing.Printing.PrintEventHandler(this.ReporteProgramaObraSistema_BeforePrint);
      ((System.ComponentModel.ISupportInitialize)(this.bindingSource)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this)).EndInit();
    }
  }

  public class ReporteProgramaSuministrosAgrupadorSistema : ReporteProgramaSuministrosAgrupadorBase, IReporteSistema {

    private System.ComponentModel.IContainer components;

    public ReporteProgramaSuministrosAgrupadorSistema() {
      // Maps the field Recurso.Naturaleza.Oid to Recurso.Naturaleza.Alias. Both constructors set
      // it before InitializeComponent runs.
      EquivalenciasProgramaSuministrosPorAgrupador = new System.Collections.Generic.Dictionary<string, string> {
                { "Recurso.Naturaleza.Oid", "Recurso.Naturaleza.Alias" }
            };
      InitializeComponent();
    }

    public ReporteProgramaSuministrosAgrupadorSistema(System.ComponentModel.IContainer container) {
      EquivalenciasProgramaSuministrosPorAgrupador = new System.Collections.Generic.Dictionary<string, string> {
                { "Recurso.Naturaleza.Oid", "Recurso.Naturaleza.Alias" }
            };
      container.Add(this);

      InitializeComponent();
    }

    public System.Collections.Generic.Dictionary<string, string> EquivalenciasProgramaSuministrosPorAgrupador;
    /// <summary>
    /// Returns the same dictionary instance as the public field, so changes made through either one
    /// are visible through both.
    /// </summary>
    public System.Collections.Generic.Dictionary<string, string> EquivalenciasFieldName {
      get { return EquivalenciasProgramaSuministrosPorAgrupador; }
    }

    #region IReporteSistema

    public void PreprocesaReporte() {

      CargaDatosDecimales();

      var servicioReporteSistema = new ServicioReportesSistemaConGantt<ReporteModulo1Base>(this, Configuracion, (ServicioTraduccionVistaAReporte)ServicioTraduccionBaseAReporte, DecInfo);
      // Unlike the work-program report, period controls are created in the group and activity
      // headers before ProcesarControlesProgramaDeObra runs.
      servicioReporteSistema.ProcesaLabelAgrupadorConWBSParaSuministros("Suministro.Actividad");
      servicioReporteSistema.CreaControlesPeriodoEnAgrupador("EncabezadoDeAgrupador", "ESPACIOPERIODO");
      servicioReporteSistema.CreaControlesPeriodoEnAgrupador("EncabezadoDeActividad", "ESPACIOPERIODO");
      servicioReporteSistema.ProcesarControlesProgramaDeObra();
    }

    #endregion       

    protected override void Dispose(bool disposing) {
      if (disposing && (components != null)) {
        components.Dispose();
      }
      base.Dispose(disposing);
    }

    /// <summary>
    /// Registers thirteen bands, including header and footer pairs for activity, type and input. It
    /// also adds BarraPeriodo, the Nivel level parameter and the Incluir flags that select resource
    /// kinds.
    /// </summary>
    private void InitializeComponent() {
      System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ReporteProgramaSuministrosAgrupadorSistema));
      ((System.ComponentModel.ISupportInitialize)(this.bindingSource)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
      // 
      // ReporteProgramaSuministrosAgrupadorSistema
      // 
      this.Bands.AddRange(new DevExpress.XtraReports.UI.Band[] {
            this.Detalle,
            this.EncabezadoDeReporte,
            this.EncabezadoDePagina,
            this.PieDeReporte,
            this.PieDePagina,
            this.EncabezadoDeAgrupador,
            this.PieDeAgrupador,
            this.EncabezadoDeActividad,
            this.PieDeActividad,
            this.EncabezadoDeTipo,
            this.PieDeTipo,
            this.EncabezadoDeInsumo,
            this.PieDeInsumo});
      this.CalculatedFields.AddRange(new DevExpress.XtraReports.UI.CalculatedField[] {
            this.BarraPeriodo,
            this.CantidadPeriodo,
            this.ImportePeriodo,
            this.PorcentajePeriodo,
            this.FechaInicioPeriodo,
            this.FechaFinPeriodo,
            this.PorcentajeReporte});
      this.Parameters.AddRange(new DevExpress.XtraReports.Parameters.Parameter[] {
            this.Nivel,
            this.Escala,
            this.TipoDePorcentajes,
            this.IncluirMateriales,
            this.IncluirManoDeObra,
            this.IncluirHerramienta,
            this.IncluirEquipo,
            this.IncluirAuxiliares,
            this.IncluirMatrices,
            this.IncluirFletes,
            this.IncluirSubcontratos,
            this.Ordenarpor,
            this.CombinarDatosOrdenados,
            this.FormatoEncabezados,
            this.ImprimirGuias});
      this.ReportPrintOptions.PrintOnEmptyDataSource = false;
      this.Version = "18.1";
      ((System.ComponentModel.ISupportInitialize)(this.bindingSource)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this)).EndInit();
    }
  }

  public class ReporteProgramaSuministrosConceptosSistema : ReporteProgramaSuministrosConceptosBase, IReporteSistema {

    private System.ComponentModel.IContainer components;

    public ReporteProgramaSuministrosConceptosSistema() {
      // Holds the same single Oid-to-Alias mapping as the grouping supply report, exposed through
      // EquivalenciasFieldName.
      EquivalenciasProgramaSuministrosPorConcepto = new System.Collections.Generic.Dictionary<string, string> {
                { "Recurso.Naturaleza.Oid", "Recurso.Naturaleza.Alias" }
            };
      InitializeComponent();
    }

    public ReporteProgramaSuministrosConceptosSistema(System.ComponentModel.IContainer container) {
      EquivalenciasProgramaSuministrosPorConcepto = new System.Collections.Generic.Dictionary<string, string> {
                { "Recurso.Naturaleza.Oid", "Recurso.Naturaleza.Alias" }
            };
      container.Add(this);

      InitializeComponent();

    }

    public System.Collections.Generic.Dictionary<string, string> EquivalenciasProgramaSuministrosPorConcepto;
    public System.Collections.Generic.Dictionary<string, string> EquivalenciasFieldName {
      get { return EquivalenciasProgramaSuministrosPorConcepto; }
    }

    #region IReporteSistema

    public void PreprocesaReporte() {

      CargaDatosDecimales();

      // Runs the same sequence as the grouping supply report, with WBS labels read from
      // Suministro.Actividad.
      var servicioReporteSistema = new ServicioReportesSistemaConGantt<ReporteModulo1Base>(this, Configuracion, (ServicioTraduccionVistaAReporte)ServicioTraduccionBaseAReporte, DecInfo);
      servicioReporteSistema.ProcesaLabelAgrupadorConWBSParaSuministros("Suministro.Actividad");
      servicioReporteSistema.CreaControlesPeriodoEnAgrupador("EncabezadoDeAgrupador", "ESPACIOPERIODO");
      servicioReporteSistema.CreaControlesPeriodoEnAgrupador("EncabezadoDeActividad", "ESPACIOPERIODO");
      servicioReporteSistema.ProcesarControlesProgramaDeObra();
    }

    #endregion

    protected override void Dispose(bool disposing) {
      if (disposing && (components != null)) {
        components.Dispose();
      }
      base.Dispose(disposing);
    }

    /// <summary>
    /// Matches the grouping supply layout, except that the activity bands are listed before the
    /// group bands and there is no Nivel parameter.
    /// </summary>
    private void InitializeComponent() {
      System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ReporteProgramaSuministrosConceptosSistema));
      ((System.ComponentModel.ISupportInitialize)(this.bindingSource)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
      // 
      // ReporteProgramaSuministrosConceptosSistema
      // 
      this.Bands.AddRange(new DevExpress.XtraReports.UI.Band[] {
            this.Detalle,
            this.EncabezadoDeReporte,
            this.EncabezadoDePagina,
            this.PieDeReporte,
            this.PieDePagina,
            this.EncabezadoDeActividad,
            this.EncabezadoDeAgrupador,
            this.PieDeActividad,
            this.PieDeAgrupador,
            this.EncabezadoDeTipo,
            this.PieDeTipo,
            this.EncabezadoDeInsumo,
            this.PieDeInsumo});
      this.CalculatedFields.AddRange(new DevExpress.XtraReports.UI.CalculatedField[] {
            this.BarraPeriodo,
            this.CantidadPeriodo,
            this.ImportePeriodo,
            this.PorcentajePeriodo,
            this.FechaInicioPeriodo,
            this.FechaFinPeriodo,
            this.PorcentajeReporte});
      this.Parameters.AddRange(new DevExpress.XtraReports.Parameters.Parameter[] {
            this.Escala,
            this.TipoDePorcentajes,
            this.IncluirMateriales,
            this.IncluirManoDeObra,
            this.IncluirHerramienta,
            this.IncluirEquipo,
            this.IncluirAuxiliares,
            this.IncluirMatrices,
            this.IncluirFletes,
            this.IncluirSubcontratos,
            this.Ordenarpor,
            this.CombinarDatosOrdenados,
            this.FormatoEncabezados,
            this.ImprimirGuias});
      this.ReportPrintOptions.PrintOnEmptyDataSource = false;
      this.Version = "18.1";
      ((System.ComponentModel.ISupportInitialize)(this.bindingSource)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this)).EndInit();
    }
  }
}
