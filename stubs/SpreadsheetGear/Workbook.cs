// Stands in for SpreadsheetGear's workbook model (namespace SpreadsheetGear): workbook sets, workbooks and sheets are
// handed on to NPOI, which reads, calculates and writes the .xls and .xlsx files. The library's interfaces
// (IWorkbookSet, IWorkbook, ISheet, IWorksheet...) are plain classes here. A workbook is saved in the format it was
// read in (NPOI does not convert between .xls and .xlsx); a new workbook is an .xlsx one.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Threading;
using NPOI.SS.UserModel;
using NPOI.XSSF.UserModel;
using SpreadsheetGear.Advanced.Cells;
using N = NPOI.SS.UserModel;

namespace SpreadsheetGear
{
    public enum FileFormat { Excel8, OpenXMLWorkbook }

    public enum UnderlineStyle { None, Single, Double }

    public enum ValueError { Null, Div0, Value, Ref, Name, Num, NA }

    public struct Color
    {
        public byte R, G, B;

        public static Color FromArgb(int red, int green, int blue) => new Color { R = (byte)red, G = (byte)green, B = (byte)blue };
    }

    public static class Factory
    {
        public static IWorkbookSet GetWorkbookSet() => new IWorkbookSet(CultureInfo.CurrentCulture);

        public static IWorkbookSet GetWorkbookSet(CultureInfo culture) => new IWorkbookSet(culture);

        public static IWorkbook GetWorkbook() => GetWorkbookSet().Workbooks.Add();

        public static IWorkbook GetWorkbook(string fileName) => GetWorkbookSet().Workbooks.Open(fileName);

        public static IWorkbook GetWorkbook(string fileName, CultureInfo culture) => GetWorkbookSet(culture).Workbooks.Open(fileName);
    }

    public class IWorkbookSet
    {
        readonly object sync = new object();

        internal IWorkbookSet(CultureInfo culture)
        {
            Culture = culture;
            Workbooks = new IWorkbooks(this);
        }

        public CultureInfo Culture { get; }
        public IWorkbooks Workbooks { get; }

        public void GetLock() => Monitor.Enter(sync);

        public void ReleaseLock()
        {
            if (Monitor.IsEntered(sync)) Monitor.Exit(sync);
        }

        public string GetAddress(int row, int column) => Cell.Address(row, column);
    }

    public class IWorkbooks : IEnumerable
    {
        readonly IWorkbookSet set;
        readonly List<IWorkbook> list = new List<IWorkbook>();

        internal IWorkbooks(IWorkbookSet set) { this.set = set; }

        public int Count => list.Count;

        public IWorkbook this[int index] => list[index];

        public IEnumerator GetEnumerator() => list.GetEnumerator();

        public IWorkbook Open(string fileName)
        {
            string path = Path.GetFullPath(fileName);
            N.IWorkbook book;
            using (var stream = File.OpenRead(path)) book = WorkbookFactory.Create(stream);
            return Added(new IWorkbook(set, book, path, null));
        }

        /// <summary>A workbook read from the stream (an .xls or .xlsx file's bytes); it has no file.</summary>
        public IWorkbook OpenFromStream(Stream stream)
        {
            return Added(new IWorkbook(set, WorkbookFactory.Create(stream), null, "Book" + (list.Count + 1)));
        }

        public IWorkbook Add()
        {
            var book = new XSSFWorkbook();
            book.CreateSheet("Sheet1");
            return Added(new IWorkbook(set, book, null, "Book" + (list.Count + 1)));
        }

        internal IWorkbook Added(IWorkbook workbook)
        {
            list.Add(workbook);
            return workbook;
        }

        internal void Remove(IWorkbook workbook) => list.Remove(workbook);
    }

    public class IWorkbook
    {
        internal readonly N.IWorkbook book;
        internal readonly List<IWorksheet> sheets = new List<IWorksheet>();
        internal IWorksheet active;
        string path;
        readonly string name;

        /// <summary>Raised when a value, the selection or the sheets change, so that a view shows them.</summary>
        internal event Action Changed;

        internal IWorkbook(IWorkbookSet set, N.IWorkbook book, string path, string name)
        {
            WorkbookSet = set;
            this.book = book;
            this.path = path;
            this.name = name;
            Sync();
            active = sheets[Math.Min(Math.Max(book.ActiveSheetIndex, 0), sheets.Count - 1)];
        }

