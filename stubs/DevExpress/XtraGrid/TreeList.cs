// Stands in for DevExpress (DevExpress.XtraTreeList): a tree list shown in a DataGridView (one row per shown
// node, the first visible column indented with an expand glyph). Bound: nodes are made from the rows of
// DataSource by KeyFieldName/ParentFieldName and write their values back to them; unbound: AppendNode adds
// nodes holding their own values. Focus, selection, expand/collapse, sorting, editing and node dragging
// raise the tree list's events.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid;
using DevExpress.XtraGrid.Internal;
using DevExpress.XtraTreeList.Columns;
using DevExpress.XtraTreeList.Nodes;

namespace DevExpress.XtraTreeList
{
    public partial class TreeList : Control, ISupportInitialize
    {
        const int Indent = 16;
        internal readonly InnerGrid Grid;
        readonly List<TreeListNode> shown = new List<TreeListNode>();
        readonly Dictionary<DataRow, TreeListNode> byRow = new Dictionary<DataRow, TreeListNode>();
        RowSource source;
        IBindingList watched;
        object dataSource;
        string dataMember = "";
        bool nodesDirty, shownDirty = true, syncing, endingEdit;
        int initCount, updateCount, unboundLoad, lastId;
        TreeListNode focusedNode, currentNode;
        TreeListState state;
        InPlaceEditor inPlace;

        public TreeList()
        {
            Nodes = new TreeListNodes(this, null);
            Columns = new TreeListColumnCollection(this);
            Selection = new TreeListMultiSelection(this);
            OptionsView = new TreeListOptionsView(OnOptionsChanged);
            OptionsBehavior = new TreeListOptionsBehavior(OnOptionsChanged);
            OptionsSelection = new TreeListOptionsSelection(OnOptionsChanged);
            Grid = new InnerGrid { Dock = DockStyle.Fill, RowHeadersVisible = true };
            Controls.Add(Grid);
            Size = new Size(250, 200);
            HookGrid();
        }

        public TreeListNodes Nodes { get; }
        public TreeListColumnCollection Columns { get; }
        public TreeListMultiSelection Selection { get; }
        public TreeListOptionsView OptionsView { get; }
        public TreeListOptionsBehavior OptionsBehavior { get; }
        public TreeListOptionsSelection OptionsSelection { get; }
        public TreeListOptionsMenu OptionsMenu { get; } = new TreeListOptionsMenu();
        public RepositoryItemCollection RepositoryItems { get; } = new RepositoryItemCollection();
        public DevExpress.LookAndFeel.UserLookAndFeel LookAndFeel { get; } = new DevExpress.LookAndFeel.UserLookAndFeel();
        public DevExpress.XtraEditors.Controls.BorderStyles BorderStyle { get; set; }
        /// <summary>Asks its controller for hints as the mouse moves over the tree list.</summary>
        public ToolTipController ToolTipController
        {
            get => toolTipController;
            set
            {
                toolTipController?.RemoveClientControl(this);
                toolTipController = value;
                value?.AddClientControl(this);
            }
        }

        ToolTipController toolTipController;
        public object SelectImageList { get; set; }
        public LineStyle TreeLineStyle { get; set; } = LineStyle.Percent50;
        public ScrollVisibility HorzScrollVisibility { get; set; } = ScrollVisibility.Auto;
        public ScrollVisibility VertScrollVisibility { get; set; } = ScrollVisibility.Auto;
        public ShowButtonModeEnum ShowButtonMode { get; set; }
        public int ColumnPanelRowHeight { get; set; } = -1;
        public int GroupButtonSize { get; set; }
        public string ImageIndexFieldName { get; set; } = "ImageIndex";
        public TreeListState State => state;

        public event BeforeExpandEventHandler BeforeExpand;
        public event FocusedNodeChangedEventHandler FocusedNodeChanged;
        public event CellValueChangedEventHandler CellValueChanged;
        public event CompareNodeValuesEventHandler CompareNodeValues;
        public event CustomDrawNodeCellEventHandler CustomDrawNodeCell;
        public event CustomDrawColumnHeaderEventHandler CustomDrawColumnHeader;
        public event GetSelectImageEventHandler GetSelectImage;
        // Raised only with a state image list or preview rows, which the code never turns on.
#pragma warning disable CS0067
        public event GetStateImageEventHandler GetStateImage;
        public event GetPreviewTextEventHandler GetPreviewText;
#pragma warning restore CS0067
        public event CancelEventHandler ShowingEditor;
        public event EventHandler HiddenEditor;
        public event EventHandler StateChanged;
        public event BeforeDragNodeEventHandler BeforeDragNode;
        public event NodeEventHandler AfterDragNode;

