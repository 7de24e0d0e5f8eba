// Stands in for SpreadsheetGear's ranges (IRange with its values, comments, font and fill) and shapes (pictures, and
// the text of comments), handed on to NPOI cells, comments, cell styles and drawings.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using NPOI.SS.Util;
using NPOI.XSSF.UserModel;
using SpreadsheetGear.Advanced.Cells;
using N = NPOI.SS.UserModel;

namespace SpreadsheetGear
{
    public class IRange : IEnumerable
    {
        internal readonly IWorksheet worksheet;
        internal readonly int row1, col1, row2, col2;

        internal IRange(IWorksheet worksheet, int row1, int col1, int row2, int col2)
        {
            this.worksheet = worksheet;
            this.row1 = row1;
            this.col1 = col1;
            this.row2 = row2;
            this.col2 = col2;
        }

        N.ISheet Sheet => worksheet.sheet;
        N.IWorkbook Book => worksheet.workbook.book;

        public IWorksheet Worksheet => worksheet;
        public int Row => row1;
        public int Column => col1;
        public int RowCount => row2 - row1 + 1;
        public int ColumnCount => col2 - col1 + 1;

        public string Address => Cell.Address(row1, col1) + (row1 == row2 && col1 == col2 ? "" : ":" + Cell.Address(row2, col2));

        /// <summary>A cell or range given by its address, counted from this range's top left cell.</summary>
        public IRange this[string address]
        {
            get
            {
                var a = CellRangeAddress.ValueOf(address.Replace("$", "").ToUpperInvariant());
                return new IRange(worksheet, row1 + a.FirstRow, col1 + a.FirstColumn, row1 + a.LastRow, col1 + a.LastColumn);
            }
        }

        /// <summary>The cell at (row, column), counted from 0 at this range's top left cell.</summary>
        public IRange this[int row, int column] => new IRange(worksheet, row1 + row, col1 + column, row1 + row, col1 + column);

        /// <summary>The top left cell's value (a Double, String, Boolean, ValueError or null); a string is set as text (a leading apostrophe, the mark of text, dropped).</summary>
        public object Value
        {
            get
            {
                var evaluator = Evaluator();
                if (row1 == row2 && col1 == col2) return Cell.Get(GetCell(row1, col1, false), evaluator);
                var values = new object[RowCount, ColumnCount];
                for (int r = row1; r <= row2; r++)
                    for (int c = col1; c <= col2; c++)
                        values[r - row1, c - col1] = Cell.Get(GetCell(r, c, false), evaluator);
                return values;
            }
            set
            {
                for (int r = row1; r <= row2; r++)
                    for (int c = col1; c <= col2; c++)
                        Cell.Set(GetCell(r, c, true), value is object[,] a ? a[r - row1, c - col1] : value);
                worksheet.workbook.OnChanged();
            }
        }

        /// <summary>The comment of the top left cell, or null.</summary>
        public IComment Comment
        {
            get
            {
                N.IComment comment = Sheet.GetCellComment(new CellAddress(row1, col1));
                return comment == null ? null : new IComment(comment);
            }
        }

        public IFont Font => new IFont(this);
        public IInterior Interior => new IInterior(this);

        public void Select()
        {
            worksheet.Select(this, new IRange(worksheet, row1, col1, row1, col1));
            worksheet.workbook.OnChanged();
        }

        public void ClearComments()
        {
            foreach (var entry in new List<KeyValuePair<CellAddress, N.IComment>>(Sheet.GetCellComments()))
                if (Contains(entry.Key.Row, entry.Key.Column))
                    GetCell(entry.Key.Row, entry.Key.Column, true).RemoveCellComment();
            worksheet.workbook.OnChanged();
        }

        public IComment AddComment(string text)
        {
            var helper = Book.GetCreationHelper();
            var anchor = helper.CreateClientAnchor();
            anchor.Col1 = col1 + 1;
            anchor.Row1 = row1;
            anchor.Col2 = col1 + 4;
            anchor.Row2 = row1 + 4;
            N.IComment comment = Drawing(Sheet).CreateCellComment(anchor);
            comment.String = helper.CreateRichTextString(text);
            GetCell(row1, col1, true).CellComment = comment;
            worksheet.workbook.OnChanged();
            return new IComment(comment);
        }

