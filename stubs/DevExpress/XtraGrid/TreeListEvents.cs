// Stands in for DevExpress (DevExpress.XtraTreeList): the tree list's enums, options and event arguments.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraTreeList.Columns;
using DevExpress.XtraTreeList.Nodes;

namespace DevExpress.XtraTreeList
{
    public enum TreeListState { Regular, Editing, NodeDragging, ColumnDragging, IncrementalSearch, NodePressed }
    public enum LineStyle { None, Percent50, Solid, Dark, Light, Wide, Large }
    public enum ScrollVisibility { Never, Always, Auto }
    public enum ShowButtonModeEnum { Default, ShowAlways, ShowForFocusedRow }
    public enum SummaryItemType { None, Sum, Min, Max, Count, Average, Custom }
    public enum HitInfoType { None, Empty, Cell, Button, Column, RowIndicator, StateImage, SelectImage, Row }
    public enum TreeListEditorShowMode { Default, MouseDown, MouseUp, Click, MouseDownFocused, DoubleClick }

    public class TreeListHitInfo
    {
        public TreeListNode Node { get; internal set; }
        public TreeListColumn Column { get; internal set; }
        public HitInfoType HitInfoType { get; internal set; }
        public Point MousePoint { get; internal set; }
    }

    public abstract class TreeListOptions
    {
        readonly Action changed;
        protected TreeListOptions(Action changed) { this.changed = changed; }
        protected void Set<T>(ref T field, T value)
        {
            if (Equals(field, value)) return;
            field = value;
            changed?.Invoke();
        }
    }

    public class TreeListOptionsView : TreeListOptions
    {
        bool showIndicator = true, showColumns = true, autoWidth = true, showHorzLines = true, showVertLines = true, showButtons = true;
        internal TreeListOptionsView(Action changed) : base(changed) { }
        public bool ShowIndicator { get => showIndicator; set => Set(ref showIndicator, value); }
        public bool ShowColumns { get => showColumns; set => Set(ref showColumns, value); }
        public bool AutoWidth { get => autoWidth; set => Set(ref autoWidth, value); }
        public bool ShowHorzLines { get => showHorzLines; set => Set(ref showHorzLines, value); }
        public bool ShowVertLines { get => showVertLines; set => Set(ref showVertLines, value); }
        public bool ShowButtons { get => showButtons; set => Set(ref showButtons, value); }
        public bool ShowRoot { get; set; } = true;
        public bool ShowFocusedFrame { get; set; } = true;
        public bool ShowIndentAsRowStyle { get; set; }
        public bool AutoCalcPreviewLineCount { get; set; }
    }

    public class TreeListOptionsBehavior : TreeListOptions
    {
        bool editable = true, dragNodes;
        internal TreeListOptionsBehavior(Action changed) : base(changed) { }
        public bool Editable { get => editable; set => Set(ref editable, value); }
        public bool DragNodes { get => dragNodes; set => Set(ref dragNodes, value); }
        public bool AllowExpandOnDblClick { get; set; } = true;
        public bool AllowIncrementalSearch { get; set; }
        public bool AutoChangeParent { get; set; } = true;
        public bool AutoNodeHeight { get; set; } = true;
        public bool AutoSelectAllInEditor { get; set; } = true;
        public bool CloseEditorOnLostFocus { get; set; } = true;
        public bool EnableFiltering { get; set; }
        public bool ExpandNodeOnDrag { get; set; } = true;
        public bool KeepSelectedOnClick { get; set; } = true;
        public bool MoveOnEdit { get; set; } = true;
        public bool ResizeNodes { get; set; } = true;
        public bool ShowToolTips { get; set; } = true;
        public bool SmartMouseHover { get; set; } = true;
        public TreeListEditorShowMode EditorShowMode { get; set; }
    }

    public class TreeListOptionsSelection : TreeListOptions
    {
        bool multiSelect, enableAppearanceFocusedRow = true;
        internal TreeListOptionsSelection(Action changed) : base(changed) { }
        public bool MultiSelect { get => multiSelect; set => Set(ref multiSelect, value); }
        public bool EnableAppearanceFocusedRow { get => enableAppearanceFocusedRow; set => Set(ref enableAppearanceFocusedRow, value); }
        public bool EnableAppearanceFocusedCell { get; set; } = true;
        public bool InvertSelection { get; set; }
    }

    public class TreeListOptionsMenu
    {
        public bool EnableColumnMenu { get; set; } = true;
        public bool EnableFooterMenu { get; set; } = true;
    }

    public class NodeEventArgs : EventArgs
    {
        public NodeEventArgs(TreeListNode node) { Node = node; }
        public TreeListNode Node { get; }
    }
    public delegate void NodeEventHandler(object sender, NodeEventArgs e);

    public class BeforeExpandEventArgs : NodeEventArgs
    {
        public BeforeExpandEventArgs(TreeListNode node) : base(node) { }
    }
    public delegate void BeforeExpandEventHandler(object sender, BeforeExpandEventArgs e);

    public class BeforeDragNodeEventArgs : NodeEventArgs
    {
        public BeforeDragNodeEventArgs(TreeListNode node) : base(node) { }
        public bool CanDrag { get; set; } = true;
    }
    public delegate void BeforeDragNodeEventHandler(object sender, BeforeDragNodeEventArgs e);

