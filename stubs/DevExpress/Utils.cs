// Stands in for DevExpress WinForms (DevExpress.Utils): appearance, format and tooltip types,
// written from EPCLite's calls on System.Windows.Forms.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace DevExpress.Utils
{
    public enum DefaultBoolean { True, False, Default }
    public enum HorzAlignment { Default, Near, Center, Far }
    public enum VertAlignment { Default, Top, Center, Bottom }
    public enum WordWrap { Default, Wrap, NoWrap }
    public enum FormatType { None, Numeric, DateTime, Custom }
    public enum EditorShowMode { Default, MouseDown, MouseUp, Click, MouseDownFocused }
    public enum Locations { Default, Left, Top, Right, Bottom }

    public class AppearanceOptions
    {
        public bool UseBackColor { get; set; }
        public bool UseForeColor { get; set; }
        public bool UseFont { get; set; }
        public bool UseTextOptions { get; set; }
    }

    public class AppearanceOptionsEx : AppearanceOptions { }

    public class TextOptions
    {
        public HorzAlignment HAlignment { get; set; }
        public VertAlignment VAlignment { get; set; }
        public WordWrap WordWrap { get; set; }
    }

    /// <summary>Colours and font of a control or a part of it; Changed lets the owner apply them.</summary>
    public class AppearanceObject
    {
        Color backColor = Color.Empty, foreColor = Color.Empty;
        Font font;
        int fontSizeDelta;
        FontStyle fontStyleDelta;

        public event EventHandler Changed;
        protected void OnChanged() => Changed?.Invoke(this, EventArgs.Empty);

        public Color BackColor { get => backColor; set { backColor = value; OnChanged(); } }
        /// <summary>
        /// BackColor2 and BorderColor are plain properties here, so setting them raises no Changed
        /// event and ApplyTo never puts them on a control, unlike DevExpress, whose appearance
        /// raises Changed for these too.
        /// </summary>
        public Color BackColor2 { get; set; }
        public Color ForeColor { get => foreColor; set { foreColor = value; OnChanged(); } }
        public Color BorderColor { get; set; }
        /// <summary>Null until set; reading it then gives the default font.</summary>
        public Font Font { get => font ?? Control.DefaultFont; set { font = value; OnChanged(); } }
        public int FontSizeDelta { get => fontSizeDelta; set { fontSizeDelta = value; OnChanged(); } }
        public FontStyle FontStyleDelta { get => fontStyleDelta; set { fontStyleDelta = value; OnChanged(); } }
        public AppearanceOptions Options { get; } = new AppearanceOptions();
        public TextOptions TextOptions { get; } = new TextOptions();

        public bool IsFontSet => font != null || fontSizeDelta != 0 || fontStyleDelta != FontStyle.Regular;

        /// <summary>The font to draw with, starting from baseFont when none is set here.</summary>
        public Font GetFont(Font baseFont)
        {
            var f = font ?? baseFont ?? Control.DefaultFont;
            if (fontSizeDelta == 0 && fontStyleDelta == FontStyle.Regular) return f;
            return new Font(f.FontFamily, Math.Max(1f, f.Size + fontSizeDelta), f.Style | fontStyleDelta);
        }

        /// <summary>Puts the set colours and font on a WinForms control.</summary>
        public void ApplyTo(Control c, Font baseFont = null)
        {
            if (c == null) return;
            if (IsFontSet) c.Font = GetFont(baseFont);
            if (!backColor.IsEmpty) try { c.BackColor = backColor; } catch (ArgumentException) { }
            if (!foreColor.IsEmpty) c.ForeColor = foreColor;
        }

        public void Assign(AppearanceObject other)
        {
            // Only the two main colours, the font and the size and style deltas are copied, while
            // BackColor2, BorderColor, Options and TextOptions keep their own values; the
            // DevExpress Assign copies those settings as well.
            backColor = other.backColor; foreColor = other.foreColor; font = other.font;
            fontSizeDelta = other.fontSizeDelta; fontStyleDelta = other.fontStyleDelta;
            OnChanged();
        }
    }

    public class AppearanceObjectEx : AppearanceObject
    {
        public new AppearanceOptionsEx Options { get; } = new AppearanceOptionsEx();
    }

    public class SerializableAppearanceObject : AppearanceObject { }

    public class FormatInfo
    {
        public FormatType FormatType { get; set; }
        public string FormatString { get; set; } = "";

        public string GetDisplayText(object value)
        {
            if (value == null || value is DBNull) return "";
            if (FormatType == FormatType.None || string.IsNullOrEmpty(FormatString)) return Convert.ToString(value);
            if (value is IFormattable f && !FormatString.Contains("{")) return f.ToString(FormatString, null);
            return FormatString.Contains("{") ? string.Format(FormatString, value) : Convert.ToString(value);
        }
    }

    public class KeyShortcut
    {
        public KeyShortcut(Keys key) { Key = key; }
        public Keys Key { get; }
    }

    public class HyperlinkClickEventArgs : EventArgs
    {
        public string Link { get; set; }
        public string Text { get; set; }
        public MouseEventArgs MouseArgs { get; set; }
    }

    public class ToolTipControlInfo
    {
        public ToolTipControlInfo(object obj, string text) { Object = obj; Text = text; }
        public object Object { get; set; }
        public string Text { get; set; }
        public string Title { get; set; }
        public DefaultBoolean AllowHtmlText { get; set; } = DefaultBoolean.Default;
    }

    public class ToolTipControllerGetActiveObjectInfoEventArgs : EventArgs
    {
        public ToolTipControllerGetActiveObjectInfoEventArgs(Control control, Point position)
        { SelectedControl = control; ControlMousePosition = position; }
        public Control SelectedControl { get; }
        public Point ControlMousePosition { get; }
        public ToolTipControlInfo Info { get; set; }
    }

    public delegate void ToolTipControllerGetActiveObjectInfoEventHandler(object sender, ToolTipControllerGetActiveObjectInfoEventArgs e);

    /// <summary>
    /// Asks its owner for a tooltip (GetActiveObjectInfo) as the mouse moves over an attached control
    /// and shows the answer in a WinForms ToolTip; the tip changes when Info.Object changes.
    /// </summary>
    public class ToolTipController : Component
    {
        readonly ToolTip tip = new ToolTip();
        readonly Dictionary<Control, Control> hooked = new Dictionary<Control, Control>();
        object lastObject;

        public ToolTipController() { }
        public ToolTipController(IContainer container) : this() { container?.Add(this); }

        public event ToolTipControllerGetActiveObjectInfoEventHandler GetActiveObjectInfo;

        public bool AllowHtmlText { get; set; }

        /// <summary>Starts serving tooltips for owner (mouse moves on it and its children count).</summary>
        public void Attach(Control owner)
        {
            if (owner == null) return;
            Hook(owner, owner);
        }

        public void Detach(Control owner)
        {
            foreach (var pair in new List<KeyValuePair<Control, Control>>(hooked))
                if (pair.Value == owner) { pair.Key.MouseMove -= OnMouseMove; pair.Key.MouseLeave -= OnMouseLeave; hooked.Remove(pair.Key); tip.SetToolTip(pair.Key, null); }
        }

        void Hook(Control c, Control owner)
        {
            if (hooked.ContainsKey(c)) return;
            hooked[c] = owner;
            c.MouseMove += OnMouseMove;
            c.MouseLeave += OnMouseLeave;
            c.ControlAdded += (s, e) => Hook(e.Control, owner);
            foreach (Control child in c.Controls) Hook(child, owner);
        }

        void OnMouseLeave(object sender, EventArgs e) { lastObject = null; tip.Hide((Control)sender); }

        void OnMouseMove(object sender, MouseEventArgs e)
        {
            var c = (Control)sender;
            var owner = hooked[c];
            var pt = owner == c ? e.Location : owner.PointToClient(c.PointToScreen(e.Location));
            var args = new ToolTipControllerGetActiveObjectInfoEventArgs(owner, pt);
            GetActiveObjectInfo?.Invoke(this, args);
            var info = args.Info;
            if (info == null) { if (lastObject != null) { lastObject = null; tip.SetToolTip(c, null); } return; }
            if (Equals(info.Object, lastObject) && tip.GetToolTip(c) != "") return;
            lastObject = info.Object;
            var html = info.AllowHtmlText == DefaultBoolean.True || (info.AllowHtmlText == DefaultBoolean.Default && AllowHtmlText);
            // With HTML allowed, the tags are removed and the plain text goes to the WinForms
            // ToolTip, whereas DevExpress draws such tags as formatting in its own tooltip window.
            var text = html ? HtmlText.Strip(info.Text) : info.Text;
            tip.ToolTipTitle = info.Title ?? "";
            tip.SetToolTip(c, text);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) tip.Dispose();
            base.Dispose(disposing);
        }
    }

    /// <summary>The simple HTML tags DevExpress controls accept in text, turned into plain text.</summary>
    public static class HtmlText
    {
        static readonly Regex Href = new Regex("<href\\s*=\\s*['\"]?([^'\">]*)['\"]?\\s*>", RegexOptions.IgnoreCase);

        public static string Strip(string s)
        {
            if (string.IsNullOrEmpty(s)) return s ?? "";
            s = Regex.Replace(s, "<br\\s*/?>", "\n", RegexOptions.IgnoreCase);
            s = Regex.Replace(s, "</?[a-zA-Z][^<>]*>", "");
            return System.Net.WebUtility.HtmlDecode(s).Replace('\u00A0', ' ');
        }

        /// <summary>The first &lt;href=...&gt; target in s, or null.</summary>
        public static string FirstLink(string s)
        {
            if (string.IsNullOrEmpty(s)) return null;
            var m = Href.Match(s);
            return m.Success ? m.Groups[1].Value : null;
        }
    }
}

namespace DevExpress.Utils.Animation
{
    public abstract class BaseTransition { }
    public class PushTransition : BaseTransition { }
    public class SlideFadeTransitionParameters { public Color Background { get; set; } }
    public class SlideFadeTransition : BaseTransition
    {
        public SlideFadeTransitionParameters Parameters { get; } = new SlideFadeTransitionParameters();
    }

    public class Transition
    {
        public Control Control { get; set; }
        public BaseTransition TransitionType { get; set; }
        public DefaultBoolean ShowWaitingIndicator { get; set; }
    }

    public class TransitionCollection : List<Transition> { }

    /// <summary>Transitions are not animated: the changes between Start and End simply show.</summary>
    public class TransitionManager : Component
    {
        public TransitionManager() { }
        public TransitionManager(IContainer container) { container?.Add(this); }
        public TransitionCollection Transitions { get; } = new TransitionCollection();
        public int FrameInterval { get; set; }
        public bool IsTransition { get; private set; }
        public void StartTransition(Control control) { IsTransition = true; control?.SuspendLayout(); last = control; }
        public void EndTransition() { IsTransition = false; last?.ResumeLayout(true); last = null; }
        Control last;
    }
}
