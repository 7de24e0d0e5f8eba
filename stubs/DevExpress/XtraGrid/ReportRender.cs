// Stands in for DevExpress (the XtraReports document builder): prints a report's bands over the rows of its
// DataSource/DataMember into a printing system — the report header once, the page header at the top of each page,
// group headers and footers where the group fields change, the detail band per row — with each control's bound
// text, summaries (with their SummaryReset/RowChanged/GetResult events), calculated fields and BeforePrint handlers.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using DevExpress.XtraPrinting;

namespace DevExpress.XtraReports.UI
{
    internal sealed class ReportRender
    {
        const float Unit = 0.96f;      // hundredths of an inch to document pixels
        readonly XtraReport report;
        readonly List<Brick> bricks = new List<Brick>();
        readonly Dictionary<XRLabel, List<object>> summaryValues = new Dictionary<XRLabel, List<object>>();
        object root;
        float y;
        float pageHeight, headed = -1;
        Band pageHeader;

        public ReportRender(XtraReport report) { this.report = report; }

        public void Render(PrintingSystem ps)
        {
            ps.ClearContent();
            var doc = ps.Document;
            doc.Landscape = report.Landscape;
            doc.Margins = report.Margins;
            doc.Name = report.DisplayName;
            pageHeight = doc.BodyHeight;
            var rows = Rows();
            var bands = report.Bands.OfType<Band>().ToList();
            var headers = bands.OfType<GroupHeaderBand>().OrderBy(b => b.Level).ToList();
            var footers = bands.OfType<GroupFooterBand>().ToList();
            var detail = bands.OfType<DetailBand>().FirstOrDefault();
            rows = Sort(rows, headers, detail);
            if (!report.RaiseBeforePrint()) { doc.Bricks.AddRange(bricks); return; }
            foreach (var l in AllLabels()) { summaryValues[l] = new List<object>(); l.RaiseSummaryReset(); }

            Print(bands.OfType<TopMarginBand>().FirstOrDefault(), null);
            Print(bands.OfType<ReportHeaderBand>().FirstOrDefault(), rows.FirstOrDefault());
            Print(pageHeader = bands.OfType<PageHeaderBand>().FirstOrDefault(), null);
            if (rows.Count > 0 || report.ReportPrintOptions.PrintOnEmptyDataSource)
            {
                object[] prevKeys = null;
                var entries = new Dictionary<Band, int>();
                for (int i = 0; i < rows.Count; i++)
                {
                    var row = rows[i];
                    var keys = headers.Select(h => GroupKey(h, row)).ToArray();
                    int changed = prevKeys == null ? 0 : -1;
                    for (int k = 0; prevKeys != null && k < headers.Count; k++) if (!Equals(keys[k], prevKeys[k])) { changed = k; break; }
                    if (prevKeys != null && changed >= 0) CloseGroups(headers, footers, changed, rows[i - 1], entries);
                    if (prevKeys == null || changed >= 0)
                        for (int k = Math.Max(0, changed); k < headers.Count; k++) { ResetGroupSummaries(headers[k], footers); PrintCounted(headers[k], row, entries); }
                    prevKeys = keys;
                    report.CurrentRow = row;
                    report.CurrentRowIndex = i;
                    foreach (var l in summaryValues.Keys.ToList()) { summaryValues[l].Add(BoundValue(l, row)); l.RaiseSummaryRowChanged(); }
                    PrintCounted(detail, row, entries);
                }
                if (rows.Count > 0) CloseGroups(headers, footers, 0, rows[rows.Count - 1], entries);
            }
            Print(bands.OfType<ReportFooterBand>().FirstOrDefault(), rows.LastOrDefault());
            Print(bands.OfType<PageFooterBand>().FirstOrDefault(), rows.LastOrDefault());
            Print(bands.OfType<BottomMarginBand>().FirstOrDefault(), null);
            report.CurrentRow = null;
            report.CurrentRowIndex = -1;
            doc.Bricks.AddRange(bricks);
        }

        IEnumerable<XRLabel> AllLabels() => report.Bands.OfType<Band>().SelectMany(b => b.AllControls<XRLabel>()).Where(l => l.HasSummary);

