// Stands in for DevExpress WinForms (XtraEditors value editors), written from EPCLite's calls:
// each editor wraps one WinForms control (TextBox, ComboBox, DateTimePicker, ...).
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Net;
using System.Threading.Tasks;
using System.Windows.Forms;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraEditors
{
    public class TextEdit : BaseEdit
    {
        public TextEdit() : this(new RepositoryItemTextEdit()) { }
        public TextEdit(RepositoryItemTextEdit properties) : base(properties)
        {
            SetInner(CreateInner());
            HookInner(InnerControl);
            OnPropertiesChanged();
            ShowCurrentValue();
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public new RepositoryItemTextEdit Properties => (RepositoryItemTextEdit)base.Properties;

        protected virtual Control CreateInner() => new TextBox { BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle };
        protected virtual void HookInner(Control c) => c.TextChanged += (s, e) => UserChanged(ParseText(c.Text));
        protected virtual object ParseText(string text) => text;
        protected virtual string FormatValue(object v) => v == null || v is DBNull ? "" : Convert.ToString(v);

        protected override string GetDisplayText() => InnerControl?.Text ?? "";
        protected override void ShowValue(object value) { if (InnerControl != null) InnerControl.Text = FormatValue(value); }

        protected override void OnPropertiesChanged()
        {
            if (InnerControl is TextBox tb)
            {
                tb.ReadOnly = Properties.ReadOnly || (Properties is RepositoryItemButtonEdit b && b.TextEditStyle != TextEditStyles.Standard);
                // A MaxLength of 0 or less caps the text at 32767 characters, the text box
                // default, unlike DevExpress, where a MaxLength of 0 means the text has no length
                // limit.
                tb.MaxLength = Properties.MaxLength > 0 ? Properties.MaxLength : 32767;
            }
        }
    }

    public class MemoEdit : TextEdit
    {
        public MemoEdit() : this(new RepositoryItemMemoEdit()) { }
        public MemoEdit(RepositoryItemMemoEdit properties) : base(properties) { }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public new RepositoryItemMemoEdit Properties => (RepositoryItemMemoEdit)base.Properties;
        public bool UseOptimizedRendering { get; set; }

        protected override Control CreateInner() => new TextBox { Multiline = true, AutoSize = false, AcceptsReturn = true, BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle };
        // Lines end in CRLF, as in a Windows multi-line edit (Mono's text box gives LF).
        static string Crlf(string s) => s.Replace("\r\n", "\n").Replace("\n", "\r\n");
        protected override object ParseText(string text) => Crlf(text);
        protected override string GetDisplayText() => Crlf(base.GetDisplayText());

        protected override void OnPropertiesChanged()
        {
            base.OnPropertiesChanged();
            if (InnerControl is TextBox tb && base.Properties is RepositoryItemMemoEdit p) { tb.ScrollBars = p.ScrollBars; tb.WordWrap = p.WordWrap; }
        }
    }

    /// <summary>A text box with buttons beside it; clicking one raises ButtonClick with that button.</summary>
    public class ButtonEdit : TextEdit
    {
        readonly Panel bar = new Panel { Dock = DockStyle.Right, Width = 0 };
        readonly List<EditorButton> hooked = new List<EditorButton>();

        public ButtonEdit() : this(new RepositoryItemButtonEdit()) { }
        public ButtonEdit(RepositoryItemButtonEdit properties) : base(properties)
        {
            Controls.Add(bar);
            OnPropertiesChanged();
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public new RepositoryItemButtonEdit Properties => (RepositoryItemButtonEdit)base.Properties;

        public event ButtonPressedEventHandler ButtonClick;
        public event ButtonPressedEventHandler ButtonPressed;

        /// <summary>True for buttons the inner control already draws (e.g. a combo box's arrow).</summary>
        protected virtual bool HidesButton(EditorButton b) => false;

        protected virtual void OnButtonClick(EditorButton b)
        {
            var e = new ButtonPressedEventArgs(b);
            ButtonPressed?.Invoke(this, e);
            ButtonClick?.Invoke(this, e);
            Properties.RaiseButtonClick(this, e);
        }

        public void PerformClick(EditorButton b) => OnButtonClick(b);

        protected override void OnPropertiesChanged()
        {
            base.OnPropertiesChanged();
            if (bar.Parent == null) return;
            foreach (var b in hooked) b.Changed -= OnButtonChanged;
            hooked.Clear();
            bar.SuspendLayout();
            foreach (Control c in bar.Controls) c.Dispose();
            bar.Controls.Clear();
            // A drop-down list stays shown: its own arrow is the drop-down button DevExpress would still show.
            var hide = Properties.TextEditStyle == TextEditStyles.HideTextEditor && !(InnerControl is ComboBox);
            InnerControl.Visible = !hide;
            bar.Dock = hide ? DockStyle.Fill : DockStyle.Right;
            int width = 0, index = 0;
            foreach (var b in Properties.Buttons)
            {
                b.Index = index++;
                b.Changed += OnButtonChanged;
                hooked.Add(b);
                if (!b.Visible || HidesButton(b)) continue;
                var btn = new GlyphButton
                {
                    FlatStyle = FlatStyle.Flat, TabStop = false, Dock = DockStyle.Right, Enabled = b.Enabled,
                    Image = b.Image, Glyph = b.Image == null ? Glyph(b) : "", Margin = Padding.Empty, Tag = b
                };
                // Predefined buttons are 20 wide, as the grid draws them in a cell (a click there opens this editor).
                btn.Width = b.Width > 0 ? b.Width : b.Image != null ? b.Image.Width + 6 : b.Kind != ButtonPredefines.Glyph ? 20 : Math.Max(20, TextRenderer.MeasureText(btn.Glyph, btn.Font).Width + 8);
                if (hide && Properties.Buttons.Count == 1) btn.Dock = DockStyle.Fill;
                btn.Click += (s, e) => OnButtonClick((EditorButton)((Control)s).Tag);
                bar.Controls.Add(btn);
                width += btn.Width;
            }
            if (!hide) bar.Width = width;
            bar.ResumeLayout();
        }

        void OnButtonChanged(object sender, EventArgs e) => OnPropertiesChanged();

        /// <summary>A flat button that draws its caption itself (Mono drops text that does not fit a 20-pixel button).</summary>
        sealed class GlyphButton : Button
        {
            public string Glyph { get; set; } = "";
            protected override void OnPaint(PaintEventArgs e)
            {
                base.OnPaint(e);
                TextRenderer.DrawText(e.Graphics, Glyph, Font, ClientRectangle, Enabled ? ForeColor : SystemColors.GrayText,
                    TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.NoPadding);
            }
        }

        static string Glyph(EditorButton b)
        {
            switch (b.Kind)
            {
                case ButtonPredefines.Glyph: return b.Caption;
                case ButtonPredefines.Combo: case ButtonPredefines.DropDown: case ButtonPredefines.FileDropDown:
                case ButtonPredefines.Down: case ButtonPredefines.SpinDown: return "v";
                case ButtonPredefines.Up: case ButtonPredefines.SpinUp: return "^";
                case ButtonPredefines.Ellipsis: return "...";
                case ButtonPredefines.Delete: case ButtonPredefines.Close: case ButtonPredefines.Clear: return "X";
                case ButtonPredefines.OK: case ButtonPredefines.Apply: return "OK";
                case ButtonPredefines.Redo: return "\u21BB";
                case ButtonPredefines.Right: case ButtonPredefines.SpinRight: return ">";
                case ButtonPredefines.Left: case ButtonPredefines.SpinLeft: return "<";
                case ButtonPredefines.Plus: return "+";
                case ButtonPredefines.Minus: return "-";
                default: return string.IsNullOrEmpty(b.Caption) ? b.Kind.ToString() : b.Caption;
            }
        }
    }

    /// <summary>Shows its text as a link; a click opens it.</summary>
    public class HyperLinkEdit : ButtonEdit
    {
        public HyperLinkEdit() : this(new RepositoryItemHyperLinkEdit()) { }
        public HyperLinkEdit(RepositoryItemHyperLinkEdit properties) : base(properties)
        {
            InnerControl.ForeColor = Color.Blue;
            InnerControl.Font = new Font(InnerControl.Font, FontStyle.Underline);
            InnerControl.Cursor = Cursors.Hand;
            InnerControl.Click += (s, e) => { var t = Text.Trim(); if (t != "") try { System.Diagnostics.Process.Start(t); } catch (Exception) { } };
        }
    }

    public class SpinEdit : ButtonEdit
    {
        public SpinEdit() : this(new RepositoryItemSpinEdit()) { }
        public SpinEdit(RepositoryItemSpinEdit properties) : base(properties) { }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public new RepositoryItemSpinEdit Properties => (RepositoryItemSpinEdit)base.Properties;

        public decimal Value { get => ToDecimal(EditValue); set => EditValue = value; }

        const decimal Limit = 999999999999m;
        NumericUpDown Spin => (NumericUpDown)InnerControl;
        protected override Control CreateInner() => new NumericUpDown { Minimum = -Limit, Maximum = Limit };
        protected override void HookInner(Control c)
        {
            ((NumericUpDown)c).ValueChanged += (s, e) => UserChanged(Spin.Value);
            // Typed digits are the value at once (Enter in a grid cell commits before the spin parses its text).
            c.TextChanged += (s, e) => { if (decimal.TryParse(c.Text, NumberStyles.Number, CultureInfo.CurrentCulture, out var d)) UserChanged(d); };
        }
        protected override string GetDisplayText() => FormatValue(EditValue);

        protected override void ShowValue(object value)
        {
            var d = ToDecimal(value);
            Spin.Value = Math.Max(Spin.Minimum, Math.Min(Spin.Maximum, d));
        }

        protected override void OnPropertiesChanged()
        {
            base.OnPropertiesChanged();
            if (!(InnerControl is NumericUpDown n) || !(base.Properties is RepositoryItemSpinEdit p)) return;
            // When MinValue and MaxValue are both 0, the range becomes plus or minus 999999999999
            // (Limit), and ShowValue clamps a larger value into it. In DevExpress, both limits at
            // 0 leave the value unrestricted.
            var bounded = p.MaxValue > p.MinValue;
            n.Minimum = bounded || p.MinValue != 0 ? p.MinValue : -Limit;
            n.Maximum = bounded ? p.MaxValue : Limit;
            n.Increment = p.Increment;
            n.DecimalPlaces = p.IsFloatValue ? 2 : 0;
            n.ReadOnly = p.ReadOnly;
        }

        internal static decimal ToDecimal(object v)
        {
            if (v == null || v is DBNull) return 0;
            try { return Convert.ToDecimal(v, CultureInfo.CurrentCulture); } catch (FormatException) { return 0; }
        }
    }

    /// <summary>A button editor with a drop-down part (opened by its Combo/DropDown button or ShowPopup).</summary>
    public class PopupBaseEdit : ButtonEdit
    {
        public PopupBaseEdit() : this(new RepositoryItemPopupBase()) { }
        public PopupBaseEdit(RepositoryItemPopupBase properties) : base(properties) { }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public new RepositoryItemPopupBase Properties => (RepositoryItemPopupBase)base.Properties;

        /// <summary>True when the inner control has its own drop-down arrow.</summary>
        protected virtual bool HasOwnArrow => InnerControl is ComboBox || InnerControl is DateTimePicker;
        protected override bool HidesButton(EditorButton b) =>
            HasOwnArrow && (b.Kind == ButtonPredefines.Combo || b.Kind == ButtonPredefines.DropDown);

        public virtual bool IsPopupOpen => InnerControl is ComboBox c && c.DroppedDown;
        /// <summary>
        /// This only drops down a ComboBox inner control, so a DateEdit, whose inner control is a
        /// DateTimePicker, opens nothing here. DevExpress ShowPopup opens the editor's drop-down,
        /// the calendar of a DateEdit.
        /// </summary>
        public virtual void ShowPopup()
        {
            if (!(InnerControl is ComboBox c && c.IsHandleCreated)) return;
            c.DroppedDown = true;
            // The drop-down closes with its form (Mono leaves it on screen when a dialog closes).
            var f = FindForm();
            if (f != null) { f.VisibleChanged -= CloseWithForm; f.VisibleChanged += CloseWithForm; }
        }
        void CloseWithForm(object sender, EventArgs e) { if (!((Form)sender).Visible) ClosePopup(); }
        public virtual void ClosePopup() { if (InnerControl is ComboBox c && c.IsHandleCreated) c.DroppedDown = false; }

        protected override void OnButtonClick(EditorButton b)
        {
            if (b.Kind == ButtonPredefines.Combo || b.Kind == ButtonPredefines.DropDown) ShowPopup();
            base.OnButtonClick(b);
        }

        protected static bool SameValue(object a, object b) =>
            Equals(a, b) || (a != null && b != null && !(a is DBNull) && Convert.ToString(a) == Convert.ToString(b));
    }

    /// <summary>A combo box over Properties.Items; EditValue is the chosen item (or typed text).</summary>
    public class ComboBoxEdit : PopupBaseEdit
    {
        int shownIndex = -1;

        public ComboBoxEdit() : this(new RepositoryItemComboBox()) { }
        public ComboBoxEdit(RepositoryItemComboBox properties) : base(properties) { }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public new RepositoryItemComboBox Properties => (RepositoryItemComboBox)base.Properties;

        public event EventHandler SelectedIndexChanged;

        ComboBox Combo => (ComboBox)InnerControl;
        protected override Control CreateInner() => new ComboBox { FlatStyle = FlatStyle.Flat, IntegralHeight = false };

        protected override void HookInner(Control c)
        {
            var cb = (ComboBox)c;
            cb.SelectedIndexChanged += (s, e) => { if (cb.SelectedIndex >= 0) UserChanged(cb.SelectedItem); };
            cb.TextChanged += (s, e) =>
            {
                if (cb.DropDownStyle != ComboBoxStyle.DropDownList && (cb.SelectedIndex < 0 || cb.Text != cb.GetItemText(cb.SelectedItem)))
                    UserChanged(cb.Text);
            };
        }

        int IndexOf(object value)
        {
            if (value == null || value is DBNull) return -1;
            var items = Properties.Items;
            for (int i = 0; i < items.Count; i++) if (SameValue(items[i], value)) return i;
            return -1;
        }

        public int SelectedIndex
        {
            get => IndexOf(EditValue);
            set => EditValue = value >= 0 && value < Properties.Items.Count ? Properties.Items[value] : null;
        }

        public object SelectedItem => SelectedIndex >= 0 ? Properties.Items[SelectedIndex] : null;

        /// <summary>SelectedIndexChanged comes with a new value at another index (not when the items change).</summary>
        protected override void OnEditValueChanged(EventArgs e)
        {
            var idx = SelectedIndex;
            if (idx != shownIndex) { shownIndex = idx; SelectedIndexChanged?.Invoke(this, EventArgs.Empty); }
            base.OnEditValueChanged(e);
        }

        protected override string GetDisplayText() => FormatValue(EditValue);

        protected override void ShowValue(object value)
        {
            var cb = Combo;
            if (Properties.IsLoading) shownIndex = IndexOf(value);
            var idx = cb.Items.Count == Properties.Items.Count ? IndexOf(value) : -1;
            cb.SelectedIndex = idx;
            if (idx < 0 && cb.DropDownStyle != ComboBoxStyle.DropDownList) cb.Text = FormatValue(value);
        }

        protected override void OnPropertiesChanged()
        {
            base.OnPropertiesChanged();
            if (!(InnerControl is ComboBox cb) || !(base.Properties is RepositoryItemComboBox p)) return;
            cb.DropDownStyle = p.TextEditStyle == TextEditStyles.Standard && !p.ReadOnly ? ComboBoxStyle.DropDown : ComboBoxStyle.DropDownList;
            cb.MaxDropDownItems = Math.Max(1, p.DropDownRows);
            if (p.Sorted && !IsSorted(p.Items)) SortItems(p.Items);
            var same = cb.Items.Count == p.Items.Count;
            for (int i = 0; same && i < p.Items.Count; i++) same = Equals(cb.Items[i], p.Items[i]);
            if (!same)
            {
                cb.BeginUpdate();
                cb.Items.Clear();
                foreach (var i in p.Items) if (i != null) cb.Items.Add(i);
                cb.EndUpdate();
            }
            shownIndex = IndexOf(EditValue);
            ShowCurrentValue();
        }

        static bool IsSorted(ComboBoxItemCollection items)
        {
            for (int i = 1; i < items.Count; i++)
                if (string.Compare(Convert.ToString(items[i - 1]), Convert.ToString(items[i]), StringComparison.CurrentCulture) > 0) return false;
            return true;
        }

        static void SortItems(ComboBoxItemCollection items)
        {
            var list = new List<object>(items);
            list.Sort((a, b) => string.Compare(Convert.ToString(a), Convert.ToString(b), StringComparison.CurrentCulture));
            items.Clear();
            items.AddRange(list);
        }
    }

    /// <summary>
    /// Adds nothing to ComboBoxEdit, so text the user enters is never put into Items. DevExpress
    /// MRUEdit adds newly entered values to its list of recent items.
    /// </summary>
    public class MRUEdit : ComboBoxEdit
    {
        public MRUEdit() : this(new RepositoryItemMRUEdit()) { }
        public MRUEdit(RepositoryItemMRUEdit properties) : base(properties) { }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public new RepositoryItemMRUEdit Properties => (RepositoryItemMRUEdit)base.Properties;
    }

    /// <summary>A drop-down list of the rows of Properties.DataSource: EditValue is the row's ValueMember, the text its DisplayMember.</summary>
    public class LookUpEdit : PopupBaseEdit
    {
        bool rebuildPending;

        public LookUpEdit() : this(new RepositoryItemLookUpEdit()) { }
        public LookUpEdit(RepositoryItemLookUpEdit properties) : base(properties) { }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public new RepositoryItemLookUpEdit Properties => (RepositoryItemLookUpEdit)base.Properties;

        ComboBox Combo => (ComboBox)InnerControl;
        /// <summary>
        /// The drop-down is a plain list with one text per data row. DevExpress shows the data
        /// source's columns in its lookup drop-down.
        /// </summary>
        protected override Control CreateInner() => new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, FlatStyle = FlatStyle.Flat, IntegralHeight = false };

        protected override void HookInner(Control c)
        {
            var cb = (ComboBox)c;
            cb.SelectedIndexChanged += (s, e) =>
            {
                var rows = Properties.GetRows();
                if (cb.SelectedIndex >= 0 && cb.SelectedIndex < rows.Count) UserChanged(Properties.GetRowValue(rows[cb.SelectedIndex]));
            };
        }

        public int ItemIndex
        {
            get => Properties.GetIndexByValue(EditValue);
            set
            {
                var rows = Properties.GetRows();
                EditValue = value >= 0 && value < rows.Count ? Properties.GetRowValue(rows[value]) : null;
            }
        }

        /// <summary>The data row (e.g. DataRowView) of the current value, or null.</summary>
        public object GetSelectedDataRow()
        {
            var i = ItemIndex;
            return i >= 0 ? Properties.GetRows()[i] : null;
        }

        protected override string GetDisplayText() => Properties.GetDisplayText(EditValue);

        protected override void ShowValue(object value)
        {
            var idx = Properties.GetIndexByValue(value);
            Combo.SelectedIndex = idx < Combo.Items.Count ? idx : -1;
        }

        protected override void OnPropertiesChanged()
        {
            base.OnPropertiesChanged();
            if (!(InnerControl is ComboBox)) return;
            if (IsHandleCreated)
            {
                if (rebuildPending) return;
                rebuildPending = true;
                BeginInvoke((Action)RebuildList);
            }
            else RebuildList();
        }

        void RebuildList()
        {
            rebuildPending = false;
            if (IsDisposed || !(base.Properties is RepositoryItemLookUpEdit p)) return;
            var cb = Combo;
            cb.BeginUpdate();
            cb.Items.Clear();
            foreach (var row in p.GetRows()) cb.Items.Add(p.GetRowText(row));
            cb.EndUpdate();
            cb.MaxDropDownItems = Math.Max(1, p.DropDownRows);
            cb.Enabled = !p.ReadOnly;
            ShowCurrentValue();
        }
    }

    /// <summary>A box showing the checked items of a drop-down check list; EditValue is their values joined by SeparatorChar.</summary>
    public class CheckedComboBoxEdit : PopupBaseEdit
    {
        ToolStripDropDown popup;

        public CheckedComboBoxEdit() : this(new RepositoryItemCheckedComboBoxEdit()) { }
        public CheckedComboBoxEdit(RepositoryItemCheckedComboBoxEdit properties) : base(properties)
        {
            properties.Items.Changed += (s, e) => { if (!IsDisposed) EditValue = Properties.GetCheckedText(); };
            InnerControl.Click += (s, e) => ShowPopup();
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public new RepositoryItemCheckedComboBoxEdit Properties => (RepositoryItemCheckedComboBoxEdit)base.Properties;

        protected override void HookInner(Control c) { }
        protected override bool HasOwnArrow => false;
        public override bool IsPopupOpen => popup != null && popup.Visible;

        protected override void ShowValue(object value)
        {
            Properties.SetCheckedText(FormatValue(value));
            base.ShowValue(value);
        }

        protected override void OnPropertiesChanged()
        {
            base.OnPropertiesChanged();
            if (InnerControl is TextBox tb) tb.ReadOnly = true;
        }

        public override void ShowPopup()
        {
            if (IsPopupOpen || Properties.ReadOnly) return;
            var list = new CheckedListBox { CheckOnClick = true, BorderStyle = System.Windows.Forms.BorderStyle.None, IntegralHeight = false, Font = Font };
            foreach (var i in Properties.Items) list.Items.Add(i, i.CheckState);
            list.Width = Math.Max(Width, 120);
            list.Height = Math.Min(300, Math.Max(1, list.Items.Count) * list.ItemHeight + 6);
            list.ItemCheck += (s, e) =>
            {
                Properties.Items[e.Index].CheckState = e.NewValue;
                UserChanged(Properties.GetCheckedText());
                ShowCurrentText();
            };
            popup = new ToolStripDropDown { Padding = Padding.Empty };
            popup.Items.Add(new ToolStripControlHost(list) { Margin = Padding.Empty, Padding = Padding.Empty, AutoSize = false, Size = list.Size });
            popup.Closed += (s, e) => { ((ToolStripDropDown)s).Dispose(); };
            popup.Show(this, new Point(0, Height));
        }

        void ShowCurrentText() { if (InnerControl != null) InnerControl.Text = FormatValue(EditValue); }

        public override void ClosePopup() => popup?.Close();
    }

    /// <summary>
    /// No calculator opens here. HasOwnArrow hides the Combo and DropDown buttons, and ShowPopup
    /// does nothing for the text box inner control. DevExpress CalcEdit opens a calculator in its
    /// drop-down.
    /// </summary>
    public class CalcEdit : PopupBaseEdit
    {
        public CalcEdit() : this(new RepositoryItemCalcEdit()) { }
        public CalcEdit(RepositoryItemCalcEdit properties) : base(properties) { }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public new RepositoryItemCalcEdit Properties => (RepositoryItemCalcEdit)base.Properties;

        protected override bool HasOwnArrow => true;

        public decimal Value { get => SpinEdit.ToDecimal(EditValue); set => EditValue = value; }

        protected override object ParseText(string text)
        {
            if (string.IsNullOrWhiteSpace(text)) return null;
            return decimal.TryParse(text, NumberStyles.Number, CultureInfo.CurrentCulture, out var d) ? (object)d : text;
        }
    }

    public class DateEdit : PopupBaseEdit
    {
        public DateEdit() : this(new RepositoryItemDateEdit()) { }
        public DateEdit(RepositoryItemDateEdit properties) : base(properties) { }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public new RepositoryItemDateEdit Properties => (RepositoryItemDateEdit)base.Properties;

        DateTimePicker Picker => (DateTimePicker)InnerControl;
        protected override Control CreateInner() => new DateTimePicker { Format = DateTimePickerFormat.Short };
        protected override void HookInner(Control c) => ((DateTimePicker)c).ValueChanged += (s, e) =>
        {
            if (IsUpdating) return;
            Picker.Format = DateTimePickerFormat.Short;
            UserChanged(Picker.Value.Date);
        };

        /// <summary>The value as a date; DateTime.MinValue when empty.</summary>
        public DateTime DateTime
        {
            get => EditValue is DateTime d ? d : EditValue == null || EditValue is DBNull ? DateTime.MinValue : Convert.ToDateTime(EditValue);
            set => EditValue = value;
        }

        protected override string GetDisplayText() => Properties.GetDisplayText(EditValue);

        protected override void ShowValue(object value)
        {
            var p = Picker;
            DateTime d;
            if (value is DateTime dt) d = dt;
            else if (value != null && !(value is DBNull) && DateTime.TryParse(Convert.ToString(value), out var parsed)) d = parsed;
            else { p.Format = DateTimePickerFormat.Custom; p.CustomFormat = " "; return; }
            p.Format = DateTimePickerFormat.Short;
            // A date before the picker's MinDate, DateTime.MinValue included, is shown as that
            // earliest date. In DevExpress, the default NullDate is DateTime.MinValue, which shows
            // the editor as empty.
            if (d < p.MinDate) d = p.MinDate;
            if (d > p.MaxDate) d = p.MaxDate;
            p.Value = d;
        }

        protected override void OnPropertiesChanged()
        {
            base.OnPropertiesChanged();
            if (InnerControl is DateTimePicker p) p.Enabled = !base.Properties.ReadOnly;
        }
    }

    /// <summary>Edits long text in a drop-down memo.</summary>
    public class MemoExEdit : PopupBaseEdit
    {
        public MemoExEdit() : this(new RepositoryItemMemoExEdit()) { }
        public MemoExEdit(RepositoryItemMemoExEdit properties) : base(properties) { }

        protected override bool HasOwnArrow => false;

        public override void ShowPopup()
        {
            var memo = new TextBox { Multiline = true, AcceptsReturn = true, ScrollBars = ScrollBars.Vertical, Size = new Size(Math.Max(Width, 250), 120), Text = Text };
            memo.ReadOnly = base.Properties.ReadOnly;
            if (base.Properties is RepositoryItemMemoExEdit p && p.MaxLength > 0) memo.MaxLength = p.MaxLength;
            var popup = new ToolStripDropDown { Padding = Padding.Empty };
            popup.Items.Add(new ToolStripControlHost(memo) { AutoSize = false, Size = memo.Size, Margin = Padding.Empty });
            // The popup has no OK or Cancel buttons, and any close of it commits the edited text.
            // DevExpress MemoExEdit keeps the edit only when it is accepted and can discard it on
            // cancel.
            popup.Closed += (s, e) => { if (!memo.ReadOnly && memo.Text != Text) UserChanged(memo.Text); popup.Dispose(); };
            popup.Show(this, new Point(0, Height));
            memo.Focus();
        }
    }

    public class CheckEdit : BaseEdit
    {
        bool raisedChecked;

        public CheckEdit() : this(new RepositoryItemCheckEdit()) { }
        public CheckEdit(RepositoryItemCheckEdit properties) : base(properties)
        {
            var cb = new CheckBox();
            SetInner(cb);
            cb.CheckedChanged += (s, e) => UserChanged(cb.Checked);
            OnPropertiesChanged();
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public new RepositoryItemCheckEdit Properties => (RepositoryItemCheckEdit)base.Properties;

        public event EventHandler CheckedChanged;

        CheckBox Box => (CheckBox)InnerControl;
        public bool Checked { get => Box.Checked; set => EditValue = value; }

        protected override void OnEditValueChanged(EventArgs e)
        {
            if (Checked != raisedChecked) { raisedChecked = Checked; CheckedChanged?.Invoke(this, EventArgs.Empty); }
            base.OnEditValueChanged(e);
        }

        protected override string GetDisplayText() => Properties.Caption;
        protected override void SetText(string value) => Properties.Caption = value;

        protected override void ShowValue(object value)
        {
            Box.Checked = value is bool b ? b : value != null && !(value is DBNull) && Convert.ToBoolean(value);
            if (Properties.IsLoading) raisedChecked = Box.Checked;
        }

        protected override void OnPropertiesChanged()
        {
            if (InnerControl == null) return;
            Box.Text = Properties.Caption;
            Box.AutoCheck = !Properties.ReadOnly;
        }
    }

    /// <summary>Shows an image; EditValue is the image or its bytes (PictureStoreMode.ByteArray).</summary>
    public class PictureEdit : BaseEdit
    {
        Image image;

        public PictureEdit() : this(new RepositoryItemPictureEdit()) { }
        public PictureEdit(RepositoryItemPictureEdit properties) : base(properties)
        {
            SetInner(new PictureBox());
            Box.MouseUp += (s, e) => { if (e.Button == MouseButtons.Right && Properties.ShowMenu) ShowMenu(e.Location); };
            OnPropertiesChanged();
        }

        /// <summary>The image menu: Load (a file), Paste and Delete, disabled in a read-only editor.</summary>
        void ShowMenu(Point at)
        {
            // The menu offers only Load, Paste and Delete. The DevExpress picture menu also offers
            // Cut, Copy and Save.
            var m = new ContextMenuStrip();
            m.Items.Add("Load...", null, (s, e) =>
            {
                using (var d = new OpenFileDialog { Filter = "Images|*.png;*.jpg;*.jpeg;*.gif;*.bmp|All files|*.*" })
                    if (d.ShowDialog(this) == DialogResult.OK) SetByUser(Image.FromStream(new MemoryStream(File.ReadAllBytes(d.FileName))));
            });
            m.Items.Add("Paste", null, (s, e) => SetByUser(Clipboard.GetImage())).Enabled = Clipboard.ContainsImage();
            m.Items.Add("Delete", null, (s, e) => SetByUser(null));
            foreach (ToolStripItem i in m.Items) i.Enabled &= !Properties.ReadOnly;
            m.Show(Box, at);
        }

        void SetByUser(Image img)
        {
            UserChanged(Properties.PictureStoreMode == PictureStoreMode.ByteArray && img != null ? (object)ToBytes(img) : img);
            ShowCurrentValue();
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public new RepositoryItemPictureEdit Properties => (RepositoryItemPictureEdit)base.Properties;

        PictureBox Box => (PictureBox)InnerControl;

        public Image Image
        {
            get => image;
            set => EditValue = Properties.PictureStoreMode == PictureStoreMode.ByteArray && value != null ? (object)ToBytes(value) : value;
        }

        protected override string GetDisplayText() => "";

        protected override void ShowValue(object value)
        {
            image = value as Image;
            if (image == null && value is byte[] bytes && bytes.Length > 0)
                try { image = Image.FromStream(new MemoryStream(bytes)); } catch (ArgumentException) { image = null; }
            Box.Image = image;
        }

        /// <summary>Loads the image from a file path or URL in the background.</summary>
        public Task LoadAsync(string url)
        {
            return Task.Run(() =>
            {
                byte[] data;
                if (Uri.TryCreate(url, UriKind.Absolute, out var u) && !u.IsFile)
                    using (var wc = new WebClient()) data = wc.DownloadData(u);
                else data = File.ReadAllBytes(url);
                return data;
            }).ContinueWith(t =>
            {
                if (t.IsFaulted || IsDisposed) return;
                var img = Image.FromStream(new MemoryStream(t.Result));
                Action set = () => Image = img;
                if (IsHandleCreated) Invoke(set); else set();
            });
        }

        static byte[] ToBytes(Image img)
        {
            using (var ms = new MemoryStream())
            {
                img.Save(ms, img.RawFormat.Guid == System.Drawing.Imaging.ImageFormat.MemoryBmp.Guid ? System.Drawing.Imaging.ImageFormat.Png : img.RawFormat);
                return ms.ToArray();
            }
        }

        protected override void OnPropertiesChanged()
        {
            if (InnerControl == null) return;
            // StretchHorizontal and StretchVertical stretch the image both ways here, and Squeeze
            // also enlarges an image smaller than the box. In DevExpress, those two modes stretch
            // in one direction only, and Squeeze keeps a smaller image at its own size.
            switch (Properties.SizeMode)
            {
                case PictureSizeMode.Stretch: case PictureSizeMode.StretchHorizontal: case PictureSizeMode.StretchVertical:
                    Box.SizeMode = PictureBoxSizeMode.StretchImage; break;
                case PictureSizeMode.Zoom: case PictureSizeMode.Squeeze: Box.SizeMode = PictureBoxSizeMode.Zoom; break;
                default: Box.SizeMode = PictureBoxSizeMode.CenterImage; break;
            }
            Properties.Appearance.ApplyTo(Box);
        }
    }

    public class ProgressBarControl : BaseEdit
    {
        public ProgressBarControl() : this(new RepositoryItemProgressBar()) { }
        public ProgressBarControl(RepositoryItemProgressBar properties) : base(properties)
        {
            SetInner(new ProgressBar());
            OnPropertiesChanged();
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public new RepositoryItemProgressBar Properties => (RepositoryItemProgressBar)base.Properties;

        ProgressBar Bar => (ProgressBar)InnerControl;
        public int Position { get => Bar.Value; set => EditValue = value; }

        protected override void ShowValue(object value)
        {
            var v = value == null || value is DBNull ? 0 : Convert.ToInt32(value);
            Bar.Value = Math.Max(Bar.Minimum, Math.Min(Bar.Maximum, v));
        }

        protected override void OnPropertiesChanged()
        {
            if (InnerControl == null) return;
            Bar.Minimum = Properties.Minimum;
            Bar.Maximum = Math.Max(Properties.Minimum, Properties.Maximum);
        }
    }
}
