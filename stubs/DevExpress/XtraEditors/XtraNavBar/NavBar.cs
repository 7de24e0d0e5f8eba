// Stands in for DevExpress (DevExpress.XtraNavBar): a navigation bar of groups whose item links are WinForms rows;
// pressing a link raises LinkPressed, releasing it LinkClicked, dragging it starts a drag of the NavBarItemLink.
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;

namespace DevExpress.XtraNavBar
{
    public enum NavBarGroupStyle { Default, LargeIconsList, LargeIconsText, SmallIconsList, SmallIconsText, ControlContainer }
    [Flags] public enum NavBarDragDrop { Default = 0, None = 1, AllowDrag = 2, AllowDrop = 4, AllowOuterDrop = 8 }

    public class NavBarLinkEventArgs : EventArgs
    {
        public NavBarLinkEventArgs(NavBarItemLink link) { Link = link; }
        public NavBarItemLink Link { get; }
    }
    public delegate void NavBarLinkEventHandler(object sender, NavBarLinkEventArgs e);

    public class NavBarItem : Component
    {
        string caption = "";
        bool enabled = true, visible = true;
        public NavBarItem() { }
        public NavBarItem(string caption) { Caption = caption; }
        public NavBarControl NavBar { get; internal set; }
        public string Name { get; set; }
        public string Caption { get => caption; set { caption = value ?? ""; NavBar?.Rebuild(); } }
        public bool Enabled { get => enabled; set { enabled = value; NavBar?.Rebuild(); } }
        public bool Visible { get => visible; set { visible = value; NavBar?.Rebuild(); } }
        public int SmallImageIndex { get; set; } = -1;
        public int LargeImageIndex { get; set; } = -1;
        public Image LargeImage { get; set; }
        public string Hint { get; set; }
        public object Tag { get; set; }

        public event NavBarLinkEventHandler LinkPressed;
        public event NavBarLinkEventHandler LinkClicked;
        internal void RaiseLinkPressed(NavBarLinkEventArgs e) => LinkPressed?.Invoke(this, e);
        internal void RaiseLinkClicked(NavBarLinkEventArgs e) => LinkClicked?.Invoke(this, e);
    }

    public class NavBarItemLink
    {
        public NavBarItemLink(NavBarItem item) { Item = item; }
        public NavBarItem Item { get; }
        public NavBarGroup Group { get; internal set; }
        public string Caption => Item.Caption;
        public bool Visible => Item.Visible;
        public NavBarControl NavBar => Group?.NavBar ?? Item.NavBar;

        /// <summary>Acts as if the user pressed and released the link.</summary>
        public void PerformClick()
        {
            var nb = NavBar;
            var e = new NavBarLinkEventArgs(this);
            Item.RaiseLinkPressed(e);
            nb?.RaiseLinkPressed(e);
            Item.RaiseLinkClicked(e);
            nb?.RaiseLinkClicked(e);
        }
    }

