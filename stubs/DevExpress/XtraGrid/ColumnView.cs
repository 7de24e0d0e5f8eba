// Stands in for DevExpress (DevExpress.XtraGrid.Views.Base): the views of a grid. BaseView is a view attached
// to a GridControl; ColumnView holds the rows of the bound list (row handles, values by field, new and deleted
// rows, filter, sort, focus, selection) and shows them in the grid's DataGridView.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Data;
using DevExpress.Utils;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Internal;

namespace DevExpress.XtraGrid.Views.Base
{
    public abstract class BaseView : Component, ISupportInitialize
    {
        GridControl grid;
        int initCount;

        public GridControl GridControl
        {
            get => grid;
            set
            {
                if (grid == value) return;
                grid = value;
                if (value != null && !value.ViewCollection.Contains(this)) value.ViewCollection.Add(this);
            }
        }

        internal GridControl GridControlInternal { set => grid = value; }
        internal InnerGrid Grid => grid != null && grid.MainView == this ? grid.Grid : null;

        public string Name { get; set; } = "";
        public object Tag { get; set; }
        public string ViewCaption { get; set; } = "";
        internal bool IsInitializing => initCount > 0 || (grid?.IsInitializing ?? false);
        public DevExpress.XtraEditors.Controls.BorderStyles BorderStyle { get; set; }
        public string PaintStyleName { get; set; } = "";

        internal void Attach(GridControl control)
        {
            grid = control;
            OnAttached();
        }

        internal void Detach() => OnDetached();
        internal virtual void OnAttached() { }
        internal virtual void OnDetached() { }

        public void BeginInit() => initCount++;

        public void EndInit()
        {
            if (initCount > 0 && --initCount == 0) OnEndInit();
        }

        internal virtual void OnEndInit() { }

        internal virtual void RefreshData() { }

        public event EventHandler Click;
        public event EventHandler DoubleClick;
        public event KeyEventHandler KeyDown;
        public event MouseEventHandler MouseDown;
        public event MouseEventHandler MouseMove;
        public event EventHandler LostFocus;

        internal void RaiseClick(EventArgs e) => Click?.Invoke(this, e);
        internal void RaiseDoubleClick(EventArgs e) => DoubleClick?.Invoke(this, e);
        internal void RaiseKeyDown(KeyEventArgs e) => KeyDown?.Invoke(this, e);
        internal void RaiseMouseDown(MouseEventArgs e) => MouseDown?.Invoke(this, e);
        internal void RaiseMouseMove(MouseEventArgs e) => MouseMove?.Invoke(this, e);
        internal void RaiseLostFocus(EventArgs e) => LostFocus?.Invoke(this, e);
    }

    public abstract partial class ColumnView : BaseView
    {
        RowSource source;
        IBindingList watched;
        readonly List<object> rows = new List<object>();
        bool dirty = true, refreshPosted, syncing;
        int lockCount, columnsLock;
        int focusedRowHandle = GridControl.InvalidRowHandle;
        GridColumn focusedColumn;
        object pendingNew;
        readonly Dictionary<object, Dictionary<GridColumn, object>> unbound = new Dictionary<object, Dictionary<GridColumn, object>>();

        protected ColumnView()
        {
            Columns = new GridColumnCollection(this);
            SortInfo = new GridColumnSortInfoCollection(this);
        }

        public GridColumnCollection Columns { get; }
        public GridColumnSortInfoCollection SortInfo { get; }
        internal virtual bool Editable => true;

        public event CellValueChangedEventHandler CellValueChanged;
        public event CellValueChangedEventHandler CellValueChanging;
        public event FocusedRowChangedEventHandler FocusedRowChanged;
        public event CancelEventHandler ShowingEditor;

        // ---------- rows ----------

        /// <summary>The rows shown and, as DevExpress counts it, the new item row of a view that shows one (a row
        /// started there is that row).</summary>
        public int RowCount { get { EnsureRows(); return rows.Count + (Grid?.AllowUserToAddRows == true && pendingNew == null ? 1 : 0); } }