        // ---------- data ----------

        public object DataSource
        {
            get => dataSource;
            set { dataSource = value; Bind(); }
        }

        public string KeyFieldName { get => keyFieldName; set { keyFieldName = value ?? ""; if (dataSource != null) nodesDirty = true; } }
        public string ParentFieldName { get => parentFieldName; set { parentFieldName = value ?? ""; if (dataSource != null) nodesDirty = true; } }
        string keyFieldName = "ID", parentFieldName = "ParentID";

        void Bind()
        {
            if (watched != null) watched.ListChanged -= OnListChanged;
            watched = null;
            source = RowSource.Resolve(dataSource, dataMember);
            Nodes.list.Clear();
            byRow.Clear();
            focusedNode = null;
            Selection.ClearQuiet();
            if (source?.List is IBindingList bl) { watched = bl; bl.ListChanged += OnListChanged; }
            if (source != null && Columns.Count == 0 && initCount == 0) PopulateColumns();
            nodesDirty = source != null;
            OnStructureChanged();
            SyncColumns();
            EnsureShown();
        }

        void OnListChanged(object sender, ListChangedEventArgs e)
        {
            if (e.ListChangedType == ListChangedType.ItemChanged) { nodesDirty = true; Grid.Invalidate(); }
            else nodesDirty = true;
            OnStructureChanged();
        }

        /// <summary>Creates a column for each field of the bound list.</summary>
        public void PopulateColumns()
        {
            var src = RowSource.Resolve(dataSource, dataMember);
            if (src == null) return;
            Columns.Clear();
            int i = 0;
            foreach (PropertyDescriptor pd in src.Properties)
            {
                if (typeof(IList).IsAssignableFrom(pd.PropertyType) && pd.PropertyType != typeof(byte[])) continue;
                var c = new TreeListColumn { FieldName = pd.Name, Caption = pd.DisplayName, Name = "col" + pd.Name };
                Columns.Add(c);
                bool structural = string.Equals(pd.Name, KeyFieldName, StringComparison.OrdinalIgnoreCase)
                    || string.Equals(pd.Name, ParentFieldName, StringComparison.OrdinalIgnoreCase);
                if (!structural) c.VisibleIndex = i++;
            }
        }

        public void RefreshDataSource()
        {
            if (dataSource == null) return;
            if (!ReferenceEquals(RowSource.Resolve(dataSource, dataMember)?.List, source?.List)) { Bind(); return; }
            nodesDirty = true;
            OnStructureChanged();
        }

        /// <summary>Makes (bound) the nodes from the rows again, keeping the node of each row that stays.</summary>
        internal void EnsureNodes()
        {
            if (!nodesDirty || source == null || syncing) return;
            nodesDirty = false;
            var keyed = new Dictionary<object, TreeListNode>();
            var all = new List<(TreeListNode node, object parentKey)>();
            var seen = new HashSet<DataRow>();
            int index = 0;
            foreach (var item in source.List)
            {
                var row = RowSource.RowOf(item);
                if (row != null && row.RowState == DataRowState.Deleted) { index++; continue; }
                TreeListNode node = null;
                if (row != null && byRow.TryGetValue(row, out var old)) node = old;
                if (node == null) node = new TreeListNode(this, index, null);
                node.Id = index++;
                node.RowItem = item;
                node.Nodes.list.Clear();
                if (row != null) { byRow[row] = node; seen.Add(row); }
                var key = source.GetValue(item, KeyFieldName);
                if (key != null && !(key is DBNull) && !keyed.ContainsKey(Key(key))) keyed[Key(key)] = node;
                all.Add((node, source.GetValue(item, ParentFieldName)));
            }
            foreach (var gone in byRow.Keys.Where(r => !seen.Contains(r)).ToList()) byRow.Remove(gone);
            Nodes.list.Clear();
            foreach (var (node, parentKey) in all)
            {
                TreeListNode parent = null;
                if (parentKey != null && !(parentKey is DBNull)) keyed.TryGetValue(Key(parentKey), out parent);
                if (parent == node || (parent != null && IsAncestorChain(parent, node))) parent = null;
                if (parent == null) Nodes.AddQuiet(node);
                else parent.Nodes.AddQuiet(node);
            }
            SortNodes(Nodes);
            if (focusedNode != null && focusedNode.RowItem != null && !byRow.ContainsValue(focusedNode)) focusedNode = null;
            shownDirty = true;
        }

