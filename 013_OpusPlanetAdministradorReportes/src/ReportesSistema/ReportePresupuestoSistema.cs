/*
 * Builds a DevExpress budget report from budget rows that are loaded inside a workspace data
 * session, then adjusts its bands, colours and cell text while it prints. Configuracion must be
 * set before the report is prepared or printed, and OidsList must be set before rows are loaded
 * for a selection, because the code reads both without null checks. The view presentation, reached
 * through the base translation service, drives the formatting. In structured format each band
 * takes the style of the presentation row whose level matches it, and in presented format group
 * bands are made bold. While printing, handlers attached to detail cells blank values that must
 * not show for concept rows.
 */
namespace Opus.Planet.AdministradorReportes.ReportesSistema
{
  using System;
  using System.Collections.Generic;
  using System.ComponentModel;
  using System.Drawing;
  using System.Drawing.Printing;
  using System.Linq;
  using DevExpress.XtraReports.UI;
  using Jalrerex.Commons.Services.VisualReporting;
  using JalreRex.Commons.Services.Reporting.Custom.Servicios;
  using JalreRex.Presentation;
  using Opus.Planet.AdministradorReportes.Opciones;
  using Opus.Planet.AdministradorReportes.Reportes;
  using BusinessComponents.Repositories;
  using BusinessDomain.Presupuesto;
  using Opus.Planet.AdministradorReportes.Services;

  public class ReportePresupuestoSistema : ReportePresupuestoBase, IReporteSistema
  {
    private OpcionesReporteTipoPresupuestoBase configuracion;
    /// <summary>
    /// Holds the IDs of the selected rows. ObtenerRenglonesParaReporte adds descendant and ancestor
    /// IDs to this same list in place, so the caller's list grows.
    /// </summary>
    private IList<int> oidsList;
    private System.ComponentModel.IContainer components;

    public ReportePresupuestoSistema()
    {
      InitializeComponent();
    }

    /// <summary>
    /// Adding the report to the container first lets the container dispose it along with its other
    /// components.
    /// </summary>
    public ReportePresupuestoSistema(IContainer container)
    {
      container.Add(this);

      InitializeComponent();
    }

    /// <summary>
    /// Throws InvalidCastException if the translation service or its presentation is of another
    /// type; a null presentation passes through, which is why callers check for null.
    /// </summary>
    protected TreeControlPresentation ViewPresentation
    {
      get { return (TreeControlPresentation)((ServicioTraduccionVistaAReporte)ServicioTraduccionBaseAReporte).ViewPresentation; }
    }

    public OpcionesReporteTipoPresupuestoBase Configuracion
    {
      get { return configuracion; }
      set { configuracion = value; }
    }

    public IList<int> OidsList
    {
      get { return oidsList; }
      set { oidsList = value; }
    }

    /// <summary>
    /// Decimal data is loaded before the service is built, because the service is handed DecInfo.
    /// </summary>
    public virtual void PreprocesaReporte()
    {
      CargaDatosDecimales();

      new ServicioReportesSistemaPresupuesto(this, Configuracion, (ServicioTraduccionVistaAReporte)ServicioTraduccionBaseAReporte, DecInfo).ProcesaReporteConOpcionesPresupuesto();
    }

    /// <summary>
    /// The base result is ignored and true is always returned. With BeforeBandExceptFirstEntry,
    /// each chapter footer after the first starts a new page; if no band has that name, nothing
    /// changes.
    /// </summary>
    public override bool PreparaReporte()
    {
      base.PreparaReporte();

      if (Configuracion.SaltarHojaPorCapitulo)
      {
        Band pieAgrupador = Bands["AGRUPADORFOOTER_1"];
        if (pieAgrupador != null)
          pieAgrupador.PageBreak = PageBreak.BeforeBandExceptFirstEntry;
      }

      if (Configuracion.AplicarColor == ColorEnImpresion.Monocromatico)
      {
        var servicioManejoTags = new ServicioManejoDeTags<ReporteModulo1Base>(this);
        servicioManejoTags.AplicarMonocromatico();
      }

      return true;
    }

    protected override ServicioReportesPresupuesto CreaServicioReportesPresupuesto()
    {
      return new ServicioReportesPresupuestoSistema(this, DatosReportePresupuesto, DecInfo, Configuracion);
    }

