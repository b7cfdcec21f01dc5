// Stands in for DevExpress WinForms bars (DevExpress.XtraBars): bar manager, bars, bar items and
// popup menus, written from EPCLite's calls. Bars become WinForms ToolStrips inside their dock
// controls, popup menus ContextMenuStrips; clicking an item raises ItemClick on it and its manager.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.Utils.Menu;
using DevExpress.XtraEditors.Controls;

namespace DevExpress.Utils.Menu
{
    /// <summary>What editors and grids take as MenuManager (a BarManager here).</summary>
    public interface IDXMenuManager { }
}

namespace DevExpress.XtraBars
{
    public enum BarDockStyle { None, Left, Top, Right, Bottom, Standalone }
    public enum BarItemLinkAlignment { Default, Left, Right }
    public enum BarItemVisibility { Always, Never, OnlyInCustomizing, OnlyInRuntime }
    public enum BarButtonStyle { Default, Check, DropDown, CheckDropDown }

    public class ItemClickEventArgs : EventArgs
    {
        public ItemClickEventArgs(BarItem item, BarItemLink link) { Item = item; Link = link; }
        public BarItem Item { get; }
        public BarItemLink Link { get; }
    }

    public delegate void ItemClickEventHandler(object sender, ItemClickEventArgs e);

    /// <summary>A bar, popup menu or sub menu: what holds item links.</summary>
    interface ILinksOwner
    {
        BarManager Manager { get; }
        void LinksChanged();
    }

    public class BarItem : Component
    {
        string caption = "";
        BarItemVisibility visibility;
        internal readonly List<ToolStripItem> Views = new List<ToolStripItem>();

        public BarItem() { Appearance.Changed += (s, e) => UpdateViews(); }

        public BarManager Manager { get; set; }
        public string Name { get; set; } = "";
        public object Tag { get; set; }
        public int Id { get; set; }
        public BarItemLinkAlignment Alignment { get; set; }
        public DefaultBoolean AllowHtmlText { get; set; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public string Caption { get => caption; set { caption = value ?? ""; UpdateViews(); } }
        public BarItemVisibility Visibility { get => visibility; set { visibility = value; UpdateViews(); } }

        public event ItemClickEventHandler ItemClick;

        internal virtual void OnClick(BarItemLink link)
        {
            var e = new ItemClickEventArgs(this, link);
            ItemClick?.Invoke(this, e);
            (Manager ?? link?.Owner?.Manager)?.RaiseItemClick(e);
        }

        /// <summary>A ToolStrip button (inMenu false) or menu entry showing this item.</summary>
        internal virtual ToolStripItem CreateView(BarItemLink link, bool inMenu)
        {
            ToolStripItem v = inMenu ? new ToolStripMenuItem() : (ToolStripItem)new ToolStripButton();
            v.Click += (s, e) => OnClick(link);
            return Register(v);
        }

        internal ToolStripItem Register(ToolStripItem v)
        {
            Views.Add(v);
            v.Disposed += (s, e) => Views.Remove(v);
            UpdateView(v);
            return v;
        }

        internal virtual void UpdateView(ToolStripItem v)
        {
            v.Text = HtmlText.Strip(caption);
            // Only Never hides the entry in this stub. DevExpress also hides OnlyInCustomizing
            // items outside customization mode, but here they stay visible at run time.
            v.Available = visibility != BarItemVisibility.Never;
            if (Appearance.IsFontSet) v.Font = Appearance.GetFont(null);
        }

        internal void UpdateViews()
        {
            foreach (var v in Views.ToArray()) UpdateView(v);
        }
    }

    public class BarButtonItem : BarItem
    {
        bool down;

        public BarButtonItem() { }
        public BarButtonItem(BarManager manager, string caption)
        {
            Caption = caption;
            manager?.Items.Add(this);
        }

        public BorderStyles Border { get; set; }
        public BarButtonStyle ButtonStyle { get; set; }
        public bool Down { get => down; set { down = value; UpdateViews(); } }

        internal override void OnClick(BarItemLink link)
        {
            if (ButtonStyle == BarButtonStyle.Check || ButtonStyle == BarButtonStyle.CheckDropDown) Down = !Down;
            base.OnClick(link);
        }

        internal override void UpdateView(ToolStripItem v)
        {
            base.UpdateView(v);
            if (v is ToolStripButton b) b.Checked = down;
            else if (v is ToolStripMenuItem m) m.Checked = down;
        }
    }

    /// <summary>A sub menu: a drop-down button on a bar, a nested entry in a menu.</summary>
    public class BarSubItem : BarItem, ILinksOwner
    {
        public BarSubItem() { ItemLinks = new BarItemLinkCollection(this); }

