// Stands in for DevExpress WinForms (XtraEditors base types: BaseEdit, XtraForm, XtraUserControl,
// editor buttons and item collections), written from EPCLite's calls on System.Windows.Forms.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraEditors
{
    public enum ImageLocation { Default, TopCenter, TopLeft, TopRight, MiddleCenter, MiddleLeft, MiddleRight, BottomCenter, BottomLeft, BottomRight }
    public enum HighlightStyle { Default, Skinned, Standard, Standalone }
    public enum PopupFilterMode { Default, StartsWith, Contains }

    public class XtraUserControl : UserControl { }

    public class XtraForm : Form
    {
        public XtraForm() { Appearance.Changed += (s, e) => Appearance.ApplyTo(this); }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
    }

    public delegate void ButtonPressedEventHandler(object sender, ButtonPressedEventArgs e);

    /// <summary>
    /// Base of all editors: an EditValue shown by one inner WinForms control, EditValueChanged when
    /// it changes (from code or from the user), and the options in Properties.
    /// </summary>
    [DefaultEvent("EditValueChanged")]
    public abstract class BaseEdit : Control, ISupportInitialize
    {
        readonly RepositoryItem properties;
        readonly EventHandler propsChanged, appearanceChanged;
        object editValue;
        bool updating;
        Timer buffer;

        protected BaseEdit(RepositoryItem properties)
        {
            this.properties = properties;
            SetStyle(ControlStyles.SupportsTransparentBackColor, true);
            TabStop = false; // the inner control is the tab stop
            propsChanged = (s, e) => { if (!IsDisposed) OnPropertiesChanged(); };
            appearanceChanged = (s, e) => { if (!IsDisposed) properties.Appearance.ApplyTo(InnerControl ?? this); };
            properties.PropertiesChanged += propsChanged;
            properties.Appearance.Changed += appearanceChanged;
        }

        protected override Size DefaultSize => new Size(100, 20);

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public RepositoryItem Properties => properties;

        public event EventHandler EditValueChanged;

        [Bindable(true), DefaultValue(null)]
        public virtual object EditValue { get => editValue; set => SetEditValue(value, false); }

        /// <summary>
        /// Only stored, and nothing here reads it; a DevExpress editor takes its appearance and
        /// border settings from the StyleController it is given.
        /// </summary>
        public object StyleController { get; set; }
        /// <summary>The bar manager giving the editor's context menu; kept only.</summary>
        public object MenuManager { get; set; }
        /// <summary>
        /// Only stored in this stub, and no border is drawn from it, whereas a DevExpress editor
        /// paints its border in the chosen style.
        /// </summary>
        public BorderStyles BorderStyle { get; set; }
        public bool IsModified { get; set; }

        public override string Text
        {
            get => GetDisplayText();
            set => SetText(value);
        }

        public override bool Focused => ContainsFocus;

        protected Control InnerControl { get; private set; }

        /// <summary>Text the editor shows for its value.</summary>
        protected virtual string GetDisplayText() => properties.GetDisplayText(editValue);
        protected virtual void SetText(string value) => EditValue = value;
        /// <summary>Puts the value into the inner control (no events come back while this runs).</summary>
        protected virtual void ShowValue(object value) { }
        protected virtual void OnPropertiesChanged() { }

        protected bool IsUpdating => updating;

        protected void ShowCurrentValue()
        {
            updating = true;
            try { ShowValue(editValue); } finally { updating = false; }
        }

        /// <summary>Called by the inner control's events when the user changed the value.</summary>
        protected void UserChanged(object value)
        {
            if (updating) return;
            IsModified = true;
            SetEditValue(value, true);
        }

        protected void SetEditValue(object value, bool byUser)
        {
            if (Equals(editValue, value)) return;
            editValue = value;
            if (!byUser) ShowCurrentValue();
            if (properties.IsLoading) return;
            OnTextChanged(EventArgs.Empty);
            if (byUser && properties.EditValueChangedFiringMode == EditValueChangedFiringMode.Buffered)
            {
                if (buffer == null)
                {
                    buffer = new Timer();
                    buffer.Tick += (s, e) => FlushBuffered();
                }
                buffer.Stop();
                buffer.Interval = Math.Max(1, properties.EditValueChangedDelay);
                buffer.Start();
                return;
            }
            OnEditValueChanged(EventArgs.Empty);
        }

        void FlushBuffered()
        {
            if (buffer == null || !buffer.Enabled) return;
            buffer.Stop();
            OnEditValueChanged(EventArgs.Empty);
        }

        protected virtual void OnEditValueChanged(EventArgs e) => EditValueChanged?.Invoke(this, e);

        /// <summary>Makes c the control that shows and edits the value, passing its input events on.</summary>
        protected void SetInner(Control c)
        {
            InnerControl = c;
            c.Dock = DockStyle.Fill;
            Controls.Add(c);
            c.KeyDown += (s, e) =>
            {
                OnKeyDown(e);
                if (!e.Handled && e.KeyCode == Keys.Enter && properties.ValidateOnEnterKey) ValidateOnEnter();
            };
            c.KeyUp += (s, e) => OnKeyUp(e);
            c.KeyPress += (s, e) => OnKeyPress(e);
            c.Click += (s, e) => OnClick(e);
            c.DoubleClick += (s, e) => OnDoubleClick(e);
            c.MouseClick += (s, e) => OnMouseClick(e);
            c.MouseDown += (s, e) => OnMouseDown(e);
            c.MouseUp += (s, e) => OnMouseUp(e);
            c.MouseMove += (s, e) => OnMouseMove(e);
            c.LostFocus += (s, e) => { FlushBuffered(); OnLostFocus(e); };
            // Mono leaves a docked multiline TextBox at one line's height once its handle exists; docking it again mends that.
            c.HandleCreated += (s, e) => BeginInvoke((Action)(() => { c.Dock = DockStyle.None; c.Dock = DockStyle.Fill; }));
            properties.Appearance.ApplyTo(c);
        }

        void ValidateOnEnter()
        {
            FlushBuffered();
            var ce = new CancelEventArgs();
            OnValidating(ce);
            if (!ce.Cancel) OnValidated(EventArgs.Empty);
        }

        protected override void OnGotFocus(EventArgs e)
        {
            base.OnGotFocus(e);
            if (InnerControl != null && InnerControl.CanFocus) InnerControl.Focus();
        }

        public virtual void SelectAll() { (InnerControl as TextBoxBase)?.SelectAll(); }

        public void BeginInit() { }
        public void EndInit() { }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                properties.PropertiesChanged -= propsChanged;
                properties.Appearance.Changed -= appearanceChanged;
                buffer?.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}

namespace DevExpress.XtraEditors.Controls
{
    public enum ButtonPredefines
    {
        Glyph, Close, Right, Left, Up, Down, OK, Plus, Minus, Redo, Undo, Ellipsis, Delete,
        Combo, SpinUp, SpinDown, SpinRight, SpinLeft, DropDown, Search, Clear, Separator, Apply, FileDropDown
    }
    public enum BorderStyles { Default, NoBorder, Simple, Flat, HotFlat, UltraFlat, Style3D, Office2003 }
    public enum TextEditStyles { Standard, DisableTextEditor, HideTextEditor }
    public enum EditValueChangedFiringMode { Default, Buffered }
    public enum PictureSizeMode { Clip, Stretch, Zoom, Squeeze, StretchHorizontal, StretchVertical }
    public enum PictureStoreMode { Default, Image, ByteArray }
    public enum SearchMode { OnlyInPopup, AutoComplete, AutoFilter, AutoSearch }

    /// <summary>A Collection that tells its owner when items are added, removed or replaced.</summary>
    public class NotifyingCollection<T> : Collection<T>
    {
        public event EventHandler Changed;
        protected void OnChanged() => Changed?.Invoke(this, EventArgs.Empty);
        protected override void InsertItem(int index, T item) { base.InsertItem(index, item); OnChanged(); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); OnChanged(); }
        protected override void SetItem(int index, T item) { base.SetItem(index, item); OnChanged(); }
        protected override void ClearItems() { base.ClearItems(); OnChanged(); }
        public void AddRange(IEnumerable<T> items) { foreach (var i in items) Items.Add(i); OnChanged(); }
    }

    public class EditorButton
    {
        ButtonPredefines kind;
        string caption = "";
        Image image;
        bool visible = true, enabled = true;

        public EditorButton() : this(ButtonPredefines.Ellipsis) { }
        public EditorButton(ButtonPredefines kind) { this.kind = kind; }
        public EditorButton(ButtonPredefines kind, string caption, int width, bool enabled, bool visible, bool isLeft,
            ImageLocation imageLocation, Image image, KeyShortcut shortcut, AppearanceObject appearance,
            string toolTip, object tag, object superTip, bool enableImageTransparency) : this(kind)
        {
            // superTip and enableImageTransparency are dropped here, while the DevExpress button
            // keeps them and shows the super tip on hover.
            this.caption = caption ?? ""; Width = width; this.enabled = enabled; this.visible = visible; IsLeft = isLeft;
            ImageLocation = imageLocation; this.image = image; Shortcut = shortcut; ToolTip = toolTip; Tag = tag;
            if (appearance != null) Appearance.Assign(appearance);
        }

        public event EventHandler Changed;
        void OnChanged() => Changed?.Invoke(this, EventArgs.Empty);

        public ButtonPredefines Kind { get => kind; set { kind = value; OnChanged(); } }
        public string Caption { get => caption; set { caption = value ?? ""; OnChanged(); } }
        public Image Image { get => image; set { image = value; OnChanged(); } }
        public bool Visible { get => visible; set { visible = value; OnChanged(); } }
        public bool Enabled { get => enabled; set { enabled = value; OnChanged(); } }
        public object Tag { get; set; }
        public string ToolTip { get; set; }
        public int Width { get; set; } = -1;
        public bool IsLeft { get; set; }
        public ImageLocation ImageLocation { get; set; }
        public KeyShortcut Shortcut { get; set; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public int Index { get; internal set; }
    }

    public class EditorButtonCollection : NotifyingCollection<EditorButton> { }

    public class ButtonPressedEventArgs : EventArgs
    {
        public ButtonPressedEventArgs(EditorButton button) { Button = button; }
        public EditorButton Button { get; }
    }

    public class ComboBoxItemCollection : NotifyingCollection<object> { }
    public class ListBoxItemCollection : NotifyingCollection<object> { }

    public class CheckedListBoxItem
    {
        public CheckedListBoxItem() { }
        public CheckedListBoxItem(object value) { Value = value; }
        public CheckedListBoxItem(object value, string description, CheckState checkState, bool enabled)
        { Value = value; Description = description; CheckState = checkState; Enabled = enabled; }
        public object Value { get; set; }
        public string Description { get; set; }
        public CheckState CheckState { get; set; }
        public bool Enabled { get; set; } = true;
        public override string ToString() => string.IsNullOrEmpty(Description) ? Convert.ToString(Value) : Description;
    }

    public class CheckedListBoxItemCollection : NotifyingCollection<CheckedListBoxItem>
    {
        public int Add(object value, bool isChecked)
        {
            base.Add(new CheckedListBoxItem(value, null, isChecked ? CheckState.Checked : CheckState.Unchecked, true));
            return Count - 1;
        }
        public int Add(object value, string description, CheckState checkState, bool enabled)
        {
            base.Add(new CheckedListBoxItem(value, description, checkState, enabled));
            return Count - 1;
        }
        public int Add(object value) { base.Add(new CheckedListBoxItem(value)); return Count - 1; }
    }

    public class LookUpColumnInfo
    {
        public LookUpColumnInfo() { }
        public LookUpColumnInfo(string fieldName) { FieldName = fieldName; Caption = fieldName; }
        public LookUpColumnInfo(string fieldName, string caption) { FieldName = fieldName; Caption = caption; }
        public string FieldName { get; set; }
        public string Caption { get; set; }
        public bool Visible { get; set; } = true;
        public int Width { get; set; }
    }

    public class LookUpColumnInfoCollection : NotifyingCollection<LookUpColumnInfo> { }
}

namespace DevExpress.XtraEditors.Mask
{
    public enum MaskType { None, DateTime, DateTimeAdvancingCaret, Numeric, RegEx, Regular, Simple, Custom }

    public class MaskProperties
    {
        public MaskType MaskType { get; set; }
        public string EditMask { get; set; } = "";
        public bool UseMaskAsDisplayFormat { get; set; }
    }
}

namespace DevExpress.XtraEditors.DXErrorProvider { }
namespace DevExpress.XtraEditors.ViewInfo { }