        bool IsValidRowHandle(int rowHandle) { EnsureRows(); return rowHandle >= 0 && rowHandle < rows.Count; }
        object GetRow(int rowHandle) => rowHandle == GridControl.NewItemRowHandle ? pendingNew : IsValidRowHandle(rowHandle) ? rows[rowHandle] : null;
        public DataRow GetDataRow(int rowHandle) => RowSource.RowOf(GetRow(rowHandle));
        public object GetFocusedRow() => GetRow(FocusedRowHandle);

        public int GetDataSourceRowIndex(int rowHandle)
        {
            var item = GetRow(rowHandle);
            return item == null ? -1 : source.List.IndexOf(item);
        }

        internal object GetRowCellValue(int rowHandle, GridColumn column) => column == null ? null : ValueOf(GetRow(rowHandle), column, column.FieldName);
        public object GetRowCellValue(int rowHandle, string fieldName) => GetRowCellValue(rowHandle, Columns.ColumnByFieldName(fieldName));

        internal string GetRowCellDisplayText(int rowHandle, GridColumn column) =>
            column == null ? "" : DisplayText(rowHandle, column, GetRowCellValue(rowHandle, column));

        public void SetRowCellValue(int rowHandle, string fieldName, object value)
        {
            var column = Columns.ColumnByFieldName(fieldName);
            SetCell(rowHandle, column, fieldName, value);
        }

        public void SetRowCellValue(int rowHandle, GridColumn column, object value)
        {
            if (column != null) SetCell(rowHandle, column, column.FieldName, value);
        }

        void SetCell(int rowHandle, GridColumn column, string fieldName, object value)
        {
            var item = GetRow(rowHandle);
            if (item == null) return;
            if (Unbound(column))
            {
                UnboundStore(item)[column] = value;
            }
            else
            {
                source.SetValue(item, fieldName, value);
            }
            // The new item row (GridControl.NewItemRowHandle) is shown as the grid row of the item being added.
            int shown = rowHandle == GridControl.NewItemRowHandle ? rows.IndexOf(item) : rowHandle;
            if (shown == inPlaceRow && column == inPlaceColumn) inPlace.Refresh(value);
            var g = Grid;
            if (g != null && shown >= 0 && shown < g.RowCount) g.InvalidateRow(shown);
            if (column != null) CellValueChanged?.Invoke(this, new CellValueChangedEventArgs(rowHandle, column, value));
        }

        internal object ValueOf(object item, GridColumn column, string fieldName)
        {
            if (item == null) return null;
            if (Unbound(column))
            {
                UnboundStore(item).TryGetValue(column, out var v);
                return v;
            }
            return source?.GetValue(item, fieldName);
        }

        /// <summary>An unbound column whose field the bound list holds shows and edits that field.</summary>
        bool Unbound(GridColumn column) => column != null && column.IsUnbound && !(source?.HasField(column.FieldName) ?? false);

        Dictionary<GridColumn, object> UnboundStore(object item)
        {
            var key = (object)RowSource.RowOf(item) ?? item;
            if (!unbound.TryGetValue(key, out var d)) unbound[key] = d = new Dictionary<GridColumn, object>();
            return d;
        }

        internal string DisplayText(int rowHandle, GridColumn column, object value) => RowSource.Format(value, column.DisplayFormat.FormatString);

        /// <summary>Starts a new row at the end of the list and focuses it; it joins the list when
        /// another row is focused, the data source is refreshed or UpdateCurrentRow is called.</summary>
        public void AddNewRow() => AddNew(true);

        internal int AddNew(bool focus)
        {
            EnsureRows();
            if (source == null) return GridControl.InvalidRowHandle;
            CommitNew();
            object item;
            if (source.List is IBindingList bl && bl.AllowNew) item = bl.AddNew();
            else
            {
                var type = ListBindingHelper.GetListItemType(source.List);
                item = Activator.CreateInstance(type);
                source.List.Add(item);
            }
            pendingNew = item as IEditableObject != null && RowSource.RowOf(item)?.RowState == DataRowState.Detached ? item : null;
            dirty = true;
            EnsureRows();
            int handle = rows.IndexOf(item);
            if (handle < 0) { rows.Add(item); handle = rows.Count - 1; SyncRowCount(); }
            if (focus) FocusedRowHandle = handle;
            return handle;
        }