        void CloseGroups(List<GroupHeaderBand> headers, List<GroupFooterBand> footers, int fromLevel, object lastRow, Dictionary<Band, int> entries)
        {
            for (int k = headers.Count - 1; k >= fromLevel; k--)
            {
                var footer = footers.FirstOrDefault(f => f.Level == headers[k].Level);
                PrintCounted(footer, lastRow, entries);
            }
        }

        void ResetGroupSummaries(GroupHeaderBand header, List<GroupFooterBand> footers)
        {
            var footer = footers.FirstOrDefault(f => f.Level == header.Level);
            foreach (var band in new Band[] { header, footer })
                if (band != null)
                    foreach (var l in band.AllControls<XRLabel>().Where(summaryValues.ContainsKey))
                        if (l.Summary.Running == SummaryRunning.Group || l.Summary.Func == SummaryFunc.Sum) { summaryValues[l].Clear(); l.RaiseSummaryReset(); }
        }

        void PrintCounted(Band band, object row, Dictionary<Band, int> entries)
        {
            if (band == null) return;
            entries.TryGetValue(band, out int n);
            entries[band] = n + 1;
            if (band.PageBreak == PageBreak.BeforeBand || (band.PageBreak == PageBreak.BeforeBandExceptFirstEntry && n > 0)) NewPage();
            Print(band, row);
            if (band.PageBreak == PageBreak.AfterBand) NewPage();
        }

        /// <summary>Goes on to the top of the next page (unless at a page's top) and prints the page header there.</summary>
        void NewPage()
        {
            if (y <= 0 || y == headed) return;
            y = (float)Math.Ceiling(y / pageHeight) * pageHeight;
            int from = bricks.Count;
            Print(pageHeader, null);
            for (int i = from; i < bricks.Count; i++) bricks[i].Repeat = true;
            headed = y;
        }

        void Print(Band band, object row)
        {
            if (band == null || !band.Visible) return;
            var previous = report.CurrentRow;
            if (row != null) report.CurrentRow = row;
            if (band.RaiseBeforePrint())
            {
                float bottom = band.HeightF * Unit, top = y;
                int placedFrom = bricks.Count;
                bottom = PlaceAll(band, row, 0, y, bottom);
                if ((y % pageHeight + bottom > pageHeight || y % pageHeight == 0) && band != pageHeader)
                {
                    var placed = bricks.GetRange(placedFrom, bricks.Count - placedFrom);
                    bricks.RemoveRange(placedFrom, placed.Count);
                    NewPage();
                    foreach (var b in placed) b.Rect = new RectangleF(b.Rect.X, b.Rect.Y + y - top, b.Rect.Width, b.Rect.Height);
                    bricks.AddRange(placed);
                }
                y += bottom;
            }
            report.CurrentRow = previous;
        }

        /// <summary>Places a control's children below a top, each moved down by what grew above it (the rows of a table, what
        /// is below a label that grows); the height they take, at least the height given.</summary>
        float PlaceAll(XRControl c, object row, float left, float top, float height)
        {
            var grown = new List<Tuple<float, float>>();   // a child's designed bottom, and how far what is below it moves
            foreach (XRControl child in c.Controls.OrderBy(k => k.TopF).ToList())
            {
                float by = grown.Where(g => g.Item1 <= child.TopF * Unit + 0.01f).Select(g => g.Item2).DefaultIfEmpty(0).Max(), bottom = (child.TopF + child.HeightF) * Unit;
                float h = Place(child, row, left, top + by);
                grown.Add(Tuple.Create(bottom, Math.Max(by, by + h - bottom)));
                height = Math.Max(height, by + h);
            }
            return height;
        }

        /// <summary>Places a control (and its children) below a band's top; the height it takes. A label grows to hold its
        /// wrapped text, and the cells of a table's row grow with the tallest.</summary>
        float Place(XRControl c, object row, float left, float top)
        {
            if (!c.Visible) return 0;
            if (c is XRLabel l) ApplyBindings(l, row);
            else ApplyBindings(c, row);
            if (!c.RaiseBeforePrint()) return 0;
            float x = left + c.LeftF * Unit, yy = top + c.TopF * Unit, w = c.WidthF * Unit, h = c.HeightF * Unit;
            if (c is XRTable || c is XRTableRow)
            {
                int from = bricks.Count;
                float bottom = yy + PlaceAll(c, row, x, yy, h);
                if (c is XRTableRow) foreach (var b in bricks.Skip(from).Where(b => b.Rect.Top == yy)) b.Rect = new RectangleF(b.Rect.X, yy, b.Rect.Width, bottom - yy);
                return bottom - top;
            }
            string text = c is XRLabel label ? TextOf(label) : c.Text;
            h = Math.Max(h, Measurer.MeasureString(text ?? "", c.Font, new SizeF(w, 0)).Height);
            bricks.Add(new TextBrick
                {
                    Text = text ?? "", Font = c.Font, Rect = new RectangleF(x, yy, w, h), Sides = c.Borders,
                    ForeColor = c.ForeColor.IsEmpty ? Color.Black : c.ForeColor, BackColor = c.BackColor.IsEmpty ? Color.Transparent : c.BackColor,
                    BorderColor = c.BorderColor, StringFormat = Format(c.TextAlignment)
                });
            return yy + PlaceAll(c, row, x, yy, h) - top;
        }

