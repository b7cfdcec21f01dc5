// Stands in for DevExpress WinForms navigation parts (DevExpress.XtraBars.Ribbon gallery,
// DevExpress.XtraBars.Navigation accordion, DevExpress.XtraBars.Docking2010 flyout dialog), written
// from EPCLite's calls on plain WinForms controls: a picture list, a TreeView and a modal form.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils.Drawing;
using DevExpress.XtraBars.Ribbon.Gallery;

namespace DevExpress.XtraBars.Ribbon
{
    public class GalleryItemClickEventArgs : EventArgs
    {
        public GalleryItemClickEventArgs(GalleryItem item) { Item = item; }
        public GalleryItem Item { get; }
    }

    public delegate void GalleryItemClickEventHandler(object sender, GalleryItemClickEventArgs e);

    public class GalleryItem
    {
        public Image Image { get; set; }
        public Image HoverImage { get; set; }
        public event GalleryItemClickEventHandler ItemClick;
        internal void OnClick() => ItemClick?.Invoke(this, new GalleryItemClickEventArgs(this));
    }

    public class GalleryItemCollection : Collection<GalleryItem>
    {
        readonly GalleryItemGroup group;
        internal GalleryItemCollection(GalleryItemGroup group) { this.group = group; }
        protected override void InsertItem(int index, GalleryItem item) { base.InsertItem(index, item); group.Changed(); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); group.Changed(); }
        protected override void ClearItems() { base.ClearItems(); group.Changed(); }
    }

    public class GalleryItemGroup
    {
        string caption;
        internal GalleryControlGallery Gallery;
        public GalleryItemGroup() { Items = new GalleryItemCollection(this); }
        public GalleryItemCollection Items { get; }
        public string Caption { get => caption; set { caption = value; Changed(); } }
        internal void Changed() => Gallery?.Changed();
    }

    public class GalleryItemGroupCollection : Collection<GalleryItemGroup>
    {
        readonly GalleryControlGallery gallery;
        internal GalleryItemGroupCollection(GalleryControlGallery gallery) { this.gallery = gallery; }
        public void AddRange(GalleryItemGroup[] groups) { foreach (var g in groups) Add(g); }
        protected override void InsertItem(int index, GalleryItemGroup group)
        {
            group.Gallery = gallery;
            base.InsertItem(index, group);
            gallery.Changed();
        }
    }

    /// <summary>Shows the gallery: per group a caption, then its images as clickable pictures.</summary>
    public class GalleryControlClient : FlowLayoutPanel
    {
        GalleryControl owner;

        public GalleryControlClient() { AutoScroll = true; }

        public GalleryControl GalleryControl { get => owner; set { owner = value; Dock = DockStyle.Fill; Rebuild(); } }
        public GalleryControlGallery Gallery => owner?.Gallery;

        internal void Rebuild()
        {
            if (owner == null) return;
            SuspendLayout();
            foreach (var c in Controls.Cast<Control>().ToArray()) c.Dispose();
            var g = owner.Gallery;
            foreach (var group in g.Groups)
            {
                var caption = new Label { Text = group.Caption, AutoSize = true, Font = new Font(Font, FontStyle.Bold) };
                Controls.Add(caption);
                SetFlowBreak(caption, true);
                foreach (var item in group.Items)
                {
                    // Each item becomes a picture of ImageSize in a flowing row, so ColumnCount,
                    // hover images and marquee selection have no effect here. The DevExpress
                    // gallery uses ColumnCount to fix its number of columns.
                    var pic = new PictureBox { Image = item.Image, Size = g.ImageSize, SizeMode = PictureBoxSizeMode.Zoom, Cursor = Cursors.Hand };
                    pic.Click += (s, e) => item.OnClick();
                    Controls.Add(pic);
                }
                if (Controls.Count > 0) SetFlowBreak(Controls[Controls.Count - 1], true);
            }
            ResumeLayout(true);
        }
    }

    public class GalleryControl : Panel, ISupportInitialize
    {
        public GalleryControl() { Gallery = new GalleryControlGallery(this); }

        public GalleryControlGallery Gallery { get; }
        public int DesignGalleryGroupIndex { get; set; }
        public int DesignGalleryItemIndex { get; set; }

        internal void Rebuild() => Controls.OfType<GalleryControlClient>().FirstOrDefault()?.Rebuild();

        public void BeginInit() { }

        public void EndInit()
        {
            if (!Controls.OfType<GalleryControlClient>().Any()) Controls.Add(new GalleryControlClient { GalleryControl = this });
        }
    }
}

