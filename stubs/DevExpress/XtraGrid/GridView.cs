// Stands in for DevExpress (DevExpress.XtraGrid.Views.Grid, .Views.BandedGrid): the table view of a grid with
// its options, appearances, style and custom-draw events and its column menu; the banded views add bands.
using System;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Data;
using DevExpress.Utils;
using DevExpress.Utils.Menu;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid.ViewInfo;

namespace DevExpress.XtraGrid.Views.Grid
{
    public class GridView : ColumnView
    {
        public GridView()
        {
            OptionsView = new GridOptionsView(OptionsChanged);
            OptionsBehavior = new GridOptionsBehavior(OptionsChanged);
            OptionsSelection = new GridOptionsSelection(OptionsChanged);
            OptionsCustomization = new GridOptionsCustomization(OptionsChanged);
        }

        public GridOptionsView OptionsView { get; }
        public GridOptionsBehavior OptionsBehavior { get; }
        public GridOptionsSelection OptionsSelection { get; }
        public GridOptionsCustomization OptionsCustomization { get; }
        public GridOptionsDetail OptionsDetail { get; } = new GridOptionsDetail();
        public GridOptionsMenu OptionsMenu { get; } = new GridOptionsMenu();
        public GridOptionsNavigation OptionsNavigation { get; } = new GridOptionsNavigation();
        public GridOptionsPrint OptionsPrint { get; } = new GridOptionsPrint();
        public GridViewAppearances Appearance { get; } = new GridViewAppearances();

        public int ColumnPanelRowHeight { get; set; } = -1;
        public int GroupRowHeight { get; set; } = -1;
        public DrawFocusRectStyle FocusRectStyle { get; set; }
        public GroupFooterShowMode GroupFooterShowMode { get; set; }
        public string GroupFormat { get; set; } = "";
        public string GroupPanelText { get; set; } = "";
        public int HorzScrollStep { get; set; }
        public ScrollVisibility HorzScrollVisibility { get; set; } = ScrollVisibility.Auto;
        public ScrollStyleFlags ScrollStyle { get; set; }
        public ShowButtonModeEnum ShowButtonMode { get; set; }
        public string PreviewFieldName { get; set; } = "";

        internal override bool Editable => OptionsBehavior.Editable;
        internal override bool MultiSelectEnabled => OptionsSelection.MultiSelect;

        public event RowCellCustomDrawEventHandler CustomDrawCell;
        public event ColumnHeaderCustomDrawEventHandler CustomDrawColumnHeader;
        public event GridMenuEventHandler ShowGridMenu;

        void OptionsChanged()
        {
            if (Grid == null || IsInitializing) return;
            SyncColumns();
        }

        internal override bool AutoPopulate => OptionsBehavior.AutoPopulateColumns;
        internal override bool AllowSortOn(GridColumn c) => OptionsCustomization.AllowSort && base.AllowSortOn(c);

        internal override void ApplyViewOptions(DataGridView g)
        {
            g.ReadOnly = !Editable;
            g.MultiSelect = OptionsSelection.MultiSelect;
            g.RowHeadersVisible = OptionsView.ShowIndicator;
            g.AllowUserToAddRows = Editable && OptionsView.NewItemRowPosition != NewItemRowPosition.None && GridControl?.DataSource != null;
            g.AllowUserToResizeRows = OptionsCustomization.AllowRowSizing;
            g.AutoSizeColumnsMode = OptionsView.ColumnAutoWidth ? DataGridViewAutoSizeColumnsMode.Fill : DataGridViewAutoSizeColumnsMode.None;
            g.CellBorderStyle = OptionsView.ShowHorzLines && OptionsView.ShowVertLines ? DataGridViewCellBorderStyle.Single
                : OptionsView.ShowHorzLines ? DataGridViewCellBorderStyle.SingleHorizontal
                : OptionsView.ShowVertLines ? DataGridViewCellBorderStyle.SingleVertical : DataGridViewCellBorderStyle.None;
            if (ColumnPanelRowHeight > 0) { g.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing; g.ColumnHeadersHeight = ColumnPanelRowHeight; }
            if (!OptionsSelection.EnableAppearanceFocusedRow)
            {
                g.DefaultCellStyle.SelectionBackColor = g.DefaultCellStyle.BackColor.IsEmpty ? SystemColors.Window : g.DefaultCellStyle.BackColor;
                g.DefaultCellStyle.SelectionForeColor = SystemColors.ControlText;
            }
            Apply(Appearance.Row, g.DefaultCellStyle);
            if (Appearance.FocusedRow.Options.UseBackColor) g.DefaultCellStyle.SelectionBackColor = Appearance.FocusedRow.BackColor;
            if (Appearance.FocusedRow.Options.UseForeColor) g.DefaultCellStyle.SelectionForeColor = Appearance.FocusedRow.ForeColor;
        }

