// Stands in for DevExpress (DevExpress.XtraReports): a plain report model — the report, its bands, labels and
// tables with their data bindings, summaries, calculated fields and parameters — that the report classes
// build, and a small renderer (ReportRender.cs) that prints it over the report's rows into a printing system.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using System.Linq;
using DevExpress.XtraPrinting;

namespace DevExpress.XtraReports.UI
{
    public enum BandKind { None, TopMargin, ReportHeader, PageHeader, GroupHeader, Detail, DetailReport, GroupFooter, ReportFooter, PageFooter, BottomMargin }
    public enum PageBreak { None, BeforeBand, BeforeBandExceptFirstEntry, AfterBand, AfterBandExceptLastEntry }
    public enum XRColumnSortOrder { None, Ascending, Descending }
    public enum SummaryFunc { Sum, Avg, Count, Min, Max, RunningSum, Percentage, DCount, DSum, DAvg, Median, Var, StdDev, RecordNumber, Custom }
    public enum SummaryRunning { None, Group, Page, Report }

    /// <summary>A piece of a report: position and size (hundredths of an inch), text, font, colours,
    /// bindings of its properties to data members, child controls, and BeforePrint.</summary>
    public class XRControl : Component
    {
        XRControl parent;
        public XRControl() { Controls = new XRControlCollection(this); DataBindings = new XRBindingCollection(this); }

        public string Name { get; set; } = "";
        public virtual string Text { get; set; } = "";
        public object Tag { get; set; }
        public bool Visible { get; set; } = true;
        public Font Font { get => font ?? parent?.Font ?? DefaultFont; set => font = value; }
        Font font;
        static readonly Font DefaultFont = new Font("Times New Roman", 9.75f);
        public Color ForeColor { get; set; } = Color.Empty;
        public Color BackColor { get; set; } = Color.Empty;
        public Color BorderColor { get; set; } = Color.Black;
        public BorderSide Borders { get; set; }
        public TextAlignment TextAlignment { get; set; } = TextAlignment.TopLeft;
        public virtual XRControlCollection Controls { get; }
        public XRBindingCollection DataBindings { get; }
        public XRControl Parent { get => parent; internal set => parent = value; }
        public XtraReport Report { get { for (var c = this; c != null; c = c.parent) if (c is XtraReport r) return r; return null; } }
        public Band Band { get { for (var c = this; c != null; c = c.parent) if (c is Band b) return b; return null; } }

        public float LeftF { get; set; }
        public float TopF { get; set; }
        public virtual float WidthF { get; set; } = 100;
        public virtual float HeightF { get; set; } = 25;
        public int Left { get => (int)LeftF; set => LeftF = value; }
        public int Top { get => (int)TopF; set => TopF = value; }
        public int Width { get => (int)WidthF; set => WidthF = value; }
        public int Height { get => (int)HeightF; set => HeightF = value; }
        internal float RightF => LeftF + WidthF;
        public Point Location { get => new Point(Left, Top); set { LeftF = value.X; TopF = value.Y; } }
        public Size Size { get => new Size(Width, Height); set { WidthF = value.Width; HeightF = value.Height; } }
        public SizeF SizeF { get => new SizeF(WidthF, HeightF); set { WidthF = value.Width; HeightF = value.Height; } }

        public event PrintEventHandler BeforePrint;

        /// <summary>Raises BeforePrint; false when a handler cancels the printing of this control.</summary>
        internal bool RaiseBeforePrint()
        {
            var e = new PrintEventArgs();
            OnBeforePrint(e);
            return !e.Cancel;
        }

        protected virtual void OnBeforePrint(PrintEventArgs e) => BeforePrint?.Invoke(this, e);

        /// <summary>Every control below this one (depth first) of that type.</summary>
        public IEnumerable<T> AllControls<T>() where T : XRControl
        {
            foreach (XRControl c in Controls.ToList())
            {
                if (c is T t) yield return t;
                foreach (var d in c.AllControls<T>()) yield return d;
            }
        }

        public override string ToString() => Name;
    }

    public class XRControlCollection : Collection<XRControl>
    {
        readonly XRControl owner;
        internal XRControlCollection(XRControl owner) { this.owner = owner; }
        public XRControl Owner => owner;