namespace DevExpress.XtraBars.Ribbon.Gallery
{
    public class GalleryControlGallery
    {
        readonly GalleryControl owner;
        internal GalleryControlGallery(GalleryControl owner) { this.owner = owner; Groups = new GalleryItemGroupCollection(this); }

        public GalleryItemGroupCollection Groups { get; }
        public bool AllowHoverImages { get; set; }
        public bool AllowMarqueeSelection { get; set; }
        public int ColumnCount { get; set; }
        public bool FixedHoverImageSize { get; set; }
        public Size HoverImageSize { get; set; } = new Size(128, 128);
        public Size ImageSize { get; set; } = new Size(64, 64);
        public ImageLayoutMode ItemImageLayout { get; set; }

        internal void Changed() => owner.Rebuild();
    }
}

namespace DevExpress.XtraBars.Navigation
{
    public enum ElementStyle { Group, Item }
    public enum ScrollBarMode { Default, Auto, Touch, Hidden }
    public enum ShowFilterControl { Auto, Always, Never }

    public class ElementClickEventArgs : EventArgs
    {
        public ElementClickEventArgs(AccordionControlElement element) { Element = element; }
        public AccordionControlElement Element { get; }
    }

    public delegate void ElementClickEventHandler(object sender, ElementClickEventArgs e);

    /// <summary>An accordion entry, shown as a TreeView node (groups in bold).</summary>
    public class AccordionControlElement
    {
        internal readonly TreeNode Node = new TreeNode();
        bool expanded;
        ElementStyle style = ElementStyle.Group;

        public AccordionControlElement()
        {
            Node.Tag = this;
            Elements = new AccordionControlElementCollection(Node.Nodes, this);
        }

        public AccordionControlElementCollection Elements { get; }
        public string Name { get => Node.Name; set => Node.Name = value; }
        public string Text { get => Node.Text; set => Node.Text = value; }
        public object Tag { get; set; }
        /// <summary>
        /// Visible is stored but never applied to the node, so an element set to false still shows,
        /// unlike DevExpress, which hides it.
        /// </summary>
        public bool Visible { get; set; } = true;
        public ElementStyle Style
        {
            get => style;
            set { style = value; Node.NodeFont = value == ElementStyle.Group ? new Font(Control.DefaultFont, FontStyle.Bold) : null; }
        }
        public bool Expanded { get => expanded; set { expanded = value; ApplyExpanded(); } }

        internal void ApplyExpanded()
        {
            if (Node.TreeView == null) return;
            if (expanded) Node.Expand(); else Node.Collapse();
        }
    }

    public class AccordionControlElementCollection : Collection<AccordionControlElement>
    {
        readonly TreeNodeCollection nodes;
        readonly AccordionControlElement parent;
        internal AccordionControlElementCollection(TreeNodeCollection nodes, AccordionControlElement parent) { this.nodes = nodes; this.parent = parent; }

        public AccordionControlElement Add()
        {
            var e = new AccordionControlElement();
            Add(e);
            return e;
        }

        protected override void InsertItem(int index, AccordionControlElement item)
        {
            base.InsertItem(index, item);
            nodes.Insert(index, item.Node);
            item.ApplyExpanded();
            parent?.ApplyExpanded();
        }

        protected override void RemoveItem(int index)
        {
            this[index].Node.Remove();
            base.RemoveItem(index);
        }

        protected override void ClearItems()
        {
            nodes.Clear();
            base.ClearItems();
        }
    }

    public class AccordionControl : Control, ISupportInitialize
    {
        readonly TreeView tree = new TreeView { Dock = DockStyle.Fill, HideSelection = false, FullRowSelect = true };

        public AccordionControl()
        {
            Controls.Add(tree);
            Elements = new AccordionControlElementCollection(tree.Nodes, null);
            tree.NodeMouseClick += (s, e) => ElementClick?.Invoke(this, new ElementClickEventArgs((AccordionControlElement)e.Node.Tag));
        }

