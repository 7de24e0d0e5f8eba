// Stands in for DevExpress (DevExpress.XtraGrid.Views.Base): how a column view drives the DataGridView inside its
// GridControl — values on demand, edits posted back to the bound row, focus, sorting by header click, styles,
// custom drawing, the input events, and the in-place editors of columns with a ColumnEdit.
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Data;
using DevExpress.Utils;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Internal;

namespace DevExpress.XtraGrid.Views.Base
{
    public abstract partial class ColumnView
    {
        InPlaceEditor inPlace;
        int inPlaceRow = -1;
        GridColumn inPlaceColumn;

        internal void HookGrid(InnerGrid g)
        {
            UnhookGrid(g);
            g.CellValueNeeded += OnCellValueNeeded;
            g.CellValuePushed += OnCellValuePushed;
            g.CellFormatting += OnCellFormatting;
            g.CellPainting += OnCellPainting;
            g.CurrentCellChanged += OnCurrentCellChanged;
            g.CellBeginEdit += OnCellBeginEdit;
            g.CellClick += OnCellClick;
            g.NewRowNeeded += OnNewRowNeeded;
            g.CancelRowEdit += OnCancelRowEdit;
            g.RowValidated += OnRowValidated;
            g.ColumnHeaderMouseClick += OnHeaderClick;
            g.ColumnWidthChanged += OnColumnWidthChanged;
            g.ColumnDisplayIndexChanged += OnDisplayIndexChanged;
            g.Scroll += OnGridScroll;
            g.Click += OnGridClick;
            g.DoubleClick += OnGridDoubleClick;
            g.KeyDown += OnGridKeyDown;
            g.MouseDown += OnGridMouseDown;
            g.MouseMove += OnGridMouseMove;
            if (g.Parent != null) g.Parent.Leave += OnGridLeave;
        }

        internal void UnhookGrid(InnerGrid g)
        {
            HideInPlaceEditor();
            g.CellValueNeeded -= OnCellValueNeeded;
            g.CellValuePushed -= OnCellValuePushed;
            g.CellFormatting -= OnCellFormatting;
            g.CellPainting -= OnCellPainting;
            g.CurrentCellChanged -= OnCurrentCellChanged;
            g.CellBeginEdit -= OnCellBeginEdit;
            g.CellClick -= OnCellClick;
            g.NewRowNeeded -= OnNewRowNeeded;
            g.CancelRowEdit -= OnCancelRowEdit;
            g.RowValidated -= OnRowValidated;
            g.ColumnHeaderMouseClick -= OnHeaderClick;
            g.ColumnWidthChanged -= OnColumnWidthChanged;
            g.ColumnDisplayIndexChanged -= OnDisplayIndexChanged;
            g.Scroll -= OnGridScroll;
            g.Click -= OnGridClick;
            g.DoubleClick -= OnGridDoubleClick;
            g.KeyDown -= OnGridKeyDown;
            g.MouseDown -= OnGridMouseDown;
            g.MouseMove -= OnGridMouseMove;
            if (g.Parent != null) g.Parent.Leave -= OnGridLeave;
        }

        static GridColumn ColumnOf(DataGridView g, int index) => index >= 0 && index < g.ColumnCount ? g.Columns[index].Tag as GridColumn : null;

        void OnCellValueNeeded(object sender, DataGridViewCellValueEventArgs e)
        {
            var c = ColumnOf((DataGridView)sender, e.ColumnIndex);
            if (c == null || e.RowIndex >= rows.Count) return;
            var v = ValueOf(rows[e.RowIndex], c, c.FieldName);
            if (((DataGridView)sender).Columns[e.ColumnIndex] is DataGridViewCheckBoxColumn) v = AsChecked(v, c.ColumnEdit as RepositoryItemCheckEdit);
            e.Value = v;
        }

        static bool AsChecked(object v, RepositoryItemCheckEdit edit)
        {
            if (v == null || v is DBNull) return false;
            if (edit != null && Equals(v, edit.ValueChecked)) return true;
            if (v is bool b) return b;
            if (v is string s) return s == "1" || string.Equals(s, "true", StringComparison.OrdinalIgnoreCase);
            try { return Convert.ToDouble(v) != 0; } catch (Exception) { return false; }
        }

        void OnCellValuePushed(object sender, DataGridViewCellValueEventArgs e)
        {
            var c = ColumnOf((DataGridView)sender, e.ColumnIndex);
            if (c == null || e.RowIndex >= rows.Count) return;
            object v = e.Value;
            if (((DataGridView)sender).Columns[e.ColumnIndex] is DataGridViewCheckBoxColumn && c.ColumnEdit is RepositoryItemCheckEdit ce)
                v = Equals(v, true) ? ce.ValueChecked : ce.ValueUnchecked;
            RaiseCellValueChanging(e.RowIndex, c, v);
            SetCell(e.RowIndex, c, c.FieldName, v);
        }

