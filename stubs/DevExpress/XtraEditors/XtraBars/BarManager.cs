// Stands in for DevExpress (DevExpress.XtraBars bar manager, bars, popup menus): bars show as WinForms ToolStrips
// (MenuStrip for the main menu, StatusStrip for the status bar) inside the form's bar dock controls; popup menus show
// as ContextMenuStrips.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraBars
{
    public enum BarDockStyle { None, Left, Top, Right, Bottom, Standalone }
    [Flags] public enum BarCanDockStyle { None = 0, Floating = 1, Left = 2, Top = 4, Right = 8, Bottom = 16, Standalone = 32, All = 63 }

    public class BarManager : Component, ISupportInitialize
    {
        int initializing;
        bool built;
        Control form;
        Bar mainMenu, statusBar;

        public BarManager() { Items = new BarItems(this); Bars = new Bars(this); }
        public BarManager(IContainer container) : this() { container?.Add(this); }

        public Bars Bars { get; }
        public BarItems Items { get; }
        public BarManagerCategoryCollection Categories { get; } = new BarManagerCategoryCollection();
        public BarDockControls DockControls { get; } = new BarDockControls();
        public RepositoryItemCollection RepositoryItems { get; } = new RepositoryItemCollection();
        public BarAndDockingController Controller { get; set; }
        public Docking.DockManager DockManager { get; set; }
        public object Images { get; set; }
        public object LargeImages { get; set; }
        public int MaxItemId { get; set; }
        public ToolTipController ToolTipController { get; set; }
        public bool AllowCustomization { get; set; } = true;
        public bool AllowMoveBarOnToolbar { get; set; } = true;
        public bool AllowQuickCustomization { get; set; } = true;
        public bool AllowShowToolbarsPopup { get; set; } = true;
        public bool ShowFullMenus { get; set; }

        public Control Form
        {
            get => form;
            set { form = value; if (initializing == 0) Build(); }
        }

        public Bar MainMenu { get => mainMenu; set { mainMenu = value; if (value != null) { value.IsMainMenu = true; if (!Bars.Contains(value)) Bars.Add(value); } } }
        public Bar StatusBar { get => statusBar; set { statusBar = value; if (value != null) { value.IsStatusBar = true; if (!Bars.Contains(value)) Bars.Add(value); } } }

        public event ItemClickEventHandler ItemClick;
        internal void RaiseItemClick(ItemClickEventArgs e) => ItemClick?.Invoke(this, e);

        public void BeginInit() => initializing++;
        public void EndInit() { if (initializing > 0) initializing--; if (initializing == 0) Build(); }

        public void BeginUpdate() => initializing++;
        public void EndUpdate() => EndInit();

        internal bool Initializing => initializing > 0;

        /// <summary>Shows every bar in its place (done at EndInit, or when the form is set).</summary>
        void Build()
        {
            if (form == null && DockControls.Count == 0 && Bars.All(b => b.StandaloneBarDockControl == null)) return;
            built = true;
            foreach (var bar in Bars) bar.Show();
        }

        internal bool Built => built;

        /// <summary>The control a bar docked at a side goes into.</summary>
        internal Control DockTarget(Bar bar)
        {
            if (bar.StandaloneBarDockControl != null) return bar.StandaloneBarDockControl;
            var side = bar.DockStyle == BarDockStyle.Bottom ? DockStyle.Bottom : bar.DockStyle == BarDockStyle.Left ? DockStyle.Left : bar.DockStyle == BarDockStyle.Right ? DockStyle.Right : DockStyle.Top;
            return DockControls.FirstOrDefault(d => !(d is StandaloneBarDockControl) && d.Dock == side) ?? form;
        }

        /// <summary>Shows the popup menu when the user right-clicks the control or a control within it (the innermost
        /// control with a menu of its own shows that one).</summary>
        public void SetPopupContextMenu(Control control, PopupMenu menu)
        {
            if (control == null) return;
            popupMenus[control] = menu;
            HookMouseUp(control);
        }

        void HookMouseUp(Control control)
        {
            control.MouseUp -= Control_MouseUp;
            control.MouseUp += Control_MouseUp;
            foreach (Control child in control.Controls) HookMouseUp(child);
        }

        readonly Dictionary<Control, PopupMenu> popupMenus = new Dictionary<Control, PopupMenu>();

        void Control_MouseUp(object sender, MouseEventArgs e)
        {
            var c = (Control)sender;
            // A control that passes on the mouse of the child under it (a grid, a tree list) leaves the menu to the child.
            if (e.Button != MouseButtons.Right || c.GetChildAtPoint(e.Location, GetChildAtPointSkip.Invisible) != null) return;
            PopupMenu m = null;
            for (var p = c; p != null && m == null; p = p.Parent) popupMenus.TryGetValue(p, out m);
            m?.ShowPopup(c.PointToScreen(e.Location));
        }

        /// <summary>Puts tool strip items for the links into a strip's item list.</summary>
        internal static void Fill(ToolStripItemCollection target, IEnumerable<BarItemLink> links, bool inMenu)
        {
            var old = target.Cast<ToolStripItem>().ToArray();
            target.Clear();
            foreach (var o in old) o.Dispose();
            target.AddRange(Materialize(links, inMenu).ToArray());
        }

        internal static List<ToolStripItem> Materialize(IEnumerable<BarItemLink> links, bool inMenu)
        {
            var list = new List<ToolStripItem>();
            foreach (var link in links)
            {
                if (link.Item == null) continue;
                if (link.BeginGroup && list.Count > 0) list.Add(new ToolStripSeparator());
                list.AddRange(link.Item.Materialize(link, inMenu));
            }
            return list;
        }

        /// <summary>The drop-down a button shows for its DropDownControl (a popup menu or a popup control container).</summary>
        internal static ToolStripDropDown DropDownFor(Component control)
        {
            if (control is PopupMenu pm) { var m = new ToolStripDropDownMenu(); pm.FillMenu(m.Items); return m; }
            if (control is PopupControlContainer pc) return pc.CreateDropDown();
            return new ToolStripDropDownMenu();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) foreach (var b in Bars) b.Hide();
            base.Dispose(disposing);
        }
    }

    public class Bars : Collection<Bar>
    {
        readonly BarManager manager;
        internal Bars(BarManager manager) { this.manager = manager; }
        public void AddRange(Bar[] bars) { foreach (var b in bars) Add(b); }
        public Bar this[string name] => this.FirstOrDefault(b => b.BarName == name || b.Text == name);
        protected override void InsertItem(int index, Bar item)
        {
            base.InsertItem(index, item);
            item.Manager = manager;
            if (manager.Built && !manager.Initializing) item.Show();
        }
    }

    public class BarOptions
    {
        public bool AllowDelete { get; set; }
        public bool AllowQuickCustomization { get; set; } = true;
        public bool AllowRename { get; set; }
        public bool DisableClose { get; set; }
        public bool DisableCustomization { get; set; }
        public bool DrawDragBorder { get; set; } = true;
        public bool DrawSizeGrip { get; set; }
        public bool MultiLine { get; set; }
        public bool RotateWhenVertical { get; set; } = true;
        public bool UseWholeRow { get; set; }
        public bool Hidden { get; set; }
    }

    /// <summary>A tool bar, main menu or status bar of a BarManager.</summary>
    public class Bar : IBarLinksOwner
    {
        ToolStrip strip;
        static readonly System.Runtime.CompilerServices.ConditionalWeakTable<ToolStrip, Bar> barsOfStrips = new System.Runtime.CompilerServices.ConditionalWeakTable<ToolStrip, Bar>();
        bool visible = true;
        string text = "";

        public Bar() { LinksPersistInfo = new LinksInfo(ItemLinks); ItemLinks.Changed += (s, e) => { if (strip != null) Show(); }; }
        public Bar(BarManager manager) : this() { manager?.Bars.Add(this); }
        public Bar(BarManager manager, string name) : this() { BarName = name; Text = name; manager?.Bars.Add(this); }

        public BarManager Manager { get; internal set; }
        public string BarName { get; set; }
        public int DockCol { get; set; }
        public int DockRow { get; set; }
        public BarDockStyle DockStyle { get; set; } = BarDockStyle.Top;
        public BarCanDockStyle CanDockStyle { get; set; } = BarCanDockStyle.All;
        public Point FloatLocation { get; set; }
        public Size FloatSize { get; set; }
        public int Offset { get; set; }
        public int BarItemVertIndent { get; set; }
        public BarOptions OptionsBar { get; } = new BarOptions();
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public StateAppearances BarAppearance { get; } = new StateAppearances();
        public StandaloneBarDockControl StandaloneBarDockControl { get; set; }
        public BarItemLinkCollection ItemLinks { get; } = new BarItemLinkCollection();
        public LinksInfo LinksPersistInfo { get; }
        internal bool IsMainMenu { get; set; }
        internal bool IsStatusBar { get; set; }

        public string Text { get => text; set { text = value ?? ""; if (strip != null) strip.Text = text; } }
        public bool Visible { get => visible; set { visible = value; if (strip != null) { strip.Visible = value; SizeTarget(strip.Parent); } } }

        public BarItemLink AddItem(BarItem item) => ItemLinks.Add(item);

        /// <summary>The tool strip that shows this bar (null before the manager shows its bars).</summary>
        internal ToolStrip ToolStrip => strip;

        internal void Show()
        {
            var target = Manager?.DockTarget(this);
            if (target == null) return;
            if (strip == null || strip.IsDisposed)
            {
                strip = IsMainMenu ? new MenuStrip() : IsStatusBar || DockStyle == BarDockStyle.Bottom ? new StatusStrip { SizingGrip = OptionsBar.DrawSizeGrip } : new ToolStrip();
                strip.GripStyle = ToolStripGripStyle.Hidden;
                // The bar is found from its strip without the strip's Tag, which the program reads as its own.
                barsOfStrips.Add(strip, this);
            }
            strip.Text = text;
            Appearance.ApplyTo(strip);
            BarAppearance.Normal.ApplyTo(strip);
            BarManager.Fill(strip.Items, ItemLinks, strip is MenuStrip);
            bool vertical = DockStyle == BarDockStyle.Left || DockStyle == BarDockStyle.Right;
            if (vertical) strip.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow;
            if (strip.Parent != target)
            {
                strip.Parent?.Controls.Remove(strip);
                strip.Dock = target is BarDockControl && !(target is StandaloneBarDockControl)
                    ? (vertical ? System.Windows.Forms.DockStyle.Left : DockStyle == BarDockStyle.Top ? System.Windows.Forms.DockStyle.None : System.Windows.Forms.DockStyle.Top)
                    : DockStyle == BarDockStyle.Bottom ? System.Windows.Forms.DockStyle.Bottom : vertical ? (DockStyle == BarDockStyle.Left ? System.Windows.Forms.DockStyle.Left : System.Windows.Forms.DockStyle.Right) : System.Windows.Forms.DockStyle.Top;
                target.Controls.Add(strip);
                // Bars of lower DockRow go nearer the form's edge (docked first: a higher child index).
                var ordered = Manager.Bars.Where(b => b.strip != null && b.strip.Parent == target).OrderBy(b => b.DockRow).ThenBy(b => b.DockCol).ToList();
                foreach (var b in ordered) target.Controls.SetChildIndex(b.strip, 0);
            }
            strip.Visible = visible;
            SizeTarget(target);
        }

        static void SizeTarget(Control target)
        {
            if (!(target is BarDockControl dc)) return;
            var strips = dc.Controls.OfType<ToolStrip>().Where(s => barsOfStrips.TryGetValue(s, out var b) && b.visible).ToList();
            if (dc.Dock == System.Windows.Forms.DockStyle.Bottom || dc is StandaloneBarDockControl)
                dc.Height = strips.Sum(s => s.PreferredSize.Height);
            else if (dc.Dock == System.Windows.Forms.DockStyle.Top)
            {
                // The bars of one DockRow share a row, side by side in DockCol order, each of its own size.
                int y = 0;
                foreach (var row in strips.Select(s => { barsOfStrips.TryGetValue(s, out var b); return b; }).GroupBy(b => b.DockRow).OrderBy(g => g.Key))
                {
                    int x = 0;
                    foreach (var b in row.OrderBy(b => b.DockCol))
                    {
                        b.strip.Location = new Point(x, y);
                        x += b.strip.Width;
                    }
                    y += row.Max(b => b.strip.Height);
                }
                dc.Height = y;
            }
            else if (dc.Dock == System.Windows.Forms.DockStyle.Left || dc.Dock == System.Windows.Forms.DockStyle.Right)
                dc.Width = strips.Sum(s => s.PreferredSize.Width);
        }

        internal void Hide()
        {
            if (strip == null) return;
            strip.Parent?.Controls.Remove(strip);
            strip.Dispose();
            strip = null;
        }
    }

    /// <summary>The strip along a side of the form that holds the docked bars.</summary>
    public class BarDockControl : Panel
    {
        public BarDockControl() { Size = new Size(0, 0); }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public BarManager Manager { get; set; }
        protected override void OnCreateControl() { base.OnCreateControl(); Appearance.ApplyTo(this); }
    }

    /// <summary>A place anywhere on the form that holds bars.</summary>
    public class StandaloneBarDockControl : BarDockControl
    {
    }

    public class BarDockControls : Collection<BarDockControl>
    {
        public void AddRange(BarDockControl[] controls) { foreach (var c in controls) Add(c); }

        /// <summary>A dock control added with no edge set takes its edge from its order: top, bottom, left, right.</summary>
        protected override void InsertItem(int index, BarDockControl item)
        {
            base.InsertItem(index, item);
            int n = this.Count(d => !(d is StandaloneBarDockControl)) - 1;
            if (item.Dock == DockStyle.None && !(item is StandaloneBarDockControl) && n < 4)
                item.Dock = new[] { DockStyle.Top, DockStyle.Bottom, DockStyle.Left, DockStyle.Right }[n];
        }
    }

    /// <summary>A menu shown at a point (ShowPopup) or by a right-click of a control (BarManager.SetPopupContextMenu).</summary>
    public class PopupMenu : Component, IBarLinksOwner, ISupportInitialize
    {
        ContextMenuStrip menu;

        public PopupMenu() { LinksPersistInfo = new LinksInfo(ItemLinks); }
        public PopupMenu(IContainer container) : this() { container?.Add(this); }
        public PopupMenu(BarManager manager) : this() { Manager = manager; }

        public BarManager Manager { get; set; }
        public string Name { get; set; }
        public BarItemLinkCollection ItemLinks { get; } = new BarItemLinkCollection();
        public LinksInfo LinksPersistInfo { get; }
        public BarMenuAppearance MenuAppearance { get; } = new BarMenuAppearance();

        public event EventHandler Popup;

        public BarItemLink AddItem(BarItem item) => ItemLinks.Add(item);

        internal void FillMenu(ToolStripItemCollection items)
        {
            BarManager.Fill(items, ItemLinks, true);
            foreach (ToolStripItem t in items) MenuAppearance.Menu.ApplyTo(t);
        }

        /// <summary>Shows the menu at a point of the screen.</summary>
        public void ShowPopup(Point screenPoint)
        {
            if (menu != null && !menu.Visible) menu.Dispose();
            menu = new ContextMenuStrip();
            FillMenu(menu.Items);
            MenuAppearance.Menu.ApplyTo(menu);
            Popup?.Invoke(this, EventArgs.Empty);
            menu.Show(screenPoint);
        }

        public void ShowPopup(BarManager manager, Point screenPoint) { if (manager != null) Manager = manager; ShowPopup(screenPoint); }

        /// <summary>The context menu last shown (null before the first ShowPopup).</summary>
        internal ContextMenuStrip ContextMenuStrip => menu;

        public void BeginInit() { }
        public void EndInit() { }

        protected override void Dispose(bool disposing) { if (disposing) menu?.Dispose(); base.Dispose(disposing); }
    }

    /// <summary>A panel of controls that drops down from a bar button or shows at a point.</summary>
    public class PopupControlContainer : Panel, ISupportInitialize
    {
        DevExpress.XtraEditors.PopupHost popup;

        public PopupControlContainer() { Visible = false; }
        public PopupControlContainer(IContainer container) : this() { container?.Add(this); }

        public BarManager Manager { get; set; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public new BorderStyles BorderStyle { get; set; }
        public bool CloseOnOuterMouseClick { get; set; } = true;
        public bool CloseOnLostFocus { get; set; } = true;
        public bool ShowCloseButton { get; set; }

        public event EventHandler Popup;

        internal ToolStripDropDown CreateDropDown()
        {
            if (popup == null)
            {
                popup = new DevExpress.XtraEditors.PopupHost(this);
                popup.Opened += (s, e) => Popup?.Invoke(this, EventArgs.Empty);
            }
            Appearance.ApplyTo(this);
            popup.AutoClose = CloseOnOuterMouseClick;
            return popup.DropDown;
        }

        public void ShowPopup(Point screenPoint) => CreateDropDown().Show(screenPoint);
        public void ShowPopup(BarManager manager, Point screenPoint) { Manager = manager ?? Manager; ShowPopup(screenPoint); }

        public void BeginInit() { }
        public void EndInit() { }

        protected override void Dispose(bool disposing)
        {
            if (disposing) { popup?.Dispose(); popup = null; }
            base.Dispose(disposing);
        }
    }

    public class BarAndDockingController : Component, ISupportInitialize
    {
        public BarAndDockingController() { }
        public BarAndDockingController(IContainer container) { container?.Add(this); }
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public string PaintStyleName { get; set; }
        public BarAppearances AppearancesBar { get; } = new BarAppearances();
        public DockingAppearances AppearancesDocking { get; } = new DockingAppearances();
        public BarProperties PropertiesBar { get; } = new BarProperties();
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class DefaultBarAndDockingController : Component
    {
        public DefaultBarAndDockingController() { }
        public DefaultBarAndDockingController(IContainer container) { container?.Add(this); }
        public BarAndDockingController Controller { get; } = new BarAndDockingController();
    }

    public class BarAppearances
    {
        public AppearanceObject MainMenu { get; } = new AppearanceObject();
        public AppearanceObject Bar { get; } = new AppearanceObject();
        public AppearanceObject StatusBar { get; } = new AppearanceObject();
        public StateAppearances MainMenuAppearance { get; } = new StateAppearances();
        public StateAppearances BarAppearance { get; } = new StateAppearances();
    }

    public class DockingAppearances
    {
        public AppearanceObject HideContainer { get; } = new AppearanceObject();
        public AppearanceObject HidePanelButton { get; } = new AppearanceObject();
        public AppearanceObject HidePanelButtonActive { get; } = new AppearanceObject();
        public AppearanceObject PanelCaption { get; } = new AppearanceObject();
        public AppearanceObject PanelCaptionActive { get; } = new AppearanceObject();
    }

    public class BarProperties
    {
        public bool AllowLinkLighting { get; set; } = true;
        public Size DefaultGlyphSize { get; set; } = new Size(16, 16);
        public Size DefaultLargeGlyphSize { get; set; } = new Size(32, 32);
    }
}
