using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Text.RegularExpressions;
using DevExpress.XtraPrinting;
using DevExpress.XtraReports.UI;
using JalreRex.Commons.Services.Reporting.Custom;
using JalreRex.Presentation;
using Opus.BusinessDomain.Recursos;

namespace Jalrerex.Commons.Services.VisualReporting
{
    /// <summary>
    /// Puts the view a report was asked from into the report: what the view shows (its columns and formats) and the
    /// cells the report services add in the style of the report's detail.
    /// </summary>
    public class ServicioTraduccionVistaAReporte : ServicioTraduccionBaseAReporte
    {
        public ServicioTraduccionVistaAReporte(ReportEcoBase reporte, ControlPresentation vista) : base(reporte)
        {
            ViewPresentation = vista;
        }

        /// <summary>The view (null when the report was not asked from one).</summary>
        public ControlPresentation ViewPresentation { get; }

        /// <summary>A new cell in the style of the detail's cells.</summary>
        public XRTableCell CreaCeldaDeDatos()
        {
            var modelo = GetTableDetail().AllControls<XRTableCell>().FirstOrDefault();
            var celda = new XRTableCell { WidthF = 100, HeightF = modelo?.HeightF ?? 20 };
            if (modelo != null)
            {
                celda.Font = modelo.Font;
                celda.ForeColor = modelo.ForeColor;
            }
            return celda;
        }

        /// <summary>The table of the report's detail.</summary>
        public XRTable GetTableDetail()
        {
            return Tabla(Reporte.Bands[BandKind.Detail]);
        }

        /// <summary>The table of the page footer (made when there is none).</summary>
        public XRTable GetTableOfPageFooter()
        {
            return Tabla(Reporte.Bands[BandKind.PageFooter]);
        }

        internal XRTable Tabla(Band banda)
        {
            var tabla = banda.Controls.OfType<XRTable>().FirstOrDefault();
            if (tabla == null)
            {
                var detalle = Reporte.Bands[BandKind.Detail]?.Controls.OfType<XRTable>().FirstOrDefault();
                tabla = new XRTable
                {
                    Name = "tb" + banda.Name,
                    LeftF = detalle?.LeftF ?? 0,
                    WidthF = detalle?.WidthF ?? Reporte.PageWidthF - Reporte.Margins.Left - Reporte.Margins.Right,
                    HeightF = 0
                };
                banda.Controls.Add(tabla);
            }
            return tabla;
        }
    }

    /// <summary>
    /// Builds the cells of a report from the cells of its layout (templates): copies of a template with another text
    /// or binding, totals per page, amounts in words, and the formats of the rows of a view.
    /// A text written "[Member]" (or "before [Member!n2] after") shows the member's value, in the format after "!".
    /// </summary>
    public class ServicioManejoDeTags<T> where T : ReportEcoBase
    {
        private readonly T reporte;
        public ServicioTraduccionVistaAReporte servicioTraduccion;

        public ServicioManejoDeTags(T reporte) : this(reporte, null)
        {
        }

        public ServicioManejoDeTags(T reporte, ControlPresentation vista)
        {
            this.reporte = reporte;
            servicioTraduccion = reporte.ServicioTraduccionBaseAReporte as ServicioTraduccionVistaAReporte
                ?? new ServicioTraduccionVistaAReporte(reporte, vista);
        }

        /// <summary>The table of the band (made when there is none).</summary>
        public XRTable ObtenerContenedor(Band banda)
        {
            return servicioTraduccion.Tabla(banda);
        }

        public XRTableCell CreaTableCellEnRow(XRControl plantilla, string texto, XRTableRow row, string nombre)
        {
            return CreaTableCellEnRow(plantilla, texto, row, nombre, false, false, null);
        }

        public XRTableCell CreaTableCellEnRow(XRControl plantilla, string texto, XRTableRow row, string nombre, bool negrita, bool conBordes)
        {
            return CreaTableCellEnRow(plantilla, texto, row, nombre, negrita, conBordes, null);
        }

        /// <summary>
        /// A cell like the template (its width, font, alignment and, with <paramref name="conBordes"/>, its borders)
        /// added to the row; with a binding, the text is the member bound in the binding's format.
        /// </summary>
        public XRTableCell CreaTableCellEnRow(XRControl plantilla, string texto, XRTableRow row, string nombre, bool negrita, bool conBordes, XRBinding binding)
        {
            var celda = Copia(plantilla, nombre, negrita);
            if (!conBordes)
                celda.Borders = BorderSide.None;
            if (binding != null)
                celda.DataBindings.Add(new XRBinding("Text", binding.DataSource, texto, binding.FormatString));
            else
                AsignaTexto(celda, texto);
            row.Cells.Add(celda);
            return celda;
        }

