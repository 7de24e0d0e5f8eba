// Stands in for DevExpress (DevExpress.XtraGrid.Columns): a grid column bound to a field by FieldName, with its
// caption, visibility, width, in-place editor (ColumnEdit), display format, sort order and filter.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using DevExpress.Data;
using DevExpress.Utils;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.Views.Base;

namespace DevExpress.XtraGrid.Columns
{
    public class GridColumn : Component
    {
        string caption = "", fieldName = "";
        bool visible;
        int visibleIndex = -1, width = 75;
        ColumnSortOrder sortOrder;
        RepositoryItem columnEdit;
        ColumnFilterInfo filterInfo = ColumnFilterInfo.Empty;

        public GridColumn()
        {
            OptionsColumn = new OptionsColumn(this);
            DisplayFormat = new FormatInfo();
        }

        public ColumnView View { get; internal set; }
        public string Name { get; set; } = "";
        public object Tag { get; set; }

        public string Caption { get => caption; set { caption = value ?? ""; Changed(); } }
        public string FieldName { get => fieldName; set { fieldName = value ?? ""; Changed(true); } }
        internal string GetCaption() => caption.Length > 0 ? caption : fieldName;

        /// <summary>Visible columns have a VisibleIndex of 0 or more; showing one puts it last.</summary>
        public bool Visible
        {
            get => visible;
            set
            {
                if (visible == value) return;
                visible = value;
                if (!value) visibleIndex = -1;
                else if (visibleIndex < 0) visibleIndex = View == null ? 0 : View.NextVisibleIndex(this);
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
                View?.ReorderVisible(this);
                Changed();
            }
        }

        internal void SetVisibleIndexQuiet(int i) { visibleIndex = i; visible = true; }
        internal void SetWidthQuiet(int w) { width = w; }

        public int Width { get => width; set { width = Math.Max(value, MinWidth); Changed(); } }
        public int MinWidth { get; set; } = 20;
        public void BestFit() => View?.BestFitColumn(this);

        public RepositoryItem ColumnEdit { get => columnEdit; set { columnEdit = value; Changed(true); } }
        public FormatInfo DisplayFormat { get; }
        public OptionsColumn OptionsColumn { get; }
        public OptionsColumnFilter OptionsFilter { get; } = new OptionsColumnFilter();
        public AppearanceObject AppearanceCell { get; } = new AppearanceObject();
        public AppearanceObject AppearanceHeader { get; } = new AppearanceObject();
        public StringAlignment ImageAlignment { get; set; }
        public ShowButtonModeEnum ShowButtonMode { get; set; }

        public ColumnSortOrder SortOrder
        {
            get => sortOrder;
            set
            {
                if (sortOrder == value) return;
                sortOrder = value;
                if (value == ColumnSortOrder.None) SortIndex = -1;
                else if (SortIndex < 0) SortIndex = View == null ? 0 : View.NextSortIndex();
                View?.OnSortChanged();
            }
        }

        internal int SortIndex { get; set; } = -1;

        /// <summary>Unbound columns hold values that the bound list doesn't (kept per row, or given
        /// by the view's CustomUnboundColumnData).</summary>
        public UnboundColumnType UnboundType { get => unboundType; set { unboundType = value; Changed(true); } }
        UnboundColumnType unboundType;
        /// <remarks>A column named after a field of the bound list shows that field whatever its UnboundType.</remarks>
        internal bool IsUnbound => unboundType != UnboundColumnType.Bound && !(View?.HasField(FieldName) ?? false);

        public ColumnFilterInfo FilterInfo
        {
            get => filterInfo;
            set { filterInfo = value ?? ColumnFilterInfo.Empty; View?.OnFilterChanged(); }
        }

        internal void ClearFilter() => FilterInfo = ColumnFilterInfo.Empty;

        void Changed(bool structure = false) => View?.OnColumnChanged(this, structure);

        public override string ToString() => GetCaption();

        protected override void Dispose(bool disposing)
        {
            if (disposing) View?.Columns.Remove(this);
            base.Dispose(disposing);
        }
    }