        void CommitNew()
        {
            var item = pendingNew;
            if (item == null) return;
            pendingNew = null;
            try { ((IEditableObject)item).EndEdit(); }
            catch (Exception ex)
            {
                System.Diagnostics.Debug.WriteLine("new row dropped: " + ex.Message);
                ((IEditableObject)item).CancelEdit();
            }
            dirty = true;
        }

        internal void CancelNew()
        {
            var item = pendingNew;
            if (item == null) return;
            pendingNew = null;
            ((IEditableObject)item).CancelEdit();
            dirty = true;
        }

        public bool UpdateCurrentRow()
        {
            PostEditor();
            CommitNew();
            EnsureRows();
            return true;
        }

        public void DeleteRow(int rowHandle)
        {
            var item = GetRow(rowHandle);
            if (item == null) return;
            // An open cell editor posts and closes while its row is still there.
            HideInPlaceEditor(true);
            if (item == pendingNew) { CancelNew(); }
            else if (item is DataRowView drv) drv.Delete();
            else if (item is DataRow dr) dr.Delete();
            else if (!source.List.IsFixedSize && !source.List.IsReadOnly) source.List.Remove(item);
            dirty = true;
            EnsureRows();
        }

        internal override void RefreshData()
        {
            CommitNew();
            dirty = true;
            EnsureRows();
            Grid?.Invalidate();
        }

        public void BeginUpdate() => lockCount++;

        public void EndUpdate()
        {
            if (lockCount > 0 && --lockCount == 0) { dirty = true; EnsureRows(); SyncColumns(); }
        }

        public void BeginDataUpdate() => BeginUpdate();
        public void EndDataUpdate() => EndUpdate();
        public void BeginSort() => BeginUpdate();
        public void EndSort() => EndUpdate();

        // ---------- data source ----------

        internal void OnDataSourceChanged()
        {
            CommitNew();
            if (watched != null) watched.ListChanged -= OnListChanged;
            watched = null;
            source = GridControl == null ? null : RowSource.Resolve(GridControl.DataSource, GridControl.DataMember);
            unbound.Clear();
            if (source?.List is IBindingList bl)
            {
                watched = bl;
                bl.ListChanged += OnListChanged;
            }
            if (source != null && Columns.Count == 0 && AutoPopulate && !IsInitializing) PopulateColumns();
            dirty = true;
            EnsureRows();
            SyncColumns();
        }

        internal virtual bool AutoPopulate => true;

        void OnListChanged(object sender, ListChangedEventArgs e)
        {
            // A changed value may move its row (sorted view) or hide it (filtered view); otherwise only repaint.
            if (e.ListChangedType == ListChangedType.ItemChanged && !Columns.Any(c => c.SortOrder != ColumnSortOrder.None || !c.FilterInfo.IsEmpty))
            {
                Grid?.Invalidate();
                return;
            }
            if (e.ListChangedType == ListChangedType.PropertyDescriptorAdded || e.ListChangedType == ListChangedType.PropertyDescriptorDeleted
                || e.ListChangedType == ListChangedType.PropertyDescriptorChanged)
            {
                source = RowSource.Resolve(GridControl?.DataSource, GridControl?.DataMember);
            }
            dirty = true;
            var g = Grid;
            if (g != null && g.IsHandleCreated && !refreshPosted)
            {
                refreshPosted = true;
                g.BeginInvoke((MethodInvoker)(() => { refreshPosted = false; EnsureRows(); }));
            }
        }

