// Stands in for DevExpress (DevExpress.XtraBars.Ribbon): a ribbon shows as a quick-access tool strip over a tab
// control; each page is a tab whose groups are parts of one tool strip.
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraBars.Ribbon
{
    [Flags] public enum RibbonItemStyles { Default = 0, Large = 1, SmallWithText = 2, SmallWithoutText = 4, All = 7 }

    public class RibbonPageGroup : Component, IBarLinksOwner
    {
        public RibbonPageGroup() { }
        public RibbonPageGroup(string text) { Text = text; }
        public string Name { get; set; }
        public string Text { get; set; }
        public bool ShowCaptionButton { get; set; } = true;
        public bool Visible { get; set; } = true;
        public BarItemLinkCollection ItemLinks { get; } = new BarItemLinkCollection();
    }

    public class RibbonPageGroupCollection : Collection<RibbonPageGroup>
    {
        public void AddRange(RibbonPageGroup[] groups) { foreach (var g in groups) Add(g); }
    }

    public class RibbonPage : Component
    {
        public RibbonPage() { }
        public RibbonPage(string text) { Text = text; }
        public string Name { get; set; }
        public string Text { get; set; }
        public bool Visible { get; set; } = true;
        public RibbonPageGroupCollection Groups { get; } = new RibbonPageGroupCollection();
    }

    public class RibbonPageCollection : Collection<RibbonPage>
    {
        public void AddRange(RibbonPage[] pages) { foreach (var p in pages) Add(p); }
    }

    public class RibbonQuickAccessToolbar : IBarLinksOwner
    {
        public BarItemLinkCollection ItemLinks { get; } = new BarItemLinkCollection();
    }

    /// <summary>A ribbon: its items belong to its own bar manager.</summary>
    public class RibbonControl : Control, ISupportInitialize
    {
        readonly ToolStrip quickAccess = new ToolStrip { Dock = DockStyle.Top, GripStyle = ToolStripGripStyle.Hidden };
        readonly TabControl tabs = new TabControl { Dock = DockStyle.Fill };
        readonly BarManager manager = new BarManager();

        public RibbonControl()
        {
            Controls.Add(tabs);
            Controls.Add(quickAccess);
            Dock = DockStyle.Top;
            Height = 142;
            ExpandCollapseItem = new BarButtonItem { Name = "ExpandCollapseItem" };
        }

        public BarManager Manager => manager;
        public BarItems Items => manager.Items;
        public RepositoryItemCollection RepositoryItems => manager.RepositoryItems;
        public BarAndDockingController Controller { get => manager.Controller; set => manager.Controller = value; }
        public int MaxItemId { get => manager.MaxItemId; set => manager.MaxItemId = value; }
        public object Images { get => manager.Images; set => manager.Images = value; }
        public object LargeImages { get => manager.LargeImages; set => manager.LargeImages = value; }
        public RibbonPageCollection Pages { get; } = new RibbonPageCollection();
        public RibbonQuickAccessToolbar Toolbar { get; } = new RibbonQuickAccessToolbar();
        public BarButtonItem ExpandCollapseItem { get; }
        public string ApplicationButtonText { get; set; }

        public event ItemClickEventHandler ItemClick { add => manager.ItemClick += value; remove => manager.ItemClick -= value; }

        /// <summary>Shows the pages, their groups and the quick-access links.</summary>
        public void Build()
        {
            BarManager.Fill(quickAccess.Items, Toolbar.ItemLinks, false);
            quickAccess.Visible = quickAccess.Items.Count > 0;
            foreach (TabPage tp in tabs.TabPages) tp.Dispose();
            tabs.TabPages.Clear();
            foreach (var page in Pages.Where(p => p.Visible))
            {
                var tp = new TabPage(page.Text) { Name = page.Name };
                var strip = new ToolStrip { Dock = DockStyle.Fill, GripStyle = ToolStripGripStyle.Hidden, LayoutStyle = ToolStripLayoutStyle.Flow };
                foreach (var g in page.Groups.Where(x => x.Visible))
                {
                    if (strip.Items.Count > 0) strip.Items.Add(new ToolStripSeparator());
                    strip.Items.AddRange(BarManager.Materialize(g.ItemLinks, false).ToArray());
                }
                tp.Controls.Add(strip);
                tabs.TabPages.Add(tp);
            }
        }

        public void BeginInit() { }
        public void EndInit() => Build();
    }
}
