// Stands in for DevExpress (DevExpress.XtraBars.Docking): dock panels are WinForms panels with a caption that show,
// hide, dock at a side of the form, hold tabbed child panels, or wait in an auto-hide strip until their tab is clicked.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;

namespace DevExpress.XtraBars.Docking
{
    public enum DockingStyle { Float, Top, Bottom, Left, Right, Fill }
    public enum DockVisibility { Visible, Hidden, AutoHide }

    public class VisibilityChangedEventArgs : EventArgs
    {
        public VisibilityChangedEventArgs(DockPanel panel, DockVisibility visibility, DockVisibility oldVisibility) { Panel = panel; Visibility = visibility; OldVisibility = oldVisibility; }
        public DockPanel Panel { get; }
        public DockVisibility Visibility { get; }
        public DockVisibility OldVisibility { get; }
    }
    public delegate void VisibilityChangedEventHandler(object sender, VisibilityChangedEventArgs e);

    public class DockingOptions
    {
        public bool ShowCloseButton { get; set; } = true;
        public bool ShowMaximizeButton { get; set; } = true;
    }

    public class DockPanelOptions
    {
        public bool ShowCloseButton { get; set; } = true;
        public bool ShowMaximizeButton { get; set; } = true;
    }

    /// <summary>The inside of a dock panel, where its controls go.</summary>
    public class ControlContainer : Panel
    {
        public ControlContainer() { Dock = DockStyle.Fill; }
    }

    /// <summary>The strip at a side of the form that holds the auto-hidden panels as tabs; a tab slides its panel out.</summary>
    public class AutoHideContainer : Panel
    {
        readonly FlowLayoutPanel tabs = new FlowLayoutPanel { Dock = DockStyle.Fill, FlowDirection = FlowDirection.TopDown, WrapContents = false, Padding = Padding.Empty };

        public AutoHideContainer() { Size = new Size(22, 22); Controls.Add(tabs); }

        /// <summary>The auto-hidden panels of this strip.</summary>
        public IEnumerable<DockPanel> Panels => panels;
        readonly List<DockPanel> panels = new List<DockPanel>();

        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            if (e.Control is DockPanel p)
            {
                Controls.Remove(p);
                Attach(p);
                p.SetVisibilityCore(DockVisibility.AutoHide, false);
            }
        }

        internal void Attach(DockPanel p)
        {
            if (panels.Contains(p)) return;
            panels.Add(p);
            p.AutoHideContainer = this;
            p.Visible = false;
            var tab = new Button { Text = p.TabCaption, Tag = p, AutoSize = false, FlatStyle = FlatStyle.Flat, Margin = new Padding(0, 0, 0, 2) };
            bool vertical = Dock == DockStyle.Left || Dock == DockStyle.Right;
            tab.Size = vertical ? new Size(Math.Max(20, Width - 2), 90) : new Size(90, Math.Max(20, Height - 2));
            tabs.FlowDirection = vertical ? FlowDirection.TopDown : FlowDirection.LeftToRight;
            tab.Click += (s, e) => ((DockPanel)((Control)s).Tag).ToggleSlide();
            tabs.Controls.Add(tab);
        }