        /// <summary>Each cell of the range, as far as the sheet holds anything (cells past the used range are empty).</summary>
        public IEnumerator GetEnumerator()
        {
            IRange used = worksheet.UsedRange;
            for (int r = row1; r <= Math.Min(row2, used.row2); r++)
                for (int c = col1; c <= Math.Min(col2, used.col2); c++)
                    yield return new IRange(worksheet, r, c, r, c);
        }

        bool Contains(int row, int column) => row >= row1 && row <= row2 && column >= col1 && column <= col2;

        internal IFormulaEvaluator Evaluator() => Book.GetCreationHelper().CreateFormulaEvaluator();

        internal ICell GetCell(int r, int c, bool create)
        {
            IRow row = Sheet.GetRow(r);
            if (row == null)
            {
                if (!create) return null;
                row = Sheet.CreateRow(r);
            }
            return row.GetCell(c) ?? (create ? row.CreateCell(c) : null);
        }

        /// <summary>The cells of the range, made where missing.</summary>
        internal IEnumerable<ICell> Cells()
        {
            for (int r = row1; r <= row2; r++)
                for (int c = col1; c <= col2; c++)
                    yield return GetCell(r, c, true);
        }

        internal static IDrawing Drawing(N.ISheet sheet) => sheet.DrawingPatriarch ?? sheet.CreateDrawingPatriarch();
    }

    public class IComment
    {
        internal readonly N.IComment comment;

        internal IComment(N.IComment comment) { this.comment = comment; }

        public string Text => comment.String?.String ?? "";
        public Shapes.IShape Shape => new Shapes.IShape(this, null);
    }

    /// <summary>The font of a range: read from its top left cell, set on every cell.</summary>
    public class IFont
    {
        readonly IRange range;

        internal IFont(IRange range) { this.range = range; }

        N.IWorkbook Book => range.worksheet.workbook.book;

        N.IFont Current => Book.GetFontAt((range.GetCell(range.row1, range.col1, false)?.CellStyle ?? Book.GetCellStyleAt(0)).FontIndex);

        public string Name { get => Current.FontName; set => Apply(f => { f.Name = value; return f; }); }
        public double Size { get => Current.FontHeightInPoints; set => Apply(f => { f.Size = value; return f; }); }
        public bool Bold { get => Current.IsBold; set => Apply(f => { f.Bold = value; return f; }); }
        public bool Italic { get => Current.IsItalic; set => Apply(f => { f.Italic = value; return f; }); }

        public UnderlineStyle Underline
        {
            get => Current.Underline == FontUnderlineType.None ? UnderlineStyle.None
                : Current.Underline == FontUnderlineType.Double ? UnderlineStyle.Double : UnderlineStyle.Single;
            set => Apply(f =>
            {
                f.Underline = value == UnderlineStyle.None ? FontUnderlineType.None
                    : value == UnderlineStyle.Double ? FontUnderlineType.Double : FontUnderlineType.Single;
                return f;
            });
        }

        struct Look
        {
            public string Name;
            public double Size;
            public bool Bold, Italic;
            public FontUnderlineType Underline;
        }

        /// <summary>Gives each cell the font it has with one change, reusing a font the book already holds.</summary>
        void Apply(Func<Look, Look> change)
        {
            var fonts = new Dictionary<short, N.IFont>();
            foreach (ICell cell in range.Cells())
            {
                short index = cell.CellStyle.FontIndex;
                if (!fonts.TryGetValue(index, out N.IFont font))
                {
                    N.IFont old = Book.GetFontAt(index);
                    Look f = change(new Look { Name = old.FontName, Size = old.FontHeightInPoints, Bold = old.IsBold, Italic = old.IsItalic, Underline = old.Underline });
                    font = Book.FindFont(f.Bold, old.Color, (short)(f.Size * 20), f.Name, f.Italic, old.IsStrikeout, old.TypeOffset, f.Underline);
                    if (font == null)
                    {
                        font = Book.CreateFont();
                        font.CloneStyleFrom(old);
                        font.FontName = f.Name;
                        font.FontHeightInPoints = f.Size;
                        font.IsBold = f.Bold;
                        font.IsItalic = f.Italic;
                        font.Underline = f.Underline;
                    }
                    fonts[index] = font;
                }
                CellUtil.SetFont(cell, font);
            }
            range.worksheet.workbook.OnChanged();
        }
    }

