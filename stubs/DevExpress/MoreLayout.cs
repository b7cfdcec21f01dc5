// Stands in for DevExpress WinForms layout and tab controls (DevExpress.XtraLayout,
// DevExpress.XtraTab), written from EPCLite's calls. The layout control places its items' controls
// row by row (items sharing a Location.Y share a row), with a caption label left of or above each.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraLayout.Customization;
using DevExpress.XtraLayout.Utils;

namespace DevExpress.XtraLayout.Utils
{
    public enum LayoutVisibility { Always, Never, OnlyInCustomization, OnlyInRuntime }

    public class Padding
    {
        public Padding(int all) : this(all, all, all, all) { }
        public Padding(int left, int right, int top, int bottom) { Left = left; Right = right; Top = top; Bottom = bottom; }
        public int Left { get; }
        public int Right { get; }
        public int Top { get; }
        public int Bottom { get; }
    }
}

namespace DevExpress.XtraLayout.Customization
{
    public class OptionsCustomizationForm { public Rectangle DesignTimeCustomizationFormPositionAndSize { get; set; } }
}

namespace DevExpress.XtraLayout
{
    public enum SizeConstraintsType { Default, SupportHorzAlignment, Custom }

    public class OptionsView { public bool AllowHotTrack { get; set; } }

    public abstract class BaseLayoutItem : Component, ISupportInitialize
    {
        string text;
        LayoutVisibility visibility;

        protected BaseLayoutItem() { AppearanceItemCaption.Changed += (s, e) => Changed(); }

        public string Name { get; set; } = "";
        public string Text { get => text ?? Name; set { text = value; Changed(); } }
        public bool TextVisible { get; set; } = true;
        public Locations TextLocation { get; set; }
        public Size TextSize { get; set; }
        public Point Location { get; set; }
        public Size Size { get; set; }
        public Size MinSize { get; set; }
        public Size MaxSize { get; set; }
        public string CustomizationFormText { get; set; }
        public AppearanceObject AppearanceItemCaption { get; } = new AppearanceObject();
        public LayoutVisibility Visibility { get => visibility; set { visibility = value; Changed(); } }
        public LayoutGroup Parent { get; internal set; }
        public virtual LayoutControl Owner => Parent?.Owner;

        protected void Changed() => Owner?.Arrange();

        public void BeginInit() { }
        public void EndInit() { }
    }

    public abstract class LayoutItem : BaseLayoutItem { }

    /// <summary>Holds one control; its caption is a Label the layout control places beside it.</summary>
    public class LayoutControlItem : LayoutItem
    {
        Control control;
        internal Label CaptionLabel;

        public Control Control { get => control; set { control = value; Changed(); } }
        public SizeConstraintsType SizeConstraintsType { get; set; }
    }

    public class EmptySpaceItem : LayoutControlItem
    {
        public EmptySpaceItem() { TextVisible = false; }
        public bool AllowHotTrack { get; set; }
    }

    public class LayoutGroupItemCollection : Collection<BaseLayoutItem>
    {
        readonly LayoutGroup group;
        internal LayoutGroupItemCollection(LayoutGroup group) { this.group = group; }

        public void AddRange(BaseLayoutItem[] items) { foreach (var i in items) Add(i); }

        protected override void InsertItem(int index, BaseLayoutItem item)
        {
            // An item added in code without a place goes below the others.
            if (item.Size.IsEmpty && item.Location.IsEmpty && Count > 0)
                item.Location = new Point(0, this.Max(i => i.Location.Y + Math.Max(1, i.Size.Height)));
            item.Parent = group;
            base.InsertItem(index, item);
            group.Owner?.Arrange();
        }

        protected override void RemoveItem(int index)
        {
            this[index].Parent = null;
            base.RemoveItem(index);
            group.Owner?.Arrange();
        }

        protected override void ClearItems()
        {
            foreach (var i in this) i.Parent = null;
            base.ClearItems();
            group.Owner?.Arrange();
        }
    }

    public abstract class LayoutGroup : BaseLayoutItem
    {
        internal LayoutControl OwnerControl;