        static object Key(object v) => v is IConvertible && !(v is string) && !(v is bool) ? (object)Convert.ToDecimal(v) : v.ToString();

        static bool IsAncestorChain(TreeListNode parent, TreeListNode node)
        {
            for (var p = parent.parent; p != null; p = p.parent) if (p == node) return true;
            return false;
        }

        // ---------- values ----------

        internal TreeListColumn ColumnOf(object columnID)
        {
            switch (columnID)
            {
                case TreeListColumn c: return c;
                case string s: return Columns.ColumnByFieldName(s) ?? Columns.ColumnByName(s);
                case int i: return i >= 0 && i < Columns.Count ? Columns[i] : null;
                default: return null;
            }
        }

        internal object GetNodeValue(TreeListNode node, TreeListColumn column, string fieldName)
        {
            if (node.RowItem != null)
            {
                var f = column?.FieldName ?? fieldName;
                if (f == null || source == null) return null;
                if (!source.HasField(f) && RowSource.RowOf(node.RowItem)?.Table.Columns.Contains(f) != true) return UnboundValue(node, column);
                return source.GetValue(node.RowItem, f);
            }
            return UnboundValue(node, column);
        }

        static object UnboundValue(TreeListNode node, TreeListColumn column)
        {
            if (column == null || node.values == null) return null;
            int i = column.AbsoluteIndex;
            return i >= 0 && i < node.values.Length ? node.values[i] : null;
        }

        internal void SetNodeValue(TreeListNode node, TreeListColumn column, string fieldName, object value, bool fromUser)
        {
            if (node.RowItem != null && source != null && (source.HasField(column?.FieldName ?? fieldName) || RowSource.RowOf(node.RowItem) != null))
            {
                var f = column?.FieldName ?? fieldName;
                if (RowSource.RowOf(node.RowItem)?.Table.Columns.Contains(f) == false && column != null) SetUnbound(node, column, value);
                else source.SetValue(node.RowItem, f, value);
            }
            else if (column != null) SetUnbound(node, column, value);
            else return;
            int r = shown.IndexOf(node);
            if (r >= 0 && r < Grid.RowCount) Grid.InvalidateRow(r);
            if (column != null) CellValueChanged?.Invoke(this, new CellValueChangedEventArgs(node, column, value));
        }

        static void SetUnbound(TreeListNode node, TreeListColumn column, object value)
        {
            int i = column.AbsoluteIndex;
            if (i < 0) return;
            if (node.values == null || node.values.Length <= i) Array.Resize(ref node.values, Math.Max(i + 1, node.TreeList.Columns.Count));
            node.values[i] = value;
        }

        internal string GetNodeDisplayText(TreeListNode node, TreeListColumn column, string fieldName)
        {
            var v = GetNodeValue(node, column, fieldName);
            if (column == null) return RowSource.Format(v, null);
            if (column.ColumnEdit != null && string.IsNullOrEmpty(column.Format.FormatString)) return column.ColumnEdit.GetDisplayText(v);
            return RowSource.Format(v, column.Format.FormatString);
        }

        // ---------- nodes ----------

        /// <summary>Adds a node under parent (a node, or a node Id; null or -1 for the root). Unbound, the
        /// values are kept in the node; bound, a row is added to the data source with them.</summary>
        public TreeListNode AppendNode(object nodeData, TreeListNode parentNode)
        {
            if (source != null) return AppendBound(nodeData, parentNode);
            var node = new TreeListNode(this, lastId++, parentNode);
            if (nodeData is object[] values) node.values = (object[])values.Clone();
            else if (nodeData is DataRow dr) node.values = dr.ItemArray;
            (parentNode?.Nodes ?? Nodes).AddQuiet(node);
            if (unboundLoad > 0 || updateCount > 0) sortPending = true;
            else SortLevel(parentNode?.Nodes ?? Nodes);
            OnStructureChanged();
            if (focusedNode == null && unboundLoad == 0 && updateCount == 0) FocusedNode = node;
            return node;
        }