        internal void Detach(DockPanel p)
        {
            if (!panels.Remove(p)) return;
            foreach (var b in tabs.Controls.OfType<Button>().Where(b => b.Tag == p).ToArray()) { tabs.Controls.Remove(b); b.Dispose(); }
            if (p.AutoHideContainer == this) p.AutoHideContainer = null;
        }
    }

    /// <summary>A panel with a caption that docks at a side of the form.</summary>
    public class DockPanel : Panel
    {
        readonly Panel caption = new Panel { Dock = DockStyle.Top, Height = 20 };
        readonly Label captionText = new Label { Dock = DockStyle.Fill, TextAlign = ContentAlignment.MiddleLeft, AutoEllipsis = true };
        readonly Label closeButton = new Label { Dock = DockStyle.Right, Width = 18, Text = "\u00D7", TextAlign = ContentAlignment.MiddleCenter, Cursor = Cursors.Hand };
        readonly Label hideButton = new Label { Dock = DockStyle.Right, Width = 18, Text = "\u2195", TextAlign = ContentAlignment.MiddleCenter, Cursor = Cursors.Hand };
        readonly FlowLayoutPanel tabStrip = new FlowLayoutPanel { Dock = DockStyle.Bottom, Height = 24, Visible = false, WrapContents = false };
        DockVisibility visibility = DockVisibility.Visible;
        DockingStyle dock = DockingStyle.Left;
        DockPanel activeChild;
        bool tabbed, slidOut;
        string tabText;

        public DockPanel()
        {
            caption.Controls.Add(captionText);
            caption.Controls.Add(hideButton);
            caption.Controls.Add(closeButton);
            Controls.Add(caption);
            Controls.Add(tabStrip);
            closeButton.Click += (s, e) => Close();
            // The pin of a panel within a container pins or auto-hides the whole container.
            hideButton.Click += (s, e) => { var p = this; while (p.ParentPanel != null) p = p.ParentPanel; p.Visibility = p.visibility == DockVisibility.AutoHide ? DockVisibility.Visible : DockVisibility.AutoHide; };
            captionText.MouseDown += (s, e) => OnMouseDown(e);
            Size = new Size(200, 200);
        }

        public DockManager DockManager { get; internal set; }
        public Guid ID { get; set; }
        public int ImageIndex { get; set; } = -1;
        public Image Image { get; set; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public DockPanelOptions Options { get; } = new DockPanelOptions();
        public Size FloatSize { get; set; }
        public Point FloatLocation { get; set; }
        public Size OriginalSize { get; set; }
        public DockingStyle SavedDock { get; set; }
        public int SavedIndex { get; set; }
        public DockPanel SavedParent { get; set; }
        public bool SavedTabbed { get; set; }
        public string Hint { get; set; }
        public AutoHideContainer AutoHideContainer { get; internal set; }

        public override string Text { get => base.Text; set { base.Text = value; captionText.Text = value; RefreshTabs(); } }
        public string TabText { get => tabText; set { tabText = value; RefreshTabs(); } }
        internal string TabCaption => string.IsNullOrEmpty(tabText) ? Text : tabText;

        /// <summary>The panel the controls of this dock panel go into.</summary>
        public ControlContainer ControlContainer => Controls.OfType<ControlContainer>().FirstOrDefault();

        /// <summary>The child panels (a container panel holds other dock panels, side by side or as tabs).</summary>
        DockPanel[] ChildPanels => Controls.OfType<DockPanel>().ToArray();
        DockPanel ParentPanel => Parent as DockPanel;

        public new DockingStyle Dock
        {
            get => dock;
            set
            {
                if (dock == value && base.Dock == ToDockStyle(value)) return;
                dock = value;
                if (value != DockingStyle.Float) base.Dock = ToDockStyle(value);
                if (SavedDock == DockingStyle.Float && value != DockingStyle.Float) SavedDock = value;
            }
        }

        static DockStyle ToDockStyle(DockingStyle s)
        {
            switch (s)
            {
                case DockingStyle.Top: return DockStyle.Top;
                case DockingStyle.Bottom: return DockStyle.Bottom;
                case DockingStyle.Left: return DockStyle.Left;
                case DockingStyle.Right: return DockStyle.Right;
                case DockingStyle.Fill: return DockStyle.Fill;
                default: return DockStyle.None;
            }
        }

        public bool Tabbed { get => tabbed; set { tabbed = value; RefreshTabs(); } }

        public DockPanel ActiveChild
        {
            get => activeChild;
            set
            {
                activeChild = value;
                RefreshTabs();
            }
        }

        public DockVisibility Visibility
        {
            get => visibility;
            set => SetVisibilityCore(value, true);
        }

        internal void SetVisibilityCore(DockVisibility value, bool place)
        {
            var old = visibility;
            if (old == value && (!place || value != DockVisibility.Visible || Parent != null && Visible)) { if (place) Place(); return; }
            visibility = value;
            if (place) Place();
            if (old != value) OnVisibilityChanged(new VisibilityChangedEventArgs(this, value, old));
        }

        /// <summary>Puts the panel where its visibility says: in the form, hidden, or behind an auto-hide tab.</summary>
        void Place()
        {
            bool slid = slidOut;
            slidOut = false;
            switch (visibility)
            {
                case DockVisibility.Hidden:
                    Visible = false;
                    break;
                case DockVisibility.Visible:
                    AutoHideContainer?.Detach(this);
                    if (Parent == null || Parent is AutoHideContainer || slid)
                    {
                        var form = DockManager?.Form;
                        if (form == null) break;
                        Parent?.Controls.Remove(this);
                        if (dock == DockingStyle.Fill || dock == DockingStyle.Float) base.Dock = ToDockStyle(SavedDock == DockingStyle.Float ? DockingStyle.Left : SavedDock);
                        else base.Dock = ToDockStyle(dock);
                        form.Controls.Add(this);
                        DockManager.PutInsideBars(form, this);
                    }
                    Visible = true;
                    if (ParentPanel != null) ParentPanel.ActiveChild = this;
                    break;
                case DockVisibility.AutoHide:
                    var container = AutoHideContainer ?? DockManager?.AutoHideContainerFor(this);
                    if (container == null) { Visible = false; break; }
                    if (Parent != null && Parent != container.Parent) Parent.Controls.Remove(this);
                    container.Attach(this);
                    Visible = false;
                    break;
            }
        }

        /// <summary>Slides an auto-hidden panel out beside its strip, over the controls there (they keep their place), or back.</summary>
        internal void ToggleSlide()
        {
            var container = AutoHideContainer;
            if (container?.Parent == null) return;
            // A panel out that the form has since covered (a control raised over it) comes out again instead of going back.
            if (slidOut && !Parent.Controls.Cast<Control>().TakeWhile(c => c != this).Any(c => c.Visible && c.Bounds.IntersectsWith(Bounds))) { Visible = false; slidOut = false; return; }
            var host = container.Parent;
            if (Parent != host) { Parent?.Controls.Remove(this); host.Controls.Add(this); }
            base.Dock = DockStyle.None;
            var r = container.Bounds;
            Bounds = container.Dock == DockStyle.Right ? new Rectangle(r.Left - Width, r.Top, Width, r.Height) : container.Dock == DockStyle.Top ? new Rectangle(r.Left, r.Bottom, r.Width, Height)
                : container.Dock == DockStyle.Bottom ? new Rectangle(r.Left, r.Top - Height, r.Width, Height) : new Rectangle(r.Right, r.Top, Width, r.Height);
            base.BringToFront();
            slidOut = true;
            Visible = true;
            RefreshTabs();
            Focus();
        }

        /// <summary>Hides the panel as its close button does.</summary>
        public void Close() => Visibility = DockVisibility.Hidden;

        public new void Show() => Visibility = DockVisibility.Visible;
        public new void Hide() => Visibility = DockVisibility.Hidden;

        /// <summary>A panel docked at a side of the form keeps its place inside the bars, before the controls that fill the rest.</summary>
        public new void BringToFront() { if (Parent != null && Parent == DockManager?.Form && base.Dock != DockStyle.Fill && base.Dock != DockStyle.None) DockManager.PutInsideBars(Parent, this); else base.BringToFront(); }

        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            if (e.Control is DockPanel child)
            {
                child.DockManager = child.DockManager ?? DockManager;
                if (activeChild == null) activeChild = child;
                RefreshTabs();
            }
            if (e.Control is DockPanel || e.Control is ControlContainer) e.Control.BringToFront();
        }

        protected override void OnControlRemoved(ControlEventArgs e)
        {
            base.OnControlRemoved(e);
            if (e.Control == activeChild) activeChild = ChildPanels.FirstOrDefault();
            if (e.Control is DockPanel) RefreshTabs();
        }

        void RefreshTabs()
        {
            captionText.Text = Text;
            closeButton.Visible = Options.ShowCloseButton && (DockManager?.DockingOptions.ShowCloseButton ?? true);
            var children = ChildPanels;
            bool hasChildren = children.Length > 0;
            caption.Visible = !hasChildren || !tabbed || ParentPanel == null;
            if (hasChildren)
            {
                caption.Visible = false;
                foreach (var c in children) c.caption.Visible = true;
            }
            tabStrip.Visible = hasChildren && tabbed;
            if (!hasChildren) return;
            if (tabbed)
            {
                var active = activeChild ?? children[0];
                foreach (var c in children) { c.Visible = c == active; c.SetControlDock(DockStyle.Fill); }
                DevExpress.XtraEditors.ButtonEdit.ClearControls(tabStrip);
                foreach (var c in children)
                {
                    var b = new Button { Text = c.TabCaption, AutoSize = true, FlatStyle = c == active ? FlatStyle.Standard : FlatStyle.Flat, Tag = c };
                    b.Click += (s, e) => ActiveChild = (DockPanel)((Control)s).Tag;
                    tabStrip.Controls.Add(b);
                }
            }
            else
            {
                int share = Math.Max(1, Height / children.Length);
                foreach (var c in children) { c.Visible = c.visibility == DockVisibility.Visible; c.SetControlDock(DockStyle.Top); c.Height = share; }
                children.Last().SetControlDock(DockStyle.Fill);
            }
        }

        void SetControlDock(DockStyle s) => base.Dock = s;

        protected override void OnCreateControl() { base.OnCreateControl(); Appearance.ApplyTo(this); RefreshTabs(); }

        public event VisibilityChangedEventHandler VisibilityChanged;

        protected virtual void OnVisibilityChanged(VisibilityChangedEventArgs e)
        {
            VisibilityChanged?.Invoke(this, e);
            DockManager?.RaiseVisibilityChanged(e);
        }
    }

    public class DockPanelCollection : Collection<DockPanel>
    {
        readonly DockManager manager;
        readonly DockVisibility? visibility;
        internal DockPanelCollection(DockManager manager, DockVisibility? visibility) { this.manager = manager; this.visibility = visibility; }
        public void AddRange(DockPanel[] panels) { foreach (var p in panels) Add(p); }
        protected override void InsertItem(int index, DockPanel item)
        {
            base.InsertItem(index, item);
            item.DockManager = manager;
            if (visibility == DockVisibility.Hidden) item.SetVisibilityCore(DockVisibility.Hidden, true);
        }
    }

    public class AutoHideContainerCollection : Collection<AutoHideContainer>
    {
        readonly DockManager manager;
        internal AutoHideContainerCollection(DockManager manager) { this.manager = manager; }
        public void AddRange(AutoHideContainer[] containers) { foreach (var c in containers) Add(c); }
        protected override void InsertItem(int index, AutoHideContainer item)
        {
            base.InsertItem(index, item);
            foreach (var p in item.Panels) p.DockManager = p.DockManager ?? manager;
        }
    }
}