        static readonly Graphics Measurer = Graphics.FromImage(new Bitmap(1, 1));

        static BrickStringFormat Format(TextAlignment a)
        {
            string n = a.ToString();
            var h = n.EndsWith("Center") ? StringAlignment.Center : n.EndsWith("Right") ? StringAlignment.Far : StringAlignment.Near;
            var v = n.StartsWith("Middle") ? StringAlignment.Center : n.StartsWith("Bottom") ? StringAlignment.Far : StringAlignment.Near;
            return new BrickStringFormat(h, v);
        }

        void ApplyBindings(XRControl c, object row)
        {
            var b = c.DataBindings["Text"];
            if (b == null) return;
            var value = BindingValue(b, row);
            if (c is XRLabel l) value = l.RaiseEvaluateBinding(b, value);
            c.Text = FormatValue(value, b.FormatString);
        }

        string TextOf(XRLabel l)
        {
            if (!summaryValues.TryGetValue(l, out var values)) return l.Text;
            if (l.RaiseSummaryGetResult(values, out var result)) return FormatValue(result, l.Summary.FormatString.Length > 0 ? l.Summary.FormatString : l.DataBindings["Text"]?.FormatString);
            var numbers = values.Where(v => v != null && !(v is DBNull)).Select(v => { try { return Convert.ToDecimal(v); } catch (Exception) { return 0m; } }).ToList();
            object r;
            switch (l.Summary.Func)
            {
                case SummaryFunc.Count: r = values.Count; break;
                case SummaryFunc.Avg: r = numbers.Count == 0 ? 0m : numbers.Average(); break;
                case SummaryFunc.Min: r = numbers.Count == 0 ? 0m : numbers.Min(); break;
                case SummaryFunc.Max: r = numbers.Count == 0 ? 0m : numbers.Max(); break;
                case SummaryFunc.RecordNumber: r = values.Count; break;
                default: r = numbers.Sum(); break;
            }
            return FormatValue(r, l.Summary.FormatString.Length > 0 ? l.Summary.FormatString : l.DataBindings["Text"]?.FormatString);
        }

        object BoundValue(XRLabel l, object row)
        {
            var b = l.DataBindings["Text"];
            return b == null ? null : BindingValue(b, row);
        }

        internal static string FormatValue(object value, string format)
        {
            if (value == null || value is DBNull) return "";
            if (string.IsNullOrEmpty(format)) return value.ToString();
            try { return format.Contains("{") ? string.Format(format, value) : (value is IFormattable f ? f.ToString(format, null) : value.ToString()); }
            catch (FormatException) { return value.ToString(); }
        }

        // ---------- data ----------

        List<object> Rows()
        {
            var ds = report.DataSource;
            if (ds == null) return new List<object>();
            var all = ListBindingHelper.GetList(ds) as IList;
            root = all != null && all.Count > 0 && !(ds is IList) ? all[0] : (all != null && all.Count > 0 ? all[0] : ds);
            if (ds is BindingSource bs && bs.Count > 0) root = bs[0];
            if (string.IsNullOrEmpty(report.DataMember)) return all?.Cast<object>().ToList() ?? new List<object>();
            var list = ListBindingHelper.GetList(ds, report.DataMember) as IEnumerable;
            if (list == null) list = Path(root, report.DataMember) as IEnumerable;
            return list?.Cast<object>().ToList() ?? new List<object>();
        }