        /// <summary>Creates a column for each field of the bound list.</summary>
        public void PopulateColumns()
        {
            var src = GridControl == null ? null : RowSource.Resolve(GridControl.DataSource, GridControl.DataMember);
            if (src == null) return;
            BeginColumnsUpdate();
            Columns.Clear();
            int i = 0;
            foreach (PropertyDescriptor pd in src.Properties)
            {
                if (typeof(IList).IsAssignableFrom(pd.PropertyType) && pd.PropertyType != typeof(byte[])) continue;
                var c = new GridColumn { FieldName = pd.Name, Caption = pd.DisplayName, Name = "col" + pd.Name };
                Columns.Add(c);
                c.VisibleIndex = i++;
            }
            EndColumnsUpdate();
        }

        /// <summary>Reads the bound list again into the shown rows: filter, then sort (a new row stays last).
        /// Between BeginUpdate/BeginSort and their End, rows keep their order and new ones come last.</summary>
        internal void EnsureRows()
        {
            if (!dirty || syncing) return;
            dirty = false;
            if (source == null && GridControl?.DataSource != null) source = RowSource.Resolve(GridControl.DataSource, GridControl.DataMember);
            object focusedItem = focusedRowHandle >= 0 && focusedRowHandle < rows.Count ? rows[focusedRowHandle] : null;
            var previous = lockCount > 0 ? new List<object>(rows) : null;
            // An open cell editor posts to its row and closes before the rows are read anew.
            if (inPlaceRow >= 0) HideInPlaceEditor(true);
            rows.Clear();
            if (source != null)
            {
                var pass = source.RowsPassing(BuildFilter());
                foreach (var item in source.List)
                {
                    var row = RowSource.RowOf(item);
                    if (row != null && row.RowState == DataRowState.Deleted) continue;
                    if (pass != null && row != null && row.RowState != DataRowState.Detached && !pass.Contains(row)) continue;
                    rows.Add(item);
                }
                if (previous == null) SortRows();
                else
                {
                    var present = new HashSet<object>(rows);
                    var kept = previous.Where(present.Contains).ToList();
                    var known = new HashSet<object>(kept);
                    kept.AddRange(rows.Where(r => !known.Contains(r)));
                    rows.Clear();
                    rows.AddRange(kept);
                }
            }
            int handle = focusedItem == null ? -1 : rows.IndexOf(focusedItem);
            if (handle < 0) handle = rows.Count == 0 ? GridControl.InvalidRowHandle : Math.Max(0, Math.Min(focusedRowHandle, rows.Count - 1));
            SyncRowCount();
            if (handle != focusedRowHandle) SetFocus(handle, true);
            Grid?.Invalidate();
        }

        string BuildFilter()
        {
            return string.Join(" AND ", Columns.Where(c => !c.FilterInfo.IsEmpty).Select(c => "(" + c.FilterInfo.FilterString + ")"));
        }

        void SortRows()
        {
            var keys = SortedColumns;
            if (keys.Count == 0) return;
            var items = rows.Where(r => r != pendingNew).Select((r, i) => (r, i)).ToList();
            items.Sort((a, b) =>
            {
                foreach (var c in keys)
                {
                    int d = RowSource.Compare(ValueOf(a.r, c, c.FieldName), ValueOf(b.r, c, c.FieldName));
                    if (d != 0) return c.SortOrder == ColumnSortOrder.Descending ? -d : d;
                }
                return a.i.CompareTo(b.i);
            });
            bool hasNew = pendingNew != null && rows.Contains(pendingNew);
            rows.Clear();
            rows.AddRange(items.Select(t => t.r));
            if (hasNew) rows.Add(pendingNew);
        }

        // ---------- filter and sort ----------

        public void ClearColumnsFilter()
        {
            foreach (var c in Columns) c.ClearFilter();
            OnFilterChanged();
        }

        public void ApplyColumnsFilter() => OnFilterChanged();

        internal void OnFilterChanged()
        {
            dirty = true;
            EnsureRows();
        }

        public SortedColumnList SortedColumns => new SortedColumnList(Columns.Where(c => c.SortOrder != ColumnSortOrder.None).OrderBy(c => c.SortIndex));

        public void ClearSorting()
        {
            BeginUpdate();
            foreach (var c in Columns) { c.SortOrder = ColumnSortOrder.None; }
            EndUpdate();
        }

