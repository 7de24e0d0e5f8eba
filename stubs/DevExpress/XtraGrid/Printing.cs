// Stands in for DevExpress (DevExpress.XtraPrinting): a printing system holds a document of bricks (text, image,
// table) placed on the page by links (Link.CreateDocument calls the link's areas, which draw through
// BrickGraphics). The document prints and previews through System.Drawing.Printing, and exports to text, HTML,
// RTF, PDF and XLS files (see PrintExport.cs).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;

namespace DevExpress.XtraPrinting
{
    [Flags]
    public enum BorderSide { None = 0, Left = 1, Top = 2, Right = 4, Bottom = 8, All = 15 }
    public enum BrickAlignment { None, Near, Center, Far }
    public enum CommandVisibility { None = 0, Menu = 1, Toolbar = 2, All = 3 }
    public enum PdfJpegImageQuality { Lowest = 10, Low = 25, Medium = 50, High = 75, Highest = 100 }
    public enum RtfExportMode { SingleFile, SingleFilePageByPage }
    public enum TextAlignment { TopLeft, TopCenter, TopRight, MiddleLeft, MiddleCenter, MiddleRight, BottomLeft, BottomCenter, BottomRight, TopJustify, MiddleJustify, BottomJustify }

    /// <summary>The preview's commands (by number, as the code sets their visibility).</summary>
    public enum PrintingSystemCommand { None = 0 }

    public class PdfExportOptions { public PdfJpegImageQuality ImageQuality { get; set; } = PdfJpegImageQuality.High; }
    public class RtfExportOptions { public RtfExportMode ExportMode { get; set; } }

    public class BrickStringFormat
    {
        public BrickStringFormat(StringAlignment alignment, StringAlignment lineAlignment) { Alignment = alignment; LineAlignment = lineAlignment; }
        internal StringAlignment Alignment { get; }
        internal StringAlignment LineAlignment { get; }
        internal StringFormat ToStringFormat() => new StringFormat { Alignment = Alignment, LineAlignment = LineAlignment, Trimming = StringTrimming.Word };
    }

    /// <summary>Something placed on the page: its rectangle, sides drawn, colours, and (for text) its text.</summary>
    public class Brick
    {
        public RectangleF Rect { get; set; }
        public BorderSide Sides { get; set; }
        internal Color BorderColor { get; set; } = Color.Black;
        internal Color BackColor { get; set; } = Color.Transparent;
        /// <summary>A page header printed again on a later page: the exports, a single table, hold it once.</summary>
        internal bool Repeat { get; set; }
        internal virtual string PrintedText => null;
        internal virtual IEnumerable<Brick> Parts() { yield return this; }
    }

    public class TextBrick : Brick
    {
        internal string Text { get; set; } = "";
        internal Font Font { get; set; }
        internal Color ForeColor { get; set; } = Color.Black;
        internal BrickStringFormat StringFormat { get; set; } = new BrickStringFormat(StringAlignment.Near, StringAlignment.Near);
        internal override string PrintedText => Text;
    }

    public class ImageBrick : Brick
    {
        internal Image Image { get; set; }
    }

    /// <summary>Page information (page number, date, or any text) written by a format such as "Page {0} of {1}".</summary>
    public class PageInfoBrick : TextBrick
    {
        public string Format { get; set; } = "";
        public BrickAlignment Alignment { get; set; }
        public bool AutoWidth { get; set; }
        internal override string PrintedText => string.IsNullOrEmpty(Format) ? Text : Format.Replace("[Page #]", "1").Replace("[Pages #]", "1");
    }

    public class PageTableBrick : Brick
    {
        public BrickAlignment Alignment { get; set; }
        public TableRowCollection Rows { get; } = new TableRowCollection();

        /// <summary>Stacks the rows' bricks and takes the size of the whole.</summary>
        public void UpdateSize()
        {
            float y = 0, w = 0;
            foreach (var row in Rows)
            {
                float x = 0, h = 0;
                foreach (var b in row.Bricks)
                {
                    var r = b.Rect;
                    if (r.Width <= 0 && b is TextBrick tb) r.Width = Measure(tb);
                    b.Rect = new RectangleF(x, y, r.Width, r.Height);
                    x += r.Width;
                    h = Math.Max(h, r.Height);
                }
                w = Math.Max(w, x);
                y += h;
            }
            Rect = new RectangleF(Rect.X, Rect.Y, w, y);
        }