    public class NavLinkCollection : Collection<NavBarItemLink>
    {
        readonly NavBarGroup group;
        internal NavLinkCollection(NavBarGroup group) { this.group = group; }
        public void AddRange(NavBarItemLink[] links) { foreach (var l in links) Add(l); }
        public NavBarItemLink Add(NavBarItem item) { var l = new NavBarItemLink(item); Add(l); return l; }
        protected override void InsertItem(int index, NavBarItemLink item) { base.InsertItem(index, item); item.Group = group; group.NavBar?.Rebuild(); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); group.NavBar?.Rebuild(); }
        protected override void ClearItems() { base.ClearItems(); group.NavBar?.Rebuild(); }
    }

    public class NavBarGroup : Component
    {
        string caption = "";
        bool expanded = true, visible = true;
        public NavBarGroup() { ItemLinks = new NavLinkCollection(this); }
        public NavBarGroup(string caption) : this() { Caption = caption; }
        public NavBarControl NavBar { get; internal set; }
        public string Name { get; set; }
        public string Caption { get => caption; set { caption = value ?? ""; NavBar?.Rebuild(); } }
        public bool Expanded { get => expanded; set { expanded = value; NavBar?.Rebuild(); } }
        public bool Visible { get => visible; set { visible = value; NavBar?.Rebuild(); } }
        public int GroupClientHeight { get; set; }
        public NavBarGroupStyle GroupStyle { get; set; }
        public NavLinkCollection ItemLinks { get; }
    }

    public class NavGroupCollection : Collection<NavBarGroup>
    {
        readonly NavBarControl owner;
        internal NavGroupCollection(NavBarControl owner) { this.owner = owner; }
        public void AddRange(NavBarGroup[] groups) { foreach (var g in groups) Add(g); }
        public NavBarGroup Add() { var g = new NavBarGroup(); Add(g); return g; }
        protected override void InsertItem(int index, NavBarGroup item) { base.InsertItem(index, item); item.NavBar = owner; owner.Rebuild(); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); owner.Rebuild(); }
    }

    public class NavItemCollection : Collection<NavBarItem>
    {
        readonly NavBarControl owner;
        internal NavItemCollection(NavBarControl owner) { this.owner = owner; }
        public void AddRange(NavBarItem[] items) { foreach (var i in items) Add(i); }
        public NavBarItem Add() { var i = new NavBarItem(); Add(i); return i; }
        protected override void InsertItem(int index, NavBarItem item) { base.InsertItem(index, item); item.NavBar = owner; }
    }

    public class NavBarAppearances
    {
        public AppearanceObject Background { get; } = new AppearanceObject();
        public AppearanceObject GroupHeader { get; } = new AppearanceObject();
        public AppearanceObject GroupHeaderPressed { get; } = new AppearanceObject();
        public AppearanceObject GroupHeaderActive { get; } = new AppearanceObject();
        public AppearanceObject Item { get; } = new AppearanceObject();
        public AppearanceObject ItemHotTracked { get; } = new AppearanceObject();
        public AppearanceObject ItemPressed { get; } = new AppearanceObject();
    }

    public class OptionsNavPane
    {
        public int ExpandedWidth { get; set; }
    }

    /// <summary>The navigation bar: a column of group headers and their item links.</summary>
    public class NavBarControl : Control, ISupportInitialize
    {
        readonly FlowLayoutPanel body = new FlowLayoutPanel { Dock = DockStyle.Fill, FlowDirection = FlowDirection.TopDown, WrapContents = false, AutoScroll = true };
        int initializing;
        NavBarGroup activeGroup;

        public NavBarControl()
        {
            Groups = new NavGroupCollection(this);
            Items = new NavItemCollection(this);
            Controls.Add(body);
            Size = new Size(140, 300);
        }

        public NavGroupCollection Groups { get; }
        public NavItemCollection Items { get; }
        public NavBarAppearances Appearance { get; } = new NavBarAppearances();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public OptionsNavPane OptionsNavPane { get; } = new OptionsNavPane();
        public BorderStyles BorderStyle { get; set; }
        public string ContentButtonHint { get; set; }
        public NavBarDragDrop DragDropFlags { get; set; }
        public bool HideGroupCaptions { get; set; }
        public object SmallImages { get; set; }
        public object LargeImages { get; set; }
        public ViewInfo.BaseViewInfoRegistrator View { get; set; }
        public string PaintStyleName { get; set; }

        public NavBarGroup ActiveGroup
        {
            get => activeGroup ?? Groups.FirstOrDefault();
            set => activeGroup = value;
        }

        public event NavBarLinkEventHandler LinkPressed;
        public event NavBarLinkEventHandler LinkClicked;
        internal void RaiseLinkPressed(NavBarLinkEventArgs e) => LinkPressed?.Invoke(this, e);
        internal void RaiseLinkClicked(NavBarLinkEventArgs e) => LinkClicked?.Invoke(this, e);

        public void BeginInit() => initializing++;
        public void EndInit() { if (--initializing <= 0) { initializing = 0; Rebuild(); } }
        public void BeginUpdate() => initializing++;
        public void EndUpdate() => EndInit();

        protected override void OnCreateControl() { base.OnCreateControl(); Rebuild(); }

        /// <summary>Lays out the group headers and link rows anew.</summary>
        internal void Rebuild()
        {
            if (initializing > 0 || !IsHandleCreated && !Created) return;
            body.SuspendLayout();
            foreach (Control c in body.Controls.Cast<Control>().ToArray()) c.Dispose();
            body.Controls.Clear();
            Appearance.Background.ApplyTo(body);
            int width = Math.Max(40, ClientSize.Width - SystemInformation.VerticalScrollBarWidth);
            foreach (var g in Groups.Where(x => x.Visible))
            {
                if (!HideGroupCaptions)
                {
                    var header = new Button { Text = g.Caption, Width = width, Height = 24, FlatStyle = FlatStyle.Flat, Tag = g, TextAlign = ContentAlignment.MiddleLeft, Margin = new Padding(0, 0, 0, 1) };
                    Appearance.GroupHeader.ApplyTo(header);
                    header.Click += (s, e) => { var clicked = (NavBarGroup)((Control)s).Tag; ActiveGroup = clicked; clicked.Expanded = !clicked.Expanded; };
                    body.Controls.Add(header);
                }
                if (!g.Expanded) continue;
                foreach (var link in g.ItemLinks.Where(l => l.Item.Visible))
                    body.Controls.Add(new LinkRow(this, link, width));
            }
            body.ResumeLayout();
        }

        internal Image ImageOf(NavBarItem item)
        {
            if (SmallImages is ImageList il && item.SmallImageIndex >= 0 && item.SmallImageIndex < il.Images.Count) return il.Images[item.SmallImageIndex];
            if (item.LargeImage != null) return item.LargeImage;
            if (LargeImages is ImageList ll && item.LargeImageIndex >= 0 && item.LargeImageIndex < ll.Images.Count) return ll.Images[item.LargeImageIndex];
            return null;
        }

        protected override void OnResize(EventArgs e) { base.OnResize(e); if (IsHandleCreated) Rebuild(); }

        /// <summary>One link: pressing raises LinkPressed, releasing LinkClicked, dragging starts a drag of the link.</summary>
        sealed class LinkRow : Label
        {
            readonly NavBarControl owner;
            readonly NavBarItemLink link;
            Point down;
            bool pressed;

            public LinkRow(NavBarControl owner, NavBarItemLink link, int width)
            {
                this.owner = owner;
                this.link = link;
                Text = link.Item.Caption;
                Image = owner.ImageOf(link.Item);
                ImageAlign = ContentAlignment.MiddleLeft;
                TextAlign = ContentAlignment.MiddleLeft;
                Padding = new Padding(Image != null ? Image.Width + 6 : 4, 0, 0, 0);
                AutoSize = false;
                Size = new Size(width, Math.Max(22, (Image?.Height ?? 16) + 6));
                Enabled = link.Item.Enabled;
                Margin = new Padding(0, 0, 0, 1);
                Cursor = Cursors.Hand;
                // A link is drawn over its group's background: the item appearance gives its caption's colour and font.
                var a = owner.Appearance.Item;
                if (a.Options.UseForeColor && !a.ForeColor.IsEmpty) ForeColor = a.ForeColor;
                if (a.Options.UseFont && a.Font != null) Font = a.Font;
                if (!string.IsNullOrEmpty(link.Item.Hint)) ToolTipController.SetPlainHint(this, link.Item.Hint);
            }

            protected override void OnMouseDown(MouseEventArgs e)
            {
                base.OnMouseDown(e);
                if (e.Button != MouseButtons.Left) return;
                pressed = true;
                down = e.Location;
                var args = new NavBarLinkEventArgs(link);
                link.Item.RaiseLinkPressed(args);
                owner.RaiseLinkPressed(args);
            }

            protected override void OnMouseMove(MouseEventArgs e)
            {
                base.OnMouseMove(e);
                if (!pressed || (e.Button & MouseButtons.Left) == 0) return;
                var drag = SystemInformation.DragSize;
                if (Math.Abs(e.X - down.X) < drag.Width && Math.Abs(e.Y - down.Y) < drag.Height) return;
                pressed = false;
                DoDragDrop(new DataObject(link), DragDropEffects.Copy | DragDropEffects.Move);
            }

            protected override void OnMouseUp(MouseEventArgs e)
            {
                base.OnMouseUp(e);
                if (!pressed) return;
                pressed = false;
                var args = new NavBarLinkEventArgs(link);
                link.Item.RaiseLinkClicked(args);
                owner.RaiseLinkClicked(args);
            }
        }
    }
}

namespace DevExpress.XtraNavBar.ViewInfo
{
    /// <summary>The painting style of a navigation bar; every style is drawn the same here.</summary>
    public class BaseViewInfoRegistrator
    {
        public virtual string ViewName => GetType().Name.Replace("ViewInfoRegistrator", "");
    }
    public class Office3ViewInfoRegistrator : BaseViewInfoRegistrator { }
    public class AdvExplorerBarViewInfoRegistrator : BaseViewInfoRegistrator { }
}
