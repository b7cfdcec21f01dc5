// Stands in for DevExpress WinForms (XtraEditors.Repository: the editors' Properties objects, also
// used as grid cell editors), written from EPCLite's calls on System.Windows.Forms.
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Mask;

namespace DevExpress.XtraEditors.Repository
{
    /// <summary>
    /// Options of one editor. A grid column's item creates its cell editor with CreateEditor();
    /// that editor shares this item, so the item's events (e.g. ButtonClick) fire for it.
    /// </summary>
    public abstract class RepositoryItem : Component, ISupportInitialize
    {
        bool readOnly;

        public event EventHandler PropertiesChanged;
        protected internal void OnPropertiesChanged() => PropertiesChanged?.Invoke(this, EventArgs.Empty);

        public bool ReadOnly { get => readOnly; set { readOnly = value; OnPropertiesChanged(); } }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public bool AllowFocused { get; set; } = true;
        public bool AutoHeight { get; set; } = true;
        public DefaultBoolean AllowHtmlDraw { get; set; } = DefaultBoolean.Default;
        public EditValueChangedFiringMode EditValueChangedFiringMode { get; set; }
        public int EditValueChangedDelay { get; set; } = 500;
        public bool ValidateOnEnterKey { get; set; }
        public string Name { get; set; }

        /// <summary>A new editor of the matching kind that uses this item as its Properties.</summary>
        public abstract BaseEdit CreateEditor();

        /// <summary>The text shown for value (a grid cell's text when it is not being edited).</summary>
        public virtual string GetDisplayText(object value) => value == null || value is DBNull ? "" : Convert.ToString(value);

        /// <summary>True between BeginInit and EndInit (designer code); the editor raises no change events then.</summary>
        public bool IsLoading { get; private set; }
        public virtual void BeginInit() => IsLoading = true;
        public virtual void EndInit() => IsLoading = false;
    }

    public class RepositoryItemTextEdit : RepositoryItem
    {
        int maxLength;
        public MaskProperties Mask { get; } = new MaskProperties();
        public int MaxLength { get => maxLength; set { maxLength = value; OnPropertiesChanged(); } }
        public string NullText { get; set; } = "";
        public string NullValuePrompt { get; set; } = "";
        public bool NullValuePromptShowForEmptyValue { get; set; }
        public bool ShowNullValuePromptWhenFocused { get; set; }
        public FormatInfo DisplayFormat { get; } = new FormatInfo();
        public override BaseEdit CreateEditor() => new TextEdit(this);

        public override string GetDisplayText(object value)
        {
            if (value == null || value is DBNull) return NullText ?? "";
            return DisplayFormat.GetDisplayText(value);
        }
    }

    public class RepositoryItemMemoEdit : RepositoryItemTextEdit
    {
        public ScrollBars ScrollBars { get; set; } = ScrollBars.Vertical;
        public bool WordWrap { get; set; } = true;
        public override BaseEdit CreateEditor() => new MemoEdit(this);
    }

    public class RepositoryItemButtonEdit : RepositoryItemTextEdit
    {
        TextEditStyles textEditStyle;
        bool defaultButton;

        public RepositoryItemButtonEdit()
        {
            var b = CreateDefaultButton();
            if (b != null) { Buttons.Add(b); defaultButton = true; }
            Buttons.Changed += (s, e) => { defaultButton = false; OnPropertiesChanged(); };
        }

        protected virtual EditorButton CreateDefaultButton() => new EditorButton(ButtonPredefines.Ellipsis);

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public EditorButtonCollection Buttons { get; } = new EditorButtonCollection();
        public TextEditStyles TextEditStyle { get => textEditStyle; set { textEditStyle = value; OnPropertiesChanged(); } }

        public event ButtonPressedEventHandler ButtonClick;
        public event ButtonPressedEventHandler ButtonPressed;
        protected internal void RaiseButtonClick(object editor, ButtonPressedEventArgs e)
        {
            ButtonPressed?.Invoke(editor, e);
            ButtonClick?.Invoke(editor, e);
        }

        /// <summary>Designer code lists every button itself, so the default one goes.</summary>
        public override void BeginInit() { base.BeginInit(); if (defaultButton) Buttons.Clear(); }

        public override BaseEdit CreateEditor() => new ButtonEdit(this);
    }

    public class RepositoryItemHyperLinkEdit : RepositoryItemButtonEdit
    {
        protected override EditorButton CreateDefaultButton() => null;
        public override BaseEdit CreateEditor() => new HyperLinkEdit(this);
    }

    public class RepositoryItemSpinEdit : RepositoryItemButtonEdit
    {
        decimal increment = 1, minValue, maxValue;
        bool isFloatValue = true;
        protected override EditorButton CreateDefaultButton() => null;
        public decimal Increment { get => increment; set { increment = value; OnPropertiesChanged(); } }
        public decimal MinValue { get => minValue; set { minValue = value; OnPropertiesChanged(); } }
        public decimal MaxValue { get => maxValue; set { maxValue = value; OnPropertiesChanged(); } }
        public bool IsFloatValue { get => isFloatValue; set { isFloatValue = value; OnPropertiesChanged(); } }
        public override BaseEdit CreateEditor() => new SpinEdit(this);
    }