        public TreeListNode AppendNode(object nodeData, int parentNodeId) => AppendNode(nodeData, FindNodeByID(parentNodeId));
        public TreeListNode AppendNode(object nodeData, TreeListNode parentNode, object tag)
        {
            var n = AppendNode(nodeData, parentNode);
            n.Tag = tag;
            return n;
        }

        TreeListNode AppendBound(object nodeData, TreeListNode parentNode)
        {
            EnsureNodes();
            object item;
            if (source.List is DataView dv)
            {
                var table = dv.Table;
                var row = table.NewRow();
                if (nodeData is object[] values)
                    for (int i = 0; i < values.Length && i < Columns.Count; i++)
                        if (table.Columns.Contains(Columns[i].FieldName)) row[Columns[i].FieldName] = RowSource.Convert(values[i], table.Columns[Columns[i].FieldName].DataType, true);
                if (parentNode != null && table.Columns.Contains(ParentFieldName))
                    row[ParentFieldName] = RowSource.Convert(source.GetValue(parentNode.RowItem, KeyFieldName), table.Columns[ParentFieldName].DataType, true);
                table.Rows.Add(row);
                item = row;
            }
            else
            {
                var bl = source.List as IBindingList;
                item = bl != null && bl.AllowNew ? bl.AddNew() : Activator.CreateInstance(ListBindingHelper.GetListItemType(source.List));
                if (bl == null || !bl.AllowNew) source.List.Add(item);
                (item as IEditableObject)?.EndEdit();
                if (parentNode != null) source.SetValue(item, ParentFieldName, source.GetValue(parentNode.RowItem, KeyFieldName));
            }
            nodesDirty = true;
            EnsureNodes();
            var node = item is DataRow r ? (byRow.TryGetValue(r, out var n) ? n : null) : AllNodes().FirstOrDefault(x => x.RowItem == item);
            if (node != null && parentNode != null && node.parent != parentNode)
            {
                // The new row has no key yet: hold it under its parent until the key is set.
                node.owner?.list.Remove(node);
                parentNode.Nodes.AddQuiet(node);
            }
            OnStructureChanged();
            // As unbound: the first node of a list with no focused node takes the focus.
            if (focusedNode == null && node != null && unboundLoad == 0 && updateCount == 0) FocusedNode = node;
            return node;
        }

        public void DeleteNode(TreeListNode node)
        {
            if (node == null) return;
            foreach (var child in node.Nodes.list.ToList()) DeleteNode(child);
            if (node.RowItem != null)
            {
                var row = RowSource.RowOf(node.RowItem);
                if (row != null) { if (row.RowState != DataRowState.Deleted) row.Delete(); }
                else if (!source.List.IsFixedSize) source.List.Remove(node.RowItem);
                nodesDirty = true;
            }
            node.owner?.list.Remove(node);
            if (Selection.Contains(node)) Selection.RemoveQuiet(node);
            if (focusedNode == node || (focusedNode != null && focusedNode.HasAsParent(node)))
            {
                focusedNode = null;
                OnStructureChanged();
                var next = shown.FirstOrDefault();
                FocusedNode = next;
                if (next == null) FocusedNodeChanged?.Invoke(this, new FocusedNodeChangedEventArgs(null));
                return;
            }
            OnStructureChanged();
        }

        public void ClearNodes()
        {
            if (source != null)
            {
                foreach (var n in Nodes.list.ToList()) DeleteNode(n);
                return;
            }
            Nodes.list.Clear();
            Selection.ClearQuiet();
            var old = focusedNode;
            focusedNode = null;
            OnStructureChanged();
            if (old != null) FocusedNodeChanged?.Invoke(this, new FocusedNodeChangedEventArgs(null));
        }

