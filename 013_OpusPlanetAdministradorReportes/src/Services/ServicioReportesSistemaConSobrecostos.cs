/*
 * Builds the Sobrecosto row of a DevExpress report by copying the layout of an origin band into a
 * new row of the table in a destination band. ProcesarSobreCostos walks the bound controls of the
 * origin band and creates one cell for each. Cells for the description or one of the three total
 * fields get the s_ prefix and a Sobrecosto expression. The description cell is then widened over
 * the cells that stand before the first total. ObtenerTablaConPropiedadesConfigurables nests a
 * table inside the description cell, with columns chosen by the options and cells made by
 * CreaCeldaEnRow. The total cells, keyed by name, are returned.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Runtime.ConstrainedExecution;

using DevExpress.XtraReports.UI;
using DevExpress.XtraPrinting;

using Jalrerex.Commons.Services.VisualReporting;

using JalreRex.Commons.Services.Reporting.Custom;

using Opus.BusinessDomain.Propuesta;
using Opus.Commons;
using Opus.Planet.AdministradorReportes;
using Opus.Planet.AdministradorReportes.Opciones;
namespace Opus.Planet.AdministradorReportes.Services
{
    /// <summary>
    /// TObject only constrains the report passed to the constructor; the instance is stored and
    /// used as ReportEcoBase.
    /// </summary>
    public class ServicioReportesSistemaConSobrecostos<TObject> where TObject: ReportEcoBase
    {
        private ReportEcoBase reporte = null;
        /// <summary>
        /// Band whose bound controls define the cells to copy.
        /// </summary>
        private DevExpress.XtraReports.UI.Band bandOrigen;
        /// <summary>
        /// Band whose container table receives the new row.
        /// </summary>
        private DevExpress.XtraReports.UI.Band bandDestino;
        
        private ServicioManejoDeTags<ReportEcoBase> serviceManejoDeTags = null;

        /// <summary>
        /// Decimal settings; only Porcentajes is read, to format the percentage fields.
        /// </summary>
        CalculosDecimalesInfo decInfo;

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public ServicioReportesSistemaConSobrecostos(TObject reporteBase, Band bandaOrigen, Band bandaDestino, CalculosDecimalesInfo decimales)
        {
            reporte = reporteBase;
            bandOrigen = bandaOrigen;
            bandDestino = bandaDestino;

            serviceManejoDeTags = new ServicioManejoDeTags<ReportEcoBase>(reporte);

            this.decInfo = decimales;
        }

        /// <summary>
        /// Casts the report's translation service to the concrete type that CreaCeldaEnRow needs to
        /// create data cells.
        /// </summary>
        private ServicioTraduccionVistaAReporte ServicioTraduccion
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
            get { return (ServicioTraduccionVistaAReporte)reporte.ServicioTraduccionBaseAReporte; }
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public Dictionary<string, XRControl> ProcesarSobreCostos(OpcionesReporteTipoFicha opciones, string fieldNameDescripcion, string fieldNameTotal, string fieldNameTotalMN, string fieldNameTotalME)
        {
            // ObtenerContenedor supplies the destination table. BeginInit here is matched by
            // EndInit in the finally block, so initialization ends even when a step throws.
            XRTable tableDestino = serviceManejoDeTags.ObtenerContenedor(bandDestino);
            tableDestino.BeginInit();

            XRTableRow tbRow = new XRTableRow();
            tableDestino.Rows.Add(tbRow);
            tbRow.Name = "tbRow" + bandDestino.Name;

            XRTableCell descripcion = null;
            // Copied cells get this prefix so they can be found by name later; for example, a
            // total field named Total becomes the cell s_Total.
            string prefijo = "s_";

            try
            {
                reporte.ProcesaTagsEspeciales(bandOrigen, delegate(XRControl control, XRBinding binding)
                {
                    // Only the text after the last dot of the data member is compared, so
                    // Partida.TotalMN yields TotalMN. A member without a dot gives -1 and keeps
                    // the whole string.
                    int dot = binding.DataMember.LastIndexOf('.');
                    string name = binding.DataMember.Substring(dot + 1);
                    if (name == fieldNameDescripcion)
                    {
                        descripcion = serviceManejoDeTags.CreaTableCellEnRow(control, "[Sobrecosto.Descripcion]", tbRow, prefijo + fieldNameDescripcion, false, true);
                    }
                    else if (name == fieldNameTotal)
                    {
                        serviceManejoDeTags.CreaTableCellEnRow(control, "Sobrecosto.ResultadoMo", tbRow, prefijo + fieldNameTotal, false, true, binding);
                    }
                    else if (name == fieldNameTotalMN)
                    {
                        serviceManejoDeTags.CreaTableCellEnRow(control, "Sobrecosto.ResultadoMn", tbRow, prefijo + fieldNameTotalMN, false, true, binding);
                    }
                    else if (name == fieldNameTotalME)
                    {
                        serviceManejoDeTags.CreaTableCellEnRow(control, "Sobrecosto.ResultadoMe", tbRow, prefijo + fieldNameTotalME, false, true, binding);
                    }
                    else
                    {
                        // Controls bound to any other field still get a cell, with empty text and
                        // no name.
                        serviceManejoDeTags.CreaTableCellEnRow(control, "", tbRow, null);
                    }
                }
                );

                // Only cells of the new row whose names match are returned; a total field absent
                // from the origin band is simply missing from the dictionary.
                Dictionary<string, XRControl> totalCells = ObtenerControlPorNombre(tbRow, new List<string>()
                {
                    prefijo + fieldNameTotal,
                    prefijo + fieldNameTotalMN,
                    prefijo + fieldNameTotalME
                });

                // If no control matched the description field, a fallback is chosen. With totals
                // present, it is the first cell in the destination table that is not a total
                // (ContainsValue compares references). With no totals, it is the first cell.
                if (descripcion == null)
                {
                    if (totalCells.Values.Count > 0)
                    {
                        foreach (var cell in tableDestino.AllControls<XRTableCell>())
                        {
                            if (!totalCells.ContainsValue(cell))
                            {
                                cell.Name = prefijo + fieldNameDescripcion;
                                descripcion = cell;
                                break;
                            }
                        }
                    }
                    else
                    {
                        var cell = tableDestino.AllControls<XRTableCell>().FirstOrDefault();
                        cell.Name = prefijo + fieldNameDescripcion;
                        descripcion = cell;
                    }
                }

                bool isFollowing = false;
                // The cells are copied to a list first because cells are deleted while walking
                // them. After the description, cells are deleted up to the first total cell, and
                // the description is widened to reach it. For example, Left 40 and a total at Left
                // 310 give Width 270. Without totals, every cell after the description is deleted.
                foreach (XRTableCell cell in tableDestino.AllControls<XRTableCell>().ToList())
                {
                    // The description is recognized by name, so a fallback cell counts only after
                    // it has been renamed above.
                    if (cell.Name == descripcion.Name)
                    {
                        isFollowing = true;
                        continue;
                    }

                    if (isFollowing)
                    {
                        if (totalCells.Values.Count > 0)
                        {
                            if (!totalCells.Keys.Contains(cell.Name))
                            {
                                tbRow.DeleteCell(cell);
                            }
                            else
                            {
                                descripcion.Width = cell.Left - descripcion.Left;
                                break;
                            }
                        }
                        else
                        {
                            tbRow.DeleteCell(cell);
                        }
                    }
                }


                // The nested table of optional columns is placed inside the description cell and
                // sized to its width.
                this.ObtenerTablaConPropiedadesConfigurables(descripcion, opciones, totalCells);
                // Every nested control takes the description cell's font, so the added columns
                // print in the same style.
                foreach (var control in descripcion.AllControls<XRControl>())
                {
                    control.Font = descripcion.Font;
                }

                return totalCells;
            }
            catch (Exception)
            {
                throw;
            }
            finally
            {
                // Runs on success and on failure, resizing the table to the cells left after
                // deletions.
                tableDestino.AdjustSize();
                tableDestino.EndInit();
            }
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private XRTable ObtenerTablaConPropiedadesConfigurables(XRTableCell cellPadre, OpcionesReporteTipoFicha opciones, Dictionary<string, XRControl> controlesTotal)
        {
            // Three tables are built: the outer row of optional columns, one placed inside the
            // percentage cell, and one inside the evaluated-formula cell. Each is begun here and
            // ended in finally.
            XRTable table = new XRTable();
            table.BeginInit();

            XRTable tableTotal = new XRTable();
            tableTotal.BeginInit();

            XRTable tableExpresionEvaluada = new XRTable();
            tableExpresionEvaluada.BeginInit();

            XRTableCell cellPorcentaje = null;
            XRTableCell cellResultado = null;

            try
            {
                XRTableRow trow = new XRTableRow();
                table.Rows.Add(trow);

                // Columns come in a fixed order (name, description, formula, percentage, evaluated
                // formula), each only when its option is set; with no option set the row stays
                // empty.
                if (opciones.MostrarNombreSobrecostos)
                    CreaCeldaEnRow(trow, "[Sobrecosto.Nombre]", esValor: false);

                if (opciones.MostrarDescripcionSobrecostos)
                    CreaCeldaEnRow(trow, "[Sobrecosto.Descripcion]", esValor: false);

                if (opciones.MostrarFormulaSobrecostos)
                    CreaCeldaEnRow(trow, "[Sobrecosto.Expresion]", esValor: false);

                if (opciones.MostrarPorcentajesSobrecostos)
                {
                    // Display format suffix taken from the configured decimals; for example,
                    // Porcentajes 2 gives [calculatedFieldPorcentajeMN!n2].
                    var cuantosDecimales = "!n" + this.decInfo.Porcentajes;

                    cellPorcentaje = CreaCeldaEnRow(trow, "", esValor: true);
                    cellPorcentaje.Controls.Add(tableTotal);

                    XRTableRow trowPorcentaje = new XRTableRow();
                    tableTotal.Rows.Add(trowPorcentaje);

                    // One percentage cell per total, side by side in one row. The currency comes
                    // from the lower-cased key, checking mn before me, so s_TotalMN maps to the MN
                    // field. With no totals, a single MN percentage is shown.
                    if (controlesTotal.Any())
                    {
                        foreach (var control in controlesTotal)
                        {
                            if (control.Key.ToLower().Contains("mn") || control.Key.ToLower().Contains("totalmonedanacional"))
                                CreaCeldaEnRow(trowPorcentaje, "[calculatedFieldPorcentajeMN" + cuantosDecimales + "]", esValor: false);
                            else if (control.Key.ToLower().Contains("me") || control.Key.ToLower().Contains("totalmonedaextranjera"))
                                CreaCeldaEnRow(trowPorcentaje, "[calculatedFieldPorcentajeME" + cuantosDecimales + "]", esValor: false);
                            else
                                CreaCeldaEnRow(trowPorcentaje, "[calculatedFieldPorcentaje" + cuantosDecimales + "]", esValor: false);
                        }
                    }
                    else
                    {
                        CreaCeldaEnRow(trowPorcentaje, "[calculatedFieldPorcentajeMN" + cuantosDecimales + "]", esValor: false);
                    }
                }

                if (opciones.MostrarEvaluacionFormulaSobrecostos)
                {
                    cellResultado = CreaCeldaEnRow(trow, "", esValor: true);
                    cellResultado.Controls.Add(tableExpresionEvaluada);

                    // Each evaluated expression gets its own row, so they stack vertically instead
                    // of sitting side by side like the percentages. The key test is the same as in
                    // the percentage branch.
                    if (controlesTotal.Any())
                    {
                        foreach (var control in controlesTotal)
                        {
                            XRTableRow tbRow = new XRTableRow();
                            tableExpresionEvaluada.Rows.Add(tbRow);

                            if (control.Key.ToLower().Contains("mn") || control.Key.ToLower().Contains("totalmonedanacional"))
                                CreaCeldaEnRow(tbRow, "[Sobrecosto.ExpresionEvaluadaMn]", esValor: false);
                            else if (control.Key.ToLower().Contains("me") || control.Key.ToLower().Contains("totalmonedaextranjera"))
                                CreaCeldaEnRow(tbRow, "[Sobrecosto.ExpresionEvaluadaMe]", esValor: false);
                            else
                                CreaCeldaEnRow(tbRow, "[Sobrecosto.ExpresionEvaluadaMo]", esValor: false);
                        }
                    }
                    else
                    {
                        // With no totals, a single MN expression row is added, matching the
                        // percentage fallback.
                        XRTableRow tbRow = new XRTableRow();
                        tableExpresionEvaluada.Rows.Add(tbRow);
                        CreaCeldaEnRow(tbRow, "[Sobrecosto.ExpresionEvaluadaMn]", esValor: false);
                    }
                }
                return table;
            }
            catch (Exception)
            {
                throw;
            }
            finally
            {
                // Attachment and widths are set here, after the cells exist. The outer table fills
                // the parent cell, and each nested table fills its host cell only if that cell was
                // created.
                table.AdjustSize();
                cellPadre.Controls.Add(table);
                table.Width = cellPadre.Width;
                table.EndInit();

                tableTotal.AdjustSize();
                if (cellPorcentaje != null)
                    tableTotal.Width = cellPorcentaje.Width;
                tableTotal.EndInit();

                tableExpresionEvaluada.AdjustSize();
                if (cellResultado != null)
                    tableExpresionEvaluada.Width = cellResultado.Width;
                tableExpresionEvaluada.EndInit();
            }
        }

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private XRTableCell CreaCeldaEnRow(XRTableRow row, string etiqueta, bool esValor)
        {
            // Cells come from the translation service, so they share its data-cell setup. Cells
            // marked as values are aligned top right; labels keep the service's alignment.
            XRTableCell cell = this.ServicioTraduccion.CreaCeldaDeDatos();
            cell.Text = etiqueta;
            row.Controls.Add(cell);

            if (esValor)
                cell.TextAlignment = TextAlignment.TopRight;

            return cell;
        }

        /// <summary>
        /// Hace una consulta a las celdas de una fila de una tabla en especifico en busca de una o más celdas
        /// que concuerden con los nombres que se reciben 
        /// </summary>
        /// <param name="row"> Fila con la que se va a trabajar </param>
        /// <param name="dataNames">Nombres de las celdas a buscar</param>
        /// <returns>
        /// Regresa un diccionario con los controles encontrados, indexados por su nombre.
        /// </returns>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public Dictionary<string, XRControl> ObtenerControlPorNombre(XRTableRow row, List<string> dataNames)
        {
            Dictionary<string, XRControl> controles = new Dictionary<string, XRControl>();

            // Only the given row is searched, not the whole table, so matching cells in other rows
            // are ignored.
            foreach (XRTableCell celda in row.Cells)
            {
                if (dataNames.Contains(celda.Name))
                {
                    // Dictionary.Add throws if two cells in the row share a requested name.
                    controles.Add(celda.Name, celda);
                }
            }
            return controles;
        }
    }


}
