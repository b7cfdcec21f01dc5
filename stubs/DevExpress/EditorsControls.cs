// Stands in for DevExpress WinForms (XtraEditors buttons, labels, panels, split container, list box,
// image slider, message box), written from EPCLite's calls on System.Windows.Forms.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;

namespace DevExpress.XtraEditors
{
    public enum LabelAutoSizeMode { Default, None, Horizontal, Vertical }
    public enum SplitFixedPanel { None, Panel1, Panel2 }
    public enum SplitPanelVisibility { Both, Panel1, Panel2 }

    public class SimpleButton : Button
    {
        BorderStyles buttonStyle;
        ImageLocation imageLocation;

        public SimpleButton() { Appearance.Changed += (s, e) => Appearance.ApplyTo(this); }

        public AppearanceObject Appearance { get; } = new AppearanceObject();
        /// <summary>
        /// Only stored, so the button keeps its own look; in DevExpress the StyleController
        /// supplies the button's appearance.
        /// </summary>
        public object StyleController { get; set; }
        public BorderStyles ButtonStyle
        {
            get => buttonStyle;
            set { buttonStyle = value; FlatStyle = value == BorderStyles.UltraFlat || value == BorderStyles.Flat || value == BorderStyles.NoBorder ? FlatStyle.Flat : FlatStyle.Standard; }
        }
        public ImageLocation ImageLocation
        {
            get => imageLocation;
            set
            {
                imageLocation = value;
                ImageAlign = value == ImageLocation.MiddleLeft ? ContentAlignment.MiddleLeft : ContentAlignment.MiddleCenter;
                TextImageRelation = value == ImageLocation.MiddleLeft ? TextImageRelation.ImageBeforeText : TextImageRelation.Overlay;
            }
        }
    }

    /// <summary>A button that opens its DropDownControl (a popup menu) under itself when clicked.</summary>
    public class DropDownButton : SimpleButton
    {
        public object DropDownControl { get; set; }

        protected override void OnClick(EventArgs e)
        {
            // Every click opens the drop-down here. In DevExpress, unless ActAsDropDown is set, a
            // click on the main part only raises Click and the menu opens from the arrow part.
            base.OnClick(e);
            var pt = PointToScreen(new Point(0, Height));
            if (DropDownControl is ContextMenuStrip cms) { cms.Show(pt); return; }
            var show = DropDownControl?.GetType().GetMethod("ShowPopup", new[] { typeof(Point) });
            show?.Invoke(DropDownControl, new object[] { pt });
        }
    }

    /// <summary>A label; with AllowHtmlString it shows the text without its tags and a click on it opens the first &lt;href&gt;.</summary>
    public class LabelControl : Label
    {
        string raw = "";
        bool allowHtml, settingText;
        LabelAutoSizeMode autoSizeMode;
        ToolTip tip;

        public LabelControl()
        {
            AutoSize = true;
            Appearance.Changed += (s, e) => ApplyAppearance();
        }

        public event EventHandler<HyperlinkClickEventArgs> HyperlinkClick;

        public AppearanceObject Appearance { get; } = new AppearanceObject();
        /// <summary>
        /// Only stored, and no appearance is taken from it, unlike DevExpress, where the
        /// StyleController styles the label.
        /// </summary>
        public object StyleController { get; set; }
        /// <summary>
        /// Only stored; the plain WinForms ToolTip used for ToolTip shows any tags as text, whereas
        /// DevExpress formats them when this is True.
        /// </summary>
        public DefaultBoolean AllowHtmlTextInToolTip { get; set; }

        public bool AllowHtmlString { get => allowHtml; set { allowHtml = value; Text = raw; } }

        public LabelAutoSizeMode AutoSizeMode
        {
            get => autoSizeMode;
            set { autoSizeMode = value; AutoSize = value == LabelAutoSizeMode.Default || value == LabelAutoSizeMode.Horizontal; FitHeight(); }
        }