        internal override bool DrawCell(DataGridViewCellPaintingEventArgs e, GridColumn column)
        {
            if (CustomDrawCell == null) return false;
            var a = new AppearanceObject { BackColor = e.CellStyle.BackColor, ForeColor = e.CellStyle.ForeColor, Font = e.CellStyle.Font };
            var args = new RowCellCustomDrawEventArgs(e.Graphics, e.CellBounds, a, e.RowIndex, column);
            CustomDrawCell(this, args);
            if (!args.Handled) { e.CellStyle.BackColor = a.BackColor; e.CellStyle.ForeColor = a.ForeColor; if (a.Font != null) e.CellStyle.Font = a.Font; }
            return args.Handled;
        }

        internal override bool DrawHeader(DataGridViewCellPaintingEventArgs e, GridColumn column)
        {
            if (CustomDrawColumnHeader == null) return false;
            var a = new AppearanceObject { BackColor = e.CellStyle.BackColor, ForeColor = e.CellStyle.ForeColor, Font = e.CellStyle.Font };
            var args = new ColumnHeaderCustomDrawEventArgs(e.Graphics, e.CellBounds, a, column);
            CustomDrawColumnHeader(this, args);
            return args.Handled;
        }

        /// <summary>Right-click on a column header: the column menu (sort, group box, hide, best fit),
        /// which ShowGridMenu handlers may change or refuse.</summary>
        internal override void ShowMenu(DataGridView g, DataGridView.HitTestInfo hit, Point p)
        {
            var info = CalcHitInfo(p);
            if (hit.Type != DataGridViewHitTestType.ColumnHeader || info.Column == null || !OptionsMenu.EnableColumnMenu) return;
            var column = info.Column;
            var menu = new GridViewMenu();
            menu.Items.Add(new DXMenuItem("Sort Ascending", (s, e) => SortBy(column, ColumnSortOrder.Ascending)));
            menu.Items.Add(new DXMenuItem("Sort Descending", (s, e) => SortBy(column, ColumnSortOrder.Descending)));
            menu.Items.Add(new DXMenuItem("Group By This Column") { Enabled = false });
            menu.Items.Add(new DXMenuItem("Show Group By Box") { Enabled = false });
            menu.Items.Add(new DXMenuItem("Remove This Column", (s, e) => column.Visible = false));
            menu.Items.Add(new DXMenuItem("Best Fit", (s, e) => column.BestFit()));
            menu.Items.Add(new DXMenuItem("Clear Sorting", (s, e) => ClearSorting()));
            menu.Items.Add(new DXMenuItem("Best Fit (all columns)", (s, e) => BestFitColumns()));
            var args = new GridMenuEventArgs(GridMenuType.Column, menu);
            ShowGridMenu?.Invoke(this, args);
            if (args.Allow && args.Menu != null) args.Menu.ShowPopup(GridControl, p);
        }

        void SortBy(GridColumn column, ColumnSortOrder order)
        {
            BeginUpdate();
            foreach (var c in Columns) if (c != column) c.SortOrder = ColumnSortOrder.None;
            column.SortOrder = order;
            EndUpdate();
        }

        /// <summary>A link that writes the view's visible rows through an export provider.</summary>
        public DevExpress.XtraGrid.Export.BaseExportLink CreateExportLink(DevExpress.XtraExport.IExportProvider provider) =>
            new DevExpress.XtraGrid.Export.GridViewExportLink(this, provider);
    }

    public class GridViewAppearances
    {
        public AppearanceObject Row { get; } = new AppearanceObject();
        public AppearanceObject FocusedRow { get; } = new AppearanceObject();
        public AppearanceObject FocusedCell { get; } = new AppearanceObject();
        public AppearanceObject SelectedRow { get; } = new AppearanceObject();
    }