    public class RepositoryItemTimeEdit : RepositoryItemButtonEdit
    {
        protected override EditorButton CreateDefaultButton() => new EditorButton(ButtonPredefines.SpinUp);
        /// <summary>
        /// This stub's editor is a DateEdit built on a new RepositoryItemDateEdit of its own, so
        /// this item's buttons, events and other settings never reach it. DevExpress instead
        /// creates a TimeEdit that uses this item as its Properties.
        /// </summary>
        public override BaseEdit CreateEditor() => new DateEdit(new RepositoryItemDateEdit());
    }

    public class RepositoryItemPopupBase : RepositoryItemButtonEdit
    {
        protected override EditorButton CreateDefaultButton() => new EditorButton(ButtonPredefines.Combo);
        public AppearanceObject AppearanceDropDown { get; } = new AppearanceObject();
        public bool PopupSizeable { get; set; }
        public override BaseEdit CreateEditor() => new PopupBaseEdit(this);
    }

    public class RepositoryItemComboBox : RepositoryItemPopupBase
    {
        bool sorted;
        public RepositoryItemComboBox() { Items.Changed += (s, e) => OnPropertiesChanged(); }
        public ComboBoxItemCollection Items { get; } = new ComboBoxItemCollection();
        public bool Sorted { get => sorted; set { sorted = value; OnPropertiesChanged(); } }
        public int DropDownRows { get; set; } = 7;
        public override BaseEdit CreateEditor() => new ComboBoxEdit(this);
    }

    public class RepositoryItemMRUEdit : RepositoryItemComboBox
    {
        public bool ImmediatePopup { get; set; }
        public override BaseEdit CreateEditor() => new MRUEdit(this);
    }

    public class RepositoryItemCalcEdit : RepositoryItemPopupBase
    {
        public override BaseEdit CreateEditor() => new CalcEdit(this);
    }

    public class RepositoryItemDateEdit : RepositoryItemPopupBase
    {
        public DefaultBoolean AllowNullInput { get; set; } = DefaultBoolean.Default;
        public RepositoryItemTimeEdit CalendarTimeProperties { get; } = new RepositoryItemTimeEdit();
        public override BaseEdit CreateEditor() => new DateEdit(this);

        public override string GetDisplayText(object value)
        {
            if (value is DateTime d && string.IsNullOrEmpty(DisplayFormat.FormatString)) return d.ToShortDateString();
            return base.GetDisplayText(value);
        }
    }

    public class RepositoryItemMemoExEdit : RepositoryItemPopupBase
    {
        public bool ShowIcon { get; set; } = true;
        public ScrollBars ScrollBars { get; set; } = ScrollBars.Vertical;
        public override BaseEdit CreateEditor() => new MemoExEdit(this);
    }

    public class RepositoryItemCheckedComboBoxEdit : RepositoryItemPopupBase
    {
        public RepositoryItemCheckedComboBoxEdit() { Items.Changed += (s, e) => OnPropertiesChanged(); }
        public CheckedListBoxItemCollection Items { get; } = new CheckedListBoxItemCollection();
        public bool SelectAllItemVisible { get; set; } = true;
        public char SeparatorChar { get; set; } = ',';
        public override BaseEdit CreateEditor() => new CheckedComboBoxEdit(this);

        /// <summary>Values of the checked items joined by SeparatorChar and a space, e.g. "A, B".</summary>
        public string GetCheckedText()
        {
            var parts = new System.Collections.Generic.List<string>();
            foreach (var i in Items) if (i.CheckState == CheckState.Checked) parts.Add(Convert.ToString(i.Value));
            return string.Join(SeparatorChar + " ", parts);
        }

        /// <summary>Checks exactly the items whose values are listed in text.</summary>
        public void SetCheckedText(string text)
        {
            var wanted = new System.Collections.Generic.HashSet<string>();
            foreach (var p in (text ?? "").Split(SeparatorChar)) if (p.Trim() != "") wanted.Add(p.Trim());
            foreach (var i in Items) i.CheckState = wanted.Contains(Convert.ToString(i.Value).Trim()) ? CheckState.Checked : CheckState.Unchecked;
        }

        public override string GetDisplayText(object value) => value == null || value is DBNull ? "" : Convert.ToString(value);
    }

    /// <summary>A list taken from DataSource; each row's ValueMember is the value, DisplayMember the text.</summary>
    public class RepositoryItemLookUpEditBase : RepositoryItemPopupBase
    {
        object dataSource;
        string displayMember = "", valueMember = "";
        IBindingList watched;