        TreeListNode FindNodeByID(int nodeID) => nodeID < 0 ? null : AllNodes().FirstOrDefault(n => n.Id == nodeID);

        internal IEnumerable<TreeListNode> AllNodes()
        {
            EnsureNodes();
            var stack = new Stack<TreeListNode>(Nodes.list.AsEnumerable().Reverse());
            while (stack.Count > 0)
            {
                var n = stack.Pop();
                yield return n;
                for (int i = n.Nodes.list.Count - 1; i >= 0; i--) stack.Push(n.Nodes.list[i]);
            }
        }

        public void ExpandAll() { BeginUpdate(); foreach (var n in Nodes.ToList()) n.ExpandAll(); EndUpdate(); }

        public void BeginUnboundLoad() => unboundLoad++;

        public void EndUnboundLoad()
        {
            if (unboundLoad > 0 && --unboundLoad == 0)
            {
                if (sortPending) { sortPending = false; SortNodes(Nodes); }
                OnStructureChanged();
                if (focusedNode == null) FocusFirst();
            }
        }

        bool sortPending;

        public void BeginUpdate() => updateCount++;

        public void EndUpdate()
        {
            if (updateCount > 0 && --updateCount == 0)
            {
                if (sortPending && unboundLoad == 0) { sortPending = false; SortNodes(Nodes); }
                SyncColumns();
                OnStructureChanged();
            }
        }

        public void BeginInit() => initCount++;
        internal bool Initializing => initCount > 0;

        public void EndInit()
        {
            if (initCount > 0 && --initCount == 0)
            {
                if (source != null && Columns.Count == 0) PopulateColumns();
                SyncColumns();
                OnStructureChanged();
            }
        }

        void FocusFirst()
        {
            EnsureShown();
            if (shown.Count > 0) FocusedNode = shown[0];
        }

        // ---------- sort ----------

        internal void OnSortChanged()
        {
            EnsureNodes();
            SortNodes(Nodes);
            OnStructureChanged();
        }

        void SortNodes(TreeListNodes nodes)
        {
            SortLevel(nodes);
            foreach (var n in nodes.list) SortNodes(n.Nodes);
        }

        /// <summary>Orders one level of nodes by the sort columns (CompareNodeValues may decide each pair).</summary>
        void SortLevel(TreeListNodes nodes)
        {
            var keys = Columns.Where(c => c.SortOrder != SortOrder.None).OrderBy(c => c.SortIndex).ToList();
            if (keys.Count > 0 && nodes.list.Count > 1)
            {
                var ordered = nodes.list.Select((n, i) => (n, i)).ToList();
                ordered.Sort((a, b) =>
                {
                    foreach (var c in keys)
                    {
                        int d = CompareNodes(a.n, b.n, c);
                        if (d != 0) return d;
                    }
                    return a.i.CompareTo(b.i);
                });
                nodes.list.Clear();
                nodes.list.AddRange(ordered.Select(t => t.n));
            }
        }

        int CompareNodes(TreeListNode a, TreeListNode b, TreeListColumn column)
        {
            var va = GetNodeValue(a, column, null);
            var vb = GetNodeValue(b, column, null);
            int result = RowSource.Compare(va, vb);
            if (CompareNodeValues != null)
            {
                var e = new CompareNodeValuesEventArgs(a, b, column.SortOrder, result);
                CompareNodeValues(this, e);
                result = e.Result;
            }
            return column.SortOrder == SortOrder.Descending ? -result : result;
        }

        // ---------- focus, selection, expand ----------

        public TreeListNode FocusedNode
        {
            get { EnsureNodes(); return focusedNode; }
            set
            {
                EnsureNodes();
                if (focusedNode == value) return;
                HideInPlaceEditor(true);
                focusedNode = value;
                if (value != null)
                {
                    bool expanded = false;
                    for (var p = value.ParentNode; p != null; p = p.ParentNode)
                        if (!p.Expanded) { p.SetExpandedQuiet(true); expanded = true; }
                    if (expanded) OnStructureChanged();
                }
                if (!OptionsSelection.MultiSelect) Selection.SetOnly(value);
                else if (value != null && !Selection.Contains(value) && (Control.ModifierKeys & (Keys.Control | Keys.Shift)) == 0) Selection.SetOnly(value);
                ShowFocus();
                FocusedNodeChanged?.Invoke(this, new FocusedNodeChangedEventArgs(value));
            }
        }

