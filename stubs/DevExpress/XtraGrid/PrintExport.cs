// Stands in for DevExpress (the exports of DevExpress.XtraPrinting): a document's text bricks are laid out as
// rows (same top) and columns (same left) and written as text, HTML, RTF or a workbook (NPOI); PDF is written
// page by page with the bricks at their places (Helvetica, borders and shading).
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;

namespace DevExpress.XtraPrinting
{
    internal static class PrintExport
    {
        /// <summary>The document's texts as a table: rows by top, columns by left edge.</summary>
        static List<string[]> Table(PrintingDocument doc)
        {
            var texts = doc.AllBricks.OfType<TextBrick>().Where(b => !b.Repeat && !string.IsNullOrWhiteSpace(b.PrintedText)).ToList();
            var lefts = texts.Select(b => (int)Math.Round(b.Rect.Left)).Distinct().OrderBy(x => x).ToList();
            var rows = new List<string[]>();
            foreach (var row in texts.GroupBy(b => (int)Math.Round(b.Rect.Top / 3)).OrderBy(g => g.Key))
            {
                var cells = new string[lefts.Count];
                foreach (var b in row.OrderBy(b => b.Rect.Left))
                {
                    int i = lefts.IndexOf((int)Math.Round(b.Rect.Left));
                    cells[i] = cells[i] == null ? b.PrintedText.Trim() : cells[i] + " " + b.PrintedText.Trim();
                }
                rows.Add(cells);
            }
            return rows;
        }

        public static void Text(PrintingDocument doc, string path, string separator)
        {
            using (var w = new StreamWriter(path, false, Encoding.UTF8))
                foreach (var r in Table(doc))
                    w.WriteLine(string.Join(separator, r.Select(c => (c ?? "").Replace("\r\n", " ").Replace('\n', ' '))).TrimEnd());
        }

        public static void Html(PrintingDocument doc, string path)
        {
            var sb = new StringBuilder("<!DOCTYPE html>\n<html><head><meta charset=\"utf-8\"><title>")
                .Append(WebUtility.HtmlEncode(Path.GetFileNameWithoutExtension(path))).Append("</title></head><body>\n<table border=\"1\" cellspacing=\"0\" cellpadding=\"2\">\n");
            foreach (var r in Table(doc))
            {
                sb.Append("<tr>");
                foreach (var c in r) sb.Append("<td>").Append(WebUtility.HtmlEncode(c ?? "").Replace("\n", "<br>")).Append("</td>");
                sb.Append("</tr>\n");
            }
            sb.Append("</table>\n</body></html>\n");
            File.WriteAllText(path, sb.ToString(), Encoding.UTF8);
        }

        public static void Rtf(PrintingDocument doc, string path)
        {
            var sb = new StringBuilder(@"{\rtf1\ansi\deff0{\fonttbl{\f0 Tahoma;}}\fs18" + "\n");
            foreach (var r in Table(doc))
                sb.Append(string.Join(@"\tab ", r.Select(c => RtfText(c ?? "")))).Append(@"\par" + "\n");
            sb.Append("}");
            File.WriteAllText(path, sb.ToString(), Encoding.ASCII);
        }

        static string RtfText(string s)
        {
            var sb = new StringBuilder();
            foreach (char ch in s)
            {
                if (ch == '\\' || ch == '{' || ch == '}') sb.Append('\\').Append(ch);
                else if (ch == '\n') sb.Append(@"\line ");
                else if (ch == '\r') continue;
                else if (ch > 127) sb.Append(@"\u").Append((short)ch).Append('?');
                else sb.Append(ch);
            }
            return sb.ToString();
        }

        /// <summary>An .xls (or .xlsx) workbook with one sheet holding the table; numbers become numeric cells.</summary>
        public static void Xls(PrintingDocument doc, string path, bool xlsx = false)
        {
            var book = xlsx ? new NPOI.XSSF.UserModel.XSSFWorkbook() : (NPOI.SS.UserModel.IWorkbook)new NPOI.HSSF.UserModel.HSSFWorkbook();
            var sheet = book.CreateSheet("Sheet1");
            int y = 0;
            foreach (var r in Table(doc))
            {
                var row = sheet.CreateRow(y++);
                for (int i = 0; i < r.Length; i++)
                {
                    if (r[i] == null) continue;
                    var cell = row.CreateCell(i);
                    if (double.TryParse(r[i], NumberStyles.Number | NumberStyles.AllowCurrencySymbol, CultureInfo.CurrentCulture, out var d)) cell.SetCellValue(d);
                    else cell.SetCellValue(r[i]);
                }
            }
            using (var fs = new FileStream(path, FileMode.Create, FileAccess.Write)) book.Write(fs);
        }

        // ---------- PDF ----------