        public BarItemLinkCollection ItemLinks { get; }

        internal override ToolStripItem CreateView(BarItemLink link, bool inMenu)
        {
            var v = inMenu ? new ToolStripMenuItem() : (ToolStripDropDownItem)new ToolStripDropDownButton();
            Fill(v);
            return Register(v);
        }

        void Fill(ToolStripDropDownItem v)
        {
            BarItemLinkCollection.DisposeViews(v.DropDownItems);
            ItemLinks.AddViews(v.DropDownItems, true);
        }

        void ILinksOwner.LinksChanged()
        {
            foreach (var v in Views.OfType<ToolStripDropDownItem>().ToArray()) Fill(v);
        }
    }

    public class BarItemLink
    {
        internal BarItemLink(BarItem item, ILinksOwner owner) { Item = item; Owner = owner; }
        public BarItem Item { get; }
        public bool BeginGroup { get; set; }
        internal ILinksOwner Owner { get; }
    }

    public class BarItemLinkCollection : List<BarItemLink>
    {
        readonly ILinksOwner owner;
        internal BarItemLinkCollection(ILinksOwner owner) { this.owner = owner; }

        public BarItemLink Add(BarItem item)
        {
            var m = owner.Manager;
            if (item.Manager == null && m != null) m.Items.Add(item);
            var link = new BarItemLink(item, owner);
            Add(link);
            owner.LinksChanged();
            return link;
        }

        /// <summary>Adds a view of every link to items; right-aligned ones go right, in order.</summary>
        internal void AddViews(ToolStripItemCollection items, bool inMenu)
        {
            foreach (var link in this.Where(l => inMenu || l.Item.Alignment != BarItemLinkAlignment.Right))
            {
                if (link.BeginGroup && items.Count > 0) items.Add(new ToolStripSeparator());
                items.Add(link.Item.CreateView(link, inMenu));
            }
            if (inMenu) return;
            foreach (var link in this.Where(l => l.Item.Alignment == BarItemLinkAlignment.Right).Reverse())
            {
                var v = link.Item.CreateView(link, false);
                v.Alignment = ToolStripItemAlignment.Right;
                items.Add(v);
                if (link.BeginGroup) items.Add(new ToolStripSeparator { Alignment = ToolStripItemAlignment.Right });
            }
        }

        internal static void DisposeViews(ToolStripItemCollection items)
        {
            foreach (var v in items.Cast<ToolStripItem>().ToArray()) v.Dispose();
            items.Clear();
        }
    }

    public class LinkPersistInfo
    {
        public LinkPersistInfo(BarItem item) : this(item, false) { }
        public LinkPersistInfo(BarItem item, bool beginGroup) { Item = item; BeginGroup = beginGroup; }
        public BarItem Item { get; }
        public bool BeginGroup { get; }
    }

    public class LinksInfo : List<LinkPersistInfo>
    {
        internal void CopyTo(BarItemLinkCollection links)
        {
            foreach (var info in this) links.Add(info.Item).BeginGroup = info.BeginGroup;
        }
    }

    public class OptionsBar
    {
        public bool AllowQuickCustomization { get; set; }
        public bool DisableClose { get; set; }
        public bool DisableCustomization { get; set; }
        public bool DrawDragBorder { get; set; }
        public bool UseWholeRow { get; set; }
    }

    /// <summary>A tool bar; its manager shows it as a ToolStrip in the dock control of its side.</summary>
    public class Bar : ILinksOwner
    {
        internal ToolStrip Strip;

        public Bar() { ItemLinks = new BarItemLinkCollection(this); }

        public BarManager Manager { get; internal set; }
        public string BarName { get; set; }
        public string Text { get; set; }
        public int DockCol { get; set; }
        public int DockRow { get; set; }
        public BarDockStyle DockStyle { get; set; } = BarDockStyle.Top;
        public Point FloatLocation { get; set; }
        public OptionsBar OptionsBar { get; } = new OptionsBar();
        public LinksInfo LinksPersistInfo { get; } = new LinksInfo();
        public BarItemLinkCollection ItemLinks { get; }

        void ILinksOwner.LinksChanged()
        {
            if (Strip == null) return;
            BarItemLinkCollection.DisposeViews(Strip.Items);
            ItemLinks.AddViews(Strip.Items, false);
        }
    }

    public class BarDockControl : Control
    {
        public BarManager Manager { get; set; }
    }

    public class BarItems : Collection<BarItem>
    {
        readonly BarManager manager;
        internal BarItems(BarManager manager) { this.manager = manager; }