    public abstract class ViewOptions
    {
        readonly Action changed;
        protected ViewOptions(Action changed) { this.changed = changed; }
        protected void Set<T>(ref T field, T value)
        {
            if (Equals(field, value)) return;
            field = value;
            changed?.Invoke();
        }
    }

    public class GridOptionsView : ViewOptions
    {
        bool showIndicator = true, columnAutoWidth = true, showHorzLines = true, showVertLines = true;
        NewItemRowPosition newItemRowPosition;
        internal GridOptionsView(Action changed) : base(changed) { }
        public bool ShowIndicator { get => showIndicator; set => Set(ref showIndicator, value); }
        public bool ColumnAutoWidth { get => columnAutoWidth; set => Set(ref columnAutoWidth, value); }
        public bool ShowHorzLines { get => showHorzLines; set => Set(ref showHorzLines, value); }
        public bool ShowVertLines { get => showVertLines; set => Set(ref showVertLines, value); }
        public NewItemRowPosition NewItemRowPosition { get => newItemRowPosition; set => Set(ref newItemRowPosition, value); }
        public bool ShowGroupPanel { get; set; } = true;
        public bool ShowAutoFilterRow { get; set; }
        public bool ShowFilterPanel { get; set; } = true;
        public ShowFilterPanelMode ShowFilterPanelMode { get; set; }
        public bool ShowDetailButtons { get; set; } = true;
        public bool ShowGroupedColumns { get; set; }
        public bool ShowBands { get; set; } = true;
    }

    public class GridOptionsBehavior : ViewOptions
    {
        bool editable = true;
        internal GridOptionsBehavior(Action changed) : base(changed) { }
        public bool Editable { get => editable; set => Set(ref editable, value); }
        public bool AllowIncrementalSearch { get; set; }
        public bool AutoPopulateColumns { get; set; } = true;
        public bool ImmediateUpdateRowPosition { get; set; } = true;
        public bool AutoSelectAllInEditor { get; set; } = true;
    }

    public class GridOptionsSelection : ViewOptions
    {
        bool multiSelect, enableAppearanceFocusedRow = true;
        internal GridOptionsSelection(Action changed) : base(changed) { }
        public bool MultiSelect { get => multiSelect; set => Set(ref multiSelect, value); }
        public bool EnableAppearanceFocusedRow { get => enableAppearanceFocusedRow; set => Set(ref enableAppearanceFocusedRow, value); }
        public bool EnableAppearanceFocusedCell { get; set; } = true;
        public bool InvertSelection { get; set; }
    }

    public class GridOptionsCustomization : ViewOptions
    {
        bool allowSort = true, allowRowSizing;
        internal GridOptionsCustomization(Action changed) : base(changed) { }
        public bool AllowSort { get => allowSort; set => Set(ref allowSort, value); }
        public bool AllowRowSizing { get => allowRowSizing; set => Set(ref allowRowSizing, value); }
        public bool AllowFilter { get; set; } = true;
        public bool AllowGroup { get; set; } = true;
    }

    public class GridOptionsDetail { public bool EnableMasterViewMode { get; set; } = true; }

    public class GridOptionsMenu
    {
        public bool EnableColumnMenu { get; set; } = true;
        public bool EnableFooterMenu { get; set; } = true;
        public bool EnableGroupPanelMenu { get; set; } = true;
    }

    public class GridOptionsNavigation
    {
        public bool AutoFocusNewRow { get; set; }
        public bool AutoMoveRowFocus { get; set; } = true;
        public bool EnterMoveNextColumn { get; set; }
    }

    public class GridOptionsPrint { public bool UsePrintStyles { get; set; } = true; }
}

namespace DevExpress.XtraGrid.Views.BandedGrid
{
    using DevExpress.XtraGrid.Views.Grid;

    public class AdvBandedGridView : GridView
    {
        public GridBandCollection Bands { get; } = new GridBandCollection();
    }

    public class GridBand
    {
        public string Caption { get; set; } = "";
        public string Name { get; set; } = "";
        public int Width { get; set; } = 75;
    }

    public class GridBandCollection : Collection<GridBand>
    {
        public void AddRange(GridBand[] bands) { foreach (var b in bands) Add(b); }
    }
}