    public class OptionsColumn
    {
        readonly GridColumn column;
        bool allowEdit = true, readOnly, allowFocus = true;
        internal OptionsColumn(GridColumn column) { this.column = column; }

        public bool AllowEdit { get => allowEdit; set { allowEdit = value; Changed(); } }
        public bool ReadOnly { get => readOnly; set { readOnly = value; Changed(); } }
        public bool AllowFocus { get => allowFocus; set { allowFocus = value; Changed(); } }
        public DefaultBoolean AllowGroup { get; set; } = DefaultBoolean.Default;
        public DefaultBoolean AllowSort { get; set; } = DefaultBoolean.Default;
        public bool AllowMove { get; set; } = true;
        public bool AllowSize { get; set; } = true;
        public bool AllowShowHide { get; set; } = true;
        public bool ShowInCustomizationForm { get; set; } = true;

        void Changed() => column.View?.OnColumnChanged(column, false);
    }

    public class OptionsColumnFilter
    {
        public bool AllowFilter { get; set; } = true;
        public bool AllowAutoFilter { get; set; } = true;
    }

    public enum ColumnFilterType { None, Value, Custom, AutoFilter }

    /// <summary>A column's filter: the condition is written as a DataView expression, e.g. "[Control] = 5".</summary>
    public class ColumnFilterInfo
    {
        internal static readonly ColumnFilterInfo Empty = new ColumnFilterInfo(ColumnFilterType.None, null, "", "");

        public ColumnFilterInfo(ColumnFilterType type, object value, string filterString, string displayText)
        {
            FilterString = filterString ?? "";
        }

        internal string FilterString { get; }
        internal bool IsEmpty => FilterString.Length == 0;
    }

    public class GridColumnSortInfo
    {
        public GridColumnSortInfo(GridColumn column, ColumnSortOrder sortOrder) { Column = column; SortOrder = sortOrder; }
        internal GridColumn Column { get; }
        internal ColumnSortOrder SortOrder { get; }
    }

    /// <summary>The view's sort columns; adding sets each column's sort order in turn.</summary>
    public class GridColumnSortInfoCollection : Collection<GridColumnSortInfo>
    {
        readonly ColumnView view;
        internal GridColumnSortInfoCollection(ColumnView view) { this.view = view; }

        public void AddRange(GridColumnSortInfo[] infos)
        {
            foreach (var i in infos) Add(i);
        }

        protected override void InsertItem(int index, GridColumnSortInfo item)
        {
            base.InsertItem(index, item);
            item.Column.SortIndex = -1;
            item.Column.SortOrder = ColumnSortOrder.None;
            item.Column.SortOrder = item.SortOrder;
        }

        protected override void ClearItems()
        {
            base.ClearItems();
            view?.ClearSorting();
        }
    }

    public class GridColumnCollection : Collection<GridColumn>
    {
        readonly ColumnView view;
        internal GridColumnCollection(ColumnView view) { this.view = view; }

        /// <summary>The column of that field name (or, failing that, of that name).</summary>
        public GridColumn this[string fieldName] => ColumnByFieldName(fieldName) ?? ColumnByName(fieldName);

        internal GridColumn ColumnByFieldName(string fieldName)
        {
            foreach (var c in this) if (string.Equals(c.FieldName, fieldName, StringComparison.OrdinalIgnoreCase)) return c;
            return null;
        }

        internal GridColumn ColumnByName(string name)
        {
            foreach (var c in this) if (c.Name == name) return c;
            return null;
        }

        public void AddRange(GridColumn[] columns)
        {
            view?.BeginColumnsUpdate();
            foreach (var c in columns) Add(c);
            view?.EndColumnsUpdate();
        }

        protected override void InsertItem(int index, GridColumn item)
        {
            base.InsertItem(index, item);
            item.View = view;
            view?.OnColumnsChanged();
        }

        protected override void RemoveItem(int index)
        {
            var c = this[index];
            base.RemoveItem(index);
            c.View = null;
            view?.OnColumnsChanged();
        }

        protected override void ClearItems()
        {
            foreach (var c in this) c.View = null;
            base.ClearItems();
            view?.OnColumnsChanged();
        }
    }
}
