// Stands in for SpreadsheetGear.Windows.Forms: WorkbookView is a plain WinForms control (a grid with a strip of sheet
// tabs) that shows and edits the active sheet of its workbook and raises RangeSelectionChanged; FormulaBar shows and
// edits the active cell's formula or value. Copy, cut and paste carry tab-separated text through the clipboard; undo
// and redo take back and repeat the edits made in the view; printing draws the used cells' text on plain pages.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Printing;
using System.Text;
using System.Windows.Forms;
using NPOI.SS.UserModel;
using NPOI.SS.Util;
using SpreadsheetGear.Advanced.Cells;

namespace SpreadsheetGear.Windows.Forms
{
    public delegate void RangeSelectionChangedEventHandler(object sender, RangeSelectionChangedEventArgs e);

    public class RangeSelectionChangedEventArgs : EventArgs
    {
        internal RangeSelectionChangedEventArgs(IRange rangeSelection) { RangeSelection = rangeSelection; }

        public IRange RangeSelection { get; }
    }

    public class WorkbookView : UserControl
    {
        readonly Grid grid;
        readonly ToolStrip tabs = new ToolStrip();
        readonly IWorkbookSet ownSet = Factory.GetWorkbookSet();
        IWorkbook workbook;
        FormulaBar formulaBar;
        IFormulaEvaluator evaluator;
        bool loading, reloadPending;

        public WorkbookView()
        {
            grid = new Grid(this);
            grid.Dock = DockStyle.Fill;
            grid.VirtualMode = true;
            grid.AllowUserToAddRows = false;
            grid.AllowUserToDeleteRows = false;
            grid.AllowUserToResizeRows = false;
            grid.SelectionMode = DataGridViewSelectionMode.CellSelect;
            grid.CellValueNeeded += (s, e) =>
            {
                ICell cell = CellAt(e.RowIndex, e.ColumnIndex, false);
                e.Value = grid.IsCurrentCellInEditMode && grid.CurrentCell.RowIndex == e.RowIndex && grid.CurrentCell.ColumnIndex == e.ColumnIndex
                    ? Cell.Entry(cell, Culture)
                    : Cell.Text(cell, evaluator, Culture);
            };
            grid.CellValuePushed += (s, e) => Enter(new[] { (e.RowIndex, e.ColumnIndex, Convert.ToString(e.Value)) });
            grid.SelectionChanged += (s, e) => SelectionChangedByUser();
            grid.RowPostPaint += (s, e) => TextRenderer.DrawText(e.Graphics, (e.RowIndex + 1).ToString(), grid.Font,
                new Rectangle(e.RowBounds.Left, e.RowBounds.Top, grid.RowHeadersWidth, e.RowBounds.Height), grid.ForeColor);
            tabs.Dock = DockStyle.Bottom;
            tabs.GripStyle = ToolStripGripStyle.Hidden;
            Controls.Add(grid);
            Controls.Add(tabs);
            ActiveCommandManager = new CommandManager(this);
            ActiveWorkbook = ownSet.Workbooks.Add();
        }

        public event RangeSelectionChangedEventHandler RangeSelectionChanged;

        public System.Drawing.Color ExtraColor { get; set; }
        public bool HollowSelection { get; set; }
        public string WorkbookSetState { get; set; }
        public CommandManager ActiveCommandManager { get; }

        public IWorkbook ActiveWorkbook
        {
            get => workbook;
            set
            {
                if (workbook != null) workbook.Changed -= ModelChanged;
                workbook = value ?? ownSet.Workbooks.Add();
                workbook.Changed += ModelChanged;
                Reload();
            }
        }

        public IWorkbookSet ActiveWorkbookSet => workbook.WorkbookSet;
        public IWorksheet ActiveWorksheet => workbook.ActiveWorksheet;

        public ISheet ActiveSheet
        {
            get => workbook.ActiveWorksheet;
            set => value.Select();
        }

        public IRange ActiveCell => ActiveWorksheet.ActiveCell;
        public IRange RangeSelection => ActiveWorksheet.Selection;

        public FormulaBar FormulaBar
        {
            get => formulaBar;
            set
            {
                formulaBar = value;
                if (value != null) value.view = this;
                ShowInFormulaBar();
            }
        }

        System.Globalization.CultureInfo Culture => workbook.WorkbookSet.Culture;

        public void GetLock() => ActiveWorkbookSet.GetLock();

        public void ReleaseLock() => ActiveWorkbookSet.ReleaseLock();

        public void Copy()
        {
            IRange r = RangeSelection;
            var evaluator = workbook.book.GetCreationHelper().CreateFormulaEvaluator();
            var text = new StringBuilder();
            for (int row = r.row1; row <= r.row2; row++)
            {
                for (int col = r.col1; col <= r.col2; col++)
                    text.Append(col > r.col1 ? "\t" : "").Append(Cell.Text(r.GetCell(row, col, false), evaluator, Culture));
                text.Append("\r\n");
            }
            Clipboard.SetText(text.ToString());
        }

