// Stands in for Microsoft Excel driven through COM (Microsoft.Office.Interop.Excel). The host program is not
// rebuilt: its workbooks are opened, read, written and saved by NPOI, Application.Evaluate hands the formula to
// NPOI's formula evaluator, and a visible Application shows the active sheet in a plain window of its own, on its
// own thread (Excel runs in a process of its own, so a caller may wait in a loop while the user works in it). There
// a double-click on a cell raises SheetBeforeDoubleClick and closing the window raises WorkbookBeforeClose.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;
using System.Threading;
using System.Windows.Forms;
using NPOI.SS.UserModel;
using NPOI.SS.Util;
using NPOI.XSSF.UserModel;

namespace Microsoft.Office.Interop.Excel
{
    public enum XlWindowState { xlMaximized = -4137, xlMinimized = -4140, xlNormal = -4143 }

    public enum XlApplicationInternational { xlCountryCode = 1 }

    public delegate void AppEvents_WorkbookBeforeCloseEventHandler(Workbook Wb, ref bool Cancel);

    public delegate void AppEvents_SheetBeforeDoubleClickEventHandler(object Sh, Range Target, ref bool Cancel);

    /// <summary>What the Application answers about itself (Excel's _Application interface).</summary>
    public abstract class _Application
    {
        public Application Application => (Application)this;
    }

    [ComVisible(true), ProgId("Excel.Application")]
    public class Application : _Application
    {
        volatile bool visible;
        XlWindowState windowState = XlWindowState.xlNormal;
        string caption = "Microsoft Excel";
        ExcelWindow window;
        IWorkbook scratch;

        public Application() { Workbooks = new Workbooks(this); }

        public event AppEvents_WorkbookBeforeCloseEventHandler WorkbookBeforeClose;
        public event AppEvents_SheetBeforeDoubleClickEventHandler SheetBeforeDoubleClick;

        public Workbooks Workbooks { get; }
        public Workbook ActiveWorkbook { get; internal set; }
        public object ActiveSheet => ActiveWorkbook?.ActiveSheet;
        public Range ActiveCell => ActiveWorkbook?.active.ActiveCell;
        public object Selection { get; internal set; }
        public string Version => "12.0";
        public bool UserControl { get; set; }
        public bool DisplayAlerts { get; set; } = true;
        public bool DisplayPasteOptions { get; set; } = true;
        public bool DisplayRecentFiles { get; set; } = true;
        public bool ShowWindowsInTaskbar { get; set; } = true;

        public Range Cells => ActiveWorkbook != null ? ActiveWorkbook.active.Cells
            : throw new COMException("No hay ningún libro abierto.", unchecked((int)0x800A03EC));

        public string Caption { get => caption; set { caption = value; Refresh(); } }

        public XlWindowState WindowState { get => windowState; set { windowState = value; if (visible) ShowWindow(); } }

        public bool Visible
        {
            get => visible;
            set
            {
                visible = value;
                if (value) ShowWindow();
                else window?.BeginInvoke((MethodInvoker)window.Hide);
            }
        }

        /// <summary>The country code of this Excel's language version: an English (US) Excel, as Evaluate reads English formulas.</summary>
        public object International(XlApplicationInternational Index) => 1;

        /// <summary>
        /// Evaluates a formula (English syntax, with the Spanish names of Excel's functions also understood) in a
        /// scratch cell of the active sheet, so that references read the open workbook. The result is a Double, a
        /// String, a Boolean, or an Excel error as COM hands it back (an Int32 such as -2146826273 for #VALUE!).
        /// </summary>
        public object Evaluate(object Name)
        {
            string formula = Convert.ToString(Name, CultureInfo.InvariantCulture).Trim();
            if (formula.StartsWith("=")) formula = formula.Substring(1);
            formula = Xl.English(formula);
            ISheet sheet;
            if (ActiveWorkbook != null) sheet = ActiveWorkbook.active.sheet;
            else
            {
                if (scratch == null) { scratch = new XSSFWorkbook(); scratch.CreateSheet("Sheet1"); }
                sheet = scratch.GetSheetAt(0);
            }
            IWorkbook book = sheet.Workbook;
            lock (book)
            {
                int rowIndex = book.SpreadsheetVersion.LastRowIndex;
                IRow row = sheet.GetRow(rowIndex);
                bool newRow = row == null;
                if (newRow) row = sheet.CreateRow(rowIndex);
                ICell cell = row.CreateCell(book.SpreadsheetVersion.LastColumnIndex);
                try
                {
                    cell.SetCellFormula(formula);
                    return Xl.Of(book.GetCreationHelper().CreateFormulaEvaluator().Evaluate(cell));
                }
                catch (Exception)
                {
                    return Xl.Error(FormulaError.VALUE.Code);
                }
                finally
                {
                    row.RemoveCell(cell);
                    if (newRow) sheet.RemoveRow(row);
                }
            }
        }