    /// <summary>
    /// Returns two lists: all collected rows, and the subset to print. Every row of the project is
    /// used only when the range is all rows and the grouper breakdown option is SinImportar;
    /// otherwise the rows come from the selection.
    /// </summary>
    protected override (IList<RenglonDePresupuesto> renglonesParaReporte, IList<RenglonDePresupuesto> renglonesSeleccionados) ObtenerRenglonesParaReporte()
    {
      using (ProjectContext.WorkSpaceDataSession.OpenSession())
      {
        var repository = new NHHojaDePresupuestoRepository(ProjectContext.ProjectSessionId);
        List<RenglonDePresupuesto> renglonesConPadres = new List<RenglonDePresupuesto>();
        if (Configuracion.RangoDeImpresion == RangoImpresion.TodosLosRenglones && Configuracion.ImprimirDesgloseDeAgrupadores == OpcionesReporteTipoPresupuestoBase.ImprimirDesgloseAgrupadores.SinImportar)
        {
          renglonesConPadres = ObtenerRenglonesIncluyendoPadres().ToList();
        }
        else
        {
          if (Configuracion.RangoDeImpresion == RangoImpresion.Seleccionado && Configuracion.ImprimirDesgloseDeAgrupadores == OpcionesReporteTipoPresupuestoBase.ImprimirDesgloseAgrupadores.SinImportar)
          {
            // For a selection, the ID list is widened with descendants and then ancestors. Because
            // the ancestor query runs on the already widened list, selecting {5} with descendants
            // {6,7} and ancestor {1} gives {5,6,7,1}. The Contains checks keep IDs unique.
            foreach (RenglonDePresupuestoDto renglonDescendiente in repository.ObtenerIdsJerarquiaInferior(oidsList.ToArray()).ToList())
            {
              if (!oidsList.Contains(renglonDescendiente.RenglonDePresupuestoId))
                oidsList.Add(renglonDescendiente.RenglonDePresupuestoId);
            }

            foreach (RenglonDePresupuestoDto renglonSuperior in repository.ObtenerIdsJerarquiaSuperior(oidsList.ToArray()).ToList())
            {
              if (!oidsList.Contains(renglonSuperior.RenglonDePresupuestoId))
                oidsList.Add(renglonSuperior.RenglonDePresupuestoId);
            }
          }

          // ObtenerSeleccionados opens its own session, nested inside the one opened above.
          var renglonesSeleccionados = ObtenerSeleccionados();

          // When a level-zero row is selected and no grouper is among the selection, its parent
          // row is added so the selection still has a grouper above it. A missing parent is not
          // added.
          if (renglonesSeleccionados.Any(r => r.Nivel == 0))
          {
            if (!renglonesSeleccionados.Any(r => r.Tipo == TipoDeRenglonPresupuesto.Agrupador))
            {
              var renglonCero = renglonesSeleccionados.FirstOrDefault(r => r.Nivel == 0);
              if (renglonCero?.RenglonPadre != null)
                renglonesSeleccionados.Add(renglonCero.RenglonPadre);

            }
          }

          renglonesConPadres.AddRange(renglonesSeleccionados);
        }

        // Because && binds tighter than ||, this keeps subcontractor rows, plus concept rows that
        // have no children among the collected rows.
        return (renglonesConPadres.Where(r => r.Tipo == TipoDeRenglonPresupuesto.Subcontratista ||
                                              r.Tipo == TipoDeRenglonPresupuesto.Concepto && !ServicioReportesPresupuesto.ConceptoTieneHijos(renglonesConPadres, r)).ToList(),
                renglonesConPadres);
      }
    }

    /// <summary>
    /// Loads the rows for the current ID list together with their overcost data. The method is
    /// virtual so a derived report can supply the selection another way.
    /// </summary>
    protected virtual IList<RenglonDePresupuesto> ObtenerSeleccionados()
    {
      using (ProjectContext.WorkSpaceDataSession.OpenSession())
      {
        var repository = new NHHojaDePresupuestoRepository(ProjectContext.ProjectSessionId);
        return repository.ObtenerRenglonesDePresupuestoConSobrecostosPorId(oidsList.ToArray());
      }
    }

    /// <summary>
    /// AfterFormatReport is handed to the WBS service as a per-band callback. In structured format,
    /// the detail band then takes the style of the level-0 presentation row.
    /// </summary>
    protected override void ProcesarWBS(ServicioReportesWBS<RenglonDePresupuesto, int, TipoDeRenglonPresupuesto> servicioWBS)
    {
      servicioWBS.ProcesaReporteConWBS(AfterFormatReport);

      if (ViewPresentation != null && ViewPresentation.TipoDeFormato == TipoDeFormato.Estructurado)
      {
        var servicioManejoTags = new ServicioManejoDeTags<ReporteModulo1Base>(this);
        DevExpress.XtraReports.UI.Band detalleBand = Bands[BandKind.Detail];
        var rowPresentation = ViewPresentation.Rows.FirstOrDefault(r => r.Level == 0);
        if (rowPresentation != null)
          servicioManejoTags.ProcesarFormatoRow(detalleBand, rowPresentation, Configuracion.AplicarColor == ColorEnImpresion.FormatoDePresentacion);
      }
    }