        public void Cut()
        {
            Copy();
            IRange r = RangeSelection;
            var edits = new List<(int, int, string)>();
            for (int row = r.row1; row <= r.row2; row++)
                for (int col = r.col1; col <= r.col2; col++)
                    edits.Add((row, col, ""));
            Enter(edits);
        }

        /// <summary>Tab-separated text from the clipboard, from the active cell on.</summary>
        public void Paste()
        {
            if (!Clipboard.ContainsText()) return;
            IRange start = ActiveCell;
            var edits = new List<(int, int, string)>();
            string[] lines = Clipboard.GetText().Replace("\r\n", "\n").TrimEnd('\n').Split('\n');
            for (int i = 0; i < lines.Length; i++)
            {
                string[] values = lines[i].Split('\t');
                for (int j = 0; j < values.Length; j++) edits.Add((start.row1 + i, start.col1 + j, values[j]));
            }
            Enter(edits);
        }

        public void PrintPreview()
        {
            using (var dialog = new PrintPreviewDialog { Document = PrintDocument() }) dialog.ShowDialog(FindForm());
        }

        public void Print(bool showDialog)
        {
            PrintDocument document = PrintDocument();
            if (showDialog)
                using (var dialog = new PrintDialog { Document = document })
                    if (dialog.ShowDialog(FindForm()) != DialogResult.OK) return;
            document.Print();
        }

        /// <summary>Cells as typed (row, column, text); what they held before goes to the undo list.</summary>
        internal void Enter(IEnumerable<(int row, int col, string text)> edits, bool undoable = true)
        {
            var before = new List<(int, int, string)>();
            var after = new List<(int, int, string)>();
            foreach (var (row, col, text) in edits)
            {
                ICell cell = CellAt(row, col, true);
                string was = Cell.Entry(cell, Culture);
                try { Cell.Enter(cell, text, Culture); }
                catch (NPOI.SS.Formula.FormulaParseException)
                {
                    MessageBox.Show(FindForm(), "The formula contains an error: " + text, "SpreadsheetGear", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    continue;
                }
                before.Add((row, col, was));
                after.Add((row, col, text));
            }
            if (undoable) ActiveCommandManager.Done(ActiveWorksheet, before, after);
            workbook.OnChanged();
        }

        internal void EnterActive(string text) => Enter(new[] { (ActiveCell.row1, ActiveCell.col1, text) });

        ICell CellAt(int row, int col, bool create) => new IRange(ActiveWorksheet, row, col, row, col).GetCell(row, col, create);

        void SelectionChangedByUser()
        {
            if (loading || grid.CurrentCell == null) return;
            int row1 = int.MaxValue, col1 = int.MaxValue, row2 = -1, col2 = -1;
            foreach (DataGridViewCell c in grid.SelectedCells)
            {
                row1 = Math.Min(row1, c.RowIndex);
                col1 = Math.Min(col1, c.ColumnIndex);
                row2 = Math.Max(row2, c.RowIndex);
                col2 = Math.Max(col2, c.ColumnIndex);
            }
            int row = grid.CurrentCell.RowIndex, col = grid.CurrentCell.ColumnIndex;
            if (row2 < 0) { row1 = row2 = row; col1 = col2 = col; }
            IRange selection = new IRange(ActiveWorksheet, row1, col1, row2, col2);
            ActiveWorksheet.Select(selection, new IRange(ActiveWorksheet, row, col, row, col));
            ShowInFormulaBar();
            RangeSelectionChanged?.Invoke(this, new RangeSelectionChangedEventArgs(selection));
        }

        void ShowInFormulaBar() => formulaBar?.Show(ActiveCell.Address.Replace("$", ""), Cell.Entry(CellAt(ActiveCell.row1, ActiveCell.col1, false), Culture));

        void ModelChanged()
        {
            if (!IsHandleCreated) { Reload(); return; }
            if (reloadPending) return;
            reloadPending = true;
            BeginInvoke((MethodInvoker)Reload);
        }

        /// <summary>Shows the active sheet, its tabs and its selection.</summary>
        void Reload()
        {
            reloadPending = false;
            loading = true;
            evaluator = workbook.book.GetCreationHelper().CreateFormulaEvaluator();
            IWorksheet sheet = ActiveWorksheet;
            tabs.Items.Clear();
            foreach (IWorksheet ws in workbook.Worksheets)
            {
                var tab = new ToolStripButton(ws.Name) { Checked = ws == sheet };
                tab.Click += (s, e) => ws.Select();
                tabs.Items.Add(tab);
            }
            int cols = 26, rows = 100;
            IRange used = sheet.UsedRange;
            cols = Math.Max(cols, Math.Max(used.col2, ActiveCell.col1) + 5);
            rows = Math.Max(rows, Math.Max(used.row2, ActiveCell.row1) + 20);
            if (grid.ColumnCount != cols)
            {
                grid.ColumnCount = cols;
                for (int c = 0; c < cols; c++) grid.Columns[c].HeaderText = CellReference.ConvertNumToColString(c);
            }
            grid.RowCount = rows;
            ShowSelection();
            grid.Invalidate();
            loading = false;
            ShowInFormulaBar();
        }

        void ShowSelection()
        {
            grid.ClearSelection();
            grid.CurrentCell = grid[ActiveCell.col1, ActiveCell.row1];
            IRange r = RangeSelection;
            for (int row = r.row1; row <= Math.Min(r.row2, grid.RowCount - 1); row++)
                for (int col = r.col1; col <= Math.Min(r.col2, grid.ColumnCount - 1); col++)
                    grid[col, row].Selected = true;
        }

        /// <summary>Runs what the grid does on its own (it moves to the first cell when it binds) without taking it as the user's selection.</summary>
        void Quietly(Action action)
        {
            bool was = loading;
            loading = true;
            action();
            ShowSelection();
            loading = was;
        }

        class Grid : DataGridView
        {
            readonly WorkbookView view;

            internal Grid(WorkbookView view) { this.view = view; }

            // A click gives the sheet the keyboard, also when it was the active control before a dialog took the focus.
            protected override void OnMouseDown(MouseEventArgs e) { Focus(); base.OnMouseDown(e); }

            // Escape cancels an edit and Mono's grid leaves the keyboard with the editor it takes away: the sheet takes it back.
            protected override bool ProcessDialogKey(Keys keyData)
            {
                bool cancels = keyData == Keys.Escape && IsCurrentCellInEditMode, done = base.ProcessDialogKey(keyData);
                if (cancels) Focus();
                return done;
            }

            protected override void OnHandleCreated(EventArgs e) => view.Quietly(() => base.OnHandleCreated(e));

            protected override void OnBindingContextChanged(EventArgs e) => view.Quietly(() => base.OnBindingContextChanged(e));
        }

        PrintDocument PrintDocument()
        {
            IWorksheet sheet = ActiveWorksheet;
            IRange used = sheet.UsedRange;
            var evaluator = workbook.book.GetCreationHelper().CreateFormulaEvaluator();
            var document = new PrintDocument { DocumentName = workbook.Name };
            int next = used.row1;
            document.BeginPrint += (s, e) => next = used.row1;
            document.PrintPage += (s, e) =>
            {
                var window = sheet.WindowInfo;
                float y = e.MarginBounds.Top;
                for (; next <= used.row2 && y + Font.Height <= e.MarginBounds.Bottom; next++, y += Font.Height + 2)
                {
                    float x = e.MarginBounds.Left;
                    for (int col = used.col1; col <= used.col2 && x < e.MarginBounds.Right; col++)
                    {
                        float width = (float)window.ColumnWidth(col) * 100 / 72;
                        e.Graphics.DrawString(Cell.Text(new IRange(sheet, next, col, next, col).GetCell(next, col, false), evaluator, Culture),
                            Font, Brushes.Black, new RectangleF(x, y, width, Font.Height));
                        x += width;
                    }
                }
                e.HasMorePages = next <= used.row2;
            };
            return document;
        }
    }