        public void Quit()
        {
            foreach (Workbook wb in new List<Workbook>(Workbooks.list)) Workbooks.Remove(wb);
            var w = window;
            window = null;
            visible = false;
            if (w != null) w.Invoke((MethodInvoker)w.Quit);
        }

        internal bool RaiseWorkbookBeforeClose(Workbook wb)
        {
            bool cancel = false;
            WorkbookBeforeClose?.Invoke(wb, ref cancel);
            return cancel;
        }

        internal bool RaiseSheetBeforeDoubleClick(Worksheet sheet, Range target)
        {
            bool cancel = false;
            SheetBeforeDoubleClick?.Invoke(sheet, target, ref cancel);
            return cancel;
        }

        internal void Refresh()
        {
            var w = window;
            if (w != null && w.IsHandleCreated) w.BeginInvoke((MethodInvoker)w.Reload);
        }

        void ShowWindow()
        {
            if (window != null) { window.BeginInvoke((MethodInvoker)window.ShowAsExcel); return; }
            var ready = new ManualResetEvent(false);
            var thread = new Thread(() =>
            {
                var w = new ExcelWindow(this);
                // The handle exists before the window is handed out: showing or hiding it again invokes on it.
                IntPtr handle = w.Handle;
                window = w;
                ready.Set();
                w.ShowAsExcel();
                System.Windows.Forms.Application.Run();
            });
            thread.SetApartmentState(ApartmentState.STA);
            thread.IsBackground = true;
            thread.Start();
            ready.WaitOne();
        }

        internal string WindowTitle()
        {
            var wb = ActiveWorkbook;
            return wb == null ? caption : caption + " - " + (wb.Windows[1].Caption ?? wb.Name);
        }
    }

    public class ApplicationClass : Application
    {
    }

    public class Workbooks : IEnumerable
    {
        readonly Application app;
        internal readonly List<Workbook> list = new List<Workbook>();

        internal Workbooks(Application app) { this.app = app; }

        public int Count => list.Count;

        public Workbook this[object Index] => Index is string name
            ? list.Find(w => string.Equals(w.Name, name, StringComparison.OrdinalIgnoreCase))
            : list[Convert.ToInt32(Index) - 1];

        public IEnumerator GetEnumerator() => list.GetEnumerator();

        public Workbook Open(object Filename, object UpdateLinks = null, object ReadOnly = null, object Format = null,
            object Password = null, object WriteResPassword = null, object IgnoreReadOnlyRecommended = null,
            object Origin = null, object Delimiter = null, object Editable = null, object Notify = null,
            object Converter = null, object AddToMru = null, object Local = null, object CorruptLoad = null)
        {
            string path = Path.GetFullPath(Convert.ToString(Filename));
            if (!File.Exists(path))
                throw new COMException("No se encuentra '" + path + "'.", unchecked((int)0x800A03EC));
            IWorkbook book;
            using (var stream = File.OpenRead(path)) book = WorkbookFactory.Create(stream);
            return Added(new Workbook(app, book, path));
        }

        public Workbook Add(object Template = null)
        {
            var book = new XSSFWorkbook();
            book.CreateSheet("Hoja1");
            return Added(new Workbook(app, book, null) { name = "Libro" + (list.Count + 1) });
        }