        static float Measure(TextBrick b)
        {
            using (var bmp = new Bitmap(1, 1))
            using (var g = Graphics.FromImage(bmp))
                return g.MeasureString(b.PrintedText ?? "", b.Font ?? SystemFonts.DefaultFont).Width + 2;
        }

        internal override IEnumerable<Brick> Parts()
        {
            foreach (var row in Rows)
                foreach (var b in row.Bricks)
                {
                    var r = b.Rect;
                    b.Rect = new RectangleF(Rect.X + r.X, Rect.Y + r.Y, r.Width, r.Height);
                    yield return b;
                    b.Rect = r;
                }
        }
    }

    public class TableRow { public Collection<Brick> Bricks { get; } = new Collection<Brick>(); }

    public class TableRowCollection : Collection<TableRow>
    {
        public TableRow AddRow()
        {
            var r = new TableRow();
            Add(r);
            return r;
        }
    }

    /// <summary>Draws bricks into the area being built, at coordinates within that area.</summary>
    public class BrickGraphics
    {
        readonly List<Brick> bricks;
        internal BrickGraphics(List<Brick> bricks) { this.bricks = bricks; }

        public Font Font { get; set; } = new Font("Tahoma", 8);
        public Color BackColor { get; set; } = Color.Transparent;
        public BrickStringFormat StringFormat { get; set; } = new BrickStringFormat(StringAlignment.Near, StringAlignment.Near);

        /// <summary>Text with all four sides drawn, in black.</summary>
        public TextBrick DrawString(string text, RectangleF rect) => DrawString(text, Color.Black, rect, BorderSide.All);

        public TextBrick DrawString(string text, Color foreColor, RectangleF rect, BorderSide sides)
        {
            var b = new TextBrick { Text = text ?? "", ForeColor = foreColor, Rect = rect, Sides = sides, Font = Font, BackColor = BackColor, StringFormat = StringFormat };
            bricks.Add(b);
            return b;
        }

        public ImageBrick DrawImage(Image image, RectangleF rect)
        {
            var b = new ImageBrick { Image = image, Rect = rect };
            bricks.Add(b);
            return b;
        }

        /// <summary>The size the text takes in the current font, wrapped to a width.</summary>
        public SizeF MeasureString(string text, int width)
        {
            using (var bmp = new Bitmap(1, 1))
            using (var g = Graphics.FromImage(bmp))
                return g.MeasureString(text ?? "", Font, width);
        }
    }

    public class CreateAreaEventArgs : EventArgs
    {
        public CreateAreaEventArgs(BrickGraphics graph) { Graph = graph; }
        public BrickGraphics Graph { get; }
    }
    public delegate void CreateAreaEventHandler(object sender, CreateAreaEventArgs e);

    /// <summary>The three texts (left, centre, right) of the page header or footer.</summary>
    public class PageArea
    {
        public List<string> Content { get; } = new List<string>();
        public Font Font { get; set; } = new Font("Tahoma", 8);
    }

    public class PageHeaderFooter
    {
        public PageArea Header { get; } = new PageArea();
        public PageArea Footer { get; } = new PageArea();
    }