        public static void Pdf(PrintingDocument doc, string path)
        {
            const float pt = 0.75f;                      // document pixels (1/96 in) to points
            float pageH = doc.PageHeight * pt, pageW = doc.PageWidth * pt;
            var pages = new List<string>();
            for (int p = 0; p < doc.PageCount; p++)
            {
                var origin = doc.Origin(p);
                var c = new StringBuilder();
                foreach (var b in doc.OnPage(origin))
                {
                    float x = (doc.MarginLeft + b.Rect.X - origin.X) * pt, w = b.Rect.Width * pt, h = b.Rect.Height * pt;
                    float yTop = pageH - (doc.MarginTop + b.Rect.Y - origin.Y) * pt;
                    if (b.BackColor.A > 0) c.Append(Rgb(b.BackColor)).Append(" rg ").Append(F(x)).Append(' ').Append(F(yTop - h)).Append(' ').Append(F(w)).Append(' ').Append(F(h)).Append(" re f\n");
                    if (b is TextBrick tb && !string.IsNullOrEmpty(tb.PrintedText)) PdfText(c, tb, x, yTop, w, h);
                    if (b.Sides != BorderSide.None)
                    {
                        c.Append("0.5 w ").Append(Rgb(b.BorderColor)).Append(" RG\n");
                        if ((b.Sides & BorderSide.Left) != 0) Line(c, x, yTop, x, yTop - h);
                        if ((b.Sides & BorderSide.Top) != 0) Line(c, x, yTop, x + w, yTop);
                        if ((b.Sides & BorderSide.Right) != 0) Line(c, x + w, yTop, x + w, yTop - h);
                        if ((b.Sides & BorderSide.Bottom) != 0) Line(c, x, yTop - h, x + w, yTop - h);
                    }
                }
                pages.Add(c.ToString());
            }

            var objects = new List<string>
            {
                "<< /Type /Catalog /Pages 2 0 R >>",
                null,
                "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>",
                "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica-Bold /Encoding /WinAnsiEncoding >>",
            };
            var kids = new List<int>();
            foreach (var content in pages)
            {
                var bytes = Latin1(content);
                objects.Add("<< /Length " + bytes.Length + " >>\nstream\n" + content + "\nendstream");
                int contentId = objects.Count;
                objects.Add($"<< /Type /Page /Parent 2 0 R /MediaBox [0 0 {F(pageW)} {F(pageH)}] /Resources << /Font << /F1 3 0 R /F2 4 0 R >> >> /Contents {contentId} 0 R >>");
                kids.Add(objects.Count);
            }
            objects[1] = "<< /Type /Pages /Kids [" + string.Join(" ", kids.Select(k => k + " 0 R")) + "] /Count " + kids.Count + " >>";

            using (var fs = new FileStream(path, FileMode.Create, FileAccess.Write))
            {
                var offsets = new List<long>();
                void Write(string s) { var b = Latin1(s); fs.Write(b, 0, b.Length); }
                Write("%PDF-1.4\n");
                for (int i = 0; i < objects.Count; i++)
                {
                    offsets.Add(fs.Position);
                    Write((i + 1) + " 0 obj\n" + objects[i] + "\nendobj\n");
                }
                long xref = fs.Position;
                var sb = new StringBuilder("xref\n0 " + (objects.Count + 1) + "\n0000000000 65535 f \n");
                foreach (var o in offsets) sb.Append(o.ToString("D10")).Append(" 00000 n \n");
                sb.Append("trailer\n<< /Size " + (objects.Count + 1) + " /Root 1 0 R >>\nstartxref\n" + xref + "\n%%EOF\n");
                Write(sb.ToString());
            }
        }

        static void PdfText(StringBuilder c, TextBrick b, float x, float yTop, float w, float h)
        {
            var font = b.Font ?? SystemFonts.DefaultFont;
            float size = font.SizeInPoints, lead = size * 1.2f;
            var lines = Wrap(b.PrintedText, w - 2, size);
            float blockH = lines.Count * lead;
            var fmt = b.StringFormat;
            float y = fmt.LineAlignment == StringAlignment.Center ? yTop - (h - blockH) / 2 - size
                    : fmt.LineAlignment == StringAlignment.Far ? yTop - h + blockH - size : yTop - size - 1;
            c.Append(Rgb(b.ForeColor)).Append(" rg\n");
            foreach (var line in lines)
            {
                float lw = TextWidth(line, size);
                float lx = fmt.Alignment == StringAlignment.Center ? x + (w - lw) / 2 : fmt.Alignment == StringAlignment.Far ? x + w - lw - 1 : x + 1;
                c.Append("BT /").Append(font.Bold ? "F2 " : "F1 ").Append(F(size)).Append(" Tf ").Append(F(lx)).Append(' ').Append(F(y))
                 .Append(" Td (").Append(Escape(line)).Append(") Tj ET\n");
                y -= lead;
            }
        }

        static List<string> Wrap(string text, float width, float size)
        {
            var lines = new List<string>();
            foreach (var para in text.Replace("\r\n", "\n").Split('\n'))
            {
                var line = "";
                foreach (var word in para.Split(' '))
                {
                    var next = line.Length == 0 ? word : line + " " + word;
                    if (line.Length > 0 && TextWidth(next, size) > width) { lines.Add(line); line = word; }
                    else line = next;
                }
                lines.Add(line);
            }
            return lines;
        }

        static float TextWidth(string s, float size) => s.Sum(ch => char.IsUpper(ch) ? 0.65f : ch == ' ' || ch == '.' || ch == ',' ? 0.28f : 0.52f) * size;

        static void Line(StringBuilder c, float x1, float y1, float x2, float y2) =>
            c.Append(F(x1)).Append(' ').Append(F(y1)).Append(" m ").Append(F(x2)).Append(' ').Append(F(y2)).Append(" l S\n");

        static string Rgb(Color k) => F(k.R / 255f) + " " + F(k.G / 255f) + " " + F(k.B / 255f);
        static string F(float v) => v.ToString("0.###", CultureInfo.InvariantCulture);

        static string Escape(string s)
        {
            var sb = new StringBuilder();
            foreach (char ch in s)
            {
                if (ch == '(' || ch == ')' || ch == '\\') sb.Append('\\').Append(ch);
                else if (ch < 32) sb.Append(' ');
                else sb.Append(ch > 255 ? '?' : ch);
            }
            return sb.ToString();
        }

        static byte[] Latin1(string s) => Encoding.GetEncoding(28591).GetBytes(s);
    }
}