        public string ToolTip
        {
            get => tip?.GetToolTip(this) ?? "";
            set { if (tip == null) tip = new ToolTip(); tip.SetToolTip(this, value); }
        }

        /// <summary>The text as given (with its tags); the control shows it without them when AllowHtmlString.</summary>
        public new string Text
        {
            get => raw;
            set
            {
                raw = value ?? "";
                settingText = true;
                // With AllowHtmlString the tags are only removed, so the text shows unformatted;
                // DevExpress draws them as formatting such as bold, color or links.
                try { base.Text = allowHtml ? HtmlText.Strip(raw) : raw; } finally { settingText = false; }
                Cursor = allowHtml && HtmlText.FirstLink(raw) != null ? Cursors.Hand : Cursors.Default;
                FitHeight();
            }
        }

        protected override void OnTextChanged(EventArgs e)
        {
            if (!settingText && base.Text != (allowHtml ? HtmlText.Strip(raw) : raw)) Text = base.Text;
            base.OnTextChanged(e);
        }

        void FitHeight()
        {
            if (autoSizeMode != LabelAutoSizeMode.Vertical || Width <= 0) return;
            Height = TextRenderer.MeasureText(base.Text, Font, new Size(Width, int.MaxValue), TextFormatFlags.WordBreak).Height + Padding.Vertical;
        }

        protected override void OnResize(EventArgs e) { base.OnResize(e); FitHeight(); }

        protected override void OnClick(EventArgs e)
        {
            base.OnClick(e);
            var link = allowHtml ? HtmlText.FirstLink(raw) : null;
            if (link != null) HyperlinkClick?.Invoke(this, new HyperlinkClickEventArgs { Link = link, Text = base.Text });
        }

        void ApplyAppearance()
        {
            Appearance.ApplyTo(this);
            var h = Appearance.TextOptions.HAlignment;
            TextAlign = h == HorzAlignment.Center ? ContentAlignment.MiddleCenter : h == HorzAlignment.Far ? ContentAlignment.MiddleRight : ContentAlignment.MiddleLeft;
            FitHeight();
        }
    }

    public class PanelControl : Panel, ISupportInitialize
    {
        BorderStyles borderStyle;

        public PanelControl() { base.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle; }

        public new BorderStyles BorderStyle
        {
            get => borderStyle;
            set { borderStyle = value; base.BorderStyle = value == BorderStyles.NoBorder ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.FixedSingle; }
        }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class SidePanel : Panel { }

    public class SplitGroupPanel : Panel { }

    /// <summary>Two panels with a movable splitter: side by side when Horizontal, else one above the other.</summary>
    public class SplitContainerControl : Control, ISupportInitialize
    {
        readonly SplitGroupPanel panel1 = new SplitGroupPanel(), panel2 = new SplitGroupPanel();
        readonly Splitter splitter = new Splitter { MinExtra = 0, MinSize = 0 };
        bool horizontal = true;
        int position = 100;
        SplitFixedPanel fixedPanel = SplitFixedPanel.Panel1;
        SplitPanelVisibility visibility;