namespace DevExpress.XtraBars.Docking.Helpers
{
    public enum DockMode { Standard, VS2005 }
}

namespace DevExpress.XtraBars.Docking
{
    using DevExpress.XtraBars.Docking.Helpers;

    /// <summary>Keeps the dock panels of a form: the hidden ones and the auto-hide strips.</summary>
    public class DockManager : Component, ISupportInitialize
    {
        Control form;

        public DockManager() { HiddenPanels = new DockPanelCollection(this, DockVisibility.Hidden); AutoHideContainers = new AutoHideContainerCollection(this); }
        public DockManager(IContainer container) : this() { container?.Add(this); }

        public Control Form { get => form; set { form = value; } }
        public DockPanelCollection HiddenPanels { get; }
        public AutoHideContainerCollection AutoHideContainers { get; }
        public BarAndDockingController Controller { get; set; }
        public DockingOptions DockingOptions { get; } = new DockingOptions();
        public DockMode DockMode { get; set; }
        public object Images { get; set; }
        public object MenuManager { get; set; }
        public List<string> TopZIndexControls { get; } = new List<string>();

        /// <summary>All dock panels of the form (docked, auto-hidden and hidden).</summary>
        public DockPanel[] Panels
        {
            get
            {
                var list = new List<DockPanel>();
                void Walk(Control c) { foreach (Control k in c.Controls) { if (k is DockPanel p && !list.Contains(p)) list.Add(p); Walk(k); } }
                if (form != null) Walk(form);
                foreach (var c in AutoHideContainers) foreach (var p in c.Panels) if (!list.Contains(p)) list.Add(p);
                foreach (var p in HiddenPanels) if (!list.Contains(p)) list.Add(p);
                return list.ToArray();
            }
        }