        public object DataSource
        {
            get => dataSource;
            set
            {
                if (watched != null) watched.ListChanged -= OnListChanged;
                dataSource = value;
                watched = ListBindingHelper.GetList(value) as IBindingList;
                if (watched != null) watched.ListChanged += OnListChanged;
                OnPropertiesChanged();
            }
        }
        public string DisplayMember { get => displayMember; set { displayMember = value ?? ""; OnPropertiesChanged(); } }
        public string ValueMember { get => valueMember; set { valueMember = value ?? ""; OnPropertiesChanged(); } }

        void OnListChanged(object sender, ListChangedEventArgs e) => OnPropertiesChanged();

        public IList GetRows() => dataSource == null ? new object[0] : (ListBindingHelper.GetList(dataSource) as IList ?? new object[0]);

        public static object GetField(object row, string member)
        {
            if (row == null || string.IsNullOrEmpty(member)) return row;
            var p = TypeDescriptor.GetProperties(row)[member];
            return p == null ? row : p.GetValue(row);
        }

        public object GetRowValue(object row) => GetField(row, valueMember);
        public string GetRowText(object row) => Convert.ToString(GetField(row, string.IsNullOrEmpty(displayMember) ? valueMember : displayMember));

        /// <summary>Index of the row whose value equals value, or -1.</summary>
        public int GetIndexByValue(object value)
        {
            if (value == null || value is DBNull) return -1;
            var rows = GetRows();
            for (int i = 0; i < rows.Count; i++)
            {
                var v = GetRowValue(rows[i]);
                if (Equals(v, value) || Convert.ToString(v) == Convert.ToString(value)) return i;
            }
            return -1;
        }

        public override string GetDisplayText(object value)
        {
            var i = GetIndexByValue(value);
            if (i >= 0) return GetRowText(GetRows()[i]);
            return value == null || value is DBNull ? NullText ?? "" : Convert.ToString(value);
        }
    }

    public class RepositoryItemLookUpEdit : RepositoryItemLookUpEditBase
    {
        public LookUpColumnInfoCollection Columns { get; } = new LookUpColumnInfoCollection();
        public bool ShowHeader { get; set; } = true;
        public bool ShowLines { get; set; } = true;
        public bool ShowFooter { get; set; }
        public SearchMode SearchMode { get; set; } = SearchMode.AutoComplete;
        public int AutoSearchColumnIndex { get; set; }
        public PopupFilterMode PopupFilterMode { get; set; }
        public HighlightStyle HighlightedItemStyle { get; set; }
        public int DropDownRows { get; set; } = 7;
        public override BaseEdit CreateEditor() => new LookUpEdit(this);
    }

    public class RepositoryItemCheckEdit : RepositoryItem
    {
        string caption = "";
        public string Caption { get => caption; set { caption = value ?? ""; OnPropertiesChanged(); } }
        public override BaseEdit CreateEditor() => new CheckEdit(this);
        public override string GetDisplayText(object value) => value is bool b ? (b ? "Checked" : "Unchecked") : base.GetDisplayText(value);
    }

    public class RepositoryItemPictureEdit : RepositoryItem
    {
        PictureSizeMode sizeMode;
        public PictureSizeMode SizeMode { get => sizeMode; set { sizeMode = value; OnPropertiesChanged(); } }
        public PictureStoreMode PictureStoreMode { get; set; }
        public InterpolationMode PictureInterpolationMode { get; set; }
        public ContentAlignment PictureAlignment { get; set; } = ContentAlignment.MiddleCenter;
        public BorderStyles BorderStyle { get; set; }
        public bool ShowMenu { get; set; } = true;
        public string NullText { get; set; } = "";
        public int CustomHeight { get; set; }
        public Image InitialImage { get; set; }
        public override BaseEdit CreateEditor() => new PictureEdit(this);
        public override string GetDisplayText(object value) => "";
    }

    public class RepositoryItemProgressBar : RepositoryItem
    {
        int minimum, maximum = 100;
        public int Minimum { get => minimum; set { minimum = value; OnPropertiesChanged(); } }
        public int Maximum { get => maximum; set { maximum = value; OnPropertiesChanged(); } }
        public override BaseEdit CreateEditor() => new ProgressBarControl(this);
    }

    /// <summary>Shows rich text; only HTML is used, shown as its plain text.</summary>
    public class RepositoryItemRichTextEdit : RepositoryItem
    {
        /// <summary>A DevExpress.XtraRichEdit.DocumentFormat; kept as given.</summary>
        public object DocumentFormat { get; set; }
        public int MaxHeight { get; set; }
        /// <summary>
        /// This stub's cell editor is a read-only MemoEdit on a new item of its own, so this item's
        /// DocumentFormat and MaxHeight do not reach it. DevExpress creates a rich text editor that
        /// uses this item.
        /// </summary>
        public override BaseEdit CreateEditor() => new MemoEdit(new RepositoryItemMemoEdit { ReadOnly = true });
        public override string GetDisplayText(object value) => HtmlText.Strip(base.GetDisplayText(value));
    }
}