        protected LayoutGroup() { Items = new LayoutGroupItemCollection(this); }

        public LayoutGroupItemCollection Items { get; }
        public Utils.Padding Padding { get; set; } = new Utils.Padding(10);
        public bool GroupBordersVisible { get; set; }
        public DefaultBoolean EnableIndentsWithoutBorders { get; set; }
        public override LayoutControl Owner => OwnerControl ?? base.Owner;

        public LayoutControlItem AddItem()
        {
            var item = new LayoutControlItem();
            Items.Add(item);
            return item;
        }

        public BaseLayoutItem AddItem(BaseLayoutItem item)
        {
            Items.Add(item);
            return item;
        }

        internal IEnumerable<BaseLayoutItem> AllItems() =>
            Items.SelectMany(i => new[] { i }.Concat(i is LayoutGroup g ? g.AllItems() : Enumerable.Empty<BaseLayoutItem>()));
    }

    public class LayoutControlGroup : LayoutGroup { }

    public class ReadOnlyItemCollection : ReadOnlyCollection<BaseLayoutItem>
    {
        internal ReadOnlyItemCollection(IList<BaseLayoutItem> items) : base(items) { }
    }

    /// <summary>
    /// Places the controls of Root's items: rows from top to bottom by Location.Y, items of a row
    /// side by side in proportion to their Size.Width, the last row taking the remaining height.
    /// Items whose Visibility is Never are hidden with their controls.
    /// </summary>
    public class LayoutControl : Control, ISupportInitialize
    {
        LayoutControlGroup root;
        bool initializing;

        public LayoutControlGroup Root
        {
            get => root;
            set { if (root != null) root.OwnerControl = null; root = value; if (root != null) root.OwnerControl = this; Arrange(); }
        }

        public ReadOnlyItemCollection Items =>
            new ReadOnlyItemCollection(root == null ? new List<BaseLayoutItem>() : new[] { (BaseLayoutItem)root }.Concat(root.AllItems()).ToList());

        public OptionsView OptionsView { get; } = new OptionsView();
        public OptionsCustomizationForm OptionsCustomizationForm { get; } = new OptionsCustomizationForm();

        public BaseLayoutItem AddItem(BaseLayoutItem item) => root?.AddItem(item);

        /// <summary>Removes all of Root's items; disposeItemAndControls also disposes them and their controls.</summary>
        public void Clear(bool clearHiddenItems, bool disposeItemAndControls)
        {
            // clearHiddenItems is not read, since this stub keeps no hidden items. In DevExpress
            // it decides whether hidden items are cleared as well.
            if (root == null) return;
            var items = root.AllItems().ToList();
            initializing = true;
            root.Items.Clear();
            initializing = false;
            foreach (var item in items.OfType<LayoutControlItem>())
            {
                item.CaptionLabel?.Dispose();
                item.CaptionLabel = null;
                if (item.Control != null) item.Control.Visible = false;
                if (disposeItemAndControls) { item.Control?.Dispose(); item.Dispose(); }
            }
            Arrange();
        }

        public void BeginInit() => initializing = true;
        public void EndInit() { initializing = false; Arrange(); }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            Arrange();
        }