        void OnCellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            var g = (DataGridView)sender;
            var c = ColumnOf(g, e.ColumnIndex);
            if (c == null || e.RowIndex < 0 || e.RowIndex >= rows.Count) return;
            var value = ValueOf(rows[e.RowIndex], c, c.FieldName);
            if (!(g.Columns[e.ColumnIndex] is DataGridViewCheckBoxColumn))
            {
                e.Value = string.IsNullOrEmpty(c.DisplayFormat.FormatString) && c.ColumnEdit != null
                    ? c.ColumnEdit.GetDisplayText(value) : DisplayText(e.RowIndex, c, value);
                e.FormattingApplied = true;
            }
            Apply(c.AppearanceCell, e.CellStyle);
        }

        internal static void Apply(AppearanceObject a, DataGridViewCellStyle style)
        {
            if (a.Options.UseBackColor && !a.BackColor.IsEmpty) style.BackColor = a.BackColor;
            if (a.Options.UseForeColor && !a.ForeColor.IsEmpty) style.ForeColor = a.ForeColor;
            if (a.Options.UseFont && a.Font != null) style.Font = a.Font;
            if (a.Options.UseTextOptions)
                style.Alignment = a.TextOptions.HAlignment == HorzAlignment.Center ? DataGridViewContentAlignment.MiddleCenter
                    : a.TextOptions.HAlignment == HorzAlignment.Far ? DataGridViewContentAlignment.MiddleRight : DataGridViewContentAlignment.MiddleLeft;
        }

        internal virtual bool DrawCell(DataGridViewCellPaintingEventArgs e, GridColumn column) => false;
        internal virtual bool DrawHeader(DataGridViewCellPaintingEventArgs e, GridColumn column) => false;

        void OnCellPainting(object sender, DataGridViewCellPaintingEventArgs e)
        {
            var c = ColumnOf((DataGridView)sender, e.ColumnIndex);
            if (c == null) return;
            if (e.RowIndex == -1) e.Handled = DrawHeader(e, c);
            else if (e.RowIndex < rows.Count) e.Handled = DrawCell(e, c);
        }

        void OnCurrentCellChanged(object sender, EventArgs e)
        {
            if (syncing) return;
            var g = (DataGridView)sender;
            var cell = g.CurrentCell;
            if (cell == null) return;
            if (cell.RowIndex != inPlaceRow) HideInPlaceEditor(true);
            int handle = cell.RowIndex < rows.Count ? cell.RowIndex : GridControl.NewItemRowHandle;
            var col = ColumnOf(g, cell.ColumnIndex);
            if (handle != focusedRowHandle && handle >= 0)
            {
                syncing = true;
                try { SetFocus(handle, false); }
                finally { syncing = false; }
            }
            if (col != null && col != focusedColumn) FocusedColumn = col;
            if (handle == GridControl.NewItemRowHandle && g.IsHandleCreated) g.BeginInvoke((MethodInvoker)EnterNewItemRow);
        }

        /// <summary>The new item row focused starts a new row, or goes back to the one started and still empty.</summary>
        void EnterNewItemRow()
        {
            var g = Grid;
            if (g?.CurrentCell == null || g.CurrentCell.RowIndex < rows.Count) return;
            if (RowSource.RowOf(pendingNew)?.ItemArray.All(v => v is DBNull) == true) FocusedRowHandle = rows.IndexOf(pendingNew);
            else AddNew(true);
        }

        void OnCellBeginEdit(object sender, DataGridViewCellCancelEventArgs e)
        {
            var g = (DataGridView)sender;
            var c = ColumnOf(g, e.ColumnIndex);
            if (c == null || !RaiseShowingEditor()) { e.Cancel = true; return; }
            if (c.ColumnEdit != null && !(c.ColumnEdit is RepositoryItemCheckEdit) && e.RowIndex < rows.Count)
            {
                e.Cancel = true;
                int row = e.RowIndex, col = e.ColumnIndex;
                if (g.IsHandleCreated) g.BeginInvoke((MethodInvoker)(() => { if (row < rows.Count && col < g.ColumnCount) ShowInPlaceEditor(g, row, col, c); }));
            }
        }

        void OnCellClick(object sender, DataGridViewCellEventArgs e)
        {
            var g = (DataGridView)sender;
            var c = ColumnOf(g, e.ColumnIndex);
            if (c == null || e.RowIndex < 0 || e.RowIndex >= rows.Count || c.ColumnEdit == null || c.ColumnEdit is RepositoryItemCheckEdit) return;
            if (!g.Columns[e.ColumnIndex].ReadOnly && !g.ReadOnly) g.BeginEdit(false);
        }

        void ShowInPlaceEditor(DataGridView g, int row, int col, GridColumn c)
        {
            if (inPlace == null) inPlace = new InPlaceEditor(GridControl);
            // The open editor posts, and the rows it changed are read anew, before the next editor opens on them (else
            // the next read of the rows, as the code's own in a button's click, closes that editor).
            HideInPlaceEditor(true);
            EnsureRows();
            var r = g.GetCellDisplayRectangle(col, row, false);
            r.Offset(g.Location);
            inPlaceRow = row;
            inPlaceColumn = c;
            inPlace.Show(c.ColumnEdit, r, ValueOf(rows[row], c, c.FieldName),
                v => { if (inPlaceRow >= 0 && inPlaceRow < rows.Count && !Equals(v, ValueOf(rows[inPlaceRow], c, c.FieldName))) SetCell(inPlaceRow, c, c.FieldName, v); },
                v => RaiseCellValueChanging(inPlaceRow, c, v),
                () => inPlaceRow = -1);
        }