    /// <summary>
    /// A band at level n takes the presentation row at level n+1, so level 0 maps to Level 1,
    /// because Level 0 is used for the detail band. Colours are applied only when AplicarColor is
    /// FormatoDePresentacion.
    /// </summary>
    private void AfterFormatReport(Band band, int nivel)
    {
      var servicioManejoTags = new ServicioManejoDeTags<ReporteModulo1Base>(this);
      if (ViewPresentation != null && ViewPresentation.TipoDeFormato == TipoDeFormato.Estructurado)
      {
        var rowPresentation = ViewPresentation.Rows.FirstOrDefault(r => r.Level == nivel + 1);
        if (rowPresentation != null)
        {
          servicioManejoTags.ProcesarFormatoRow(band, rowPresentation, Configuracion.AplicarColor == ColorEnImpresion.FormatoDePresentacion);
        }
      }
      else
        if (ViewPresentation != null && ViewPresentation.TipoDeFormato == TipoDeFormato.Presentado && band is GroupBand)
        servicioManejoTags.ProcesaBoldRow(band);
    }

    /// <summary>
    /// Walks the detail band's control tree and hooks the cell handlers before the report prints.
    /// </summary>
    private void ReportePresupuestoSistema_BeforePrint(object sender, PrintEventArgs e)
    {
      this.ProcesarBindingsInControl(this.Detalle);
    }

    /// <summary>
    /// Reads the column from the first binding's DataMember after the first dot, so
    /// "Concepto.Descripcion" gives "Descripcion", which is skipped. With no dot the column stays
    /// null and the handler is still attached, but the handler then does nothing. Children are
    /// visited at every level, so nested table cells are reached.
    /// </summary>
    protected void ProcesarBindingsInControl(XRControl control)
    {
      if (control is XRTableCell && control.DataBindings.Count > 0)
      {
        string columnaEnBD = null;
        XRBinding binding = control.DataBindings[0];

        int indicePunto = binding.DataMember.IndexOf('.');
        if (indicePunto >= 0)
          columnaEnBD = binding.DataMember.Substring(indicePunto + 1);
        if (columnaEnBD != "ClaveDeRenglon" && columnaEnBD != "Descripcion")
          control.BeforePrint += new PrintEventHandler(this.celda_BeforePrint);
      }
      foreach (XRControl child in control.Controls)
        this.ProcesarBindingsInControl(child);
    }

    /// <summary>
    /// Acts only on concept rows, and assumes the current row is a RenglonDePresupuesto. The cell
    /// is blanked in three cases: the column is in columnasNoVisibles; it is a unit column while
    /// the project keeps no quantities in groupers or totals go at the group footer; or it is a
    /// summary column of a childless row while totals go at the footer.
    /// </summary>
    private void celda_BeforePrint(object sender, PrintEventArgs e)
    {
      var celda = (sender as XRTableCell);
      var c = celda.Report.GetCurrentRow();
      if (c != null)
      {
        var binding = celda.DataBindings[0];

        int indicePunto = binding.DataMember.IndexOf('.');
        string columnaEnBD = null;
        if (indicePunto >= 0)
          columnaEnBD = binding.DataMember.Substring(indicePunto + 1);
        if (columnaEnBD != null)
        {
          if (((RenglonDePresupuesto)c).Tipo == TipoDeRenglonPresupuesto.Concepto &&
                ServicioReportesPresupuesto.columnasNoVisibles.Contains(columnaEnBD, StringComparer.OrdinalIgnoreCase) ||
             ((RenglonDePresupuesto)c).Tipo == TipoDeRenglonPresupuesto.Concepto &&
             ((!DatosReportePresupuesto.Proyecto.HojaDePresupuesto.CantidadesEnAgrupadores || TotalesAlPie()) &&
                ServicioReportesPresupuesto.columnasUnitarias.Contains(columnaEnBD, StringComparer.OrdinalIgnoreCase) ||
                // Se filtran los unitarios siempre y cuando no tenga hijo,
                // independientemente de la opcion de las cantidades en los agrupadores
                !((RenglonDePresupuesto)c).RenglonesHijos.Any() && TotalesAlPie() &&
                  ServicioReportesPresupuesto.columnasSumarios.Contains(columnaEnBD, StringComparer.OrdinalIgnoreCase)
             ))
            celda.Text = string.Empty;
        }
      }
    }

    /// <summary>
    /// True when totals are printed in the group footer, which decides whether unit and summary
    /// values are blanked on concept rows.
    /// </summary>
    protected bool TotalesAlPie()
    {
      return configuracion.PosicionDeTotales == PosicionTotales.AlPieDeAgrupador;
    }