    /// <summary>A document: bricks at coordinates of the page body in pixels (1/96 in, as the links draw them),
    /// laid out on Letter pages; margins in 1/100 in.</summary>
    internal class PrintingDocument
    {
        internal readonly List<Brick> Bricks = new List<Brick>();
        internal Margins Margins = new Margins(100, 100, 100, 100);
        internal bool Landscape;
        internal string Name = "";
        internal int PageCount => Math.Max(1, (int)Math.Ceiling(Height / BodyHeight)) * Across;
        /// <summary>The pages across: what is right of a page's body goes on to the next page.</summary>
        internal int Across => Lefts().Count;
        internal float Height => Bricks.SelectMany(b => b.Parts()).Select(b => b.Rect.Bottom).DefaultIfEmpty(0).Max();
        internal float PageWidth => Landscape ? 1056 : 816;
        internal float PageHeight => Landscape ? 816 : 1056;
        internal float MarginLeft => Margins.Left * 0.96f;
        internal float MarginTop => Margins.Top * 0.96f;
        internal float BodyHeight => Math.Max(100, PageHeight - (Margins.Top + Margins.Bottom) * 0.96f);
        internal float BodyWidth => Math.Max(100, PageWidth - (Margins.Left + Margins.Right) * 0.96f);
        internal IEnumerable<Brick> AllBricks => Bricks.SelectMany(b => b.Parts());
        /// <summary>Where each page across starts: at the left of the first item that the page before does not hold whole.</summary>
        internal List<float> Lefts()
        {
            var lefts = new List<float> { 0 };
            for (float? next; (next = AllBricks.Where(b => b.Rect.Left > lefts.Last() && b.Rect.Right - 1 > lefts.Last() + BodyWidth).Select(b => (float?)b.Rect.Left).Min()) != null; ) lefts.Add(next.Value);
            return lefts;
        }
        /// <summary>Where page n (counted across, then down) starts in the document.</summary>
        internal PointF Origin(int page)
        {
            var lefts = Lefts();
            return new PointF(lefts[page % lefts.Count], page / lefts.Count * BodyHeight);
        }
        /// <summary>The items of a page: each item is on the page across where it starts.</summary>
        internal IEnumerable<Brick> OnPage(PointF o)
        {
            var lefts = Lefts();
            return AllBricks.Where(b => b.Rect.Bottom > o.Y && b.Rect.Top < o.Y + BodyHeight && lefts.LastOrDefault(x => x <= b.Rect.Left) == o.X);
        }
    }

    public class PrintingSystem : Component, ISupportInitialize
    {
        readonly Dictionary<PrintingSystemCommand, CommandVisibility> commands = new Dictionary<PrintingSystemCommand, CommandVisibility>();
        public PrintingSystem() { }
        public PrintingSystem(IContainer container) { container?.Add(this); }

        internal PrintingDocument Document { get; private set; } = new PrintingDocument();

        public void BeginInit() { }
        public void EndInit() { }

        internal void ClearContent() => Document = new PrintingDocument();

        /// <summary>Which preview commands show; the plain preview here has none of its own.</summary>
        public void SetCommandVisibility(PrintingSystemCommand command, CommandVisibility visibility) => commands[command] = visibility;

        public void ExportToText(string filePath) => PrintExport.Text(Document, filePath, "\t");
        public void ExportToHtml(string filePath) => PrintExport.Html(Document, filePath);
        public void ExportToRtf(string filePath, RtfExportOptions options) => PrintExport.Rtf(Document, filePath);
        public void ExportToPdf(string filePath) => PrintExport.Pdf(Document, filePath);
        public void ExportToPdf(string filePath, PdfExportOptions options) => PrintExport.Pdf(Document, filePath);
        public void ExportToXls(string filePath) => PrintExport.Xls(Document, filePath);

        internal PrintDocument CreatePrintDocument() => new BrickPrintDocument(Document);

        /// <summary>Asks for a printer and prints the document.</summary>
        public void PrintDlg()
        {
            using (var doc = CreatePrintDocument())
            using (var dlg = new PrintDialog { Document = doc, UseEXDialog = true })
                if (dlg.ShowDialog() == DialogResult.OK) doc.Print();
        }

        /// <summary>Shows the document in a print preview window; its Print button (Mono's toolbar button tagged 0, which
        /// Mono leaves undone) asks for a printer and prints the document.</summary>
        internal void Preview(bool modal)
        {
            var doc = CreatePrintDocument();
            var dlg = new PrintPreviewDialog { Document = doc, Width = 800, Height = 600 };
            dlg.FormClosed += (s, e) => doc.Dispose();
            foreach (var bar in dlg.Controls.OfType<ToolBar>()) bar.ButtonClick += (s, e) => { if (Equals(e.Button.Tag, 0)) PrintDlg(); };
            if (modal) { dlg.ShowDialog(); dlg.Dispose(); }
            else dlg.Show();
        }
    }

