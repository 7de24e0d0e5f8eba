// Stands in for DevExpress (DevExpress.XtraGrid): the grid control. It shows its main view over the bound
// DataSource/DataMember in a DataGridView inside it; the view (GridView) does the rows, columns and events.
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.Views.Base;

namespace DevExpress.XtraGrid
{
    public class GridControl : Control, ISupportInitialize
    {
        internal const int InvalidRowHandle = int.MinValue;
        public const int NewItemRowHandle = int.MinValue + 1;

        internal readonly InnerGrid Grid;
        object dataSource;
        string dataMember = "";
        BaseView mainView;
        int initCount;

        public GridControl()
        {
            Grid = new InnerGrid { Dock = DockStyle.Fill };
            Controls.Add(Grid);
            ViewCollection = new ViewRepositoryCollection(this);
            Size = new Size(400, 200);
            Grid.Click += (s, e) => OnClick(e);
            Grid.DoubleClick += (s, e) => OnDoubleClick(e);
            Grid.KeyDown += (s, e) => OnKeyDown(e);
            Grid.KeyUp += (s, e) => OnKeyUp(e);
            Grid.KeyPress += (s, e) => OnKeyPress(e);
            Grid.MouseDown += (s, e) => OnMouseDown(e);
            Grid.MouseUp += (s, e) => OnMouseUp(e);
            Grid.MouseMove += (s, e) => OnMouseMove(e);
            Grid.MouseDoubleClick += (s, e) => OnMouseDoubleClick(e);
            Grid.DragEnter += (s, e) => OnDragEnter(e);
            Grid.DragOver += (s, e) => OnDragOver(e);
            Grid.DragDrop += (s, e) => OnDragDrop(e);
        }

        /// <summary>Drops land on the grid inside.</summary>
        public override bool AllowDrop
        {
            get => base.AllowDrop;
            set { base.AllowDrop = value; Grid.AllowDrop = value; }
        }

        public object DataSource
        {
            get => dataSource;
            set
            {
                if (ReferenceEquals(dataSource, value)) { RefreshDataSource(); return; }
                dataSource = value;
                (mainView as ColumnView)?.OnDataSourceChanged();
            }
        }

        public string DataMember
        {
            get => dataMember;
            set { dataMember = value ?? ""; (mainView as ColumnView)?.OnDataSourceChanged(); }
        }

        public BaseView MainView
        {
            get => mainView;
            set
            {
                if (mainView == value) return;
                mainView?.Detach();
                mainView = value;
                if (value == null) return;
                if (!ViewCollection.Contains(value)) ViewCollection.Add(value);
                value.Attach(this);
            }
        }

        public ViewRepositoryCollection ViewCollection { get; }
        public RepositoryItemCollection RepositoryItems { get; } = new RepositoryItemCollection();
        public ControlNavigator EmbeddedNavigator { get; } = new ControlNavigator();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public object MenuManager { get; set; }
        internal bool IsInitializing => initCount > 0;

        public void RefreshDataSource() => (mainView as ColumnView)?.RefreshData();

        public void BeginUpdate() => (mainView as ColumnView)?.BeginUpdate();
        public void EndUpdate() => (mainView as ColumnView)?.EndUpdate();

        public void BeginInit() => initCount++;

        public void EndInit()
        {
            if (initCount > 0 && --initCount == 0) (mainView as ColumnView)?.OnDataSourceChanged();
        }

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

    public class ViewRepositoryCollection : Collection<BaseView>
    {
        readonly GridControl grid;
        internal ViewRepositoryCollection(GridControl grid) { this.grid = grid; }

        public void AddRange(BaseView[] views)
        {
            foreach (var v in views) if (!Contains(v)) Add(v);
        }

        protected override void InsertItem(int index, BaseView item)
        {
            base.InsertItem(index, item);
            if (item.GridControl == null) item.GridControlInternal = grid;
            if (grid.MainView == null) grid.MainView = item;
        }
    }

    /// <summary>The grid's record navigator; its buttons are designer settings here.</summary>
    public class ControlNavigator
    {
        public string Name { get; set; } = "";
        public bool Enabled { get; set; } = true;
        public bool ShowToolTips { get; set; }
        public bool AllowDrop { get; set; }
        public DevExpress.XtraEditors.Controls.BorderStyles ButtonStyle { get; set; }
        public NavigatorButtons Buttons { get; } = new NavigatorButtons();
    }

    public class NavigatorButtons
    {
        public NavigatorButton First { get; } = new NavigatorButton();
        public NavigatorButton PrevPage { get; } = new NavigatorButton();
        public NavigatorButton Prev { get; } = new NavigatorButton();
        public NavigatorButton Next { get; } = new NavigatorButton();
        public NavigatorButton NextPage { get; } = new NavigatorButton();
        public NavigatorButton Last { get; } = new NavigatorButton();
        public NavigatorButton Remove { get; } = new NavigatorButton();
        public NavigatorButton Edit { get; } = new NavigatorButton();
        public NavigatorButton EndEdit { get; } = new NavigatorButton();
        public NavigatorButton CancelEdit { get; } = new NavigatorButton();
    }

    public class NavigatorButton
    {
        public bool Visible { get; set; } = true;
    }

    /// <summary>The DataGridView that shows a grid's or tree list's rows (virtual mode: the view gives the values).</summary>
    internal class InnerGrid : DataGridView
    {
        public InnerGrid()
        {
            VirtualMode = true;
            AllowUserToAddRows = false;
            AllowUserToDeleteRows = false;
            AllowUserToResizeRows = false;
            AutoGenerateColumns = false;
            SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            MultiSelect = false;
            RowHeadersWidth = 24;
            BackgroundColor = SystemColors.Window;
            EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2;
            // Its own binding context: a form creating its context later would otherwise rebind the
            // grid and move its current cell.
            BindingContext = new BindingContext();
        }

        /// <summary>The index of the leftmost shown column, or -1.</summary>
        internal static int FirstShownColumn(DataGridView g)
        {
            DataGridViewColumn first = null;
            foreach (DataGridViewColumn c in g.Columns)
                if (c.Visible && (first == null || c.DisplayIndex < first.DisplayIndex)) first = c;
            return first?.Index ?? -1;
        }

        /// <summary>Moves the current cell without scrolling it into view.</summary>
        internal void SetCurrentCellQuietly(int column, int row) => SetCurrentCellAddressCore(column, row, true, false, false);

        /// <summary>Lets the view see keys (Enter, Delete...) before the grid acts on them.</summary>
        public event KeyEventHandler PreviewKey;

        /// <summary>Enter outside an editor leaves the focused row where it is, as XtraGrid does: what the control's
        /// KeyPress does with it takes the row the user highlighted.</summary>
        protected override bool ProcessDataGridViewKey(KeyEventArgs e)
        {
            PreviewKey?.Invoke(this, e);
            return e.Handled || (e.KeyCode == Keys.Enter && !IsCurrentCellInEditMode) || base.ProcessDataGridViewKey(e);
        }

        protected override void OnDataError(bool displayErrorDialogIfNoHandler, DataGridViewDataErrorEventArgs e)
        {
            e.ThrowException = false;
            base.OnDataError(false, e);
        }
    }
}