        public SplitContainerControl()
        {
            Controls.Add(panel2);
            Controls.Add(splitter);
            Controls.Add(panel1);
            splitter.SplitterMoved += (s, e) =>
            {
                var p = FixedPanelControl;
                position = horizontal ? p.Width : p.Height;
            };
            ApplyLayout();
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public SplitGroupPanel Panel1 => panel1;
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public SplitGroupPanel Panel2 => panel2;

        public bool Horizontal { get => horizontal; set { horizontal = value; ApplyLayout(); } }
        /// <summary>Size of the fixed panel (Panel2 when FixedPanel is Panel2, else Panel1).</summary>
        public int SplitterPosition { get => position; set { position = value; ApplyLayout(); } }
        public SplitFixedPanel FixedPanel { get => fixedPanel; set { fixedPanel = value; ApplyLayout(); } }
        public SplitPanelVisibility PanelVisibility { get => visibility; set { visibility = value; ApplyLayout(); } }

        Control FixedPanelControl => fixedPanel == SplitFixedPanel.Panel2 ? (Control)panel2 : panel1;

        void ApplyLayout()
        {
            SuspendLayout();
            var fixedP = FixedPanelControl;
            var other = fixedP == panel1 ? (Control)panel2 : panel1;
            var edge = horizontal ? (fixedP == panel1 ? DockStyle.Left : DockStyle.Right) : (fixedP == panel1 ? DockStyle.Top : DockStyle.Bottom);
            panel1.Visible = visibility != SplitPanelVisibility.Panel2;
            panel2.Visible = visibility != SplitPanelVisibility.Panel1;
            splitter.Visible = visibility == SplitPanelVisibility.Both;
            splitter.Dock = edge;
            splitter.Cursor = horizontal ? Cursors.VSplit : Cursors.HSplit;
            if (visibility == SplitPanelVisibility.Both)
            {
                fixedP.Dock = edge;
                if (horizontal) fixedP.Width = position; else fixedP.Height = position;
                other.Dock = DockStyle.Fill;
            }
            else { panel1.Dock = DockStyle.Fill; panel2.Dock = DockStyle.Fill; }
            Controls.SetChildIndex(other, 0);
            Controls.SetChildIndex(splitter, 1);
            Controls.SetChildIndex(fixedP, 2);
            ResumeLayout(true);
            PlacePanels();
        }

        protected override void OnSizeChanged(EventArgs e)
        {
            base.OnSizeChanged(e);
            PlacePanels();
        }

        protected override void ScaleControl(SizeF factor, BoundsSpecified specified)
        {
            position = (int)Math.Round(position * (horizontal ? factor.Width : factor.Height));
            base.ScaleControl(factor, specified);
        }

        /// <summary>Gives the panels their place at once, also while designer code holds the layout, so the panels' anchored children measure against the real size.</summary>
        void PlacePanels()
        {
            var r = ClientRectangle;
            if (visibility != SplitPanelVisibility.Both) { panel1.Bounds = r; panel2.Bounds = r; return; }
            var fixedP = FixedPanelControl;
            int total = horizontal ? r.Width : r.Height, bar = horizontal ? splitter.Width : splitter.Height;
            Func<int, int, Rectangle> part = (start, len) => horizontal ? new Rectangle(start, 0, Math.Max(0, len), r.Height) : new Rectangle(0, start, r.Width, Math.Max(0, len));
            fixedP.Bounds = part(fixedP == panel1 ? 0 : total - position, position);
            (fixedP == panel1 ? (Control)panel2 : panel1).Bounds = part(fixedP == panel1 ? position + bar : 0, total - position - bar);
        }

        bool initializing;

        /// <summary>The panels hold their layout while designer code fills them; EndInit places them, so their children's anchors measure against the final size.</summary>
        public void BeginInit() { if (initializing) return; initializing = true; panel1.SuspendLayout(); panel2.SuspendLayout(); }
        public void EndInit()
        {
            if (!initializing) return;
            initializing = false;
            PlacePanels();
            panel1.ResumeLayout(false);
            panel2.ResumeLayout(false);
        }
    }

    /// <summary>A list box over Items or the rows of DataSource; without a ValueMember an item is its own value.</summary>
    public class ListBoxControl : ListBox, ISupportInitialize
    {
        DefaultBoolean allowHtmlDraw = DefaultBoolean.Default;
        object dataSource, lastValue;
        bool valueRaised;
        IBindingList watched;