    /// <summary>Prints the bricks page by page (each page shows the next body height of the document).</summary>
    internal sealed class BrickPrintDocument : PrintDocument
    {
        readonly PrintingDocument document;
        int page;

        public BrickPrintDocument(PrintingDocument document)
        {
            this.document = document;
            DefaultPageSettings.Landscape = document.Landscape;
            DocumentName = document.Name;
        }

        /// <summary>Mono tells CUPS "landscape" for pages libgdiplus already lays landscape, and CUPS turns every page after the first:
        /// a printer gets the paper turned instead.</summary>
        protected override void OnBeginPrint(PrintEventArgs e)
        {
            page = 0;
            var paper = DefaultPageSettings.PaperSize;
            if (DefaultPageSettings.Landscape && PrintController?.IsPreview != true) { DefaultPageSettings.PaperSize = new PaperSize(paper.PaperName, paper.Height, paper.Width); DefaultPageSettings.Landscape = false; }
            base.OnBeginPrint(e);
        }

        /// <summary>Mono's preview makes each page as its paper stands, whatever the orientation: a landscape page gets the paper turned.</summary>
        protected override void OnQueryPageSettings(QueryPageSettingsEventArgs e)
        {
            var paper = e.PageSettings.PaperSize;
            if (e.PageSettings.Landscape && PrintController?.IsPreview == true) e.PageSettings.PaperSize = new PaperSize(paper.PaperName, paper.Height, paper.Width);
            base.OnQueryPageSettings(e);
        }

        protected override void OnPrintPage(PrintPageEventArgs e)
        {
            var g = e.Graphics;
            // The preview draws in hundredths of an inch; a printer in points (Mono's printer Graphics draws in
            // points whatever its PageUnit, and clips in other units: the page is not clipped, as in the PDF export).
            bool preview = PrintController?.IsPreview == true;
            if (page == 0 && !preview) NameJob();
            g.PageUnit = preview ? GraphicsUnit.Display : GraphicsUnit.Point;
            var origin = document.Origin(page);
            float scale = (preview ? 100f : 72f) / 96;
            var state = g.Save();
            g.ScaleTransform(scale, scale);
            g.TranslateTransform(document.MarginLeft - origin.X, document.MarginTop - origin.Y);
            foreach (var b in document.OnPage(origin)) Draw(g, b, !preview);
            g.Restore(state);
            page++;
            e.HasMorePages = page < document.PageCount;
        }

        /// <summary>Mono's CUPS printing keeps the job's title on a copy of its document info: the job is named there.</summary>
        void NameJob()
        {
            var jobs = typeof(PrintDocument).Assembly.GetType("System.Drawing.Printing.PrintingServicesUnix")?
                .GetField("doc_info", BindingFlags.NonPublic | BindingFlags.Static)?.GetValue(null) as IDictionary;
            foreach (var info in jobs?.Values.Cast<object>().ToList() ?? new List<object>()) info.GetType().GetField("title")?.SetValue(info, DocumentName);
        }

        internal static void Draw(Graphics g, Brick b, bool printer = false)
        {
            var r = b.Rect;
            if (b.BackColor.A > 0) using (var br = new SolidBrush(b.BackColor)) g.FillRectangle(br, r);
            if (b is ImageBrick ib && ib.Image != null) g.DrawImage(ib.Image, r);
            if (b is TextBrick tb && !string.IsNullOrEmpty(tb.PrintedText))
                using (var br = new SolidBrush(tb.ForeColor))
                using (var sf = tb.StringFormat.ToStringFormat())
                {
                    if (printer) sf.FormatFlags |= StringFormatFlags.NoClip;   // Mono's printer cuts the tops of a line set high in its box
                    g.DrawString(tb.PrintedText, tb.Font ?? SystemFonts.DefaultFont, br, r, sf);
                }
            using (var pen = new Pen(b.BorderColor, 0.5f))
            {
                if ((b.Sides & BorderSide.Left) != 0) g.DrawLine(pen, r.Left, r.Top, r.Left, r.Bottom);
                if ((b.Sides & BorderSide.Top) != 0) g.DrawLine(pen, r.Left, r.Top, r.Right, r.Top);
                if ((b.Sides & BorderSide.Right) != 0) g.DrawLine(pen, r.Right, r.Top, r.Right, r.Bottom);
                if ((b.Sides & BorderSide.Bottom) != 0) g.DrawLine(pen, r.Left, r.Bottom, r.Right, r.Bottom);
            }
        }
    }