        internal int NextSortIndex() => Columns.Count(c => c.SortIndex >= 0);

        internal void OnSortChanged()
        {
            var g = Grid;
            if (g != null)
                foreach (DataGridViewColumn dc in g.Columns)
                    if (dc.Tag is GridColumn gc && dc.SortMode != DataGridViewColumnSortMode.NotSortable)
                        dc.HeaderCell.SortGlyphDirection = gc.SortOrder == ColumnSortOrder.Ascending ? SortOrder.Ascending
                            : gc.SortOrder == ColumnSortOrder.Descending ? SortOrder.Descending : SortOrder.None;
            dirty = true;
            EnsureRows();
        }

        // ---------- focus and selection ----------

        public int FocusedRowHandle
        {
            get { EnsureRows(); return focusedRowHandle; }
            set
            {
                EnsureRows();
                if (value != GridControl.InvalidRowHandle && (value < 0 || value >= rows.Count)) value = rows.Count == 0 ? GridControl.InvalidRowHandle : Math.Max(0, Math.Min(value, rows.Count - 1));
                SetFocus(value, false);
            }
        }

        internal void SetFocus(int handle, bool fromRows)
        {
            int prev = focusedRowHandle;
            if (prev == handle) return;
            if (pendingNew != null && prev >= 0 && prev < rows.Count && rows[prev] == pendingNew && !fromRows)
            {
                CommitNew();
                EnsureRows();
                if (handle >= rows.Count) handle = rows.Count - 1;
            }
            focusedRowHandle = handle;
            ShowFocus();
            FocusedRowChanged?.Invoke(this, new FocusedRowChangedEventArgs(prev, handle));
        }

        void ShowFocus()
        {
            var g = Grid;
            if (g == null || syncing || focusedRowHandle < 0 || focusedRowHandle >= g.RowCount || g.ColumnCount == 0) return;
            syncing = true;
            try
            {
                int col = g.CurrentCell?.ColumnIndex ?? InnerGrid.FirstShownColumn(g);
                if (col < 0) return;
                if (g.CurrentCell == null || g.CurrentCell.RowIndex != focusedRowHandle)
                    g.CurrentCell = g.Rows[focusedRowHandle].Cells[col];
                if (!MultiSelectEnabled) { g.ClearSelection(); g.Rows[focusedRowHandle].Selected = true; }
            }
            catch (Exception) { }
            finally { syncing = false; }
        }

        public GridColumn FocusedColumn
        {
            get => focusedColumn ?? VisibleColumns.FirstOrDefault();
            set
            {
                focusedColumn = value;
                var g = Grid;
                if (g != null && value != null && focusedRowHandle >= 0 && focusedRowHandle < g.RowCount)
                {
                    var dc = g.Columns.Cast<DataGridViewColumn>().FirstOrDefault(c => c.Tag == value);
                    if (dc != null) { syncing = true; try { g.CurrentCell = g.Rows[focusedRowHandle].Cells[dc.Index]; } catch (Exception) { } finally { syncing = false; } }
                }
            }
        }

        internal List<GridColumn> VisibleColumns => Columns.Where(c => c.Visible).OrderBy(c => c.VisibleIndex).ToList();

        public void MoveFirst() => FocusedRowHandle = 0;
        public void MoveLast() => FocusedRowHandle = RowCount - 1;
        public void MoveNext() { if (FocusedRowHandle < RowCount - 1) FocusedRowHandle = FocusedRowHandle + 1; }
        public void MovePrev() { if (FocusedRowHandle > 0) FocusedRowHandle = FocusedRowHandle - 1; }

        internal virtual bool MultiSelectEnabled => false;