        public void Close()
        {
            foreach (Workbook wb in new List<Workbook>(list)) wb.Close();
        }

        Workbook Added(Workbook wb)
        {
            list.Add(wb);
            app.ActiveWorkbook = wb;
            app.Refresh();
            return wb;
        }

        internal void Remove(Workbook wb)
        {
            list.Remove(wb);
            if (app.ActiveWorkbook == wb) app.ActiveWorkbook = list.Count > 0 ? list[list.Count - 1] : null;
            app.Refresh();
        }
    }

    public class Workbook
    {
        internal readonly IWorkbook book;
        internal string path, name;
        internal Worksheet active;
        readonly List<Worksheet> sheets = new List<Worksheet>();

        internal Workbook(Application app, IWorkbook book, string path)
        {
            Application = app;
            this.book = book;
            this.path = path;
            for (int i = 0; i < book.NumberOfSheets; i++) sheets.Add(new Worksheet(this, book.GetSheetAt(i)));
            active = sheets[Math.Min(book.ActiveSheetIndex, sheets.Count - 1)];
            Worksheets = new Sheets(sheets);
            Windows = new Windows();
        }

        public Application Application { get; }
        public string Name => path != null ? Path.GetFileName(path) : name;
        public string FullName => path ?? name;
        public Sheets Worksheets { get; }
        public Sheets Sheets => Worksheets;
        public object ActiveSheet => active;
        public Windows Windows { get; }
        public bool EnableAutoRecover { get; set; } = true;
        public bool Saved { get; set; } = true;

        public void Activate()
        {
            Application.ActiveWorkbook = this;
            Application.Refresh();
        }

        public void Save()
        {
            if (path == null) throw new COMException("El libro no tiene archivo: use SaveAs.", unchecked((int)0x800A03EC));
            lock (book)
                using (var stream = File.Create(path)) book.Write(stream);
            Saved = true;
        }

        /// <summary>Writes the workbook under a new name, in the format it was read in (NPOI does not convert between .xls and .xlsx).</summary>
        public void SaveAs(object Filename = null, object FileFormat = null, object Password = null, object WriteResPassword = null,
            object ReadOnlyRecommended = null, object CreateBackup = null, object AccessMode = null, object ConflictResolution = null,
            object AddToMru = null, object TextCodepage = null, object TextVisualLayout = null, object Local = null)
        {
            if (Filename != null && !(Filename is Missing)) path = Path.GetFullPath(Convert.ToString(Filename));
            Save();
        }

        public void Close(object SaveChanges = null, object Filename = null, object RouteWorkbook = null)
        {
            if (Application.RaiseWorkbookBeforeClose(this)) return;
            if (SaveChanges is bool save && save) SaveAs(Filename);
            Application.Workbooks.Remove(this);
        }
    }

    public class Sheets : IEnumerable
    {
        readonly List<Worksheet> list;

        internal Sheets(List<Worksheet> list) { this.list = list; }

        public int Count => list.Count;

        public object this[object Index] => Index is string name
            ? list.Find(s => string.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase))
              ?? throw new COMException("No existe la hoja '" + name + "'.", unchecked((int)0x8002000B))
            : list[Convert.ToInt32(Index) - 1];