        public ListBoxControl()
        {
            IntegralHeight = false;
            // Unbound items keep an entry selected (the first one after the list was empty).
            Items.Changed += (s, e) => { if (dataSource != null) DataSource = null; else { var i = SelectedIndex; Refill(); if (base.Items.Count > 0) SelectedIndex = Math.Min(Math.Max(i, 0), base.Items.Count - 1); } };
            Appearance.Changed += (s, e) => Appearance.ApplyTo(this);
            // With AllowHtmlDraw True the item text only loses its tags; DevExpress renders the
            // tags as formatting instead.
            Format += (s, e) => { if (allowHtmlDraw == DefaultBoolean.True) e.Value = HtmlText.Strip(Convert.ToString(e.Value)); };
        }

        public new ListBoxItemCollection Items { get; } = new ListBoxItemCollection();
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public DefaultBoolean AllowHtmlDraw { get => allowHtmlDraw; set { allowHtmlDraw = value; FormattingEnabled = true; Refresh(); } }
        public HighlightStyle HighlightedItemStyle { get; set; }
        public bool ItemAutoHeight { get; set; }
        public int ItemCount => base.Items.Count;
        /// <summary>An index past the items (0 on an empty list) is ignored.</summary>
        public new int SelectedIndex { get => base.SelectedIndex; set { if (value < base.Items.Count) base.SelectedIndex = value; } }

        /// <summary>A list (DataTable, IList, ...) whose rows become the items; the first one is selected.</summary>
        public new object DataSource
        {
            get => dataSource;
            set
            {
                if (watched != null) watched.ListChanged -= OnListChanged;
                dataSource = value;
                watched = ListBindingHelper.GetList(value) as IBindingList;
                if (watched != null) watched.ListChanged += OnListChanged;
                Refill();
                if (dataSource != null && base.Items.Count > 0) SelectedIndex = 0;
            }
        }

        void OnListChanged(object sender, ListChangedEventArgs e) => Refill();

        void Refill()
        {
            BeginUpdate();
            base.Items.Clear();
            var rows = dataSource != null ? ListBindingHelper.GetList(dataSource) as System.Collections.IEnumerable : Items;
            if (rows != null) foreach (var r in rows) base.Items.Add(r);
            EndUpdate();
        }

        public new object SelectedValue
        {
            get => SelectedIndex >= 0 ? FilterItemOnProperty(base.Items[SelectedIndex], ValueMember) : null;
            set
            {
                for (int i = 0; i < base.Items.Count; i++)
                {
                    var v = FilterItemOnProperty(base.Items[i], ValueMember);
                    if (Equals(v, value) || (v != null && value != null && Convert.ToString(v) == Convert.ToString(value))) { SelectedIndex = i; return; }
                }
                SelectedIndex = -1;
            }
        }

        /// <summary>SelectedValueChanged once per new value, whichever of the two WinForms raises it from.</summary>
        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            OnSelectedValueChanged(EventArgs.Empty);
        }

        protected override void OnSelectedValueChanged(EventArgs e)
        {
            var v = SelectedValue;
            if (valueRaised && Equals(lastValue, v)) return;
            valueRaised = true;
            lastValue = v;
            base.OnSelectedValueChanged(e);
        }

        public void BeginInit() { }
        public void EndInit() { }
    }

    public static class XtraMessageBox
    {
        /// <summary>
        /// These overloads show the system MessageBox, unlike DevExpress, which shows its own
        /// skinned dialog.
        /// </summary>
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon) => MessageBox.Show(text, caption, buttons, icon);
        public static DialogResult Show(string text, string caption) => MessageBox.Show(text, caption);
        public static DialogResult Show(string text) => MessageBox.Show(text);
    }

    public static class WindowsFormsSettings
    {
        /// <summary>
        /// Only stored, and no control in these files reads it; in DevExpress it turns on HTML
        /// formatting for controls whose own AllowHtmlDraw is left at Default.
        /// </summary>
        public static bool DefaultAllowHtmlDraw { get; set; }
        /// <summary>No DirectX painting here; kept as a call.</summary>
        public static void ForceDirectXPaint() { }
    }
}

