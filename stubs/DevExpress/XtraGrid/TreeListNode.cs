// Stands in for DevExpress (DevExpress.XtraTreeList.Nodes, .Columns): tree list nodes with their values per
// column (kept in the node when unbound, read from and written to the bound row when bound), and the columns.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.Internal;
using DevExpress.XtraTreeList.Columns;

namespace DevExpress.XtraTreeList.Nodes
{
    public class TreeListNode
    {
        readonly TreeList tree;
        internal object[] values;        // unbound values by column index
        internal object RowItem;            // bound row (DataRowView or list item)
        internal TreeListNode parent;
        internal TreeListNodes owner;
        bool expanded;
        bool? hasChildren;

        internal TreeListNode(TreeList tree, int id, TreeListNode parent)
        {
            this.tree = tree;
            Id = id;
            this.parent = parent;
            Nodes = new TreeListNodes(tree, this);
        }

        public TreeList TreeList => tree;
        public int Id { get; internal set; }
        public TreeListNodes Nodes { get; }
        public TreeListNode ParentNode { get { tree.EnsureNodes(); return parent; } }
        public int Level { get { int l = 0; for (var p = ParentNode; p != null; p = p.ParentNode) l++; return l; } }
        public object Tag { get; set; }
        public int ImageIndex { get; set; } = -1;
        public int SelectImageIndex { get; set; } = -1;

        /// <summary>True when the node has children, or was told it has (for children loaded on expand).</summary>
        public bool HasChildren
        {
            get => Nodes.Count > 0 || (hasChildren ?? false);
            set { hasChildren = value; tree.OnStructureChanged(); }
        }

        public bool Expanded
        {
            get => expanded;
            set
            {
                if (expanded == value) return;
                if (value) tree.RaiseBeforeExpand(this);
                expanded = value;
                tree.OnStructureChanged();
            }
        }

        internal void SetExpandedQuiet(bool value) => expanded = value;

        internal void ExpandAll()
        {
            Expanded = true;
            foreach (TreeListNode n in Nodes.ToList()) n.ExpandAll();
        }

        public TreeListNode LastNode => Nodes.LastNode;

        public object this[object columnID]
        {
            get => GetValue(columnID);
            set => SetValue(columnID, value);
        }

        public object GetValue(object columnID) => tree.GetNodeValue(this, tree.ColumnOf(columnID), columnID as string);
        public void SetValue(object columnID, object value) => tree.SetNodeValue(this, tree.ColumnOf(columnID), columnID as string, value, false);
        public string GetDisplayText(object columnID) => tree.GetNodeDisplayText(this, tree.ColumnOf(columnID), columnID as string);

        internal bool HasAsParent(TreeListNode node)
        {
            for (var p = ParentNode; p != null; p = p.ParentNode) if (p == node) return true;
            return false;
        }

        public override string ToString() => tree.Columns.Count > 0 ? GetDisplayText(tree.Columns[0]) : base.ToString();
    }

    public class TreeListNodes : IEnumerable<TreeListNode>
    {
        readonly TreeList tree;
        internal readonly List<TreeListNode> list = new List<TreeListNode>();

        internal TreeListNodes(TreeList tree, TreeListNode parent)
        {
            this.tree = tree;
            ParentNode = parent;
        }

        public TreeList TreeList => tree;
        internal TreeListNode ParentNode { get; }
        public int Count { get { tree.EnsureNodes(); return list.Count; } }
        public TreeListNode this[int index] { get { tree.EnsureNodes(); return list[index]; } }
        public TreeListNode FirstNode => Count > 0 ? list[0] : null;
        public TreeListNode LastNode => Count > 0 ? list[list.Count - 1] : null;
        public int IndexOf(TreeListNode node) { tree.EnsureNodes(); return list.IndexOf(node); }

        /// <summary>Adds a child with these values (one per column).</summary>
        public TreeListNode Add(object nodeData) => tree.AppendNode(nodeData, ParentNode);

        public void Remove(TreeListNode node) => tree.DeleteNode(node);

        /// <summary>Removes every node of this level (and their rows, when bound).</summary>
        public void Clear()
        {
            if (ParentNode == null) tree.ClearNodes();
            else foreach (var n in list.ToList()) tree.DeleteNode(n);
        }

        internal void AddQuiet(TreeListNode node)
        {
            node.owner = this;
            node.parent = ParentNode;
            list.Add(node);
        }

        public IEnumerator<TreeListNode> GetEnumerator() { tree.EnsureNodes(); return list.ToList().GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }
}

namespace DevExpress.XtraTreeList.Nodes.Operations
{
    /// <summary>A walker over the nodes (held by the code as a field only).</summary>
    public class TreeListNodesIterator { }
}

namespace DevExpress.XtraTreeList.Columns
{
    public class TreeListColumn : Component
    {
        string caption = "", fieldName = "";
        bool visible;
        int visibleIndex = -1, width = 75;
        SortOrder sortOrder;