        public IWorkbookSet WorkbookSet { get; }
        public string Name => path != null ? Path.GetFileName(path) : name;
        public string FullName => path ?? name;
        public IWorksheets Worksheets => new IWorksheets(this);
        public ISheets Sheets => new ISheets(this);
        public IWorksheet ActiveSheet => active;
        public IWorksheet ActiveWorksheet => active;
        public ICustomDocumentProperties CustomDocumentProperties => new ICustomDocumentProperties(this);

        public void Save()
        {
            if (path == null) throw new InvalidOperationException("The workbook has no file: use SaveAs.");
            using (var stream = File.Create(path)) book.Write(stream, false);
        }

        public void SaveAs(string fileName, FileFormat fileFormat)
        {
            path = Path.GetFullPath(fileName);
            Save();
        }

        public void SaveToStream(Stream stream, FileFormat fileFormat) => book.Write(stream, true);

        public void Close()
        {
            WorkbookSet.Workbooks.Remove(this);
            OnChanged();
        }

        internal void OnChanged() => Changed?.Invoke();

        /// <summary>Keeps one IWorksheet for each of the book's sheets, in the book's order.</summary>
        internal void Sync()
        {
            var old = new List<IWorksheet>(sheets);
            sheets.Clear();
            for (int i = 0; i < book.NumberOfSheets; i++)
            {
                N.ISheet sheet = book.GetSheetAt(i);
                sheets.Add(old.Find(s => s.sheet == sheet) ?? new IWorksheet(this, sheet));
            }
        }
    }

    public class IWorksheets : IEnumerable
    {
        readonly IWorkbook workbook;

        internal IWorksheets(IWorkbook workbook) { this.workbook = workbook; }

        public int Count => workbook.sheets.Count;

        public IWorksheet this[int index] => workbook.sheets[index];

        /// <summary>The sheet of that name, or null.</summary>
        public IWorksheet this[string name] => workbook.sheets.Find(s => string.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase));

        public IEnumerator GetEnumerator() => workbook.sheets.GetEnumerator();