        public IEnumerator GetEnumerator() => list.GetEnumerator();
    }

    public class Windows
    {
        readonly Window window = new Window();

        public Window this[object Index] => window;
    }

    public class Window
    {
        public string Caption { get; set; }
    }

    public class Worksheet
    {
        internal readonly Workbook workbook;
        internal readonly ISheet sheet;
        Range activeCell;

        internal Worksheet(Workbook workbook, ISheet sheet)
        {
            this.workbook = workbook;
            this.sheet = sheet;
        }

        public Application Application => workbook.Application;
        public Workbook Parent => workbook;

        public string Name
        {
            get => sheet.SheetName;
            set { lock (workbook.book) workbook.book.SetSheetName(workbook.book.GetSheetIndex(sheet), value); }
        }

        public Range Cells => new Range(this, 0, 0, workbook.book.SpreadsheetVersion.LastRowIndex, workbook.book.SpreadsheetVersion.LastColumnIndex);

        internal Range ActiveCell => activeCell ?? (activeCell = new Range(this, 0, 0, 0, 0));

        public Range Range(object Cell1, object Cell2 = null)
        {
            var a = CellRangeAddress.ValueOf(Convert.ToString(Cell1).Replace("$", "").ToUpperInvariant());
            if (Cell2 is Range r2) return new Range(this, a.FirstRow, a.FirstColumn, r2.row2, r2.col2);
            if (Cell2 != null && !(Cell2 is Missing))
            {
                var b = CellRangeAddress.ValueOf(Convert.ToString(Cell2).Replace("$", "").ToUpperInvariant());
                return new Range(this, a.FirstRow, a.FirstColumn, b.LastRow, b.LastColumn);
            }
            return new Range(this, a.FirstRow, a.FirstColumn, a.LastRow, a.LastColumn);
        }

        public void Activate()
        {
            lock (workbook.book) workbook.book.SetActiveSheet(workbook.book.GetSheetIndex(sheet));
            workbook.active = this;
            workbook.Application.Refresh();
        }

        public void Select(object Replace = null) => Activate();

        public object Pictures(object Index = null) => new Pictures(this);

        internal void Activate(Range cell)
        {
            activeCell = new Range(this, cell.row1, cell.col1, cell.row1, cell.col1);
            if (workbook.active != this) Activate();
        }
    }

    public class Range : IEnumerable
    {
        internal readonly Worksheet worksheet;
        internal readonly int row1, col1, row2, col2;

        internal Range(Worksheet worksheet, int row1, int col1, int row2, int col2)
        {
            this.worksheet = worksheet;
            this.row1 = row1;
            this.col1 = col1;
            this.row2 = row2;
            this.col2 = col2;
        }

        public Application Application => worksheet.Application;
        public Worksheet Worksheet => worksheet;
        public int Row => row1 + 1;
        public int Column => col1 + 1;
        public int Count => (row2 - row1 + 1) * (col2 - col1 + 1);

        /// <summary>Cell (RowIndex, ColumnIndex), counted from 1 inside this range.</summary>
        public Range this[object RowIndex, object ColumnIndex]
        {
            get
            {
                int r = row1 + Convert.ToInt32(RowIndex) - 1, c = col1 + Convert.ToInt32(ColumnIndex) - 1;
                return new Range(worksheet, r, c, r, c);
            }
        }

        /// <summary>One cell's value; several cells give a two-dimensional array counted from 1, as Excel does.</summary>
        public object Value
        {
            get
            {
                lock (worksheet.workbook.book)
                {
                    var ev = Evaluator();
                    if (Count == 1) return Xl.Value(GetCell(row1, col1, false), ev);
                    var values = Array.CreateInstance(typeof(object), new[] { row2 - row1 + 1, col2 - col1 + 1 }, new[] { 1, 1 });
                    for (int r = row1; r <= row2; r++)
                        for (int c = col1; c <= col2; c++)
                            values.SetValue(Xl.Value(GetCell(r, c, false), ev), r - row1 + 1, c - col1 + 1);
                    return values;
                }
            }
            set
            {
                lock (worksheet.workbook.book)
                {
                    for (int r = row1; r <= row2; r++)
                        for (int c = col1; c <= col2; c++)
                            Xl.Set(GetCell(r, c, true), value is Array a ? a.GetValue(r - row1 + a.GetLowerBound(0), c - col1 + a.GetLowerBound(1)) : value);
                    worksheet.workbook.Saved = false;
                }
                worksheet.Application.Refresh();
            }
        }

        public string Text
        {
            get { lock (worksheet.workbook.book) return Xl.Text(GetCell(row1, col1, false), Evaluator()); }
        }

        public string Address(object RowAbsolute = null, object ColumnAbsolute = null, object ReferenceStyle = null, object External = null, object RelativeTo = null)
        {
            bool rowAbs = RowAbsolute == null || RowAbsolute is Missing || Convert.ToBoolean(RowAbsolute);
            bool colAbs = ColumnAbsolute == null || ColumnAbsolute is Missing || Convert.ToBoolean(ColumnAbsolute);
            string first = Xl.Address(row1, col1, rowAbs, colAbs);
            return Count == 1 ? first : first + ":" + Xl.Address(row2, col2, rowAbs, colAbs);
        }

        public object Select()
        {
            worksheet.Activate(this);
            worksheet.Application.Selection = this;
            worksheet.Application.Refresh();
            return true;
        }

        public object Activate()
        {
            worksheet.Activate(this);
            worksheet.Application.Refresh();
            return true;
        }

        public IEnumerator GetEnumerator()
        {
            for (int r = row1; r <= row2; r++)
                for (int c = col1; c <= col2; c++)
                    yield return new Range(worksheet, r, c, r, c);
        }

        IFormulaEvaluator Evaluator() => worksheet.workbook.book.GetCreationHelper().CreateFormulaEvaluator();

        ICell GetCell(int r, int c, bool create)
        {
            IRow row = worksheet.sheet.GetRow(r);
            if (row == null) { if (!create) return null; row = worksheet.sheet.CreateRow(r); }
            return row.GetCell(c) ?? (create ? row.CreateCell(c) : null);
        }
    }

    public class Pictures
    {
        readonly Worksheet worksheet;

        internal Pictures(Worksheet worksheet) { this.worksheet = worksheet; }

        /// <summary>Puts the picture of the file with its top left corner at the active cell, at its own size.</summary>
        public Picture Insert(string Filename, object Converter = null)
        {
            byte[] png;
            using (var image = Image.FromFile(Filename))
            using (var stream = new MemoryStream())
            {
                image.Save(stream, ImageFormat.Png);
                png = stream.ToArray();
            }
            IWorkbook book = worksheet.workbook.book;
            lock (book)
            {
                int index = book.AddPicture(png, PictureType.PNG);
                var drawing = worksheet.sheet.DrawingPatriarch ?? worksheet.sheet.CreateDrawingPatriarch();
                var anchor = book.GetCreationHelper().CreateClientAnchor();
                anchor.Col1 = worksheet.ActiveCell.col1;
                anchor.Row1 = worksheet.ActiveCell.row1;
                var picture = drawing.CreatePicture(anchor, index);
                picture.Resize();
                worksheet.workbook.Saved = false;
                return new Picture(worksheet, picture);
            }
        }
    }

    public class Picture
    {
        readonly Worksheet worksheet;
        internal readonly IPicture picture;

        internal Picture(Worksheet worksheet, IPicture picture)
        {
            this.worksheet = worksheet;
            this.picture = picture;
            ShapeRange = new ShapeRange(this);
        }

        public ShapeRange ShapeRange { get; }

        public object Select(object Replace = null)
        {
            worksheet.Application.Selection = this;
            return true;
        }
    }

    /// <summary>The size of a picture, in points; setting it stretches the picture from its top left corner.</summary>
    public class ShapeRange
    {
        readonly Picture owner;
        double? width, height;

        internal ShapeRange(Picture owner) { this.owner = owner; }

        public double Width { get => width ?? Natural().Width * 0.75; set { width = value; Resize(); } }
        public double Height { get => height ?? Natural().Height * 0.75; set { height = value; Resize(); } }

        SixLabors.ImageSharp.Size Natural() => owner.picture.GetImageDimension();

        void Resize()
        {
            // Pictures are measured at 96 pixels per inch: a point is 4/3 of a pixel.
            lock (owner.picture.Sheet.Workbook)
                owner.picture.Resize(Width / 0.75 / Natural().Width, Height / 0.75 / Natural().Height);
        }
    }

    /// <summary>Cell values as Excel hands them through COM, Excel's way of taking a typed-in value, and formula words.</summary>
    static class Xl
    {
        internal static int Error(int code) => unchecked((int)0x800A0000) + 2000 + code;

        internal static object Of(CellValue v)
        {
            switch (v.CellType)
            {
                case CellType.Numeric: return v.NumberValue;
                case CellType.String: return v.StringValue;
                case CellType.Boolean: return v.BooleanValue;
                case CellType.Error: return Error(v.ErrorValue);
                default: return null;
            }
        }

        internal static object Value(ICell cell, IFormulaEvaluator evaluator)
        {
            if (cell == null) return null;
            switch (cell.CellType)
            {
                case CellType.Formula:
                    try { return Of(evaluator.Evaluate(cell)); }
                    catch (Exception) { return Error(FormulaError.VALUE.Code); }
                case CellType.Numeric: return DateUtil.IsCellDateFormatted(cell) ? (object)cell.DateCellValue : cell.NumericCellValue;
                case CellType.String: return cell.StringCellValue;
                case CellType.Boolean: return cell.BooleanCellValue;
                case CellType.Error: return Error(cell.ErrorCellValue);
                default: return null;
            }
        }

        internal static string Text(ICell cell, IFormulaEvaluator evaluator)
        {
            if (cell == null) return "";
            try { return new DataFormatter(CultureInfo.CurrentCulture).FormatCellValue(cell, evaluator); }
            catch (Exception) { return "#VALUE!"; }
        }

        /// <summary>As Excel takes a value: "=..." is a formula, a number in the current culture is a number.</summary>
        internal static void Set(ICell cell, object value)
        {
            switch (value)
            {
                case null: cell.SetBlank(); break;
                case DBNull _: cell.SetBlank(); break;
                case bool b: cell.SetCellValue(b); break;
                case DateTime d: cell.SetCellValue(d); break;
                case string s when s.Length > 1 && s.StartsWith("="): cell.SetCellFormula(English(s.Substring(1))); break;
                case string s when s.Length == 0: cell.SetBlank(); break;
                case string s:
                    if (double.TryParse(s, NumberStyles.Float, CultureInfo.CurrentCulture, out double n)) cell.SetCellValue(n);
                    else cell.SetCellValue(s);
                    break;
                case IConvertible c: cell.SetCellValue(c.ToDouble(CultureInfo.CurrentCulture)); break;
                default: cell.SetCellValue(value.ToString()); break;
            }
        }

        internal static string Address(int row, int col, bool rowAbsolute, bool colAbsolute) =>
            (colAbsolute ? "$" : "") + CellReference.ConvertNumToColString(col) + (rowAbsolute ? "$" : "") + (row + 1);

        // Excel's function names in Spanish, as SynoTro's templates write them, and the English ones they stand for.
        static readonly Dictionary<string, string> spanish = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase)
        {
            ["SI"] = "IF", ["Y"] = "AND", ["O"] = "OR", ["NO"] = "NOT", ["SUMA"] = "SUM", ["PROMEDIO"] = "AVERAGE",
            ["REDONDEAR"] = "ROUND", ["REDONDEAR.MAS"] = "ROUNDUP", ["REDONDEAR.MENOS"] = "ROUNDDOWN",
            ["ENTERO"] = "INT", ["TRUNCAR"] = "TRUNC", ["RAIZ"] = "SQRT", ["POTENCIA"] = "POWER", ["RESIDUO"] = "MOD",
            ["PRODUCTO"] = "PRODUCT", ["CONTAR"] = "COUNT", ["SIGNO"] = "SIGN",
            ["MULTIPLO.SUPERIOR"] = "CEILING", ["MULTIPLO.INFERIOR"] = "FLOOR",
        };

        static readonly Regex function = new Regex(@"(?<![\w.])([A-Za-zÁÉÍÓÚÑáéíóúñ][\w.]*)\s*\(");

        /// <summary>Gives Spanish function names their English ones, outside quoted text.</summary>
        internal static string English(string formula)
        {
            string[] parts = formula.Split('"');
            for (int i = 0; i < parts.Length; i += 2)
                parts[i] = function.Replace(parts[i], m => spanish.TryGetValue(m.Groups[1].Value, out string en) ? en + "(" : m.Value);
            return string.Join("\"", parts);
        }
    }

    /// <summary>The visible Excel: the active sheet of the active workbook in a grid, a list of its sheets above it.</summary>
    class ExcelWindow : Form
    {
        readonly Application app;
        readonly DataGridView grid = new DataGridView();
        readonly ComboBox sheets = new ComboBox();
        bool quitting, loading;

        internal ExcelWindow(Application app)
        {
            this.app = app;
            Size = new Size(900, 600);
            sheets.Dock = DockStyle.Top;
            sheets.DropDownStyle = ComboBoxStyle.DropDownList;
            sheets.SelectedIndexChanged += (s, e) => { if (!loading && Sheet() is Worksheet ws) { ws.Activate(); } };
            grid.Dock = DockStyle.Fill;
            grid.VirtualMode = true;
            grid.AllowUserToAddRows = false;
            grid.AllowUserToDeleteRows = false;
            grid.EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2;
            grid.CellValueNeeded += (s, e) => { if (Sheet() is Worksheet ws) e.Value = Cell(ws, e.RowIndex, e.ColumnIndex).Text; };
            grid.CellValuePushed += (s, e) => { if (Sheet() is Worksheet ws) Cell(ws, e.RowIndex, e.ColumnIndex).Value = e.Value; };
            grid.CurrentCellChanged += (s, e) =>
            {
                if (!loading && Sheet() is Worksheet ws && grid.CurrentCell != null)
                    Cell(ws, grid.CurrentCell.RowIndex, grid.CurrentCell.ColumnIndex).Select();
            };
            grid.CellDoubleClick += (s, e) =>
            {
                if (e.RowIndex < 0 || e.ColumnIndex < 0 || !(Sheet() is Worksheet ws)) return;
                Range target = Cell(ws, e.RowIndex, e.ColumnIndex);
                target.Select();
                if (!app.RaiseSheetBeforeDoubleClick(ws, target) && Visible) grid.BeginEdit(true);
            };
            grid.RowPostPaint += (s, e) => TextRenderer.DrawText(e.Graphics, (e.RowIndex + 1).ToString(), grid.Font,
                new Rectangle(e.RowBounds.Left, e.RowBounds.Top, grid.RowHeadersWidth, e.RowBounds.Height), grid.ForeColor);
            Controls.Add(grid);
            Controls.Add(sheets);
        }

        static Range Cell(Worksheet ws, int row, int col) => new Range(ws, row, col, row, col);

        Worksheet Sheet() => app.ActiveWorkbook?.active;

        internal void ShowAsExcel()
        {
            WindowState = app.WindowState == XlWindowState.xlMaximized ? FormWindowState.Maximized
                : app.WindowState == XlWindowState.xlMinimized ? FormWindowState.Minimized : FormWindowState.Normal;
            Reload();
            Show();
        }

        internal void Reload()
        {
            loading = true;
            Text = app.WindowTitle();
            var wb = app.ActiveWorkbook;
            sheets.Items.Clear();
            grid.RowCount = 0;
            if (wb != null)
            {
                foreach (Worksheet ws in wb.Worksheets) sheets.Items.Add(ws.Name);
                sheets.SelectedItem = wb.active.Name;
                ISheet sheet = wb.active.sheet;
                int cols = 26;
                lock (wb.book)
                {
                    for (int r = sheet.FirstRowNum; r <= sheet.LastRowNum; r++)
                        cols = Math.Max(cols, sheet.GetRow(r)?.LastCellNum ?? 0);
                    grid.ColumnCount = cols;
                    for (int c = 0; c < cols; c++) grid.Columns[c].HeaderText = CellReference.ConvertNumToColString(c);
                    grid.RowCount = Math.Max(100, sheet.LastRowNum + 20);
                }
                Range active = wb.active.ActiveCell;
                if (active.row1 < grid.RowCount && active.col1 < grid.ColumnCount)
                    grid.CurrentCell = grid[active.col1, active.row1];
            }
            grid.Invalidate();
            loading = false;
        }

        internal void Quit()
        {
            quitting = true;
            Close();
            System.Windows.Forms.Application.ExitThread();
        }

        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            if (!quitting && e.CloseReason == CloseReason.UserClosing)
            {
                e.Cancel = true;
                var wb = app.ActiveWorkbook;
                if (wb != null) wb.Close();
                else app.Visible = false;
            }
            base.OnFormClosing(e);
        }
    }
}