        /// <summary>The selected rows in ascending order (the focused row when one row at a time is selected).</summary>
        public int[] GetSelectedRows()
        {
            EnsureRows();
            var g = Grid;
            if (MultiSelectEnabled && g != null && g.RowCount == rows.Count)
            {
                var sel = g.SelectedRows.Cast<DataGridViewRow>().Select(r => r.Index).Where(i => i < rows.Count).OrderBy(i => i).ToArray();
                if (sel.Length > 0 || g.IsHandleCreated) return sel;
            }
            return focusedRowHandle >= 0 ? new[] { focusedRowHandle } : new int[0];
        }

        public int SelectedRowsCount => GetSelectedRows().Length;

        public void SelectRow(int rowHandle)
        {
            var g = Grid;
            if (g != null && rowHandle >= 0 && rowHandle < g.RowCount) g.Rows[rowHandle].Selected = true;
            if (!MultiSelectEnabled) FocusedRowHandle = rowHandle;
        }

        public void SelectAll() => Grid?.SelectAll();

        // ---------- editing ----------

        public void PostEditor()
        {
            var g = Grid;
            if (g != null && g.IsCurrentCellInEditMode) g.CommitEdit(DataGridViewDataErrorContexts.Commit);
            PostInPlaceEditor();
        }

        public void RefreshEditor(bool updateEditorValue) => Grid?.InvalidateCell(Grid.CurrentCell);

        internal bool RaiseShowingEditor()
        {
            var e = new CancelEventArgs();
            ShowingEditor?.Invoke(this, e);
            return !e.Cancel;
        }

        internal void RaiseCellValueChanging(int rowHandle, GridColumn column, object value) =>
            CellValueChanging?.Invoke(this, new CellValueChangedEventArgs(rowHandle, column, value));

        // ---------- columns on the grid ----------

        internal void BeginColumnsUpdate() => columnsLock++;

        internal void EndColumnsUpdate()
        {
            if (columnsLock > 0 && --columnsLock == 0) OnColumnsChanged();
        }

        internal void OnColumnsChanged()
        {
            if (columnsLock == 0) SyncColumns();
        }

        internal void OnColumnChanged(GridColumn column, bool structure)
        {
            if (columnsLock > 0 || IsInitializing) return;
            if (structure) { SyncColumns(); return; }
            var dc = Grid?.Columns.Cast<DataGridViewColumn>().FirstOrDefault(c => c.Tag == column);
            if (dc == null || column.Visible != dc.Visible) { SyncColumns(); return; }
            ApplyColumn(dc, column);
        }

        internal int NextVisibleIndex(GridColumn except) => Columns.Where(c => c != except && c.Visible).Select(c => c.VisibleIndex + 1).DefaultIfEmpty(0).Max();

        /// <summary>Keeps the visible indexes of the other columns distinct after one moves.</summary>
        internal void ReorderVisible(GridColumn moved)
        {
            if (columnsLock > 0 || IsInitializing || !moved.Visible) return;
            var ordered = Columns.Where(c => c.Visible && c != moved).OrderBy(c => c.VisibleIndex).ToList();
            ordered.Insert(Math.Min(moved.VisibleIndex, ordered.Count), moved);
            for (int i = 0; i < ordered.Count; i++) ordered[i].SetVisibleIndexQuiet(i);
        }

        internal void BestFitColumn(GridColumn column)
        {
            var dc = Grid?.Columns.Cast<DataGridViewColumn>().FirstOrDefault(c => c.Tag == column);
            if (dc == null) return;
            dc.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells;
            int w = dc.Width;
            dc.AutoSizeMode = DataGridViewAutoSizeColumnMode.NotSet;
            column.Width = w;
        }

        internal void BestFitColumns()
        {
            foreach (var c in VisibleColumns) BestFitColumn(c);
        }

        internal override void OnAttached()
        {
            var g = Grid;
            if (g == null) return;
            HookGrid(g);
            OnDataSourceChanged();
        }

        internal override void OnDetached()
        {
            var g = GridControl?.Grid;
            if (g != null) UnhookGrid(g);
        }

        internal override void OnEndInit()
        {
            if (GridControl != null && GridControl.MainView == this) OnDataSourceChanged();
        }