        public TreeListColumn FocusedColumn
        {
            get => focusedColumn ?? VisibleColumns.FirstOrDefault();
            set
            {
                focusedColumn = value;
                ShowFocus();
            }
        }

        TreeListColumn focusedColumn;

        internal List<TreeListColumn> VisibleColumns => Columns.Where(c => c.Visible).OrderBy(c => c.VisibleIndex).ToList();

        public void MoveNextVisible()
        {
            EnsureShown();
            int i = focusedNode == null ? -1 : shown.IndexOf(focusedNode);
            if (i + 1 < shown.Count) FocusedNode = shown[i + 1];
        }

        public void MovePrevVisible()
        {
            EnsureShown();
            int i = focusedNode == null ? shown.Count : shown.IndexOf(focusedNode);
            if (i > 0) FocusedNode = shown[i - 1];
        }

        internal void RaiseBeforeExpand(TreeListNode node) => BeforeExpand?.Invoke(this, new BeforeExpandEventArgs(node));

        // ---------- editing ----------

        public void ShowEditor()
        {
            if (!OptionsBehavior.Editable) return;
            // Asked while the grid is still ending an edit (a StateChanged handler): the editor opens once it has ended.
            if (endingEdit && IsHandleCreated) { BeginInvoke((MethodInvoker)ShowEditor); return; }
            ShowFocus();
            if (Grid.CurrentCell != null) Grid.BeginEdit(true);
        }

        public void PostEditor()
        {
            if (Grid.IsCurrentCellInEditMode) Grid.CommitEdit(DataGridViewDataErrorContexts.Commit);
            inPlace?.Post();
        }

        public void EndCurrentEdit()
        {
            PostEditor();
            Grid.EndEdit();
            HideInPlaceEditor(false);
            foreach (var n in AllNodes()) (n.RowItem as IEditableObject)?.EndEdit();
        }


        void HideInPlaceEditor(bool post) => inPlace?.Hide(post);

        void SetState(TreeListState value)
        {
            if (state == value) return;
            bool hidden = state == TreeListState.Editing;
            state = value;
            StateChanged?.Invoke(this, EventArgs.Empty);
            if (hidden) HiddenEditor?.Invoke(this, EventArgs.Empty);
        }

        // ---------- hit test ----------

        /// <summary>What lies under a point of the tree list (client coordinates): the node, the column, the part.</summary>
        public TreeListHitInfo GetHitInfo(Point point)
        {
            EnsureShown();
            var info = new TreeListHitInfo { MousePoint = point };
            var p = Grid.PointToClient(PointToScreen(point));
            var hit = Grid.HitTest(p.X, p.Y);
            if (hit.ColumnIndex >= 0 && hit.ColumnIndex < Grid.ColumnCount) info.Column = Grid.Columns[hit.ColumnIndex].Tag as TreeListColumn;
            if (hit.RowIndex >= 0 && hit.RowIndex < shown.Count) info.Node = shown[hit.RowIndex];
            switch (hit.Type)
            {
                case DataGridViewHitTestType.Cell:
                    info.HitInfoType = IsInButton(hit, p) ? HitInfoType.Button : HitInfoType.Cell;
                    break;
                case DataGridViewHitTestType.RowHeader: info.HitInfoType = HitInfoType.RowIndicator; break;
                case DataGridViewHitTestType.ColumnHeader: info.HitInfoType = HitInfoType.Column; break;
                default: info.HitInfoType = HitInfoType.Empty; break;
            }
            return info;
        }

        bool IsInButton(DataGridView.HitTestInfo hit, Point p)
        {
            if (hit.RowIndex < 0 || hit.RowIndex >= shown.Count || hit.ColumnIndex != TreeColumnIndex) return false;
            var node = shown[hit.RowIndex];
            int left = hit.ColumnX + node.Level * Indent;
            return p.X >= left && p.X < left + Indent && node.HasChildren;
        }

        int TreeColumnIndex => InnerGrid.FirstShownColumn(Grid);

        // ---------- options and layout ----------

        void OnOptionsChanged()
        {
            if (initCount > 0) return;
            ApplyOptions();
            Grid.Invalidate();
        }