        public IWorksheet Add()
        {
            int n = workbook.sheets.Count + 1;
            while (workbook.book.GetSheet("Sheet" + n) != null) n++;
            workbook.book.CreateSheet("Sheet" + n);
            workbook.Sync();
            workbook.OnChanged();
            return workbook.sheets[workbook.sheets.Count - 1];
        }
    }

    public class ISheets : IEnumerable
    {
        readonly IWorkbook workbook;

        internal ISheets(IWorkbook workbook) { this.workbook = workbook; }

        public int Count => workbook.sheets.Count;

        public ISheet this[int index] => workbook.sheets[index];

        public ISheet this[string name] => new IWorksheets(workbook)[name];

        public IEnumerator GetEnumerator() => workbook.sheets.GetEnumerator();
    }

    public class ISheet
    {
        internal readonly IWorkbook workbook;
        internal readonly N.ISheet sheet;

        internal ISheet(IWorkbook workbook, N.ISheet sheet)
        {
            this.workbook = workbook;
            this.sheet = sheet;
        }

        public IWorkbook Workbook => workbook;
        public int Index => workbook.book.GetSheetIndex(sheet);

        public string Name
        {
            get => sheet.SheetName;
            set { workbook.book.SetSheetName(Index, value); workbook.OnChanged(); }
        }

        /// <summary>Makes this the workbook's active sheet.</summary>
        public void Select()
        {
            workbook.book.SetActiveSheet(Index);
            workbook.active = (IWorksheet)this;
            workbook.OnChanged();
        }

        public void Delete()
        {
            int index = Index;
            workbook.book.RemoveSheetAt(index);
            workbook.Sync();
            if (workbook.active == this)
            {
                workbook.active = workbook.sheets[Math.Min(index, workbook.sheets.Count - 1)];
                workbook.book.SetActiveSheet(workbook.active.Index);
            }
            workbook.OnChanged();
        }

        /// <summary>A new workbook, in the same workbook set, holding a copy of this sheet.</summary>
        public ISheet Copy()
        {
            N.IWorkbook copy;
            using (var stream = new MemoryStream())
            {
                workbook.book.Write(stream, true);
                stream.Position = 0;
                copy = WorkbookFactory.Create(stream);
            }
            for (int i = copy.NumberOfSheets - 1; i >= 0; i--)
                if (i != Index) copy.RemoveSheetAt(i);
            copy.SetActiveSheet(0);
            var workbooks = workbook.WorkbookSet.Workbooks;
            return workbooks.Added(new IWorkbook(workbook.WorkbookSet, copy, null, "Book" + (workbooks.Count + 1))).sheets[0];
        }

        /// <summary>A copy of this sheet, placed after the given sheet of the same workbook.</summary>
        public void CopyAfter(ISheet sheet)
        {
            N.ISheet clone = workbook.book.CloneSheet(Index);
            workbook.book.SetSheetOrder(clone.SheetName, sheet.Index + 1);
            workbook.Sync();
            workbook.OnChanged();
        }
    }

    public class IWorksheet : ISheet
    {
        IRange activeCell, selection;

        internal IWorksheet(IWorkbook workbook, N.ISheet sheet) : base(workbook, sheet)
        {
        }

        public IRange Cells => new IRange(this, 0, 0, workbook.book.SpreadsheetVersion.LastRowIndex, workbook.book.SpreadsheetVersion.LastColumnIndex);

        /// <summary>From the first to the last cell that holds something; A1 on an empty sheet.</summary>
        public IRange UsedRange
        {
            get
            {
                int firstCol = int.MaxValue, lastCol = -1;
                for (int r = Math.Max(sheet.FirstRowNum, 0); r <= sheet.LastRowNum; r++)
                {
                    IRow row = sheet.GetRow(r);
                    if (row == null || row.LastCellNum <= 0) continue;
                    firstCol = Math.Min(firstCol, row.FirstCellNum);
                    lastCol = Math.Max(lastCol, row.LastCellNum - 1);
                }
                if (lastCol < 0) return new IRange(this, 0, 0, 0, 0);
                return new IRange(this, Math.Max(sheet.FirstRowNum, 0), firstCol, sheet.LastRowNum, lastCol);
            }
        }

        public IRange ActiveCell => activeCell ?? (activeCell = new IRange(this, 0, 0, 0, 0));
        internal IRange Selection => selection ?? ActiveCell;

        public IWorksheetWindowInfo WindowInfo => new IWorksheetWindowInfo(this);
        public Shapes.IShapes Shapes => new Shapes.IShapes(this);

        public void Activate() => Select();

        public void Protect(string password) => sheet.ProtectSheet(password);

        public void Unprotect(string password) => sheet.ProtectSheet(null);

        /// <summary>The value of a formula calculated on this sheet (in a scratch cell, then cleared).</summary>
        public object EvaluateValue(string formula)
        {
            if (formula.StartsWith("=")) formula = formula.Substring(1);
            int rowIndex = workbook.book.SpreadsheetVersion.LastRowIndex;
            IRow row = sheet.GetRow(rowIndex);
            bool newRow = row == null;
            if (newRow) row = sheet.CreateRow(rowIndex);
            ICell cell = row.CreateCell(workbook.book.SpreadsheetVersion.LastColumnIndex);
            try
            {
                cell.SetCellFormula(formula);
                return Cell.Of(workbook.book.GetCreationHelper().CreateFormulaEvaluator().Evaluate(cell));
            }
            catch (Exception)
            {
                return ValueError.Value;
            }
            finally
            {
                row.RemoveCell(cell);
                if (newRow) sheet.RemoveRow(row);
            }
        }

        internal void Select(IRange range, IRange active)
        {
            selection = range;
            activeCell = active;
        }
    }

    public class IWorksheetWindowInfo
    {
        readonly IWorksheet worksheet;

        internal IWorksheetWindowInfo(IWorksheet worksheet) { this.worksheet = worksheet; }

        /// <summary>Distance in points from the left edge of the sheet to the (fractional) column.</summary>
        public double ColumnToPoints(double column)
        {
            double points = 0;
            for (int c = 0; c < (int)column; c++) points += ColumnWidth(c);
            return points + (column - (int)column) * ColumnWidth((int)column);
        }

        /// <summary>Distance in points from the top of the sheet to the (fractional) row.</summary>
        public double RowToPoints(double row)
        {
            double points = 0;
            for (int r = 0; r < (int)row; r++) points += RowHeight(r);
            return points + (row - (int)row) * RowHeight((int)row);
        }

        internal double ColumnWidth(int column) => worksheet.sheet.GetColumnWidthInPixels(column) * 0.75;

        /// <summary>A workbook that gives no row height (an .xlsx without a default) has Excel's own, 15 points.</summary>
        internal double RowHeight(int row) => (worksheet.sheet.GetRow(row)?.HeightInPoints ?? worksheet.sheet.DefaultRowHeightInPoints) is float h && h > 0 ? h : 15;
    }
}