    public class IInterior
    {
        readonly IRange range;

        internal IInterior(IRange range) { this.range = range; }

        /// <summary>Fills every cell of the range with the colour.</summary>
        public Color Color
        {
            set
            {
                N.IWorkbook book = range.worksheet.workbook.book;
                foreach (ICell cell in range.Cells())
                {
                    ICellStyle style = book.CreateCellStyle();
                    style.CloneStyleFrom(cell.CellStyle);
                    if (style is XSSFCellStyle x) x.SetFillForegroundColor(new XSSFColor(new[] { value.R, value.G, value.B }));
                    else style.FillForegroundColor = ((HSSFWorkbook)book).GetCustomPalette().FindSimilarColor(value.R, value.G, value.B).Indexed;
                    style.FillPattern = FillPattern.SolidForeground;
                    cell.CellStyle = style;
                }
                range.worksheet.workbook.OnChanged();
            }
        }
    }
}

namespace SpreadsheetGear.Shapes
{
    public class IShapes
    {
        readonly IWorksheet worksheet;

        internal IShapes(IWorksheet worksheet) { this.worksheet = worksheet; }

        /// <summary>Puts the picture of the file on the sheet at (left, top), stretched to width by height (all in points).</summary>
        public IShape AddPicture(string fileName, double left, double top, double width, double height)
        {
            byte[] png;
            using (var image = Image.FromFile(fileName))
            using (var stream = new MemoryStream())
            {
                image.Save(stream, ImageFormat.Png);
                png = stream.ToArray();
            }
            N.IWorkbook book = worksheet.workbook.book;
            int index = book.AddPicture(png, PictureType.PNG);
            var window = worksheet.WindowInfo;
            var anchor = book.GetCreationHelper().CreateClientAnchor();
            bool xlsx = book is XSSFWorkbook;
            int col = 0, row = 0;
            while (window.ColumnToPoints(col + 1) <= left) col++;
            while (window.RowToPoints(row + 1) <= top) row++;
            double dx = (left - window.ColumnToPoints(col)) / window.ColumnWidth(col), dy = (top - window.RowToPoints(row)) / window.RowHeight(row);
            anchor.Col1 = col;
            anchor.Row1 = row;
            anchor.Dx1 = (int)(xlsx ? dx * window.ColumnWidth(col) * 12700 : dx * 1023);
            anchor.Dy1 = (int)(xlsx ? dy * window.RowHeight(row) * 12700 : dy * 255);
            IPicture picture = IRange.Drawing(worksheet.sheet).CreatePicture(anchor, index);
            var size = picture.GetImageDimension();
            picture.Resize(width / 0.75 / size.Width, height / 0.75 / size.Height);
            worksheet.workbook.OnChanged();
            return new IShape(null, picture);
        }
    }

    /// <summary>A picture on a sheet, or the box of a comment (whose text frame holds the comment's text).</summary>
    public class IShape
    {
        readonly IComment comment;
        readonly IPicture picture;

        internal IShape(IComment comment, IPicture picture)
        {
            this.comment = comment;
            this.picture = picture;
        }

        public ITextFrame TextFrame => new ITextFrame(comment);

        /// <summary>Selecting a shape changes nothing that this view shows.</summary>
        public void Select(bool replace)
        {
        }
    }

    public class ITextFrame
    {
        readonly IComment comment;

        internal ITextFrame(IComment comment) { this.comment = comment; }

        public ICharacters Characters => new ICharacters(comment);
    }

    public class ICharacters
    {
        readonly IComment comment;

        internal ICharacters(IComment comment) { this.comment = comment; }

        public string Text => comment?.Text ?? "";
    }
}