        public void AddRange(XRControl[] controls) { foreach (var c in controls) Add(c); }
        public XRControl this[string name] => this.FirstOrDefault(c => c.Name == name);

        protected override void InsertItem(int index, XRControl item)
        {
            item.Parent?.Controls.Remove(item);
            base.InsertItem(index, item);
            item.Parent = owner;
        }

        protected override void RemoveItem(int index)
        {
            this[index].Parent = null;
            base.RemoveItem(index);
        }

        protected override void SetItem(int index, XRControl item)
        {
            this[index].Parent = null;
            base.SetItem(index, item);
            item.Parent = owner;
        }

        protected override void ClearItems()
        {
            foreach (var c in this) c.Parent = null;
            base.ClearItems();
        }
    }

    /// <summary>Binds a property (Text) of a control to a data member path such as "Concepto.Importe".</summary>
    public class XRBinding
    {
        public XRBinding(string propertyName, object dataSource, string dataMember) : this(propertyName, dataSource, dataMember, "") { }

        public XRBinding(string propertyName, object dataSource, string dataMember, string formatString)
        {
            PropertyName = propertyName;
            DataSource = dataSource;
            DataMember = dataMember ?? "";
            FormatString = formatString ?? "";
        }

        public string PropertyName { get; }
        public object DataSource { get; }
        public string DataMember { get; }
        public string FormatString { get; set; }
        public XRControl Control { get; internal set; }
    }

    public class XRBindingCollection : Collection<XRBinding>
    {
        readonly XRControl owner;
        internal XRBindingCollection(XRControl owner) { this.owner = owner; }
        public XRBinding this[string propertyName] => this.FirstOrDefault(b => b.PropertyName == propertyName);
        public void AddRange(XRBinding[] bindings) { foreach (var b in bindings) Add(b); }
        public XRBinding Add(string propertyName, object dataSource, string dataMember, string formatString = "")
        {
            var b = new XRBinding(propertyName, dataSource, dataMember, formatString);
            Add(b);
            return b;
        }
        protected override void InsertItem(int index, XRBinding item) { base.InsertItem(index, item); item.Control = owner; }
    }

    public class XRLabel : XRControl
    {
        public XRSummary Summary { get; set; } = new XRSummary();

        public event SummaryGetResultHandler SummaryGetResult;
        public event EventHandler SummaryReset;
        public event EventHandler SummaryRowChanged;
        public event BindingEventHandler EvaluateBinding;

        internal bool HasSummary => Summary != null && Summary.Running != SummaryRunning.None;
        internal void RaiseSummaryReset() => SummaryReset?.Invoke(this, EventArgs.Empty);
        internal void RaiseSummaryRowChanged() => SummaryRowChanged?.Invoke(this, EventArgs.Empty);

        internal bool RaiseSummaryGetResult(IList values, out object result)
        {
            result = null;
            if (SummaryGetResult == null) return false;
            var e = new SummaryGetResultEventArgs(values);
            SummaryGetResult(this, e);
            result = e.Result;
            return e.Handled;
        }

        internal object RaiseEvaluateBinding(XRBinding binding, object value)
        {
            if (EvaluateBinding == null) return value;
            var e = new BindingEventArgs(binding, value);
            EvaluateBinding(this, e);
            return e.Value;
        }
    }

    public class XRSummary
    {
        public XRSummary() { }
        public XRSummary(SummaryRunning running, SummaryFunc func, string formatString) { Running = running; Func = func; FormatString = formatString; }
        public SummaryFunc Func { get; set; }
        internal SummaryRunning Running { get; set; }
        public string FormatString { get; set; } = "";
    }

    public class SummaryGetResultEventArgs : EventArgs
    {
        internal SummaryGetResultEventArgs(IList values) { CalculatedValues = values; }
        public IList CalculatedValues { get; }
        public object Result { get; set; }
        public bool Handled { get; set; }
    }
    public delegate void SummaryGetResultHandler(object sender, SummaryGetResultEventArgs e);

    public class BindingEventArgs : EventArgs
    {
        internal BindingEventArgs(XRBinding binding, object value) { Binding = binding; Value = value; }
        public XRBinding Binding { get; }
        public object Value { get; set; }
    }
    public delegate void BindingEventHandler(object sender, BindingEventArgs e);