    /// <summary>Takes back and repeats the edits made in a view.</summary>
    public class CommandManager
    {
        readonly WorkbookView view;
        readonly Stack<(IWorksheet, List<(int, int, string)>, List<(int, int, string)>)> undo = new Stack<(IWorksheet, List<(int, int, string)>, List<(int, int, string)>)>();
        readonly Stack<(IWorksheet, List<(int, int, string)>, List<(int, int, string)>)> redo = new Stack<(IWorksheet, List<(int, int, string)>, List<(int, int, string)>)>();

        internal CommandManager(WorkbookView view) { this.view = view; }

        public void Undo()
        {
            if (undo.Count == 0) return;
            var edit = undo.Pop();
            Apply(edit.Item1, edit.Item2);
            redo.Push(edit);
        }

        public void Redo()
        {
            if (redo.Count == 0) return;
            var edit = redo.Pop();
            Apply(edit.Item1, edit.Item3);
            undo.Push(edit);
        }

        internal void Done(IWorksheet sheet, List<(int, int, string)> before, List<(int, int, string)> after)
        {
            undo.Push((sheet, before, after));
            redo.Clear();
        }

        void Apply(IWorksheet sheet, List<(int, int, string)> edits)
        {
            sheet.Select();
            view.Enter(edits, false);
        }
    }

    /// <summary>The active cell's address and its formula or value; Enter puts what was typed into the cell.</summary>
    public class FormulaBar : UserControl
    {
        readonly Label address = new Label();
        readonly TextBox entry = new TextBox();
        internal WorkbookView view;

        public FormulaBar()
        {
            Height = 24;
            address.Dock = DockStyle.Left;
            address.Width = 70;
            address.TextAlign = ContentAlignment.MiddleCenter;
            entry.Dock = DockStyle.Fill;
            entry.KeyDown += (s, e) =>
            {
                if (e.KeyCode != Keys.Enter || view == null) return;
                view.EnterActive(entry.Text);
                e.SuppressKeyPress = true;
            };
            Controls.Add(entry);
            Controls.Add(address);
        }

        internal void Show(string cell, string text)
        {
            address.Text = cell;
            entry.Text = text;
        }
    }
}