        public XRTableCell CreaCeldaEnRow(XRTableRow row, XRControl plantilla, string texto)
        {
            return CreaCeldaEnRow(row, plantilla, texto, null, false);
        }

        /// <summary>A cell like the template with the text, added to the row; bold with <paramref name="negrita"/>.</summary>
        public XRTableCell CreaCeldaEnRow(XRTableRow row, XRControl plantilla, string texto, string nombre, bool negrita)
        {
            var celda = Copia(plantilla, nombre, negrita);
            AsignaTexto(celda, texto);
            row.Cells.Add(celda);
            return celda;
        }

        /// <summary>A cell like the template bound to another member, in the template binding's format.</summary>
        public XRTableCell CopiaTableCellYCambiaBinding(XRControl plantilla, string member, XRTableRow row, string nombre, bool negrita)
        {
            var celda = Copia(plantilla, nombre, negrita);
            var binding = plantilla.DataBindings["Text"];
            celda.DataBindings.Add(new XRBinding("Text", binding?.DataSource, member, binding?.FormatString ?? string.Empty));
            row.Cells.Add(celda);
            return celda;
        }

        /// <summary>
        /// A total of the binding's member: the sum of the page ("SUMA") or the running sum up to the page ("ASUMA").
        /// </summary>
        public XRTableCell CreaTotalEnRow(XRTableRow row, XRControl plantilla, XRBinding binding, string nombre, string funcion)
        {
            var celda = Copia(plantilla, string.IsNullOrEmpty(nombre) ? null : nombre, true);
            celda.DataBindings.Add(new XRBinding("Text", binding.DataSource, binding.DataMember, binding.FormatString));
            celda.Summary = new XRSummary(SummaryRunning.Page, funcion == "ASUMA" ? SummaryFunc.RunningSum : SummaryFunc.Sum, binding.FormatString);
            row.Cells.Add(celda);
            return celda;
        }

        /// <summary>A cell across the row with the member's amount in words in the currency of the work.</summary>
        public XRControl CrearLetraEnRow(XRTableRow row, bool centrar, bool negrita, string member, string etiqueta)
        {
            return CreaLetra(row, centrar, negrita, member, etiqueta, LetraMonObraFunction.Evaluar);
        }

        /// <summary>A cell across the row with the member's amount in words in the national currency.</summary>
        public XRControl CrearLetraEnRowMn(XRTableRow row, bool centrar, bool negrita, string member, string etiqueta)
        {
            return CreaLetra(row, centrar, negrita, member, etiqueta, LetraMonNacFunction.Evaluar);
        }

        /// <summary>A cell across the row with the member's amount in words in the foreign currency.</summary>
        public XRControl CrearLetraEnRowMe(XRTableRow row, bool centrar, bool negrita, string member, string etiqueta)
        {
            return CreaLetra(row, centrar, negrita, member, etiqueta, LetraMonExtFunction.Evaluar);
        }

        private XRControl CreaLetra(XRTableRow row, bool centrar, bool negrita, string member, string etiqueta, Func<decimal, string> enLetra)
        {
            var celda = new XRTableCell
            {
                WidthF = row.Table?.WidthF ?? 650,
                HeightF = row.HeightF > 0 ? row.HeightF : 20,
                TextAlignment = centrar ? TextAlignment.TopCenter : TextAlignment.TopLeft
            };
            if (row.Font != null)
                celda.Font = new Font(row.Font, negrita ? FontStyle.Bold : FontStyle.Regular);
            celda.DataBindings.Add(new XRBinding("Text", null, member));
            celda.EvaluateBinding += (s, e) => e.Value = e.Value == null ? null : etiqueta + enLetra(Convert.ToDecimal(e.Value));
            row.Cells.Add(celda);
            return celda;
        }

        /// <summary>Gives the band's controls (those the filter lets through) the row format: its font and, with colour, its colours.</summary>
        public void ProcesarFormatoRow(Band banda, RowPresentation formato, bool conColor, Func<XRControl, bool> filtro = null)
        {
            ProcesarFormatoRowInControl(banda, formato, conColor, filtro);
        }