        void ApplyOptions()
        {
            Grid.ReadOnly = !OptionsBehavior.Editable;
            Grid.MultiSelect = OptionsSelection.MultiSelect;
            Grid.RowHeadersVisible = OptionsView.ShowIndicator;
            Grid.ColumnHeadersVisible = OptionsView.ShowColumns;
            Grid.AutoSizeColumnsMode = OptionsView.AutoWidth ? DataGridViewAutoSizeColumnsMode.Fill : DataGridViewAutoSizeColumnsMode.None;
            Grid.CellBorderStyle = OptionsView.ShowHorzLines && OptionsView.ShowVertLines ? DataGridViewCellBorderStyle.Single
                : OptionsView.ShowHorzLines ? DataGridViewCellBorderStyle.SingleHorizontal
                : OptionsView.ShowVertLines ? DataGridViewCellBorderStyle.SingleVertical : DataGridViewCellBorderStyle.None;
            Grid.AllowDrop = AllowDrop || OptionsBehavior.DragNodes;
            if (ColumnPanelRowHeight > 0) { Grid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing; Grid.ColumnHeadersHeight = ColumnPanelRowHeight; }
            if (!OptionsSelection.EnableAppearanceFocusedRow)
            {
                Grid.DefaultCellStyle.SelectionBackColor = SystemColors.Window;
                Grid.DefaultCellStyle.SelectionForeColor = SystemColors.ControlText;
            }
        }

        public override bool AllowDrop
        {
            get => base.AllowDrop;
            set { base.AllowDrop = value; Grid.AllowDrop = value || OptionsBehavior.DragNodes; }
        }

        internal void OnColumnsChanged()
        {
            if (initCount > 0 || updateCount > 0) return;
            SyncColumns();
        }

        void SyncColumns()
        {
            if (initCount > 0) return;
            syncing = true;
            try
            {
                if (Grid.IsCurrentCellInEditMode) Grid.CancelEdit();
                Grid.Columns.Clear();
                foreach (var c in VisibleColumns)
                {
                    DataGridViewColumn dc = c.ColumnEdit is RepositoryItemCheckEdit
                        ? (DataGridViewColumn)new DataGridViewCheckBoxColumn { ValueType = typeof(object) }
                        : new DataGridViewTextBoxColumn { ValueType = typeof(object) };
                    dc.Tag = c;
                    dc.Name = string.IsNullOrEmpty(c.Name) ? c.FieldName : c.Name;
                    dc.HeaderText = c.GetCaption();
                    dc.Width = Math.Max(5, c.Width);
                    dc.SortMode = c.OptionsColumn.AllowSort ? DataGridViewColumnSortMode.Programmatic : DataGridViewColumnSortMode.NotSortable;
                    dc.ReadOnly = !c.OptionsColumn.AllowEdit || c.OptionsColumn.ReadOnly;
                    XtraGrid.Views.Base.ColumnView.Apply(c.AppearanceHeader, dc.HeaderCell.Style);
                    Grid.Columns.Add(dc);
                    if (c.SortOrder != SortOrder.None && dc.SortMode != DataGridViewColumnSortMode.NotSortable) dc.HeaderCell.SortGlyphDirection = c.SortOrder;
                }
                ApplyOptions();
            }
            finally { syncing = false; }
            shownDirty = true;
            EnsureShown();
        }

        internal void OnStructureChanged()
        {
            shownDirty = true;
            if (unboundLoad > 0 || updateCount > 0 || initCount > 0) return;
            EnsureShown();
        }

        /// <summary>Lays out the shown nodes (expanded branches) as the grid's rows.</summary>
        void EnsureShown()
        {
            EnsureNodes();
            if (!shownDirty || syncing) return;
            shownDirty = false;
            shown.Clear();
            void Walk(TreeListNodes nodes)
            {
                foreach (var n in nodes.list)
                {
                    shown.Add(n);
                    if (n.Expanded) Walk(n.Nodes);
                }
            }
            Walk(Nodes);
            if (focusedNode != null && !shown.Contains(focusedNode) && !AllNodes().Contains(focusedNode)) focusedNode = null;
            syncing = true;
            try
            {
                if (Grid.IsCurrentCellInEditMode) Grid.CancelEdit();
                if (Grid.RowCount != shown.Count)
                {
                    if (shown.Count == 0) Grid.Rows.Clear(); else Grid.RowCount = shown.Count;
                }
            }
            catch (Exception) { }
            finally { syncing = false; }
            ShowFocus();
            Grid.Invalidate();
        }