        public AccordionControlElementCollection Elements { get; }
        public bool AllowItemSelection { get; set; }
        public ScrollBarMode ScrollBarMode { get; set; }
        /// <summary>
        /// ScrollBarMode, ShowFilterControl and AllowItemSelection are only stored. No search box
        /// is shown whatever ShowFilterControl says, unlike DevExpress, where Always adds one above
        /// the elements.
        /// </summary>
        public ShowFilterControl ShowFilterControl { get; set; }

        public event ElementClickEventHandler ElementClick;

        public void BeginInit() { }
        public void EndInit() { }
    }
}

namespace DevExpress.XtraBars.Docking2010.Views.WindowsUI
{
    public class FlyoutCommand
    {
        public string Text { get; set; }
        public DialogResult Result { get; set; }

        public static FlyoutCommand OK => new FlyoutCommand { Text = "OK", Result = DialogResult.OK };
        public static FlyoutCommand Cancel => new FlyoutCommand { Text = "Cancel", Result = DialogResult.Cancel };
        public static FlyoutCommand Yes => new FlyoutCommand { Text = "Yes", Result = DialogResult.Yes };
        public static FlyoutCommand No => new FlyoutCommand { Text = "No", Result = DialogResult.No };
        public static FlyoutCommand Abort => new FlyoutCommand { Text = "Abort", Result = DialogResult.Abort };
        public static FlyoutCommand Retry => new FlyoutCommand { Text = "Retry", Result = DialogResult.Retry };
        public static FlyoutCommand Ignore => new FlyoutCommand { Text = "Ignore", Result = DialogResult.Ignore };
    }

    public class FlyoutCommandCollection : List<FlyoutCommand> { }

    public class FlyoutAction
    {
        public string Caption { get; set; }
        public string Description { get; set; }
        public Image Image { get; set; }
        public FlyoutCommandCollection Commands { get; } = new FlyoutCommandCollection();
        public FlyoutCommand SelectedCommand { get; set; }
    }
}

namespace DevExpress.XtraBars.Docking2010.Customization
{
    using DevExpress.XtraBars.Docking2010.Views.WindowsUI;

    /// <summary>Shows a flyout action as a modal message box: image, caption, text, one button per command.</summary>
    public static class FlyoutDialog
    {
        /// <summary>
        /// Opens a separate modal window, where DevExpress shows the action as a flyout over the
        /// owner form. Here the result is the DialogResult of the button pressed, or Cancel when
        /// the window is closed.
        /// </summary>
        public static DialogResult Show(Form owner, FlyoutAction action)
        {
            using (var f = new Form { Text = action.Caption, FormBorderStyle = FormBorderStyle.FixedDialog, MinimizeBox = false, MaximizeBox = false,
                ShowInTaskbar = false, StartPosition = owner != null ? FormStartPosition.CenterParent : FormStartPosition.CenterScreen, Size = new Size(440, 200) })
            {
                var buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, FlowDirection = FlowDirection.RightToLeft, Height = 40, Padding = new Padding(6) };
                foreach (var cmd in Enumerable.Reverse(action.Commands))
                {
                    var b = new Button { Text = cmd.Text, DialogResult = cmd.Result };
                    buttons.Controls.Add(b);
                    if (cmd == action.SelectedCommand) f.AcceptButton = b;
                }
                var text = new Label { Dock = DockStyle.Fill, Text = action.Description, Padding = new Padding(8) };
                f.Controls.Add(text);
                if (action.Image != null) f.Controls.Add(new PictureBox { Image = action.Image, Dock = DockStyle.Left, Width = 64, SizeMode = PictureBoxSizeMode.CenterImage });
                f.Controls.Add(new Label { Dock = DockStyle.Top, Text = action.Caption, Font = new Font(Control.DefaultFont.FontFamily, 12f, FontStyle.Bold), Height = 28, Padding = new Padding(8, 4, 0, 0) });
                f.Controls.Add(buttons);
                if (f.AcceptButton == null && buttons.Controls.Count > 0) f.AcceptButton = (Button)buttons.Controls[buttons.Controls.Count - 1];
                return f.ShowDialog(owner);
            }
        }
    }
}