        public TreeListColumn() { OptionsColumn = new TreeListOptionsColumn(this); }

        internal TreeList TreeList { get; set; }
        public string Name { get; set; } = "";
        internal int AbsoluteIndex => TreeList?.Columns.IndexOf(this) ?? -1;
        public string Caption { get => caption; set { caption = value ?? ""; Changed(); } }
        public string FieldName { get => fieldName; set { fieldName = value ?? ""; Changed(); } }
        internal string GetCaption() => caption.Length > 0 ? caption : fieldName;

        public bool Visible
        {
            get => visible;
            set
            {
                if (visible == value) return;
                visible = value;
                if (!value) visibleIndex = -1;
                else if (visibleIndex < 0) visibleIndex = TreeList?.Columns.Count(c => c.Visible && c != this) ?? 0;
                Changed();
            }
        }

        public int VisibleIndex
        {
            get => visibleIndex;
            set
            {
                visibleIndex = value < 0 ? -1 : value;
                visible = visibleIndex >= 0;
                // Once the tree is built, a column shown at an index goes in there and the others shown move along.
                if (visible && TreeList != null && !TreeList.Initializing)
                {
                    var shown = TreeList.Columns.Where(c => c.Visible && c != this).OrderBy(c => c.visibleIndex).ToList();
                    shown.Insert(Math.Min(visibleIndex, shown.Count), this);
                    for (int i = 0; i < shown.Count; i++) shown[i].visibleIndex = i;
                }
                Changed();
            }
        }

        internal void SetVisibleIndexQuiet(int i) { visibleIndex = i; visible = true; }
        internal void SetWidthQuiet(int w) => width = w;
        public int Width { get => width; set { width = Math.Max(value, 20); Changed(); } }
        public RepositoryItem ColumnEdit { get; set; }
        public FormatInfo Format { get; } = new FormatInfo();
        public TreeListOptionsColumn OptionsColumn { get; }
        public AppearanceObject AppearanceCell { get; } = new AppearanceObject();
        public AppearanceObject AppearanceHeader { get; } = new AppearanceObject();

        public SortOrder SortOrder
        {
            get => sortOrder;
            set
            {
                if (sortOrder == value) return;
                sortOrder = value;
                SortIndex = value == SortOrder.None ? -1 : (SortIndex >= 0 ? SortIndex : TreeList?.Columns.Count(c => c.SortIndex >= 0) ?? 0);
                TreeList?.OnSortChanged();
            }
        }

        internal int SortIndex { get; set; } = -1;
        public SummaryItemType SummaryFooter { get; set; }
        public string SummaryFooterStrFormat { get; set; } = "";
        public bool AllNodesSummary { get; set; }

        void Changed() => TreeList?.OnColumnsChanged();
        public override string ToString() => GetCaption();
    }

    public class TreeListOptionsColumn
    {
        readonly TreeListColumn column;
        bool allowEdit = true, readOnly;
        internal TreeListOptionsColumn(TreeListColumn column) { this.column = column; }
        public bool AllowEdit { get => allowEdit; set { allowEdit = value; column.TreeList?.OnColumnsChanged(); } }
        public bool ReadOnly { get => readOnly; set { readOnly = value; column.TreeList?.OnColumnsChanged(); } }
        public bool AllowFocus { get; set; } = true;
        public bool AllowSort { get; set; } = true;
    }

    public class TreeListColumnCollection : Collection<TreeListColumn>
    {
        readonly TreeList tree;
        internal TreeListColumnCollection(TreeList tree) { this.tree = tree; }

        /// <summary>The column of that field name (or, failing that, of that name).</summary>
        public TreeListColumn this[string fieldName] => ColumnByFieldName(fieldName) ?? ColumnByName(fieldName);

        internal TreeListColumn ColumnByFieldName(string fieldName) =>
            this.FirstOrDefault(c => string.Equals(c.FieldName, fieldName, StringComparison.OrdinalIgnoreCase));

        internal TreeListColumn ColumnByName(string name) => this.FirstOrDefault(c => c.Name == name);

        public void AddRange(TreeListColumn[] columns)
        {
            foreach (var c in columns) Items.Add(Attach(c));
            tree.OnColumnsChanged();
        }

        TreeListColumn Attach(TreeListColumn c) { c.TreeList = tree; return c; }

        protected override void InsertItem(int index, TreeListColumn item)
        {
            base.InsertItem(index, Attach(item));
            tree.OnColumnsChanged();
        }

        protected override void RemoveItem(int index)
        {
            this[index].TreeList = null;
            base.RemoveItem(index);
            tree.OnColumnsChanged();
        }

        protected override void ClearItems()
        {
            foreach (var c in this) c.TreeList = null;
            base.ClearItems();
            tree.OnColumnsChanged();
        }
    }
}