        internal void Arrange()
        {
            if (initializing || root == null) return;
            // Nested groups add no border, caption or indent of their own here, whatever
            // GroupBordersVisible says. Their items are flattened into Root's rows, unlike
            // DevExpress, which frames a group whose borders are visible.
            var items = root.AllItems().OfType<LayoutControlItem>().ToList();
            // Only Never hides an item here. DevExpress also hides OnlyInCustomization items at
            // run time, but this stub lays them out like Always items.
            foreach (var item in items.Where(i => i.Visibility == LayoutVisibility.Never)) Show(item, false);
            var rows = items.Where(i => i.Visibility != LayoutVisibility.Never)
                .OrderBy(i => i.Location.Y).ThenBy(i => i.Location.X).GroupBy(i => i.Location.Y).ToList();
            var pad = root.Padding;
            var area = new Rectangle(pad.Left, pad.Top, Math.Max(0, Width - pad.Left - pad.Right), Math.Max(0, Height - pad.Top - pad.Bottom));
            var captionWidth = items.Where(i => HasCaption(i) && i.TextLocation != Locations.Top)
                .Select(i => i.TextSize.Width > 0 ? i.TextSize.Width : TextRenderer.MeasureText(i.Text, i.AppearanceItemCaption.Font).Width + 4)
                .DefaultIfEmpty(0).Max();
            var y = area.Top;
            for (var r = 0; r < rows.Count; r++)
            {
                var row = rows[r].ToList();
                var height = row.Max(i => Math.Max(i.Size.Height, MinHeight(i)));
                if (r == rows.Count - 1) height = Math.Max(height, area.Bottom - y);
                // Widths come from Size.Width shares and heights from Size.Height. MinSize,
                // MaxSize and SizeConstraintsType are never read, unlike DevExpress, which keeps
                // items within their custom size constraints.
                var total = row.Sum(i => Math.Max(1, i.Size.Width));
                var x = area.Left;
                foreach (var item in row)
                {
                    var w = item == row[row.Count - 1] ? area.Right - x : area.Width * Math.Max(1, item.Size.Width) / total;
                    Place(item, new Rectangle(x, y, w, height), captionWidth);
                    x += w;
                }
                y += height;
            }
        }

        static bool HasCaption(LayoutControlItem i) => i.TextVisible && !(i is EmptySpaceItem) && !string.IsNullOrEmpty(i.Text);

        static int MinHeight(LayoutControlItem i) =>
            (i.Control == null ? 0 : 26) + (HasCaption(i) && i.TextLocation == Locations.Top ? i.AppearanceItemCaption.Font.Height + 2 : 0);

        void Show(LayoutControlItem item, bool visible)
        {
            if (item.Control != null) item.Control.Visible = visible;
            if (item.CaptionLabel != null) item.CaptionLabel.Visible = visible && HasCaption(item);
        }

        void Place(LayoutControlItem item, Rectangle cell, int captionWidth)
        {
            cell.Inflate(-2, -2);
            if (HasCaption(item))
            {
                if (item.CaptionLabel == null) { item.CaptionLabel = new Label { AutoEllipsis = true }; Controls.Add(item.CaptionLabel); }
                var label = item.CaptionLabel;
                label.Text = HtmlText.Strip(item.Text);
                label.Font = item.AppearanceItemCaption.Font;
                // Only Top gets its own placement. Bottom, Right and every other Locations value
                // put the caption left of the control, where DevExpress would place it below or to
                // the right.
                var top = item.TextLocation == Locations.Top;
                label.TextAlign = top ? ContentAlignment.BottomLeft : ContentAlignment.MiddleLeft;
                var h = top ? label.Font.Height + 2 : Math.Min(cell.Height, 22);
                label.Bounds = new Rectangle(cell.X, cell.Y, top ? cell.Width : captionWidth, h);
                if (top) { cell.Y += h; cell.Height -= h; }
                else { cell.X += captionWidth; cell.Width -= captionWidth; }
            }
            if (item.Control != null)
            {
                if (item.Control.Parent != this) Controls.Add(item.Control);
                item.Control.Bounds = new Rectangle(cell.X, cell.Y, Math.Max(0, cell.Width), Math.Max(0, cell.Height));
            }
            Show(item, true);
        }
    }
}

namespace DevExpress.XtraTab
{
    public class PageAppearance
    {
        public AppearanceObject Header { get; } = new AppearanceObject();
    }

    /// <summary>A WinForms TabControl; Appearance and the page header appearance set its font.</summary>
    public class XtraTabControl : TabControl
    {
        public XtraTabControl()
        {
            Appearance.Changed += (s, e) => Appearance.ApplyTo(this);
            AppearancePage.Header.Changed += (s, e) => AppearancePage.Header.ApplyTo(this);
        }

        public new AppearanceObject Appearance { get; } = new AppearanceObject();
        public PageAppearance AppearancePage { get; } = new PageAppearance();
    }
}