    /// <summary>A table: rows of cells laid side by side across the table's width.</summary>
    public class XRTable : XRControl, ISupportInitialize
    {
        public XRTable() { Rows = new XRTableRowCollection(this); }
        public XRTableRowCollection Rows { get; }
        public void BeginInit() { }
        public void EndInit() { AdjustSize(); }

        /// <summary>Rows share the table's height; the cells of each row are spread across its width.</summary>
        public void AdjustSize()
        {
            if (Rows.Count == 0) return;
            float top = 0;
            foreach (var row in Rows)
            {
                row.TopF = top;
                row.LeftF = 0;
                row.WidthF = WidthF;
                top += row.HeightF;
                float total = row.Cells.Sum(c => c.WidthF);
                float x = 0;
                foreach (var c in row.Cells)
                {
                    if (total > 0) c.WidthF = c.WidthF * WidthF / total;
                    c.LeftF = x;
                    c.TopF = 0;
                    c.HeightF = row.HeightF;
                    x += c.WidthF;
                }
            }
            HeightF = top;
        }
    }

    public class XRTableRowCollection : IEnumerable<XRTableRow>
    {
        readonly XRTable table;
        internal XRTableRowCollection(XRTable table) { this.table = table; }
        IEnumerable<XRTableRow> Items => table.Controls.OfType<XRTableRow>();
        public int Count => Items.Count();
        public XRTableRow this[int index] => Items.ElementAt(index);
        public XRTableRow FirstRow => Items.FirstOrDefault();
        public void Add(XRTableRow row) => table.Controls.Add(row);
        public IEnumerator<XRTableRow> GetEnumerator() => Items.ToList().GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class XRTableRow : XRControl
    {
        public XRTableRow() { Cells = new XRTableCellCollection(this); }
        public XRTableCellCollection Cells { get; }
        public XRTable Table => Parent as XRTable;

        public void DeleteCell(XRTableCell cell)
        {
            int i = Cells.IndexOf(cell);
            if (i < 0) return;
            var neighbour = i > 0 ? Cells[i - 1] : (Cells.Count > 1 ? Cells[1] : null);
            if (neighbour != null) { neighbour.WidthF += cell.WidthF; if (i == 0) neighbour.LeftF = cell.LeftF; }
            Controls.Remove(cell);
        }
    }

    public class XRTableCellCollection : IEnumerable<XRTableCell>
    {
        readonly XRTableRow row;
        internal XRTableCellCollection(XRTableRow row) { this.row = row; }
        IEnumerable<XRTableCell> Items => row.Controls.OfType<XRTableCell>();
        public int Count => Items.Count();
        public XRTableCell this[int index] => Items.ElementAt(index);
        public void Add(XRTableCell cell)
        {
            if (cell.LeftF == 0 && Count > 0) cell.LeftF = Items.Last().RightF;
            row.Controls.Add(cell);
        }
        public void AddRange(XRTableCell[] cells) { foreach (var c in cells) Add(c); }
        public void Remove(XRTableCell cell) => row.Controls.Remove(cell);
        public void Insert(int index, XRTableCell cell) => row.Controls.Insert(index, cell);
        public int IndexOf(XRTableCell cell) => Items.ToList().IndexOf(cell);
        public IEnumerator<XRTableCell> GetEnumerator() => Items.ToList().GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class XRTableCell : XRLabel
    {
        public XRTableRow Row => Parent as XRTableRow;
        public XRTableCell NextCell { get { var r = Row; if (r == null) return null; int i = r.Cells.IndexOf(this); return i >= 0 && i + 1 < r.Cells.Count ? r.Cells[i + 1] : null; } }
    }

    /// <summary>A horizontal strip of the report printed once (headers, footers) or per row (detail) or per group.</summary>
    public abstract class Band : XRControl
    {
        public abstract BandKind BandKind { get; }
        public PageBreak PageBreak { get; set; }
        public override float WidthF { get => Report?.PageWidthF ?? 650; set { } }
        public override float HeightF { get; set; } = 100;
    }