        List<object> Sort(List<object> rows, List<GroupHeaderBand> headers, DetailBand detail)
        {
            var keys = headers.SelectMany(h => h.GroupFields).Concat(detail?.SortFields ?? Enumerable.Empty<GroupField>())
                .Where(f => f.SortOrder != XRColumnSortOrder.None && !string.IsNullOrEmpty(f.FieldName)).ToList();
            if (keys.Count == 0) return rows;
            var indexed = rows.Select((r, i) => (r, i)).ToList();
            indexed.Sort((a, b) =>
            {
                foreach (var k in keys)
                {
                    int d = DevExpress.XtraGrid.Internal.RowSource.Compare(FieldValue(a.r, k.FieldName), FieldValue(b.r, k.FieldName));
                    if (d != 0) return k.SortOrder == XRColumnSortOrder.Descending ? -d : d;
                }
                return a.i.CompareTo(b.i);
            });
            return indexed.Select(t => t.r).ToList();
        }

        object GroupKey(GroupHeaderBand h, object row) => string.Join("\u0001", h.GroupFields.Select(f => Convert.ToString(FieldValue(row, f.FieldName))));

        /// <summary>A binding's value: a path below the report's DataMember is read on the current row,
        /// any other path on the data source's object.</summary>
        object BindingValue(XRBinding b, object row)
        {
            var member = b.DataMember;
            var dm = report.DataMember ?? "";
            if (dm.Length > 0 && member.StartsWith(dm + ".", StringComparison.OrdinalIgnoreCase)) return FieldValue(row, member.Substring(dm.Length + 1));
            if (dm.Length == 0 && row != null) { var v = FieldValue(row, member); if (v != null) return v; }
            return FieldValue(root, member);
        }

        internal object FieldValue(object row, string path)
        {
            if (row == null || string.IsNullOrEmpty(path)) return null;
            string dm = report.DataMember ?? "";
            if (dm.Length > 0 && path.StartsWith(dm + ".", StringComparison.OrdinalIgnoreCase)) path = path.Substring(dm.Length + 1);
            var cf = report.CalculatedFields.FirstOrDefault(f => string.Equals(f.Name, path, StringComparison.OrdinalIgnoreCase));
            if (cf != null) return Calculate(cf, row);
            return Path(row, path);
        }

        /// <summary>Follows a dotted property path (DataRow columns or object properties).</summary>
        internal static object Path(object o, string path)
        {
            if (o == null || string.IsNullOrEmpty(path)) return o;
            foreach (var part in path.Split('.'))
            {
                if (o == null) return null;
                if (o is DataRowView drv) o = drv.Row;
                if (o is DataRow dr) { o = dr.Table.Columns.Contains(part) ? dr[part] : null; continue; }
                var pd = TypeDescriptor.GetProperties(o).Find(part, true);
                if (pd == null) return null;
                try { o = pd.GetValue(o); } catch (Exception) { return null; }
            }
            return o is DBNull ? null : o;
        }

        /// <summary>Evaluates a calculated field's expression on a row with the DataColumn expression engine
        /// (Iif, comparisons, arithmetic and [Field] references share its syntax).</summary>
        object Calculate(CalculatedField cf, object row)
        {
            var expr = cf.Expression ?? "";
            if (expr.Length == 0) return null;
            try
            {
                var t = new DataTable();
                var names = Regex.Matches(expr, @"\[([^\]]+)\]").Cast<Match>().Select(m => m.Groups[1].Value).Distinct().ToList();
                var values = names.Select(n => FieldValue(row, n)).ToList();
                for (int i = 0; i < names.Count; i++)
                    t.Columns.Add("c" + i, values[i]?.GetType() is Type vt && vt != typeof(object) && !vt.IsEnum ? vt : typeof(string));
                for (int i = 0; i < names.Count; i++) expr = expr.Replace("[" + names[i] + "]", "[c" + i + "]");
                t.Columns.Add("result", typeof(object), Regex.Replace(expr, @"\bIif\(", "IIF(", RegexOptions.IgnoreCase));
                var r = t.NewRow();
                for (int i = 0; i < names.Count; i++) r["c" + i] = values[i] == null ? DBNull.Value : (values[i].GetType().IsEnum ? (object)Convert.ToInt32(values[i]).ToString() : values[i]);
                t.Rows.Add(r);
                var v = r["result"];
                return v is DBNull ? null : v;
            }
            catch (Exception) { return null; }
        }
    }
}