        public void AddRange(BarItem[] items) { foreach (var i in items) Add(i); }

        protected override void InsertItem(int index, BarItem item)
        {
            item.Manager = manager;
            base.InsertItem(index, item);
        }
    }

    public class Bars : Collection<Bar>
    {
        readonly BarManager manager;
        internal Bars(BarManager manager) { this.manager = manager; }

        public void AddRange(Bar[] bars) { foreach (var b in bars) Add(b); }

        protected override void InsertItem(int index, Bar bar)
        {
            bar.Manager = manager;
            base.InsertItem(index, bar);
        }
    }

    public class BarDockControls : List<BarDockControl> { }

    /// <summary>Owns the bar items; at EndInit puts each bar as a ToolStrip into its dock control.</summary>
    public class BarManager : Component, ISupportInitialize, IDXMenuManager
    {
        public BarManager() { Items = new BarItems(this); Bars = new Bars(this); }
        public BarManager(IContainer container) : this() { container?.Add(this); }

        public BarItems Items { get; }
        public Bars Bars { get; }
        public BarDockControls DockControls { get; } = new BarDockControls();
        public Control Form { get; set; }
        public bool AllowHtmlText { get; set; }
        public int MaxItemId { get; set; }

        public event ItemClickEventHandler ItemClick;

        internal void RaiseItemClick(ItemClickEventArgs e) => ItemClick?.Invoke(this, e);

        public void BeginInit() { }

        public void EndInit()
        {
            // Bars become ToolStrips only here. A bar added to Bars after EndInit stays unseen
            // until EndInit runs again, while DevExpress shows a bar added at run time right away.
            foreach (var bar in Bars.Where(b => b.Strip == null)) ShowBar(bar);
        }

        void ShowBar(Bar bar)
        {
            // Standalone and None both dock at the top here. DevExpress puts a Standalone bar in a
            // standalone dock control and leaves a None bar floating at FloatLocation.
            var side = bar.DockStyle == BarDockStyle.Bottom ? DockStyle.Bottom : bar.DockStyle == BarDockStyle.Left ? DockStyle.Left
                : bar.DockStyle == BarDockStyle.Right ? DockStyle.Right : DockStyle.Top;
            // Every bar of a side goes into that side's one dock control with Dock Fill, and
            // DockRow and DockCol are never read. Bars sharing a side therefore overlap, and the
            // dock size follows the last bar shown. DevExpress stacks them in rows by DockRow.
            var dock = DockControls.FirstOrDefault(d => d.Dock == side);
            if (dock == null)
            {
                if (Form == null) return;
                dock = new BarDockControl { Dock = side, Manager = this };
                DockControls.Add(dock);
                Form.Controls.Add(dock);
            }
            bar.LinksPersistInfo.CopyTo(bar.ItemLinks);
            bar.Strip = new ToolStrip { Dock = DockStyle.Fill, GripStyle = ToolStripGripStyle.Hidden, Text = bar.Text };
            if (side == DockStyle.Left || side == DockStyle.Right) bar.Strip.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow;
            ((ILinksOwner)bar).LinksChanged();
            dock.Controls.Add(bar.Strip);
            if (side == DockStyle.Top || side == DockStyle.Bottom) dock.Height = bar.Strip.PreferredSize.Height;
            else dock.Width = bar.Strip.PreferredSize.Width;
        }
    }

    /// <summary>A context menu of item links, shown by ShowPopup as a ContextMenuStrip.</summary>
    public class PopupMenu : Component, ISupportInitialize, ILinksOwner
    {
        ContextMenuStrip menu;

        public PopupMenu() { ItemLinks = new BarItemLinkCollection(this); }
        public PopupMenu(IContainer container) : this() { container?.Add(this); }

        public BarManager Manager { get; set; }
        public string Name { get; set; }
        public LinksInfo LinksPersistInfo { get; } = new LinksInfo();
        public BarItemLinkCollection ItemLinks { get; }

        public BarItemLink AddItem(BarItem item) => ItemLinks.Add(item);

        public void ShowPopup(Point screenPoint)
        {
            if (menu == null) menu = new ContextMenuStrip();
            BarItemLinkCollection.DisposeViews(menu.Items);
            ItemLinks.AddViews(menu.Items, true);
            menu.Show(screenPoint);
        }

        void ILinksOwner.LinksChanged() { }

        public void BeginInit() { }
        public void EndInit()
        {
            LinksPersistInfo.CopyTo(ItemLinks);
            LinksPersistInfo.Clear();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) menu?.Dispose();
            base.Dispose(disposing);
        }
    }
}