namespace DevExpress.XtraEditors.Controls
{
    public enum ImageSliderHitTest { None, Image, LeftButton, RightButton }

    public class ImageSliderHitInfo
    {
        public ImageSliderHitInfo(ImageSliderHitTest hitTest) { HitTest = hitTest; }
        public ImageSliderHitTest HitTest { get; }
    }

    public class SliderImageCollection : NotifyingCollection<Image> { }

    /// <summary>Shows one image of Images at a time, with previous/next buttons at its sides.</summary>
    public class ImageSlider : Control, ISupportInitialize
    {
        const int ButtonWidth = 32;
        int current;

        public ImageSlider()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.UserPaint, true);
            Images.Changed += (s, e) => { if (current >= Images.Count) current = Math.Max(0, Images.Count - 1); Invalidate(); };
        }

        public SliderImageCollection Images { get; } = new SliderImageCollection();
        public bool AllowLooping { get; set; }
        /// <summary>A DevExpress.Utils.Drawing.ImageLayoutMode; ZoomOutside fills the control, any other value fits the image inside it.</summary>
        public object LayoutMode { get; set; }
        public bool UseDisabledStatePainter { get; set; }

        public int CurrentImageIndex
        {
            get => Images.Count == 0 ? -1 : current;
            set { current = Math.Max(0, value); Invalidate(); }
        }

        public Image CurrentImage => current >= 0 && current < Images.Count ? Images[current] : null;

        public void SlideNext() => Move(1);
        public void SlidePrev() => Move(-1);

        void Move(int step)
        {
            if (Images.Count == 0) return;
            var next = current + step;
            if (next < 0 || next >= Images.Count)
            {
                if (!AllowLooping) return;
                next = (next + Images.Count) % Images.Count;
            }
            current = next;
            Invalidate();
        }

        public ImageSliderHitInfo CalcHitInfo(Point pt)
        {
            if (!ClientRectangle.Contains(pt)) return new ImageSliderHitInfo(ImageSliderHitTest.None);
            if (Images.Count > 1 && pt.X < ButtonWidth) return new ImageSliderHitInfo(ImageSliderHitTest.LeftButton);
            if (Images.Count > 1 && pt.X >= Width - ButtonWidth) return new ImageSliderHitInfo(ImageSliderHitTest.RightButton);
            var img = CurrentImage;
            return new ImageSliderHitInfo(img != null && ImageBounds(img).Contains(pt) ? ImageSliderHitTest.Image : ImageSliderHitTest.None);
        }

        Rectangle ImageBounds(Image img)
        {
            var outside = Convert.ToString(LayoutMode) == "ZoomOutside";
            var sx = (float)Width / img.Width;
            var sy = (float)Height / img.Height;
            var s = outside ? Math.Max(sx, sy) : Math.Min(sx, sy);
            var w = (int)(img.Width * s);
            var h = (int)(img.Height * s);
            return new Rectangle((Width - w) / 2, (Height - h) / 2, w, h);
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            var hit = CalcHitInfo(e.Location).HitTest;
            if (hit == ImageSliderHitTest.LeftButton) SlidePrev();
            else if (hit == ImageSliderHitTest.RightButton) SlideNext();
            base.OnMouseClick(e);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            e.Graphics.Clear(BackColor);
            var img = CurrentImage;
            if (img != null)
            {
                e.Graphics.SetClip(ClientRectangle);
                e.Graphics.DrawImage(img, ImageBounds(img));
            }
            if (Images.Count > 1)
            {
                TextRenderer.DrawText(e.Graphics, "\u25C4", Font, new Rectangle(0, 0, ButtonWidth, Height), Color.White);
                TextRenderer.DrawText(e.Graphics, "\u25BA", Font, new Rectangle(Width - ButtonWidth, 0, ButtonWidth, Height), Color.White);
            }
            base.OnPaint(e);
        }

        public void BeginInit() { }
        public void EndInit() { }
    }
}