        internal AutoHideContainer AutoHideContainerFor(DockPanel p)
        {
            var side = p.Dock == DockingStyle.Fill || p.Dock == DockingStyle.Float ? p.SavedDock : p.Dock;
            var ds = side == DockingStyle.Right ? DockStyle.Right : side == DockingStyle.Top ? DockStyle.Top : side == DockingStyle.Bottom ? DockStyle.Bottom : DockStyle.Left;
            var c = AutoHideContainers.FirstOrDefault(x => x.Dock == ds);
            if (c == null && form != null)
            {
                c = new AutoHideContainer { Dock = ds };
                form.Controls.Add(c);
                PutInsideBars(form, c);
                AutoHideContainers.Add(c);
            }
            return c;
        }

        /// <summary>Docks a control of the form inside the bars (after the bar dock controls and auto-hide strips).</summary>
        internal static void PutInsideBars(Control host, Control c)
        {
            int idx = -1;
            foreach (Control k in host.Controls)
                if (k != c && (k is BarDockControl && !(k is StandaloneBarDockControl) || k is AutoHideContainer))
                {
                    int i = host.Controls.GetChildIndex(k);
                    if (idx < 0 || i < idx) idx = i;
                }
            if (idx >= 0 && host.Controls.GetChildIndex(c) > idx) host.Controls.SetChildIndex(c, idx);
        }

        public event VisibilityChangedEventHandler VisibilityChanged;
        internal void RaiseVisibilityChanged(VisibilityChangedEventArgs e) => VisibilityChanged?.Invoke(this, e);

        public void BeginInit() { }

        public void EndInit()
        {
            if (form == null) return;
            foreach (var p in Panels) p.DockManager = p.DockManager ?? this;
        }
    }
}
