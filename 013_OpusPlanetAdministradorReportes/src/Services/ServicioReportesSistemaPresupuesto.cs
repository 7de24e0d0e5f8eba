/*
 * Builds the group-header, group-footer, report-footer and page-footer rows of a DevExpress budget
 * report from the columns already laid out in its detail band, following the options chosen in the
 * report dialog. The constructor only stores the report, options, translation service and decimal
 * settings. ProcesaReporteConOpcionesPresupuesto does the work and creates the tag service that
 * most other methods use, so it must run first. It opens the band tables for editing and, if
 * asked, fills page-footer totals. It then appends report-footer rows in a fixed order (subtotal,
 * overcosts, materials, tax, grand total) and walks the detail controls once more, giving each one
 * a matching cell in the group header and, when totals go at the foot of each group, in the group
 * footer. Every pass reads the field name from a detail binding and copies or rebinds the cell to
 * a grouping, parent-row or report-wide member.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using DevExpress.XtraPrinting;
using DevExpress.XtraReports.UI;
using JalreRex.Commons.Services.Reporting;
using JalreRex.Commons.Services.Reporting.Custom;
using JalreRex.Presentation;
using Jalrerex.Commons.Services.VisualReporting;
using Opus.Planet.AdministradorReportes.Opciones;
using Opus.Planet.AdministradorReportes.Reportes;
using Opus.Planet.AdministradorReportes.ReportesSistema;
using Opus.BusinessDomain.Presupuesto.Sobrecostos;
using JalreRex.Windows.ProjectSession;
using Opus.BusinessDomain;


namespace Opus.Planet.AdministradorReportes.Services
{
    /// <summary>
    /// State is per run: the masks and the tag service are filled by
    /// ProcesaReporteConOpcionesPresupuesto, and the report is fixed at construction, so an
    /// instance works on a single report.
    /// </summary>
    public class ServicioReportesSistemaPresupuesto
    {
        /// <summary>
        /// Unit-price columns that get an extra detail row with the amount in words when
        /// PrecioConLetraEnOtroRenglon is set; List.Contains compares names case-sensitively.
        /// </summary>
        List<string> ColumnasPUEnLetra = new List<string>() { "PrecioUnitario", "PrecioUnitarioMonedaNacional", "PrecioUnitarioMonedaExtranjera" };
        /// <summary>
        /// Total columns that can get amount-in-words rows in the detail, group footer and report
        /// footer. ProcesarTotalDePresupuesto indexes columnasTotalesReporte with any name that
        /// passed this list, so both must keep the same three names or that lookup throws
        /// KeyNotFoundException.
        /// </summary>
        List<string> ColumnasTotalEnLetra = new List<string>() { "Total", "TotalMonedaNacional", "TotalMonedaExtranjera" };

        /// <summary>
        /// Maps each detail total column to the report-wide tax amount in the same currency;
        /// ProcesarImpuesto copies the detail cell and rebinds it to the mapped member.
        /// </summary>
        public static Dictionary<string, string> columnasImpuestoReporte = new Dictionary<string, string>
        {
            {"Total", "DatosReportePresupuestoExtras.ImporteImpuesto"},
            {"TotalMonedaNacional", "DatosReportePresupuestoExtras.ImporteImpuestoMN"},
            {"TotalMonedaExtranjera", "DatosReportePresupuestoExtras.ImporteImpuestoME"}
        };

        /// <summary>
        /// Maps each detail total column to the grand total in the same currency; its keys also
        /// decide which columns receive page totals in CreaEtiquetasTotalesPorHoja.
        /// </summary>
        public static Dictionary<string, string> columnasTotalesReporte = new Dictionary<string, string>
        {
            {"Total", "DatosReportePresupuestoExtras.TotalPresupuesto"},
            {"TotalMonedaNacional", "DatosReportePresupuestoExtras.TotalPresupuestoMN"},
            {"TotalMonedaExtranjera", "DatosReportePresupuestoExtras.TotalPresupuestoME"}
        };

        /// <summary>
        /// Maps each detail total column to the materials amount in the same currency, used only by
        /// ProcesarSubtotalDeMateriales.
        /// </summary>
        public static Dictionary<string, string> columnasImporteMaterialesReporte = new Dictionary<string, string>
        {
            {"Total", "DatosReportePresupuestoExtras.ImporteMateriales"},
            {"TotalMonedaNacional", "DatosReportePresupuestoExtras.ImporteMaterialesMn"},
            {"TotalMonedaExtranjera", "DatosReportePresupuestoExtras.ImporteMaterialesMe"}
        };

        ReportePresupuestoSistema reporte;
        OpcionesReporteTipoPresupuestoBase opDialogoPresupuesto;

        ServicioTraduccionVistaAReporte servicioTraduccion;
        /// <summary>
        /// Decimal counts per kind of value; each count is appended to "!n" or "n" to build a
        /// format, e.g. Costos = 2 gives "!n2".
        /// </summary>
        Opus.BusinessDomain.Propuesta.CalculosDecimalesInfo decInfo;
        /// <summary>
        /// Stays null until ProcesaReporteConOpcionesPresupuesto runs; CreaEtiquetasTotalesPorHoja
        /// is public and dereferences it, so calling that method first throws
        /// NullReferenceException.
        /// </summary>
        ServicioManejoDeTags<ReportEcoBase> serviceManejoDeTags = null;

        /// <summary>
        /// Built in ProcesaReporteConOpcionesPresupuesto as "!n" followed by a decimal count.
        /// </summary>
        string maskCostos;
        string maskCantidades;
        string maskCantidadesDesglose;
        string maskPorcentajes;


        /// <summary>
        /// Only stores its arguments; no band or table is touched until
        /// ProcesaReporteConOpcionesPresupuesto is called.
        /// </summary>
        public ServicioReportesSistemaPresupuesto(ReportePresupuestoSistema reporte, OpcionesReporteTipoPresupuestoBase opcionesDeDialogo, ServicioTraduccionVistaAReporte servicioTraduccionVista, Opus.BusinessDomain.Propuesta.CalculosDecimalesInfo decimalesInfo)
        {
            this.reporte = reporte;
            this.opDialogoPresupuesto = opcionesDeDialogo;
            this.servicioTraduccion = servicioTraduccionVista;
            this.decInfo = decimalesInfo;
        }

        public void ProcesaReporteConOpcionesPresupuesto()
        {
            // Bound to this report and to the view presentation of the translation service; every
            // cell created below goes through it.
            serviceManejoDeTags = new ServicioManejoDeTags<ReportEcoBase>(reporte, servicioTraduccion.ViewPresentation);
            int i = 0;


            // For example CantidadesEnPresupuesto = 3 gives maskCantidades "!n3".
            maskCostos = "!n" + decInfo.Costos;
            maskCantidades = "!n" + decInfo.CantidadesEnPresupuesto;
            maskCantidadesDesglose = "!n" + decInfo.CantidadesEnMatrices;
            maskPorcentajes = "!n" + decInfo.Porcentajes;

            Band groupHeaderBand = reporte.Bands[BandKind.GroupHeader];
            Band groupFooterBand = reporte.Bands[BandKind.GroupFooter];
            Band detailBand = reporte.Bands[BandKind.Detail];
            Band bandFooter = reporte.Bands[BandKind.ReportFooter];

            // Each table is moved down 3 and opened with BeginInit; the matching AdjustSize and
            // EndInit calls sit in the finally block, so the tables are closed even when a step
            // throws.
            XRTable tbGroupHeader = serviceManejoDeTags.ObtenerContenedor(groupHeaderBand);
            tbGroupHeader.Location = new Point(tbGroupHeader.Location.X, tbGroupHeader.Location.Y + 3);
            tbGroupHeader.BeginInit();
            // This single row receives one cell per detail control, giving the group header the
            // same column layout as the detail.
            XRTableRow tbRowGroupHeader = new XRTableRow();
            tbGroupHeader.Rows.Add(tbRowGroupHeader);
            tbRowGroupHeader.Name = "tbRow" + groupHeaderBand.Name;

            // The footer row is always created but is attached to the group-footer table only in
            // the foot-of-group layout; in the other layout every branch below skips it, so it
            // stays empty and unattached, and tbGroupFooter stays null.
            XRTableRow tbRowGroupFooter = new XRTableRow(); 
            XRTable tbGroupFooter = null;
            if (opDialogoPresupuesto.PosicionDeTotales == PosicionTotales.AlPieDeAgrupador)
            {
                tbGroupFooter = serviceManejoDeTags.ObtenerContenedor(groupFooterBand);
                tbGroupFooter.Location = new Point(tbGroupFooter.Location.X, tbGroupFooter.Location.Y + 3);
                tbGroupFooter.BeginInit();
                tbGroupFooter.Rows.Add(tbRowGroupFooter);
                tbRowGroupFooter.Name = "tbRow" + groupFooterBand.Name;
            }

            XRTable tbDetail = serviceManejoDeTags.ObtenerContenedor(detailBand);
            tbDetail.Location = new Point(tbDetail.Location.X, tbDetail.Location.Y + 3);
            tbDetail.BeginInit();

            // Rows appended to this table appear in call order, so the sequence of the calls in
            // the try block is the order printed in the report footer.
            XRTable tbReportFooter = serviceManejoDeTags.ObtenerContenedor(bandFooter);
            tbReportFooter.BeginInit();

            try
            {
                #region totales por hoja

                // Page-footer rows come from the first row of the detail table, not from the
                // detail band.
                if (opDialogoPresupuesto.TotalizarPorHoja)
                {
                    CreaEtiquetasTotalesPorHoja();
                }

                #endregion

                #region totales de presupuesto

                // The subtotal row is labelled "SUBTOTAL" or "IMPORTE TOTAL" under the same
                // condition that decides, further down, whether a grand total row follows.
                if (opDialogoPresupuesto.TotalizarReporte)
                {
                    ProcesarSubtotalDePresupuesto(tbReportFooter, maskCostos);
                }

                // Overcost rows and their subtotal row are added only when concept prices are at
                // direct cost.
                if (opDialogoPresupuesto.PrecioDeConceptos == OpcionesReporteTipoPresupuestoBase.PrecioDeConcepto.CostoDirecto)
                {
                    ProcesarSobrecostos(tbReportFooter, maskCostos);
                }

                #region subtoral de materiales

                // The materials subtotal appears only when tax is printed and computed on
                // materials, and always sits just above the tax row.
                if (opDialogoPresupuesto.ImprimirImpuesto && opDialogoPresupuesto.ImpuestoTipo == TipoImpuesto.Materiales)
                {
                    ProcesarSubtotalDeMateriales(tbReportFooter, maskCostos);
                }

                #endregion

                #region impuesto

                if (opDialogoPresupuesto.ImprimirImpuesto)
                {
                    ProcesarImpuesto(tbReportFooter, maskPorcentajes, maskCostos);
                }

                #endregion

                // Added only when a subtotal row was written and something (overcosts or tax) was
                // inserted after it; otherwise the subtotal row already carries the total label.
                if (opDialogoPresupuesto.TotalizarReporte)
                {
                    if (opDialogoPresupuesto.PrecioDeConceptos == OpcionesReporteTipoPresupuestoBase.PrecioDeConcepto.CostoDirecto || opDialogoPresupuesto.ImprimirImpuesto)
                    {
                        // Total del presupuesto
                        ProcesarTotalDePresupuesto(tbReportFooter, maskCostos);
                    }
                }

                #endregion


                // Se ejecuta independientemente de si cumple las condiciones o no
                reporte.ProcesaTagsEspeciales(reporte.Bands[BandKind.Detail], new Action<XRControl, XRBinding>((control, binding) =>
                {
                    // With the first dot as the split, "Concepto.Total" gives "Total", while
                    // "A.B.C" keeps "B.C", unlike the last-dot parsing in the overcost, materials
                    // and tax passes.
                    string fieldName = binding.DataMember;

                    // When the DataMember has no '.', fieldName is the whole member.
                    int pos = binding.DataMember.IndexOf('.');
                    if (pos >= 0)
                    {
                        fieldName = binding.DataMember.Substring(pos + 1);
                    }

                    // Branches are tested in order, so a field in several lists is handled by the
                    // first match. Every branch adds exactly one header cell, and in the
                    // foot-of-group layout exactly one footer cell, per detail control, keeping
                    // group rows aligned with the detail columns. Here the detail binding is
                    // replaced by a new XRBinding with the same property, source, member and
                    // format, and the group cell shows the parent row's participation percentage
                    // in that format.
                    if (fieldName == "PorcentajeParticipacion")
                    {
                        var format = binding.FormatString;
                        var newBinding = new XRBinding(binding.PropertyName, binding.DataSource, binding.DataMember, format);
                        control.DataBindings.Remove(binding);
                        control.DataBindings.Add(newBinding);

                        if (opDialogoPresupuesto.PosicionDeTotales == PosicionTotales.AlPieDeAgrupador)
                        {
                            // In the foot-of-group layout the header cell is blank and the value
                            // moves to the footer.
                            serviceManejoDeTags.CreaTableCellEnRow(control, "", tbRowGroupHeader, control.Name + i + "Group");
                            serviceManejoDeTags.CreaCeldaEnRow(tbRowGroupFooter, control, "", control.Name + i + "Footer", true).DataBindings.Add(
                            new XRBinding("Text", binding.DataSource, "Concepto.RenglonPadre.PorcentajeParticipacion", format));
                        }
                        else
                        {
                            serviceManejoDeTags.CreaCeldaEnRow(tbRowGroupHeader, control, "", control.Name + i + "Group", true).DataBindings.Add(
                            new XRBinding("Text", binding.DataSource, "Concepto.RenglonPadre.PorcentajeParticipacion", format));
                        }
                    }
                    else if (fieldName == "ClaveDeRenglon")
                    {
                        // Key and description always appear in the header through a [Agrupador.X]
                        // text expression; in the foot-of-group layout the footer gets a blank key
                        // cell.
                        serviceManejoDeTags.CreaTableCellEnRow(control, "[Agrupador.ClaveDeRenglon]", tbRowGroupHeader, control.Name + i + "Group");

                        if (opDialogoPresupuesto.PosicionDeTotales == PosicionTotales.AlPieDeAgrupador)
                        {
                            serviceManejoDeTags.CreaTableCellEnRow(control, "", tbRowGroupFooter, control.Name + i + "Footer");
                        }
                    }
                    else if (fieldName == "Descripcion")
                    {
                        serviceManejoDeTags.CreaTableCellEnRow(control, "[Agrupador.Descripcion]", tbRowGroupHeader, control.Name + i + "Group");

                        if (opDialogoPresupuesto.PosicionDeTotales == PosicionTotales.AlPieDeAgrupador)
                        {
                            // The footer description reads "IMPORTE DE" followed by the group's
                            // own description, labelling the totals in that footer row.
                            serviceManejoDeTags.CreaTableCellEnRow(control, "IMPORTE DE [Agrupador.Descripcion]", tbRowGroupFooter, control.Name + i + "Footer");
                        }
                    }
                    else if (ServicioReportesPresupuesto.columnasNoVisibles.Contains(fieldName, StringComparer.OrdinalIgnoreCase))
                    {
                        // Hidden columns only ever receive blank cells, so the group rows keep the
                        // same number of cells as the detail.
                        if (opDialogoPresupuesto.PosicionDeTotales == PosicionTotales.AlPieDeAgrupador)
                        {
                            serviceManejoDeTags.CreaTableCellEnRow(control, "", tbRowGroupHeader, control.Name + i + "Group");
                            serviceManejoDeTags.CreaTableCellEnRow(control, "", tbRowGroupFooter, control.Name + i + "Footer");
                        }
                        else
                        {
                            serviceManejoDeTags.CreaTableCellEnRow(control, "", tbRowGroupHeader, control.Name + i + "Group");
                        }
                    }
                    else if (ServicioReportesPresupuesto.columnasUnitariasTexto.Contains(fieldName, StringComparer.OrdinalIgnoreCase))
                    {
                        // Text unit columns show a group value only when CantidadesEnAgrupadores
                        // is set: the footer layout copies the detail cell rebound to
                        // Concepto.RenglonPadre.<field>, and the header layout uses a
                        // [Agrupador.<field>] text expression.
                        if (opDialogoPresupuesto.PosicionDeTotales == PosicionTotales.AlPieDeAgrupador)
                        {
                            serviceManejoDeTags.CreaTableCellEnRow(control, "", tbRowGroupHeader, control.Name + i + "Group");
                            
                            if (opDialogoPresupuesto.CantidadesEnAgrupadores)
                            {
                                serviceManejoDeTags.CopiaTableCellYCambiaBinding(control, "Concepto.RenglonPadre." + fieldName, tbRowGroupFooter, control.Name + i + "Footer", true);
                            }
                            else
                            {
                                serviceManejoDeTags.CreaTableCellEnRow(control, "", tbRowGroupFooter, control.Name + i + "Footer");
                            }
                        }
                        else
                        {
                            if (opDialogoPresupuesto.CantidadesEnAgrupadores)
                            {
                                serviceManejoDeTags.CreaTableCellEnRow(control, "[Agrupador." + fieldName + "]", tbRowGroupHeader, control.Name + i + "Group");
                            }
                            else
                            {
                                serviceManejoDeTags.CreaTableCellEnRow(control, "", tbRowGroupHeader, control.Name + i + "Group");
                            }
                        }
                    }
                    else if (EsColumnaUnitaria(fieldName))
                    {
                        // Quantity and price columns follow the same rule, but in the header
                        // layout they get a new cell bound to Concepto.RenglonPadre.<field> with
                        // the detail format string instead of an Agrupador expression.
                        if (opDialogoPresupuesto.PosicionDeTotales == PosicionTotales.AlPieDeAgrupador)
                        {
                            serviceManejoDeTags.CreaTableCellEnRow(control, "", tbRowGroupHeader, control.Name + i + "Group");
                            
                            if (opDialogoPresupuesto.CantidadesEnAgrupadores)
                            {
                                serviceManejoDeTags.CopiaTableCellYCambiaBinding(control, "Concepto.RenglonPadre." + fieldName, tbRowGroupFooter, control.Name + i + "Footer", true);
                            }
                            else
                            {
                                serviceManejoDeTags.CreaTableCellEnRow(control, "", tbRowGroupFooter, control.Name + i + "Footer");
                            }
                        }
                        else
                        {
                            if (opDialogoPresupuesto.CantidadesEnAgrupadores)
                            {
                                serviceManejoDeTags.CreaCeldaEnRow(tbRowGroupHeader, control, "", control.Name + i + "Group", true).DataBindings.Add(
                                new XRBinding("Text", binding.DataSource, "Concepto.RenglonPadre." + fieldName, binding.FormatString));
                            }
                            else
                            {
                                serviceManejoDeTags.CreaTableCellEnRow(control, "", tbRowGroupHeader, control.Name + i + "Group");
                            }
                        }
                    }
                    else if (EsColumnaSumario(fieldName))
                    {
                        // Summary columns carry a group value regardless of
                        // CantidadesEnAgrupadores: the parent row's member in the footer layout,
                        // the Agrupador member in the header layout.
                        if (opDialogoPresupuesto.PosicionDeTotales == PosicionTotales.AlPieDeAgrupador)
                        {
                            serviceManejoDeTags.CreaTableCellEnRow(control, "", tbRowGroupHeader, control.Name + i + "Group");
                            serviceManejoDeTags.CopiaTableCellYCambiaBinding(control, "Concepto.RenglonPadre." + fieldName, tbRowGroupFooter, control.Name + i + "Footer", true);
                        }
                        else
                        {
                            serviceManejoDeTags.CopiaTableCellYCambiaBinding(control, "Agrupador." + fieldName, tbRowGroupHeader, control.Name + i + "Group", true);
                        }
                    }
                    else if (fieldName.Contains("ADU_"))
                    {
                        // Any field containing "ADU_" anywhere (case-sensitive) gets a new cell
                        // bound to the parent row's member, without a format string.
                        if (opDialogoPresupuesto.PosicionDeTotales == PosicionTotales.AlPieDeAgrupador)
                        {
                            serviceManejoDeTags.CreaTableCellEnRow(control, "", tbRowGroupHeader, control.Name + i + "Group");

                            serviceManejoDeTags.CreaCeldaEnRow(tbRowGroupFooter, control, "", control.Name + i + "Footer", true).DataBindings.Add(
                            new XRBinding("Text", binding.DataSource, "Concepto.RenglonPadre." + fieldName));
                        }
                        else
                        {
                            serviceManejoDeTags.CreaCeldaEnRow(tbRowGroupHeader, control, "", control.Name + i + "Group", true).DataBindings.Add(
                            new XRBinding("Text", binding.DataSource, "Concepto.RenglonPadre." + fieldName));
                        }
                    }
                    else
                    {
                        // Any other column: the footer layout copies the cell rebound to the
                        // parent row, and the header layout shows [Agrupador.<field>] as text.
                        if (opDialogoPresupuesto.PosicionDeTotales == PosicionTotales.AlPieDeAgrupador)
                        {
                            serviceManejoDeTags.CreaTableCellEnRow(control, "", tbRowGroupHeader, control.Name + i + "Group");
                            
                            serviceManejoDeTags.CopiaTableCellYCambiaBinding(control, "Concepto.RenglonPadre." + fieldName, tbRowGroupFooter, control.Name + i + "Footer", true);
                        }
                        else
                        {
                            serviceManejoDeTags.CreaTableCellEnRow(control, "[Agrupador." + fieldName + "]", tbRowGroupHeader, control.Name + i + "Group");
                        }
                    }


                    // ColumnasPUEnLetra and ColumnasTotalEnLetra share no name, so each detail
                    // column gets at most one words row in the detail table from these two checks.
                    if (opDialogoPresupuesto.PrecioConLetraEnOtroRenglon && ColumnasPUEnLetra.Contains(fieldName))
                    {
                        ProcesaLetra(tbDetail, control.Font, false, false, binding.DataMember, fieldName, false);
                    }

                    if (opDialogoPresupuesto.ImporteConLetra && ColumnasTotalEnLetra.Contains(fieldName))
                    {
                        ProcesaLetra(tbDetail, control.Font, false, false, binding.DataMember, fieldName, false);
                    }

                    // The position check also guarantees tbGroupFooter is not null here, because
                    // it is only fetched in the foot-of-group layout.
                    if (opDialogoPresupuesto.TotalDeCapituloConLetra && ColumnasTotalEnLetra.Contains(fieldName) && opDialogoPresupuesto.PosicionDeTotales == PosicionTotales.AlPieDeAgrupador)
                    {
                        ProcesaLetra(tbGroupFooter, control.Font, false, true, "Concepto.RenglonPadre." + fieldName, fieldName, false);
                    }

                    // i counts visited controls and is appended to generated names, e.g. control
                    // "celdaTotal" at i = 2 yields "celdaTotal2Group" and "celdaTotal2Footer",
                    // keeping names distinct across controls.
                    i++;
                }));
            }
            finally
            {
                tbGroupHeader.AdjustSize();
                tbGroupHeader.EndInit();

                // The footer table was only opened in the foot-of-group layout, so it is only
                // closed then.
                if (tbGroupFooter != null)
                {
                    tbGroupFooter.AdjustSize();
                    tbGroupFooter.EndInit();
                }

                tbReportFooter.AdjustSize();
                tbReportFooter.EndInit();

                tbDetail.AdjustSize();
                tbDetail.EndInit();
            }
        }

        /// <summary>
        /// True when the name is in any of the three quantity or price lists of
        /// ServicioReportesPresupuesto, compared ignoring case.
        /// </summary>
        private bool EsColumnaUnitaria(string fieldName)
        {
            if (ServicioReportesPresupuesto.columnasCantidadesAgrupador.Contains(fieldName, StringComparer.OrdinalIgnoreCase))
            {
                return true;
            }

            if (ServicioReportesPresupuesto.columnasCantidadesUnitariasDesgloseAgrupador.Contains(fieldName, StringComparer.OrdinalIgnoreCase))
            {
                return true;
            }

            if (ServicioReportesPresupuesto.columnasPreciosAgrupador.Contains(fieldName, StringComparer.OrdinalIgnoreCase))
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// Checked after EsColumnaUnitaria in the main pass, so a name present in both kinds of
        /// list is handled as unitary.
        /// </summary>
        private bool EsColumnaSumario(string fieldName)
        {
            if (ServicioReportesPresupuesto.columnasCantidadesSumariosDesgloseAgrupador.Contains(fieldName, StringComparer.OrdinalIgnoreCase))
            {
                return true;
            }

            if (ServicioReportesPresupuesto.columnasTotalesAgrupador.Contains(fieldName, StringComparer.OrdinalIgnoreCase))
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// Appends a new row in the given font to tb and has the tag service fill it with the words
        /// form of the member in valorInicial. The creator is picked from the field name, e.g.
        /// "TotalMonedaNacional" goes to CrearLetraEnRowMn, "TotalMonedaExtranjera" to
        /// CrearLetraEnRowMe and "Total" to CrearLetraEnRow. With ImprimirEtiqueta the column
        /// caption plus ": " is passed as a prefix.
        /// </summary>
        private void ProcesaLetra(XRTable tb, Font font, bool centrar, bool bold, string valorInicial, string fieldName, bool ImprimirEtiqueta)
        {
            XRTableRow tbRowDescripcion = new XRTableRow();
            tbRowDescripcion.Font = font;
            tb.Controls.Add(tbRowDescripcion);

            valorInicial = valorInicial.Replace(fieldName, fieldName);

            string etiqueta = string.Empty;
            if (ImprimirEtiqueta)
            {
                // When no column matches, the caption is empty and the prefix is just ": ".
                etiqueta = ObtenerCaptionColumn(servicioTraduccion.ViewPresentation, fieldName) + ": ";
            }

            XRControl control;
            if (fieldName.Contains("MonedaNacional"))
            {
                control = serviceManejoDeTags.CrearLetraEnRowMn(tbRowDescripcion, centrar, bold, valorInicial, etiqueta);
            }
            else if (fieldName.Contains("MonedaExtranjera")) 
            {
                control = serviceManejoDeTags.CrearLetraEnRowMe(tbRowDescripcion, centrar, bold, valorInicial, etiqueta);
            }
            else
            {
                control = serviceManejoDeTags.CrearLetraEnRow(tbRowDescripcion, centrar, bold, valorInicial, etiqueta);
            }

            // The name joins the table name, the member with dots turned into underscores, and
            // "Letra", e.g. member "DatosReportePresupuestoExtras.Total" in a table named "tb"
            // gives "tbDatosReportePresupuestoExtras_TotalLetra"; a null result leaves nothing to
            // name.
            if (control != null) {
                control.Name = tb.Name + valorInicial.Replace(".", "_") + "Letra";
            }
        }

        /// <summary>
        /// Returns the header caption of the first column whose FieldName matches exactly
        /// (case-sensitive), or an empty string when none does.
        /// </summary>
        private string ObtenerCaptionColumn(ControlPresentation controlPresentation, string fieldName)
        {
            var column = controlPresentation.Columns.FirstOrDefault(c => c.FieldName == fieldName);
            if (column != null)
                return column.HeaderCaption;
            return string.Empty;
        }

        /// <summary>
        /// Adds one subtotal row mirroring the detail columns: a label under Descripcion,
        /// report-wide totals under total columns, and blank cells elsewhere, followed by an empty
        /// row.
        /// </summary>
        private void ProcesarSubtotalDePresupuesto(XRTable tbReportFooter, string maskCostos)
        {
            XRTableRow r = new XRTableRow();
            tbReportFooter.Rows.Add(r);

            reporte.ProcesaTagsEspeciales(reporte.Bands[BandKind.Detail], new Action<XRControl, XRBinding>((control, binding) =>
            {
                // When there is no dot, IndexOf returns -1 and Substring(0) keeps the whole
                // member.
                var pos = binding.DataMember.IndexOf('.');
                string fieldName = binding.DataMember.Substring(pos + 1);

                if (fieldName == "Descripcion")
                {
                    string descripcionSubtotal = null;

                    // Uses the same condition under which ProcesaReporteConOpcionesPresupuesto
                    // later adds a grand total row, so the final total row is always the one
                    // labelled "IMPORTE TOTAL".
                    if (opDialogoPresupuesto.PrecioDeConceptos == OpcionesReporteTipoPresupuestoBase.PrecioDeConcepto.CostoDirecto || opDialogoPresupuesto.ImprimirImpuesto)
                    {
                        descripcionSubtotal = "SUBTOTAL DEL PRESUPUESTO";
                    }
                    else
                    {
                        descripcionSubtotal = "IMPORTE TOTAL DEL PRESUPUESTO";
                    }

                    serviceManejoDeTags.CreaCeldaEnRow(r, control, descripcionSubtotal, null, true);
                }
                else if (ServicioReportesPresupuesto.columnasTotalesAgrupador.Contains(fieldName, StringComparer.OrdinalIgnoreCase))
                {
                    // Total columns are copied and rebound to the report-wide member of the same
                    // name, e.g. "TotalMonedaNacional" becomes
                    // "DatosReportePresupuestoExtras.TotalMonedaNacional".
                    serviceManejoDeTags.CopiaTableCellYCambiaBinding(control, "DatosReportePresupuestoExtras." + fieldName, r, null, true);
                }
                else
                {
                    serviceManejoDeTags.CreaCeldaEnRow(r, control, "");
                }

                // Words rows are added while r is still being filled, so they land right after the
                // subtotal row and before the trailing empty row.
                if (opDialogoPresupuesto.GranTotalConLetra && ColumnasTotalEnLetra.Contains(fieldName))
                {
                    ProcesaLetra(tbReportFooter, control.Font, false, true, "DatosReportePresupuestoExtras." + fieldName, fieldName, false);
                }
            }));

            // A blank row closes the subtotal block, so any later rows start one row below it.
            r = new XRTableRow();
            tbReportFooter.Rows.Add(r);
        }

        #region Sobrecostos

        /// <summary>
        /// Adds one row per printable overcost: its description, plus blank total cells named after
        /// the overcost, turned into a percentage layout. After the loop it adds a subtotal row
        /// bound to SubtotalConSobrecostos in each currency.
        /// </summary>
        private void ProcesarSobrecostos(XRTable tb, string maskCostos)
        {
            // Stays null, and the percentage layout is skipped, when the detail has no Descripcion
            // column.
            XRTableCell descripcionControl = null;
            // Maps each total-cell name created in the current row to its overcost; it is cleared
            // for each overcost. Add throws ArgumentException if the detail has two columns with
            // the same total field.
            Dictionary<string, ISobrecosto> controlesTotal = new Dictionary<string, ISobrecosto>();
            foreach (var s in opDialogoPresupuesto.Sobrecostos)
            {
                if (s.SeImprime)
                {
                    controlesTotal.Clear();
                    XRTableRow r = new XRTableRow();
                    tb.Rows.Add(r);

                    reporte.ProcesaTagsEspeciales(reporte.Bands[BandKind.Detail], new Action<XRControl, XRBinding>((control, binding) =>
                    {
                        // The last dot is used, so "Concepto.RenglonPadre.Total" gives "Total".
                        var pos = binding.DataMember.LastIndexOf('.');
                        string fieldName = binding.DataMember.Substring(pos + 1);
                        if (fieldName == "Descripcion")
                        {
                            // The description cell becomes the pivot that
                            // ProcesarValorDePorcentajesDinamicamente searches for.
                            descripcionControl = serviceManejoDeTags.CreaCeldaEnRow(r, control, s.Descripcion, null, true);
                        }
                        else if (fieldName == "Total")
                        {
                            // Cell names are the overcost name plus "", "Mn" or "Me", e.g. Nombre
                            // "Ind" gives "Ind", "IndMn" and "IndMe"; the percentage layout
                            // recognises total cells by these names.
                            serviceManejoDeTags.CreaCeldaEnRow(r, control, "", s.Nombre, true);
                            controlesTotal.Add(s.Nombre, s);
                        }
                        else if (fieldName == "TotalMonedaNacional")
                        {
                            serviceManejoDeTags.CreaCeldaEnRow(r, control, "", s.Nombre + "Mn", true);
                            controlesTotal.Add(s.Nombre + "Mn", s);
                        }
                        else if (fieldName == "TotalMonedaExtranjera")
                        {
                            serviceManejoDeTags.CreaCeldaEnRow(r, control, "", s.Nombre + "Me", true);
                            controlesTotal.Add(s.Nombre + "Me", s);
                        }
                        else
                        {
                            serviceManejoDeTags.CreaCeldaEnRow(r, control, "");
                        }
                    }));

                    if (descripcionControl != null)
                    {
                        ProcesarValorDePorcentajesDinamicamente(r, descripcionControl, controlesTotal);
                    }
                }
            }

            // The subtotal row is appended once after all overcost rows, even when none is
            // printed.
            XRTableRow row = new XRTableRow();
            tb.Rows.Add(row);

            reporte.ProcesaTagsEspeciales(reporte.Bands[BandKind.Detail], new Action<XRControl, XRBinding>((control, binding) =>
            {
                var pos = binding.DataMember.LastIndexOf('.');
                string fieldName = binding.DataMember.Substring(pos + 1);

                if (fieldName == "Descripcion")
                {
                    serviceManejoDeTags.CreaCeldaEnRow(row, control, "Subtotal", null, true);
                }
                else if (fieldName == "Total")
                {
                    serviceManejoDeTags.CopiaTableCellYCambiaBinding(control, "DatosReportePresupuestoExtras." + "SubtotalConSobrecostos", row, null, true);
                }
                else if (fieldName == "TotalMonedaNacional")
                {
                    serviceManejoDeTags.CopiaTableCellYCambiaBinding(control, "DatosReportePresupuestoExtras." + "SubtotalConSobrecostosMn", row, null, true);
                }
                else if (fieldName == "TotalMonedaExtranjera")
                {
                    serviceManejoDeTags.CopiaTableCellYCambiaBinding(control, "DatosReportePresupuestoExtras." + "SubtotalConSobrecostosMe", row, null, true);
                }
                else
                {
                    serviceManejoDeTags.CreaCeldaEnRow(row, control, "");
                }
            }));
        }

        /// <summary>
        /// Works on a ToList snapshot of the row's cells, because cells are deleted during the
        /// walk. Cells before the pivot are ignored, the cell right after the pivot is kept, and
        /// cells between it and the first recorded total cell are deleted. The kept cell is then
        /// widened to reach that total cell, and the percentage table is placed inside it.
        /// </summary>
        private void ProcesarValorDePorcentajesDinamicamente(XRTableRow r, XRTableCell celdaPivote, Dictionary<string, ISobrecosto> controlesTotal)
        {
            XRTableCell prevCell = null;

            foreach (var cell in r.AllControls<XRTableCell>().ToList())
            {
                if (cell == celdaPivote)
                {
                    prevCell = cell.NextCell;
                }
                else
                {
                    if (prevCell == null)
                        continue;

                    if (cell == prevCell)
                        continue;

                    // With no recorded total cells, every cell after the kept one is deleted and
                    // the kept cell's width is left as it was.
                    if (controlesTotal.Values.Count() > 0)
                    {
                        if (!controlesTotal.Keys.Contains(cell.Name))
                        {
                            r.DeleteCell(cell);
                        }
                        else
                        {
                            // For example, a kept cell at Left 200 and a first total cell at Left
                            // 500 give Width 300; the loop stops there, so cells after the first
                            // total are left in place.
                            prevCell.Width = cell.Left - prevCell.Left;
                            break;
                        }
                    }
                    else
                    {
                        r.DeleteCell(cell);
                    }
                }
            }

            GenerarTablaConPropiedadesConfigurables(prevCell, controlesTotal);

            // Everything inside the kept cell, including the nested tables, takes the font of the
            // description cell.
            foreach (var control in prevCell.AllControls<XRControl>())
            {
                control.Font = celdaPivote.Font;
            }
        }

        /// <summary>
        /// Builds an outer one-cell table that holds an inner table with one cell per recorded
        /// total cell, each showing that overcost's percentage for the cell's currency.
        /// </summary>
        private void GenerarTablaConPropiedadesConfigurables(XRTableCell cellPadre, Dictionary<string, ISobrecosto> controlesTotal)
        {
            XRTable tb = new XRTable();
            tb.BeginInit();

            XRTable tbPorcentajes = new XRTable();
            tbPorcentajes.BeginInit();

            try
            {
                XRTableRow row = new XRTableRow();
                tb.Rows.Add(row);

                CreaCeldaEnRow(row, "", true).Controls.Add(tbPorcentajes);

                XRTableRow rowPorcentajes = new XRTableRow();
                tbPorcentajes.Rows.Add(rowPorcentajes);

                foreach (var controlTotal in controlesTotal)
                {
                    // Payroll overcosts show a blank cell. Otherwise the key suffix picks the
                    // value, e.g. with Porcentajes = 2, key "IndMn" and ValorMn 12.5 the cell
                    // reads "12.50%", formatted under the current culture.
                    if (controlTotal.Value.Tipo == TipoSobrecosto.Nomina)
                    {
                        CreaCeldaEnRow(rowPorcentajes, "", false);
                    }
                    else if (controlTotal.Key == controlTotal.Value.Nombre)
                    {
                        CreaCeldaEnRow(rowPorcentajes, controlTotal.Value.ValorMo.ToString("n" + decInfo.Porcentajes) + "%", false);
                    }
                    else if (controlTotal.Key == controlTotal.Value.Nombre + "Mn")
                    {
                        CreaCeldaEnRow(rowPorcentajes, controlTotal.Value.ValorMn.ToString("n" + decInfo.Porcentajes) + "%", false);
                    }
                    else if (controlTotal.Key == controlTotal.Value.Nombre + "Me")
                    {
                        CreaCeldaEnRow(rowPorcentajes, controlTotal.Value.ValorMe.ToString("n" + decInfo.Porcentajes) + "%", false);
                    }
                }
            }
            catch (Exception)
            {
                throw;
            }
            finally
            {
                // Both tables are sized, the outer one is attached to the parent cell, and both
                // are stretched to its width before the inner table is closed, then the outer.
                tb.AdjustSize();
                cellPadre.Controls.Add(tb);
                tb.Width = cellPadre.Width;

                tbPorcentajes.AdjustSize();
                tbPorcentajes.Width = cellPadre.Width;
                tbPorcentajes.EndInit();

                tb.EndInit();
            }
        }

        #region helpers

        //crea una celda en un row con formato predeterminado de valores
        private XRTableCell CreaCeldaEnRow(XRTableRow row, string etiqueta, bool esValor)
        {
            // Takes a data cell from the translation service; value cells are aligned top-right,
            // label cells keep the default alignment.
            XRTableCell cell = servicioTraduccion.CreaCeldaDeDatos();
            cell.Text = etiqueta;
            row.Controls.Add(cell);
            if (esValor)
            {
                cell.TextAlignment = TextAlignment.TopRight;
            }
            return cell;
        }

        #endregion


        #endregion

        /// <summary>
        /// Adds one row labelled "IMPORTE DE MATERIALES", with each total column copied and rebound
        /// through columnasImporteMaterialesReporte and blank cells elsewhere.
        /// </summary>
        private void ProcesarSubtotalDeMateriales(XRTable tbReportFooter, string maskCostos)
        {
            XRTableRow r = new XRTableRow();
            tbReportFooter.Rows.Add(r);

            reporte.ProcesaTagsEspeciales(reporte.Bands[BandKind.Detail], new Action<XRControl, XRBinding>((control, binding) =>
            {
                var pos = binding.DataMember.LastIndexOf('.');
                string fieldName = binding.DataMember.Substring(pos + 1);
                if (fieldName == "Descripcion")
                {
                    serviceManejoDeTags.CreaCeldaEnRow(r, control, "IMPORTE DE MATERIALES", null, true);
                }
                else if (columnasImporteMaterialesReporte.Keys.Contains(fieldName, StringComparer.OrdinalIgnoreCase))
                {
                    // For example "TotalMonedaNacional" is rebound to
                    // "DatosReportePresupuestoExtras.ImporteMaterialesMn".
                    serviceManejoDeTags.CopiaTableCellYCambiaBinding(control,columnasImporteMaterialesReporte[fieldName],r,null,true);
                }
                else
                {
                    serviceManejoDeTags.CreaCeldaEnRow(r, control, "");
                }
            }));
        }

        #region Impuesto

        /// <summary>
        /// Adds one tax row: a label built from the report's tax name and the configured
        /// percentage, with total columns rebound to the tax amounts.
        /// </summary>
        private void ProcesarImpuesto(XRTable tbReportFooter, string maskPorcentajes, string maskCostos)
        {
            XRTableRow r = new XRTableRow();
            tbReportFooter.Rows.Add(r);

            reporte.ProcesaTagsEspeciales(reporte.Bands[BandKind.Detail], new Action<XRControl, XRBinding>((control, binding) =>
            {
                var pos = binding.DataMember.LastIndexOf('.');
                string fieldName = binding.DataMember.Substring(pos + 1);
                if (fieldName == "Descripcion")
                {
                    // The bracketed member carries the percentage mask, e.g. with Porcentajes = 2
                    // the text holds "[Proyecto.ConfiguracionDeCalculos.PorcentajeImpuesto!n2]"
                    // inside the parentheses, followed by "%".
                    serviceManejoDeTags.CreaCeldaEnRow(r, control, reporte.ImpuestoName + " ([Proyecto.ConfiguracionDeCalculos.PorcentajeImpuesto" + maskPorcentajes + "]%)", null, true);
                }
                else if (columnasImpuestoReporte.Keys.Contains(fieldName, StringComparer.OrdinalIgnoreCase))
                {
                    serviceManejoDeTags.CopiaTableCellYCambiaBinding(control, columnasImpuestoReporte[fieldName], r, null, true);
                }
                else
                {
                    serviceManejoDeTags.CreaCeldaEnRow(r, control, "");
                }
            }));
        }

        #endregion

        /// <summary>
        /// Adds the final "IMPORTE TOTAL DEL PRESUPUESTO" row, with total columns rebound to the
        /// grand totals per currency.
        /// </summary>
        private void ProcesarTotalDePresupuesto(XRTable tbReportFooter, string maskCostos)
        {
            XRTableRow r = new XRTableRow();
            tbReportFooter.Rows.Add(r);

            reporte.ProcesaTagsEspeciales(reporte.Bands[BandKind.Detail], new Action<XRControl, XRBinding>((control, binding) =>
            {
                var pos = binding.DataMember.IndexOf('.');
                string fieldName = binding.DataMember.Substring(pos + 1);

                if (fieldName == "Descripcion")
                {
                    serviceManejoDeTags.CreaCeldaEnRow(r, control, "IMPORTE TOTAL DEL PRESUPUESTO", null, true);
                }
                else if (columnasTotalesReporte.Keys.Contains(fieldName, StringComparer.OrdinalIgnoreCase))
                {
                    serviceManejoDeTags.CopiaTableCellYCambiaBinding(control, columnasTotalesReporte[fieldName], r, null, true);
                }
                else
                {
                    serviceManejoDeTags.CreaCeldaEnRow(r, control, "");
                }

                if (opDialogoPresupuesto.GranTotalConLetra && ColumnasTotalEnLetra.Contains(fieldName))
                {
                    // Any name that passes the ColumnasTotalEnLetra check is also a key of
                    // columnasTotalesReporte, so the indexer finds it; the words row is bound to
                    // the grand total member and placed right after this row.
                    ProcesaLetra(tbReportFooter, control.Font, false, true, columnasTotalesReporte[fieldName], fieldName, false);
                }
            }));

        }


        /// <summary>
        /// Adds two page-footer rows, labelled as the amount on this page and the amount
        /// accumulated up to this page, mirroring the cells of the detail table's first row. It
        /// reads serviceManejoDeTags, so ProcesaReporteConOpcionesPresupuesto must have created it
        /// first.
        /// </summary>
        public void CreaEtiquetasTotalesPorHoja()
        {
            XRTable tbPageFooter = serviceManejoDeTags.servicioTraduccion.GetTableOfPageFooter();
            tbPageFooter.BeginInit();

            try
            {
                XRTableRow tbRowTotal = new XRTableRow();
                tbPageFooter.Controls.Add(tbRowTotal);

                XRTableRow tbRowAcumulado = new XRTableRow();
                tbPageFooter.Controls.Add(tbRowAcumulado);

                var rowTable = servicioTraduccion.GetTableDetail().Rows[0];

                reporte.ProcesaTagsEspeciales(rowTable, new Action<XRControl, XRBinding>((control, binding) =>
                {
                    int pos = binding.DataMember.IndexOf('.');
                    string fieldName = binding.DataMember.Substring(pos + 1);

                    if (fieldName == "Descripcion")
                    {
                        serviceManejoDeTags.CreaCeldaEnRow(tbRowTotal, control, "Importe en esta página", null, true);
                        serviceManejoDeTags.CreaCeldaEnRow(tbRowAcumulado, control, "Importe acumulado hasta esta página", null, true);
                    }
                    else if (columnasTotalesReporte.Keys.Contains(fieldName, StringComparer.OrdinalIgnoreCase))
                    {
                        // Both rows take the detail cell and its original binding; only the last
                        // argument, "SUMA" or "ASUMA", differs between the per-page row and the
                        // accumulated row.
                        serviceManejoDeTags.CreaTotalEnRow(tbRowTotal, control, binding, string.Empty, "SUMA");
                        serviceManejoDeTags.CreaTotalEnRow(tbRowAcumulado, control, binding, string.Empty, "ASUMA");
                    }
                    else
                    {
                        serviceManejoDeTags.CreaCeldaEnRow(tbRowTotal, control, "");
                        serviceManejoDeTags.CreaCeldaEnRow(tbRowAcumulado, control, "");
                    }
                }));
            }
            finally
            {
                // Sized and closed in finally, so the page-footer table leaves init mode even if
                // building a cell throws.
                tbPageFooter.AdjustSize();
                tbPageFooter.EndInit();

            }
        }
    }
}