        void SyncRowCount()
        {
            var g = Grid;
            if (g == null || addingFromGrid) return;
            syncing = true;
            try
            {
                ApplyViewOptions(g);
                int want = rows.Count + (g.AllowUserToAddRows ? 1 : 0);
                if (g.RowCount != want)
                {
                    if (g.IsCurrentCellInEditMode) g.CancelEdit();
                    bool fewer = want < g.RowCount;
                    int col = g.CurrentCell?.ColumnIndex ?? InnerGrid.FirstShownColumn(g);
                    if (want == 0) g.Rows.Clear(); else g.RowCount = want;
                    // Mono's grid keeps its first shown row as rows go, hiding those above it with no scroll bar: the
                    // first row made current, in the current column, scrolls back to the top (ShowFocus then scrolls to
                    // the focused row).
                    if (fewer && want > 0) g.CurrentCell = g.Rows[0].Cells[col];
                }
            }
            catch (Exception) { }
            finally { syncing = false; }
            ShowFocus();
            g.Invalidate();
        }

        bool addingFromGrid;

        internal void SyncColumns()
        {
            var g = Grid;
            if (g == null || columnsLock > 0 || IsInitializing) return;
            EnsureRows();
            syncing = true;
            try
            {
                if (g.IsCurrentCellInEditMode) g.CancelEdit();
                g.Columns.Clear();
                foreach (var c in VisibleColumns)
                {
                    var dc = CreateGridColumn(c);
                    dc.Tag = c;
                    g.Columns.Add(dc);
                    ApplyColumn(dc, c);
                }
                ApplyViewOptions(g);
            }
            finally { syncing = false; }
            SyncRowCount();
            OnSortChanged();
        }

        internal virtual DataGridViewColumn CreateGridColumn(GridColumn c)
        {
            var type = source?.FieldType(c.FieldName);
            if (IsCheckEditor(c.ColumnEdit) || (c.ColumnEdit == null && (type == typeof(bool) || type == typeof(bool?))))
                return new DataGridViewCheckBoxColumn { ValueType = typeof(object), ThreeState = false };
            return new DataGridViewTextBoxColumn { ValueType = typeof(object) };
        }

        static bool IsCheckEditor(object edit) => edit is DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit;

        void ApplyColumn(DataGridViewColumn dc, GridColumn c)
        {
            dc.Name = string.IsNullOrEmpty(c.Name) ? c.FieldName : c.Name;
            dc.HeaderText = c.GetCaption();
            dc.Width = Math.Max(c.Width, 5);
            dc.MinimumWidth = Math.Max(2, Math.Min(c.MinWidth, dc.Width));
            dc.ReadOnly = !CellEditable(c);
            dc.Resizable = c.OptionsColumn.AllowSize ? DataGridViewTriState.True : DataGridViewTriState.False;
            dc.SortMode = AllowSortOn(c) ? DataGridViewColumnSortMode.Programmatic : DataGridViewColumnSortMode.NotSortable;
            Apply(c.AppearanceHeader, dc.HeaderCell.Style);
            if (c.VisibleIndex >= 0 && c.VisibleIndex < (Grid?.ColumnCount ?? 0)) { try { dc.DisplayIndex = c.VisibleIndex; } catch (Exception) { } }
        }

        internal virtual bool CellEditable(GridColumn c) => Editable && c.OptionsColumn.AllowEdit && !c.OptionsColumn.ReadOnly && !(source?.IsReadOnly(c.FieldName, Unbound(c)) ?? false);
        internal virtual bool AllowSortOn(GridColumn c) => c.OptionsColumn.AllowSort != DefaultBoolean.False;
        internal virtual void ApplyViewOptions(DataGridView g) { }
    }
}

namespace DevExpress.XtraGrid.Views.Base
{
    /// <summary>The sorted columns; as DevExpress's read-only column lists, an index past the end gives null.</summary>
    public class SortedColumnList : List<GridColumn>
    {
        public SortedColumnList(IEnumerable<GridColumn> columns) : base(columns) { }
        public new GridColumn this[int index] { get { return index >= 0 && index < Count ? base[index] : null; } }
    }
}