    public class TopMarginBand : Band { public override BandKind BandKind => BandKind.TopMargin; }
    public class BottomMarginBand : Band { public override BandKind BandKind => BandKind.BottomMargin; }
    public class ReportHeaderBand : Band { public override BandKind BandKind => BandKind.ReportHeader; }
    public class ReportFooterBand : Band { public override BandKind BandKind => BandKind.ReportFooter; }
    public class PageHeaderBand : Band { public override BandKind BandKind => BandKind.PageHeader; }
    public class PageFooterBand : Band { public override BandKind BandKind => BandKind.PageFooter; }

    public class DetailBand : Band
    {
        public override BandKind BandKind => BandKind.Detail;
        public GroupFieldCollection SortFields { get; } = new GroupFieldCollection();
    }

    public abstract class GroupBand : Band
    {
        public int Level { get; set; }
    }

    public class GroupHeaderBand : GroupBand
    {
        public override BandKind BandKind => BandKind.GroupHeader;
        public GroupFieldCollection GroupFields { get; } = new GroupFieldCollection();
    }

    public class GroupFooterBand : GroupBand { public override BandKind BandKind => BandKind.GroupFooter; }

    public class GroupField
    {
        public GroupField() { }
        public GroupField(string fieldName) : this(fieldName, XRColumnSortOrder.Ascending) { }
        public GroupField(string fieldName, XRColumnSortOrder sortOrder) { FieldName = fieldName; SortOrder = sortOrder; }
        public string FieldName { get; set; } = "";
        public XRColumnSortOrder SortOrder { get; set; } = XRColumnSortOrder.Ascending;
    }

    public class GroupFieldCollection : Collection<GroupField>
    {
        public void AddRange(GroupField[] fields) { foreach (var f in fields) Add(f); }
    }

    /// <summary>The report's bands: by kind (the first of it), by name, and as its child controls.</summary>
    public class BandCollection : XRControlCollection
    {
        internal BandCollection(XtraReport report) : base(report) { }
        public Band this[BandKind kind] => this.OfType<Band>().FirstOrDefault(b => b.BandKind == kind);
        public new Band this[string name] => this.OfType<Band>().FirstOrDefault(b => b.Name == name);
        public void AddRange(Band[] bands) { foreach (var b in bands) if (b != null && !Contains(b)) Add(b); }
    }

    /// <summary>A field computed from the row's fields by an expression (written as the report designer
    /// writes them: [Field], Iif(...), comparisons and arithmetic).</summary>
    public class CalculatedField : Component
    {
        public string Name { get; set; } = "";
        public string DataMember { get; set; } = "";
        public string Expression { get; set; } = "";
    }

    public class CalculatedFieldCollection : Collection<CalculatedField>
    {
        public void AddRange(CalculatedField[] fields) { foreach (var f in fields) Add(f); }
        public CalculatedField this[string name] => this.FirstOrDefault(f => f.Name == name);
    }

    public class XtraReportPrintOptions
    {
        public bool PrintOnEmptyDataSource { get; set; } = true;
    }

    public class SaveComponentsEventArgs : EventArgs
    {
        public SaveComponentsEventArgs(IList components) { Components = components; }
        public IList Components { get; }
    }

    public class XtraReport : Band, ISupportInitialize
    {
        public XtraReport()
        {
            Bands = new BandCollection(this);
        }

        public override BandKind BandKind => BandKind.None;
        public BandCollection Bands { get; }
        public override XRControlCollection Controls => Bands;
        public object DataSource { get; set; }
        public string DataMember { get; set; } = "";
        public object DataAdapter { get; set; }
        public DevExpress.XtraReports.Parameters.ParameterCollection Parameters { get; } = new DevExpress.XtraReports.Parameters.ParameterCollection();
        public CalculatedFieldCollection CalculatedFields { get; } = new CalculatedFieldCollection();
        public XtraReportPrintOptions ReportPrintOptions { get; } = new XtraReportPrintOptions();
        public string Version { get; set; } = "";
        public string DisplayName { get; set; } = "";
        public bool Landscape { get; set; }
        public Margins Margins { get; set; } = new Margins(100, 100, 100, 100);
        public float PageWidthF { get; set; } = 850;
        internal PrintingSystem PrintingSystem => printingSystem ?? (printingSystem = new PrintingSystem());
        PrintingSystem printingSystem;