        void ShowFocus()
        {
            if (syncing) return;
            int r = focusedNode == null ? -1 : shown.IndexOf(focusedNode);
            syncing = true;
            try
            {
                if (r < 0 || r >= Grid.RowCount || Grid.ColumnCount == 0) { if (r < 0 && Grid.RowCount > 0 && focusedNode == null) Grid.ClearSelection(); return; }
                int col = Grid.CurrentCell?.ColumnIndex ?? TreeColumnIndex;
                if (focusedColumn != null)
                {
                    var dc = Grid.Columns.Cast<DataGridViewColumn>().FirstOrDefault(c => c.Tag == focusedColumn);
                    if (dc != null) col = dc.Index;
                }
                if (col < 0) return;
                // The focused node only moved to another row (nodes opened or closed above it): the tree keeps its scroll.
                if (Grid.CurrentCell != null && currentNode == focusedNode && Grid.CurrentCell.RowIndex != r && Grid.CurrentCell.ColumnIndex == col) Grid.SetCurrentCellQuietly(col, r);
                else if (Grid.CurrentCell == null || Grid.CurrentCell.RowIndex != r || Grid.CurrentCell.ColumnIndex != col) Grid.CurrentCell = Grid.Rows[r].Cells[col];
                currentNode = focusedNode;
                if (!OptionsSelection.MultiSelect) { Grid.ClearSelection(); Grid.Rows[r].Selected = true; }
                else foreach (var n in Selection) { int i = shown.IndexOf(n); if (i >= 0) Grid.Rows[i].Selected = true; }
            }
            catch (Exception) { }
            finally { syncing = false; }
        }

        internal TreeListNode NodeAt(int row) => row >= 0 && row < shown.Count ? shown[row] : null;

        protected override void OnEnabledChanged(EventArgs e)
        {
            Grid.Enabled = Enabled;
            base.OnEnabledChanged(e);
        }

        protected override void OnGotFocus(EventArgs e)
        {
            base.OnGotFocus(e);
            Grid.Focus();
        }
    }

    /// <summary>The selected nodes (the focused one, when one node at a time is selected).</summary>
    public class TreeListMultiSelection : IEnumerable<TreeListNode>, ICollection
    {
        readonly TreeList tree;
        readonly List<TreeListNode> list = new List<TreeListNode>();
        internal TreeListMultiSelection(TreeList tree) { this.tree = tree; }

        public int Count => list.Count;
        /// <summary>The selected node at the index, or null past the end (the callers test Selection(0) for Nothing).</summary>
        public TreeListNode this[int index] => index >= 0 && index < list.Count ? list[index] : null;
        internal bool Contains(TreeListNode node) => list.Contains(node);

        public void Add(TreeListNode node)
        {
            if (node == null || list.Contains(node)) return;
            if (!tree.OptionsSelection.MultiSelect) list.Clear();
            list.Add(node);
            tree.Grid.Invalidate();
        }

        public void Clear()
        {
            if (list.Count == 0) return;
            list.Clear();
            tree.Grid.ClearSelection();
        }

        internal void SetOnly(TreeListNode node)
        {
            list.Clear();
            if (node != null) list.Add(node);
        }

        internal void AddQuiet(TreeListNode node) { if (!list.Contains(node)) list.Add(node); }
        internal void RemoveQuiet(TreeListNode node) => list.Remove(node);
        internal void ClearQuiet() => list.Clear();
        internal void SetFromGrid(IEnumerable<TreeListNode> nodes)
        {
            list.Clear();
            list.AddRange(nodes);
        }

        public IEnumerator<TreeListNode> GetEnumerator() => list.ToList().GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
        bool ICollection.IsSynchronized => false;
        object ICollection.SyncRoot => this;
        void ICollection.CopyTo(Array array, int index) => ((ICollection)list).CopyTo(array, index);
    }
}