    /// <summary>Builds a document in its printing system: the page header texts, then the inner page header,
    /// report header, detail header, detail and footers, each area below the one before.</summary>
    public class Link : Component
    {
        public PrintingSystem PrintingSystem { get; set; }
        public Margins Margins { get; set; } = new Margins(100, 100, 100, 100);
        public object PageHeaderFooter { get; set; } = new PageHeaderFooter();

        public event CreateAreaEventHandler CreateInnerPageHeaderArea;
        public event CreateAreaEventHandler CreateDetailHeaderArea;

        void CreateInnerPageHeader(BrickGraphics graph) => CreateInnerPageHeaderArea?.Invoke(this, new CreateAreaEventArgs(graph));
        void CreateDetailHeader(BrickGraphics graph) => CreateDetailHeaderArea?.Invoke(this, new CreateAreaEventArgs(graph));
        protected virtual void CreateDetail(BrickGraphics graph) { }

        public void CreateDocument(PrintingSystem ps)
        {
            PrintingSystem = ps;
            CreateDocument();
        }

        public void CreateDocument()
        {
            if (PrintingSystem == null) PrintingSystem = new PrintingSystem();
            PrintingSystem.ClearContent();
            var doc = PrintingSystem.Document;
            doc.Margins = Margins;
            float y = 0;
            if (PageHeaderFooter is PageHeaderFooter phf) y = AddPageArea(doc, phf.Header, y);
            foreach (Action<BrickGraphics> area in new Action<BrickGraphics>[] { CreateInnerPageHeader, CreateDetailHeader, CreateDetail })
                y = AddArea(doc, area, y);
            if (PageHeaderFooter is PageHeaderFooter f) AddPageArea(doc, f.Footer, y);
        }

        static float AddArea(PrintingDocument doc, Action<BrickGraphics> area, float top)
        {
            var bricks = new List<Brick>();
            area(new BrickGraphics(bricks));
            if (bricks.Count == 0) return top;
            foreach (var b in bricks) b.Rect = new RectangleF(b.Rect.X, b.Rect.Y + top, b.Rect.Width, b.Rect.Height);
            doc.Bricks.AddRange(bricks);
            return Math.Max(top, bricks.SelectMany(b => b.Parts()).Max(b => b.Rect.Bottom));
        }

        float AddPageArea(PrintingDocument doc, PageArea area, float top)
        {
            var texts = area.Content.Where(t => !string.IsNullOrEmpty(t)).ToList();
            if (texts.Count == 0) return top;
            float width = 816 - (Margins.Left + Margins.Right) * 0.96f, h = area.Font.SizeInPoints * 96 / 72 * 1.3f + 4;
            for (int i = 0; i < area.Content.Count && i < 3; i++)
            {
                if (string.IsNullOrEmpty(area.Content[i])) continue;
                var align = i == 0 ? StringAlignment.Near : i == 1 ? StringAlignment.Center : StringAlignment.Far;
                doc.Bricks.Add(new PageInfoBrick { Format = area.Content[i], Font = area.Font, Rect = new RectangleF(0, top, width, h), StringFormat = new BrickStringFormat(align, StringAlignment.Center) });
            }
            return top + h + 4;
        }

        public void ShowPreview() => (PrintingSystem ?? CreateAndGet()).Preview(false);

        PrintingSystem CreateAndGet()
        {
            CreateDocument();
            return PrintingSystem;
        }
    }
}