        public void BeginInit() { }
        public void EndInit() { }

        internal object CurrentRow;
        internal int CurrentRowIndex = -1;

        /// <summary>The row being printed (null outside printing).</summary>
        public object GetCurrentRow() => CurrentRow;

        /// <summary>A field (or calculated field, or dotted path) of the row being printed.</summary>
        public object GetCurrentColumnValue(string columnName) => new ReportRender(this).FieldValue(CurrentRow, columnName);

        /// <summary>Prints the report over its rows into its printing system.</summary>
        public void CreateDocument() => new ReportRender(this).Render(PrintingSystem);

        public void ShowPreview() { CreateDocument(); PrintingSystem.Preview(false); }
        public void ExportToPdf(string path) { CreateDocument(); PrintingSystem.ExportToPdf(path); }
        public void ExportToXls(string path) { CreateDocument(); PrintingSystem.ExportToXls(path); }
        public void ExportToXlsx(string path) { CreateDocument(); PrintExport.Xls(PrintingSystem.Document, path, true); }

        /// <summary>Asks for a printer and prints the report on it.</summary>
        public void PrintDialog() { CreateDocument(); PrintingSystem.PrintDlg(); }

        /// <summary>Adds the report's own components to what a saved layout holds.</summary>
        protected virtual void CollectComponentsToSave(SaveComponentsEventArgs e) { }
        protected virtual void CollectReferences(ref string references) { }
        protected virtual void CollectScripts(ref string scripts) { }

        /// <summary>A new report of the same class with the same data settings.</summary>
        protected virtual XtraReport CreateClone()
        {
            var clone = (XtraReport)Activator.CreateInstance(GetType());
            clone.DataSource = DataSource;
            clone.DataMember = DataMember;
            foreach (var p in Parameters) clone.Parameters[p.Name]?.SetValue(p.Value);
            return clone;
        }

    }
}

namespace DevExpress.XtraReports.Parameters
{
    public class Parameter : Component
    {
        public string Name { get; set; } = "";
        public string Description { get; set; } = "";
        public object Value { get; set; }
        public Type Type { get; set; } = typeof(string);
        public bool Visible { get; set; } = true;
        internal void SetValue(object v) => Value = v;
    }

    public class ParameterCollection : Collection<Parameter>
    {
        public void AddRange(Parameter[] parameters) { foreach (var p in parameters) Add(p); }
        public Parameter this[string name] => this.FirstOrDefault(p => p.Name == name);
    }
}

namespace DevExpress.XtraReports.Extensions
{
    using DevExpress.XtraReports.UI;

    /// <summary>Extends the report designer: parameter types it offers, and how values of those types are kept in a saved layout.</summary>
    public abstract class ReportDesignExtension
    {
        public virtual void AddParameterTypes(IDictionary<Type, string> dictionary) { }
        protected virtual bool CanSerialize(object data) => false;
        protected virtual string SerializeData(object data, XtraReport report) => Convert.ToString(data);
        protected virtual bool CanDeserialize(string value, string typeName) => false;
        protected virtual object DeserializeData(string value, string typeName, XtraReport report) => value;

        /// <summary>Writes a value the extension knows (null if it does not).</summary>
        public string Serialize(object data, XtraReport report) => CanSerialize(data) ? SerializeData(data, report) : null;

        /// <summary>Reads back a value the extension knows (null if it does not).</summary>
        public object Deserialize(string value, string typeName, XtraReport report) => CanDeserialize(value, typeName) ? DeserializeData(value, typeName, report) : null;
    }
}

namespace DevExpress.XtraReports.UserDesigner
{
    /// <summary>The end-user report designer window: a plain stand-in that shows the report opened in it as the
    /// designer's preview shows it (its layout can't be edited here).</summary>
    public class XRDesignFormEx : System.Windows.Forms.Form
    {
        public void OpenReport(DevExpress.XtraReports.UI.XtraReport report)
        {
            report.CreateDocument();
            Text = report.DisplayName;
            Size = new System.Drawing.Size(800, 600);
            Controls.Add(new System.Windows.Forms.PrintPreviewControl { Dock = System.Windows.Forms.DockStyle.Fill, Document = report.PrintingSystem.CreatePrintDocument() });
        }
    }
}