    /// <summary>
    /// Skips rows whose band has no table row. A concept row at Nivel n uses the presentation row
    /// at Level n+1; any other row uses Level 0. The presentation row is cloned so the font change
    /// does not alter the shared presentation. The clone keeps the presentation's font family and
    /// style but takes the table row's size.
    /// </summary>
    private void Detalle_BeforePrint(object sender, PrintEventArgs e)
    {
      var row = (sender as DetailBand).Report.GetCurrentRow();
      if (row != null)
      {
        var xtraTableRow = (sender as Band).AllControls<DevExpress.XtraReports.UI.XRTableRow>().FirstOrDefault();
        if (xtraTableRow is null)
          return;
        RowPresentation rowPresentation = null;
        if (ViewPresentation != null && ViewPresentation.TipoDeFormato == TipoDeFormato.Estructurado)
        {
          if (((RenglonDePresupuesto)row).Tipo == TipoDeRenglonPresupuesto.Concepto)
            rowPresentation = (RowPresentation)ViewPresentation.Rows.FirstOrDefault(r => r.Level == ((RenglonDePresupuesto)row).Nivel + 1)?.Clone();
          else
            rowPresentation = (RowPresentation)ViewPresentation.Rows.FirstOrDefault(r => r.Level == 0)?.Clone();
          if (rowPresentation != null)
          {
            rowPresentation.Font = new Font(rowPresentation.Font.FontFamily, xtraTableRow.Font.Size, rowPresentation.Font.Style);
            var servicioManejoTags = new ServicioManejoDeTags<ReporteModulo1Base>(this);
            servicioManejoTags.ProcesarFormatoRowInControl(((sender as DetailBand).Report).Controls[0], rowPresentation, Configuracion.AplicarColor == ColorEnImpresion.FormatoDePresentacion);
          }
        }
      }
    }

    /// <summary>
    /// Disposes the designer components before the base report releases its own resources.
    /// </summary>
    protected override void Dispose(bool disposing)
    {
      if (disposing && (components != null))
      {
        components.Dispose();
      }
      base.Dispose(disposing);
    }

    #region Designer generated code

    /// <summary>
    /// Required method for Designer support - do not modify
    /// the contents of this method with the code editor.
    /// </summary>
    private void InitializeComponent()
    {
      this.cfPieDePreciosPersonalizado = new DevExpress.XtraReports.UI.CalculatedField();
      this.cfConfiabilidadMatriz = new DevExpress.XtraReports.UI.CalculatedField();
      ((System.ComponentModel.ISupportInitialize)(this.bindingSource)).BeginInit();
      ((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
      // 
      // Detalle
      // 
      this.Detalle.BeforePrint += new System.Drawing.Printing.PrintEventHandler(this.Detalle_BeforePrint);
      // 
      // cfPieDePreciosPersonalizado
      // 
      this.cfPieDePreciosPersonalizado.DataMember = "Concepto";
      this.cfPieDePreciosPersonalizado.Expression = "Iif([PieDePreciosPersonalizado]=1, \'Si\' , \'No\')";
      this.cfPieDePreciosPersonalizado.Name = "cfPieDePreciosPersonalizado";
      // 
      // cfConfiabilidadMatriz
      // 
      this.cfConfiabilidadMatriz.DataMember = "Concepto";
      this.cfConfiabilidadMatriz.Expression = "Iif([ConfiabilidadMatriz] = \'0\', \'Confiable\', Iif([ConfiabilidadMatriz] = \'1\', " +
    "\'Intermedio\', \'Preliminar\'))";
      this.cfConfiabilidadMatriz.Name = "cfConfiabilidadMatriz";
      // 
      // ReportePresupuestoSistema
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
            this.cfPieDePreciosPersonalizado,
            this.cfConfiabilidadMatriz});
      this.ReportPrintOptions.PrintOnEmptyDataSource = false;
      this.Version = "21.1";
      this.BeforePrint += new System.Drawing.Printing.PrintEventHandler(this.ReportePresupuestoSistema_BeforePrint);
      ((System.ComponentModel.ISupportInitialize)(this.bindingSource)).EndInit();
      ((System.ComponentModel.ISupportInitialize)(this)).EndInit();

    }

    #endregion

    /// <summary>
    /// Calculated fields over the Concepto member, created and registered in InitializeComponent.
    /// One turns a flag equal to 1 into a yes/no text. The other turns a reliability code into one
    /// of three labels, showing any value other than '0' or '1' as the third label.
    /// </summary>
    private DevExpress.XtraReports.UI.CalculatedField cfPieDePreciosPersonalizado;
    private DevExpress.XtraReports.UI.CalculatedField cfConfiabilidadMatriz;
  }
}