        public void ProcesarFormatoRowInControl(XRControl control, RowPresentation formato, bool conColor, Func<XRControl, bool> filtro = null)
        {
            foreach (var c in new[] { control }.Concat(control.AllControls<XRControl>()).Where(c => c is XRLabel))
            {
                if (filtro != null && !filtro(c))
                    continue;
                if (formato.Font != null)
                    c.Font = formato.Font;
                if (conColor)
                {
                    c.ForeColor = formato.ForeColor;
                    c.BackColor = formato.BackColor;
                }
            }
        }

        /// <summary>Writes the band's texts in bold.</summary>
        public void ProcesaBoldRow(Band banda)
        {
            foreach (var c in banda.AllControls<XRLabel>())
                c.Font = new Font(c.Font, c.Font.Style | FontStyle.Bold);
        }

        /// <summary>Prints the whole report in black on white.</summary>
        public void AplicarMonocromatico()
        {
            foreach (var c in reporte.AllControls<XRControl>())
            {
                c.ForeColor = Color.Black;
                c.BackColor = Color.Empty;
                c.BorderColor = Color.Black;
            }
        }

        /// <summary>
        /// Takes out of the table named <paramref name="tabla"/> the cells of the columns given (by the cell's name or
        /// the field it is bound to); their width goes to the cell beside them.
        /// </summary>
        public void QuitarColumnasDeTabla(string tabla, List<string> columnas)
        {
            var xrTabla = reporte.AllControls<XRTable>().FirstOrDefault(t => t.Name == tabla);
            if (xrTabla == null)
                return;
            foreach (var row in xrTabla.Rows)
                foreach (var celda in row.Cells.Where(c => columnas.Contains(c.Name) || columnas.Contains(Campo(c))).ToList())
                    row.DeleteCell(celda);
        }

        /// <summary>
        /// Shows the figures of the report's tables with the project's decimals: percentages with its percentage
        /// decimals, quantities with its matrix quantity decimals, amounts with its cost decimals.
        /// </summary>
        public void FormatoAjusteTablas(RecalculoInfo recalculoInfo)
        {
            var decimales = recalculoInfo.DecimalesInfo;
            foreach (var celda in reporte.AllControls<XRLabel>())
            {
                var binding = celda.DataBindings["Text"];
                if (binding == null || !Regex.IsMatch(binding.FormatString ?? string.Empty, @"\{0:[nN]\d*\}"))
                    continue;
                string campo = Campo(celda);
                int cuantos = campo.Contains("Porcentaje") ? decimales.Porcentajes
                    : campo.Contains("Cantidad") || campo.Contains("Consumo") || campo.Contains("Horas") ? decimales.CantidadesEnMatrices
                    : decimales.Costos;
                binding.FormatString = Regex.Replace(binding.FormatString, @"\{0:[nN]\d*\}", "{0:n" + cuantos + "}");
            }
        }

        private static string Campo(XRControl control)
        {
            var member = control.DataBindings["Text"]?.DataMember ?? string.Empty;
            return member.Substring(member.LastIndexOf('.') + 1);
        }

        private static XRTableCell Copia(XRControl plantilla, string nombre, bool negrita)
        {
            return new XRTableCell
            {
                Name = nombre ?? string.Empty,
                WidthF = plantilla.WidthF,
                HeightF = plantilla.HeightF,
                TextAlignment = plantilla.TextAlignment,
                Borders = plantilla.Borders,
                BorderColor = plantilla.BorderColor,
                ForeColor = plantilla.ForeColor,
                Font = negrita ? new Font(plantilla.Font, plantilla.Font.Style | FontStyle.Bold) : plantilla.Font
            };
        }

        /// <summary>A text "[Member]" or "before [Member!format] after" becomes a binding of the member in that format.</summary>
        private static void AsignaTexto(XRControl celda, string texto)
        {
            var campo = texto == null ? Match.Empty : Regex.Match(texto, @"\[([^\]!]+)(?:!([^\]]+))?\]");
            if (!campo.Success)
            {
                celda.Text = texto ?? string.Empty;
                return;
            }
            string antes = texto.Substring(0, campo.Index).Replace("{", "{{").Replace("}", "}}");
            string despues = texto.Substring(campo.Index + campo.Length).Replace("{", "{{").Replace("}", "}}");
            string formato = campo.Groups[2].Success ? ":" + campo.Groups[2].Value.TrimStart('!') : string.Empty;
            string formatString = antes.Length == 0 && despues.Length == 0 && formato.Length == 0 ? string.Empty : antes + "{0" + formato + "}" + despues;
            celda.DataBindings.Add(new XRBinding("Text", null, campo.Groups[1].Value, formatString));
        }
    }
}