    public class FocusedNodeChangedEventArgs : NodeEventArgs
    {
        public FocusedNodeChangedEventArgs(TreeListNode node) : base(node) { }
    }
    public delegate void FocusedNodeChangedEventHandler(object sender, FocusedNodeChangedEventArgs e);

    public class CellValueChangedEventArgs : NodeEventArgs
    {
        public CellValueChangedEventArgs(TreeListNode node, TreeListColumn column, object value) : base(node) { Column = column; Value = value; }
        public TreeListColumn Column { get; }
        public object Value { get; }
    }
    public delegate void CellValueChangedEventHandler(object sender, CellValueChangedEventArgs e);

    public class CompareNodeValuesEventArgs : EventArgs
    {
        public CompareNodeValuesEventArgs(TreeListNode node1, TreeListNode node2, SortOrder sortOrder, int result)
        {
            Node1 = node1; Node2 = node2; SortOrder = sortOrder; Result = result;
        }
        public TreeListNode Node1 { get; }
        public TreeListNode Node2 { get; }
        public SortOrder SortOrder { get; }
        public int Result { get; set; }
    }
    public delegate void CompareNodeValuesEventHandler(object sender, CompareNodeValuesEventArgs e);

    public class CustomDrawEventArgs : EventArgs
    {
        public CustomDrawEventArgs(Graphics graphics, Rectangle bounds, AppearanceObject appearance) { Graphics = graphics; Bounds = bounds; Appearance = appearance; }
        public Graphics Graphics { get; }
        public Rectangle Bounds { get; }
        public AppearanceObject Appearance { get; }
        public bool Handled { get; set; }
    }

    public class CustomDrawColumnHeaderEventArgs : CustomDrawEventArgs
    {
        public CustomDrawColumnHeaderEventArgs(Graphics graphics, Rectangle bounds, AppearanceObject appearance, TreeListColumn column)
            : base(graphics, bounds, appearance) { Column = column; }
        public TreeListColumn Column { get; }
    }
    public delegate void CustomDrawColumnHeaderEventHandler(object sender, CustomDrawColumnHeaderEventArgs e);

    /// <summary>The painted area of a cell's editor (its content rectangle).</summary>
    public class CellEditViewInfo
    {
        internal CellEditViewInfo(Rectangle content) { ContentRect = content; }
        public Rectangle ContentRect { get; }
    }

    public class CustomDrawNodeCellEventArgs : CustomDrawEventArgs
    {
        public CustomDrawNodeCellEventArgs(Graphics graphics, Rectangle bounds, AppearanceObject appearance, TreeListNode node, TreeListColumn column, string cellText, Rectangle content)
            : base(graphics, bounds, appearance)
        {
            Node = node; Column = column; CellText = cellText; EditViewInfo = new CellEditViewInfo(content);
        }
        public TreeListNode Node { get; }
        public TreeListColumn Column { get; }
        public string CellText { get; set; }
        public CellEditViewInfo EditViewInfo { get; }
    }
    public delegate void CustomDrawNodeCellEventHandler(object sender, CustomDrawNodeCellEventArgs e);

    public class GetSelectImageEventArgs : NodeEventArgs
    {
        public GetSelectImageEventArgs(TreeListNode node, int imageIndex) : base(node) { NodeImageIndex = imageIndex; }
        public int NodeImageIndex { get; set; }
    }
    public delegate void GetSelectImageEventHandler(object sender, GetSelectImageEventArgs e);

    public class GetStateImageEventArgs : NodeEventArgs
    {
        public GetStateImageEventArgs(TreeListNode node, int imageIndex) : base(node) { NodeImageIndex = imageIndex; }
        public int NodeImageIndex { get; set; }
    }
    public delegate void GetStateImageEventHandler(object sender, GetStateImageEventArgs e);

    public class GetPreviewTextEventArgs : NodeEventArgs
    {
        public GetPreviewTextEventArgs(TreeListNode node, string text) : base(node) { PreviewText = text; }
        public string PreviewText { get; set; }
    }
    public delegate void GetPreviewTextEventHandler(object sender, GetPreviewTextEventArgs e);

}

namespace DevExpress.XtraTreeList.ViewInfo
{
    /// <summary>Which cell a hint is for: hints for the same node and column are the same hint.</summary>
    public class TreeListCellToolTipInfo
    {
        readonly Nodes.TreeListNode node;
        readonly Columns.TreeListColumn column;
        public TreeListCellToolTipInfo(Nodes.TreeListNode node, Columns.TreeListColumn column, object @object) { this.node = node; this.column = column; }
        public override bool Equals(object obj) => obj is TreeListCellToolTipInfo o && o.node == node && o.column == column;
        public override int GetHashCode() => (node?.GetHashCode() ?? 0) ^ (column?.GetHashCode() ?? 0);
    }
}

namespace DevExpress.XtraTreeList.Blending
{
    /// <summary>Alpha-blending of a tree list's painting: kept as settings.</summary>
    public class XtraTreeListBlending : Component
    {
        public XtraTreeListBlending() { }
        public XtraTreeListBlending(IContainer container) { container?.Add(this); }
        public bool Enabled { get; set; } = true;
        public TreeList TreeListControl { get; set; }
    }
}
