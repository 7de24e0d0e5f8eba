// Stands in for DevExpress (DevExpress.XtraBars items and links): every link of an item shows as a WinForms tool strip
// item (button, menu item, label, hosted editor); clicking it raises the item's ItemClick and the manager's.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.Utils.Svg;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraBars
{
    public enum BarItemVisibility { Always, Never, OnlyInCustomizing, OnlyInRuntime }
    public enum BarItemPaintStyle { Standard, Caption, CaptionInMenu, CaptionGlyph }
    public enum BarButtonStyle { Default, Check, DropDown, CheckDropDown }
    [Flags] public enum BarLinkUserDefines { None = 0, Caption = 1, Glyph = 2, PaintStyle = 4, Width = 8, KeyTip = 16 }

    public class ItemClickEventArgs : EventArgs
    {
        public ItemClickEventArgs(BarItem item, BarItemLink link) { Item = item; Link = link; }
        public BarItem Item { get; }
        public BarItemLink Link { get; }
    }
    public delegate void ItemClickEventHandler(object sender, ItemClickEventArgs e);

    /// <summary>
    /// A menu item whose shortcut keys are not looked for from a window inside a drop-down (a tool strip's overflow):
    /// Mono's menu item takes the top-level control of the window that has the key for a Form, and throws there.
    /// </summary>
    class ShortcutMenuItem : ToolStripMenuItem
    {
        protected override bool ProcessCmdKey(ref Message m, Keys keyData) =>
            Control.FromHandle(m.HWnd) is Control c && !(c.TopLevelControl is Form) ? false : base.ProcessCmdKey(ref m, keyData);
    }

    public class BarShortcut
    {
        public BarShortcut() { }
        public BarShortcut(Keys key) { Key = key; }
        public Keys Key { get; }
        public static BarShortcut Empty => new BarShortcut();
    }

    public class BarItemImageOptions
    {
        public Image Image { get; set; }
        public Image LargeImage { get; set; }
        public SvgImage SvgImage { get; set; }
        public int ImageIndex { get; set; } = -1;
        public int LargeImageIndex { get; set; } = -1;
    }

    /// <summary>An item placed on a bar, menu or ribbon group.</summary>
    public class BarItemLink
    {
        public BarItemLink(BarItem item) { Item = item; }
        public BarItem Item { get; }
        public bool BeginGroup { get; set; }
        public bool Visible { get; set; } = true;
        public int Width { get; set; }
        public BarItemPaintStyle PaintStyle { get; set; }
        public BarLinkUserDefines UserDefines { get; set; }
        public string Caption => Item.Caption;
    }

    public class BarItemLinkCollection : Collection<BarItemLink>
    {
        public event EventHandler Changed;
        public BarItemLink Add(BarItem item) { var l = new BarItemLink(item); Add(l); return l; }
        public BarItemLink Add(BarItem item, bool beginGroup) { var l = new BarItemLink(item) { BeginGroup = beginGroup }; Add(l); return l; }
        protected override void InsertItem(int index, BarItemLink item) { base.InsertItem(index, item); Changed?.Invoke(this, EventArgs.Empty); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); Changed?.Invoke(this, EventArgs.Empty); }
        protected override void ClearItems() { base.ClearItems(); Changed?.Invoke(this, EventArgs.Empty); }
    }

    /// <summary>The saved form of a link, as the designer writes it; adding it puts a link into the owner's ItemLinks.</summary>
    public class LinkPersistInfo
    {
        public LinkPersistInfo() { }
        public LinkPersistInfo(BarItem item) { Item = item; }
        public LinkPersistInfo(BarItem item, bool beginGroup) { Item = item; BeginGroup = beginGroup; }
        public LinkPersistInfo(BarLinkUserDefines userDefines, BarItem item, BarItemPaintStyle paintStyle) { UserDefines = userDefines; Item = item; PaintStyle = paintStyle; }
        public LinkPersistInfo(BarLinkUserDefines userDefines, BarItem item, string caption, bool beginGroup, bool visible, bool mostRecentlyUsed, int width)
        { UserDefines = userDefines; Item = item; BeginGroup = beginGroup; Visible = visible; Width = width; }
        public LinkPersistInfo(BarLinkUserDefines userDefines, BarItem item, string caption, bool beginGroup, bool visible, bool mostRecentlyUsed, int width, string keyTip, BarItemPaintStyle paintStyle)
            : this(userDefines, item, caption, beginGroup, visible, mostRecentlyUsed, width) { PaintStyle = paintStyle; }
        public BarItem Item { get; set; }
        public bool BeginGroup { get; set; }
        public bool Visible { get; set; } = true;
        public int Width { get; set; }
        public BarItemPaintStyle PaintStyle { get; set; }
        public BarLinkUserDefines UserDefines { get; set; }

        internal BarItemLink ToLink() => new BarItemLink(Item) { BeginGroup = BeginGroup, Visible = Visible, Width = Width, PaintStyle = PaintStyle, UserDefines = UserDefines };
    }

    public class LinksInfo : Collection<LinkPersistInfo>
    {
        readonly BarItemLinkCollection links;
        internal LinksInfo(BarItemLinkCollection links) { this.links = links; }
        public void AddRange(LinkPersistInfo[] infos) { foreach (var i in infos) Add(i); }
        protected override void InsertItem(int index, LinkPersistInfo item)
        {
            base.InsertItem(index, item);
            if (item?.Item != null) links.Add(item.ToLink());
        }
    }

    /// <summary>Something that holds links (a bar, a sub menu, a popup menu, a ribbon group).</summary>
    public interface IBarLinksOwner
    {
        BarItemLinkCollection ItemLinks { get; }
    }

    public class BarItem : Component
    {
        string caption = "", hint;
        bool enabled = true;
        BarItemVisibility visibility;
        Image glyph, largeGlyph;
        int imageIndex = -1, largeImageIndex = -1;
        readonly List<ToolStripItem> shown = new List<ToolStripItem>();

        public BarItem() { }
        public BarItem(BarManager manager, string caption) { Caption = caption; manager?.Items.Add(this); }

        public BarManager Manager { get; set; }
        public int Id { get; set; }
        public string Name { get; set; }
        public object Tag { get; set; }
        public string Description { get; set; }
        public Guid CategoryGuid { get; set; }
        public BarManagerCategory Category { get; set; }
        public BarItemPaintStyle PaintStyle { get; set; }
        public bool ShowCaptionOnBar { get; set; } = true;
        public BarShortcut ItemShortcut { get; set; }
        public SuperToolTip SuperTip { get; set; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public StateAppearances ItemAppearance { get; } = new StateAppearances();
        public BarItemImageOptions ImageOptions { get; } = new BarItemImageOptions();
        public BorderStyles Border { get; set; }
        public DevExpress.XtraBars.Ribbon.RibbonItemStyles RibbonStyle { get; set; }

        public string Caption { get => caption; set { caption = value ?? ""; Refresh(); } }
        public string Hint { get => hint; set { hint = value; Refresh(); } }
        public bool Enabled { get => enabled; set { enabled = value; Refresh(); } }
        public BarItemVisibility Visibility { get => visibility; set { visibility = value; Refresh(); } }
        public Image Glyph { get => glyph; set { glyph = value; Refresh(); } }
        public Image LargeGlyph { get => largeGlyph; set { largeGlyph = value; Refresh(); } }
        public int ImageIndex { get => imageIndex; set { imageIndex = value; Refresh(); } }
        public int LargeImageIndex { get => largeImageIndex; set { largeImageIndex = value; Refresh(); } }

        public event ItemClickEventHandler ItemClick;

        /// <summary>Acts as if the user clicked the item.</summary>
        public void PerformClick() => PerformClick(null);

        public virtual void PerformClick(BarItemLink link)
        {
            if (!Enabled) return;
            OnClick(link);
        }

        protected virtual void OnClick(BarItemLink link)
        {
            var e = new ItemClickEventArgs(this, link);
            ItemClick?.Invoke(this, e);
            Manager?.RaiseItemClick(e);
        }

        internal bool IsShown => visibility == BarItemVisibility.Always || visibility == BarItemVisibility.OnlyInRuntime;

        /// <summary>The image the item shows: Glyph or the manager's Images at ImageIndex. An empty image (no pixel
        /// shown) counts as none, so the bar shows the caption.</summary>
        protected internal Image SmallImage()
        {
            var img = glyph ?? ImageOptions.Image;
            if (img != null && !Empty(img)) return img;
            int idx = imageIndex >= 0 ? imageIndex : ImageOptions.ImageIndex;
            return FromList(Manager?.Images, idx);
        }

        protected internal Image BigImage()
        {
            var img = largeGlyph ?? ImageOptions.LargeImage;
            if (img != null && !Empty(img)) return img;
            int idx = largeImageIndex >= 0 ? largeImageIndex : ImageOptions.LargeImageIndex;
            return FromList(Manager?.LargeImages, idx);
        }

        static bool Empty(Image img)
        {
            if (!(img is Bitmap b)) return false;
            for (int y = 0; y < b.Height; y++)
                for (int x = 0; x < b.Width; x++)
                    if (b.GetPixel(x, y).A != 0) return false;
            return true;
        }

        static Image FromList(object list, int index)
        {
            if (list is ImageList il && index >= 0 && index < il.Images.Count) return il.Images[index];
            return null;
        }

        /// <summary>Makes the tool strip items that show one link of this item.</summary>
        internal IEnumerable<ToolStripItem> Materialize(BarItemLink link, bool inMenu)
        {
            foreach (var t in CreateToolStripItems(link, inMenu))
            {
                if (t.Tag == null) t.Tag = link;
                shown.Add(t);
                t.Disposed += (s, e) => shown.Remove((ToolStripItem)s);
                Update(t, link, inMenu);
                yield return t;
            }
        }

        protected virtual IEnumerable<ToolStripItem> CreateToolStripItems(BarItemLink link, bool inMenu)
        {
            ToolStripItem t = inMenu ? (ToolStripItem)new ShortcutMenuItem() : new ToolStripButton();
            // Raised once the strip has ended its mouse handling (and let go of the mouse): an item that waits for
            // clicks elsewhere (a point in a drawing) gets the first one.
            t.Click += (s, e) => { var strip = ((ToolStripItem)s).Owner; if (strip != null && strip.IsHandleCreated) strip.BeginInvoke((MethodInvoker)(() => PerformClick(link))); else PerformClick(link); };
            yield return t;
        }

        /// <summary>Puts the item's caption, image, state and visibility onto a tool strip item.</summary>
        protected virtual void Update(ToolStripItem t, BarItemLink link, bool inMenu)
        {
            t.Text = caption;
            t.Enabled = enabled;
            t.Visible = IsShown && (link?.Visible ?? true);
            t.ToolTipText = hint ?? SuperTip?.ToString() ?? caption;
            t.AutoToolTip = false;
            var img = this is BarLargeButtonItem && !inMenu ? BigImage() ?? SmallImage() : SmallImage() ?? BigImage();
            if (!(t is ToolStripControlHost)) t.Image = img;
            var style = link != null && (link.UserDefines & BarLinkUserDefines.PaintStyle) != 0 ? link.PaintStyle : PaintStyle;
            if (!inMenu && !(t is ToolStripControlHost) && !(t is ToolStripLabel))
            {
                if (img == null || string.IsNullOrEmpty(caption)) t.DisplayStyle = img == null ? ToolStripItemDisplayStyle.Text : ToolStripItemDisplayStyle.Image;
                else if (!ShowCaptionOnBar || style == BarItemPaintStyle.Standard || style == BarItemPaintStyle.CaptionInMenu) t.DisplayStyle = ToolStripItemDisplayStyle.Image;
                else t.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
                if (this is BarLargeButtonItem) { t.TextImageRelation = TextImageRelation.ImageAboveText; t.ImageScaling = ToolStripItemImageScaling.None; }
            }
            if (t is ToolStripMenuItem mi && ItemShortcut != null && ItemShortcut.Key != Keys.None)
            {
                try { mi.ShortcutKeys = ItemShortcut.Key; } catch (Exception) { mi.ShortcutKeyDisplayString = ItemShortcut.Key.ToString(); }
            }
            Appearance.ApplyTo(t);
            ItemAppearance.Normal.ApplyTo(t);
        }

        /// <summary>Shows the item's current state on all its tool strip items.</summary>
        protected void Refresh()
        {
            foreach (var t in shown.ToArray())
                Update(t, t.Tag as BarItemLink, t.IsOnDropDown || t.Owner is MenuStrip);
        }

        protected IEnumerable<ToolStripItem> ShownItems => shown;
    }

    public class BarButtonItem : BarItem
    {
        bool down;
        public BarButtonItem() { }
        public BarButtonItem(BarManager manager, string caption) : base(manager, caption) { }
        public BarButtonItem(BarManager manager, string caption, int imageIndex) : base(manager, caption) { ImageIndex = imageIndex; }

        public BarButtonStyle ButtonStyle { get; set; }
        public bool ActAsDropDown { get; set; }
        public bool AllowAllUp { get; set; }
        public Component DropDownControl { get; set; }
        public bool DropDownEnabled { get; set; } = true;
        public bool CloseSubMenuOnClick { get; set; } = true;

        public bool Down
        {
            get => down;
            set
            {
                if (down == value) return;
                down = value;
                Refresh();
                DownChanged?.Invoke(this, new ItemClickEventArgs(this, null));
            }
        }

        public event ItemClickEventHandler DownChanged;

        protected override void OnClick(BarItemLink link)
        {
            if (ButtonStyle == BarButtonStyle.Check || ButtonStyle == BarButtonStyle.CheckDropDown)
            {
                Down = !down;
            }
            base.OnClick(link);
        }

        protected override IEnumerable<ToolStripItem> CreateToolStripItems(BarItemLink link, bool inMenu)
        {
            bool dropDown = (ButtonStyle == BarButtonStyle.DropDown || ButtonStyle == BarButtonStyle.CheckDropDown) && DropDownControl != null;
            if (!dropDown)
            {
                foreach (var t in base.CreateToolStripItems(link, inMenu)) yield return t;
                yield break;
            }
            ToolStripDropDownItem d;
            if (inMenu) d = new ShortcutMenuItem();
            else if (ActAsDropDown) d = new ToolStripDropDownButton();
            else
            {
                var sb = new ToolStripSplitButton();
                sb.ButtonClick += (s, e) => PerformClick(link);
                d = sb;
            }
            if (inMenu) d.Click += (s, e) => { if (!ActAsDropDown) PerformClick(link); };
            d.DropDown = BarManager.DropDownFor(DropDownControl);
            d.DropDownOpening += (s, e) =>
            {
                if (ActAsDropDown) PerformClick(link);
                var item = (ToolStripDropDownItem)s;
                var fresh = BarManager.DropDownFor(DropDownControl);
                if (fresh == item.DropDown) return;
                var old = item.DropDown;
                item.DropDown = fresh;
                if (old is ToolStripDropDownMenu) old.Dispose();
            };
            yield return d;
        }

        protected override void Update(ToolStripItem t, BarItemLink link, bool inMenu)
        {
            base.Update(t, link, inMenu);
            if (t is ToolStripButton b) b.Checked = down;
            if (t is ToolStripMenuItem m) m.Checked = down;
        }
    }

    public class BarLargeButtonItem : BarButtonItem
    {
        public BarLargeButtonItem() { }
        public BarLargeButtonItem(BarManager manager, string caption) : base(manager, caption) { }
    }

    public class BarCheckItem : BarItem
    {
        bool isChecked;
        public BarCheckItem() { }
        public BarCheckItem(BarManager manager, bool check) { manager?.Items.Add(this); isChecked = check; }
        public bool AllowAllUp { get; set; } = true;

        public bool Checked
        {
            get => isChecked;
            set
            {
                if (isChecked == value) return;
                isChecked = value;
                Refresh();
                CheckedChanged?.Invoke(this, new ItemClickEventArgs(this, null));
            }
        }

        public event ItemClickEventHandler CheckedChanged;

        protected override void OnClick(BarItemLink link)
        {
            Checked = !isChecked;
            base.OnClick(link);
        }

        protected override void Update(ToolStripItem t, BarItemLink link, bool inMenu)
        {
            base.Update(t, link, inMenu);
            if (t is ToolStripButton b) b.Checked = isChecked;
            if (t is ToolStripMenuItem m) m.Checked = isChecked;
        }
    }

    /// <summary>A text on a bar (a status label).</summary>
    public class BarStaticItem : BarItem
    {
        public BarStaticItem() { }
        public StringAlignment TextAlignment { get; set; } = StringAlignment.Near;
        public bool AutoSize { get; set; } = true;
        public int Width { get; set; }

        protected override IEnumerable<ToolStripItem> CreateToolStripItems(BarItemLink link, bool inMenu)
        {
            var l = new ToolStripStatusLabel();
            l.Click += (s, e) => PerformClick(link);
            yield return l;
        }

        protected override void Update(ToolStripItem t, BarItemLink link, bool inMenu)
        {
            base.Update(t, link, inMenu);
            t.DisplayStyle = t.Image != null && Caption.Length > 0 ? ToolStripItemDisplayStyle.ImageAndText : t.Image != null ? ToolStripItemDisplayStyle.Image : ToolStripItemDisplayStyle.Text;
            t.TextAlign = TextAlignment == StringAlignment.Center ? ContentAlignment.MiddleCenter : TextAlignment == StringAlignment.Far ? ContentAlignment.MiddleRight : ContentAlignment.MiddleLeft;
            int w = link != null && link.Width > 0 ? link.Width : Width;
            if (!AutoSize && w > 0) { t.AutoSize = false; t.Width = w; }
        }
    }

    /// <summary>A sub menu: its links drop down.</summary>
    public class BarSubItem : BarItem, IBarLinksOwner
    {
        public BarSubItem()
        {
            LinksPersistInfo = new LinksInfo(ItemLinks);
        }
        public BarSubItem(BarManager manager, string caption) : this() { Caption = caption; manager?.Items.Add(this); }

        public BarItemLinkCollection ItemLinks { get; } = new BarItemLinkCollection();
        public LinksInfo LinksPersistInfo { get; }
        public BarMenuAppearance MenuAppearance { get; } = new BarMenuAppearance();
        public event EventHandler Popup;

        public BarItemLink AddItem(BarItem item) => ItemLinks.Add(item);

        protected override IEnumerable<ToolStripItem> CreateToolStripItems(BarItemLink link, bool inMenu)
        {
            ToolStripDropDownItem d = inMenu ? (ToolStripDropDownItem)new ShortcutMenuItem() : new ToolStripDropDownButton { ShowDropDownArrow = true };
            BarManager.Fill(d.DropDownItems, ItemLinks, true);
            d.DropDownOpening += (s, e) =>
            {
                var dd = (ToolStripDropDownItem)s;
                Popup?.Invoke(this, EventArgs.Empty);
                BarManager.Fill(dd.DropDownItems, ItemLinks, true);
            };
            d.Click += (s, e) => PerformClick(link);
            yield return d;
        }
    }

    /// <summary>Items shown side by side in one place of a bar or ribbon group.</summary>
    public class BarButtonGroup : BarItem, IBarLinksOwner
    {
        public BarButtonGroup() { }
        public BarItemLinkCollection ItemLinks { get; } = new BarItemLinkCollection();
        public void AddItem(BarItem item) => ItemLinks.Add(item);

        protected override IEnumerable<ToolStripItem> CreateToolStripItems(BarItemLink link, bool inMenu)
        {
            foreach (var l in ItemLinks)
                foreach (var t in l.Item.Materialize(l, inMenu)) yield return t;
        }

        protected override void Update(ToolStripItem t, BarItemLink link, bool inMenu) { }
    }

    /// <summary>An editor (a repository item's control) on a bar.</summary>
    public class BarEditItem : BarItem
    {
        RepositoryItem edit;
        object editValue;
        int width = 100;

        public BarEditItem() { }
        public BarEditItem(BarManager manager, RepositoryItem edit) { manager?.Items.Add(this); Edit = edit; }

        public RepositoryItem Edit { get => edit; set { edit = value; } }
        public int EditHeight { get; set; } = -1;
        public int Width { get => width; set { width = value; foreach (var t in ShownItems) if (t is ToolStripControlHost h) h.Width = value; } }

        public object EditValue
        {
            get => editValue;
            set
            {
                if (Equals(editValue, value)) return;
                editValue = value;
                foreach (var t in ShownItems) if (t is ToolStripControlHost h && h.Control is BaseEdit be && !Equals(be.EditValue, value)) be.EditValue = value;
                EditValueChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        public event EventHandler EditValueChanged;

        protected override IEnumerable<ToolStripItem> CreateToolStripItems(BarItemLink link, bool inMenu)
        {
            var editor = (edit ?? new RepositoryItemTextEdit()).CreateEditor();
            editor.EditValue = editValue;
            int w = link != null && link.Width > 0 ? link.Width : width;
            editor.Width = w;
            if (EditHeight > 0) editor.Height = EditHeight;
            editor.EditValueChanged += (s, e) => EditValue = ((BaseEdit)s).EditValue;
            editor.Click += (s, e) => PerformClick(link);
            yield return new ToolStripControlHost(editor) { AutoSize = false, Width = w, Height = Math.Max(editor.Height, 20) };
        }

        protected override void Update(ToolStripItem t, BarItemLink link, bool inMenu)
        {
            t.Enabled = Enabled;
            t.Visible = IsShown && (link?.Visible ?? true);
            t.ToolTipText = Hint ?? Caption;
        }
    }

    public class BarManagerCategory
    {
        public BarManagerCategory() { }
        public BarManagerCategory(string name) { Name = name; }
        public BarManagerCategory(string name, Guid guid) { Name = name; Guid = guid; }
        public string Name { get; set; }
        public Guid Guid { get; set; }
        public bool Visible { get; set; } = true;
    }

    public class BarManagerCategoryCollection : Collection<BarManagerCategory>
    {
        public void AddRange(BarManagerCategory[] categories) { foreach (var c in categories) Add(c); }
        public BarManagerCategory this[string name] => this.FirstOrDefault(c => c.Name == name);
    }

    public class BarItems : Collection<BarItem>
    {
        readonly BarManager manager;
        internal BarItems(BarManager manager) { this.manager = manager; }
        public void AddRange(BarItem[] items) { foreach (var i in items) Add(i); }
        public BarItem this[string name] => this.FirstOrDefault(i => i.Name == name);
        protected override void InsertItem(int index, BarItem item)
        {
            base.InsertItem(index, item);
            if (item != null) item.Manager = manager;
        }
    }

    public class BarMenuAppearance
    {
        public AppearanceObject Menu { get; } = new AppearanceObject();
        public AppearanceObject MenuBar { get; } = new AppearanceObject();
        public AppearanceObject SideStrip { get; } = new AppearanceObject();
        public AppearanceObject SideStripNonRecent { get; } = new AppearanceObject();
        public StateAppearances AppearanceMenu { get; } = new StateAppearances();
    }

    public class StateAppearances
    {
        public AppearanceObject Normal { get; } = new AppearanceObject();
        public AppearanceObject Hovered { get; } = new AppearanceObject();
        public AppearanceObject Pressed { get; } = new AppearanceObject();
        public AppearanceObject Disabled { get; } = new AppearanceObject();
    }
}