        internal void PostInPlaceEditor() => inPlace?.Post();
        internal void HideInPlaceEditor(bool post = false) => inPlace?.Hide(post);


        void OnNewRowNeeded(object sender, DataGridViewRowEventArgs e)
        {
            addingFromGrid = true;
            try { AddNew(false); }
            finally { addingFromGrid = false; }
        }

        void OnCancelRowEdit(object sender, QuestionEventArgs e)
        {
            CancelNew();
            var g = Grid;
            if (g != null && g.IsHandleCreated) g.BeginInvoke((MethodInvoker)EnsureRows);
        }

        void OnRowValidated(object sender, DataGridViewCellEventArgs e)
        {
            if (pendingNew != null && e.RowIndex >= 0 && e.RowIndex < rows.Count && rows[e.RowIndex] == pendingNew)
            {
                var g = (DataGridView)sender;
                if (g.IsHandleCreated) g.BeginInvoke((MethodInvoker)(() => { if (pendingNew != null) { CommitNew(); EnsureRows(); } }));
            }
        }

        void OnHeaderClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            var g = (DataGridView)sender;
            var c = ColumnOf(g, e.ColumnIndex);
            if (e.Button != MouseButtons.Left || c == null || g.Columns[e.ColumnIndex].SortMode == DataGridViewColumnSortMode.NotSortable) return;
            var next = c.SortOrder == ColumnSortOrder.Ascending ? ColumnSortOrder.Descending : ColumnSortOrder.Ascending;
            BeginUpdate();
            if ((Control.ModifierKeys & Keys.Shift) == 0)
                foreach (var o in Columns) if (o != c) o.SortOrder = ColumnSortOrder.None;
            c.SortOrder = next;
            EndUpdate();
        }

        void OnColumnWidthChanged(object sender, DataGridViewColumnEventArgs e)
        {
            if (!syncing && e.Column.Tag is GridColumn c) c.SetWidthQuiet(e.Column.Width);
        }

        void OnDisplayIndexChanged(object sender, DataGridViewColumnEventArgs e)
        {
            if (syncing) return;
            var g = (DataGridView)sender;
            foreach (DataGridViewColumn dc in g.Columns)
                if (dc.Tag is GridColumn c) c.SetVisibleIndexQuiet(dc.DisplayIndex);
        }

        void OnGridScroll(object sender, ScrollEventArgs e) => HideInPlaceEditor(true);
        void OnGridClick(object sender, EventArgs e) => RaiseClick(e);
        void OnGridDoubleClick(object sender, EventArgs e) => RaiseDoubleClick(e);
        void OnGridKeyDown(object sender, KeyEventArgs e) => RaiseKeyDown(e);
        void OnGridMouseMove(object sender, MouseEventArgs e) => RaiseMouseMove(e);
        void OnGridLeave(object sender, EventArgs e) => RaiseLostFocus(e);

        void OnGridMouseDown(object sender, MouseEventArgs e)
        {
            var g = (DataGridView)sender;
            var hit = g.HitTest(e.X, e.Y);
            if (e.Button == MouseButtons.Right && hit.RowIndex >= 0 && hit.RowIndex < rows.Count && hit.RowIndex != focusedRowHandle)
                FocusedRowHandle = hit.RowIndex;
            RaiseMouseDown(e);
            if (e.Button == MouseButtons.Right) ShowMenu(g, hit, e.Location);
        }

        internal virtual void ShowMenu(DataGridView g, DataGridView.HitTestInfo hit, Point p) { }

        /// <summary>What lies under a point of the grid control.</summary>
        public DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo CalcHitInfo(Point point)
        {
            var info = new DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo { HitPoint = point };
            var g = Grid;
            if (g == null) return info;
            var hit = g.HitTest(point.X, point.Y);
            info.Column = ColumnOf(g, hit.ColumnIndex);
            switch (hit.Type)
            {
                case DataGridViewHitTestType.Cell:
                    info.RowHandle = hit.RowIndex < rows.Count ? hit.RowIndex : GridControl.NewItemRowHandle;
                    info.HitTest = DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitTest.RowCell;
                    break;
                case DataGridViewHitTestType.RowHeader:
                    info.RowHandle = hit.RowIndex < rows.Count ? hit.RowIndex : GridControl.NewItemRowHandle;
                    info.HitTest = DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitTest.RowIndicator;
                    break;
                case DataGridViewHitTestType.ColumnHeader:
                    info.HitTest = DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitTest.Column;
                    break;
                default:
                    info.HitTest = DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitTest.EmptyRow;
                    break;
            }
            return info;
        }
    }
}