namespace SpreadsheetGear.Advanced.Cells
{
    /// <summary>Cell values as SpreadsheetGear gives and takes them, what a user types into a cell, and addresses.</summary>
    internal static class Cell
    {
        static readonly Dictionary<int, ValueError> errors = new Dictionary<int, ValueError>
        {
            [FormulaError.NULL.Code] = ValueError.Null, [FormulaError.DIV0.Code] = ValueError.Div0,
            [FormulaError.VALUE.Code] = ValueError.Value, [FormulaError.REF.Code] = ValueError.Ref,
            [FormulaError.NAME.Code] = ValueError.Name, [FormulaError.NUM.Code] = ValueError.Num, [FormulaError.NA.Code] = ValueError.NA,
        };

        static ValueError Error(int code) => errors.TryGetValue(code, out ValueError e) ? e : ValueError.Value;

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

        internal static object Get(ICell cell, IFormulaEvaluator evaluator)
        {
            if (cell == null) return null;
            switch (cell.CellType)
            {
                case CellType.Formula:
                    try { return Of(evaluator.Evaluate(cell)); }
                    catch (Exception) { return ValueError.Value; }
                case CellType.Numeric: return cell.NumericCellValue;
                case CellType.String: return cell.StringCellValue.Length == 0 ? null : cell.StringCellValue;
                case CellType.Boolean: return cell.BooleanCellValue;
                case CellType.Error: return Error(cell.ErrorCellValue);
                default: return null;
            }
        }

        internal static void Set(ICell cell, object value)
        {
            switch (value)
            {
                case null: cell.SetBlank(); break;
                case DBNull _: cell.SetBlank(); break;
                case string s: if (s.Length == 0) cell.SetBlank(); else cell.SetCellValue(s.StartsWith("'") ? s.Substring(1) : s); break;
                case bool b: cell.SetCellValue(b); break;
                case DateTime d: cell.SetCellValue(d); break;
                case ValueError e: cell.SetCellErrorValue(FormulaError.ForString("#" + e.ToString().ToUpperInvariant()).Code); break;
                case IConvertible c: cell.SetCellValue(c.ToDouble(CultureInfo.InvariantCulture)); break;
                default: cell.SetCellValue(value.ToString()); break;
            }
        }

        /// <summary>What the user typed: "=..." is a formula, a number or TRUE/FALSE in the culture is one, else text (a leading apostrophe, the mark of text, dropped).</summary>
        internal static void Enter(ICell cell, string text, CultureInfo culture)
        {
            if (string.IsNullOrEmpty(text)) cell.SetBlank();
            else if (text.Length > 1 && text.StartsWith("=")) cell.SetCellFormula(text.Substring(1));
            else if (double.TryParse(text, NumberStyles.Float | NumberStyles.AllowThousands, culture, out double n)) cell.SetCellValue(n);
            else if (bool.TryParse(text, out bool b)) cell.SetCellValue(b);
            else Set(cell, text);
        }

        /// <summary>The cell as the user would type it again: its formula, or its value (text that Enter would not read as text behind an apostrophe).</summary>
        internal static string Entry(ICell cell, CultureInfo culture)
        {
            if (cell == null) return "";
            switch (cell.CellType)
            {
                case CellType.Formula: return "=" + cell.CellFormula;
                case CellType.Numeric: return cell.NumericCellValue.ToString(culture);
                case CellType.String: string s = cell.StringCellValue; return s.StartsWith("'") || s.Length > 1 && s.StartsWith("=") || double.TryParse(s, NumberStyles.Float | NumberStyles.AllowThousands, culture, out _) || bool.TryParse(s, out _) ? "'" + s : s;
                case CellType.Boolean: return cell.BooleanCellValue ? "TRUE" : "FALSE";
                default: return Text(cell, null, culture);
            }
        }

        internal static string Text(ICell cell, IFormulaEvaluator evaluator, CultureInfo culture)
        {
            if (cell == null) return "";
            try { return new DataFormatter(culture).FormatCellValue(cell, evaluator); }
            catch (Exception) { return "#VALUE!"; }
        }

        internal static string Address(int row, int column) => "$" + CellReference.ConvertNumToColString(column) + "$" + (row + 1);
    }
}
