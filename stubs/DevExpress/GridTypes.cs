// Stands in for DevExpress's grid (XtraGrid, DevExpress.Data, Utils.Drawing): options, columns,
// event args and small types, written from EPCLite's calls on System.Windows.Forms.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.Utils.Drawing;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;

namespace DevExpress.Data
{
    public enum SummaryItemType { Sum, Min, Max, Count, Average, Custom, None }
    public enum UnboundColumnType { Bound, Integer, Decimal, DateTime, String, Boolean, Object }

    public class RowDeletedEventArgs : EventArgs
    {
        public RowDeletedEventArgs(object row) { Row = row; }
        public object Row { get; }
    }
}

// Imported by the program, no type of them used.
namespace DevExpress.Data.Filtering { internal static class NamespaceMarker { } }
namespace DevExpress.Data.Helpers { internal static class NamespaceMarker { } }

namespace DevExpress.Utils.Drawing
{
    public enum ImageLayoutMode { Default, Stretch, ZoomInside, ZoomOutside }

    public class IndicatorObjectInfoArgs
    {
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public string DisplayText { get; set; } = "";
    }
}

namespace DevExpress.XtraGrid
{
    /// <summary>
    /// This stub's enum has only these conditions. The DevExpress FormatConditionEnum also has
    /// Between, NotBetween, GreaterOrEqual and LessOrEqual, so those cannot be set or matched here.
    /// </summary>
    public enum FormatConditionEnum { None, Equal, NotEqual, Less, Greater, Expression }

    public class ViewRepositoryCollection : List<BaseView> { }
    public class ViewCollection : List<BaseView> { }

    public class GridColumnSummaryItem
    {
        internal GridColumn Column;
        public string FieldName { get; set; } = "";
        public Data.SummaryItemType SummaryType { get; set; } = Data.SummaryItemType.None;
        public string DisplayFormat { get; set; } = "";
    }

    /// <summary>Colours a cell (or its row) whose value meets Condition, or rows meeting Expression.</summary>
    public class StyleFormatCondition
    {
        public string Name { get; set; } = "";
        public AppearanceObjectEx Appearance { get; } = new AppearanceObjectEx();
        public bool ApplyToRow { get; set; }
        public GridColumn Column { get; set; }
        public FormatConditionEnum Condition { get; set; }
        public string Expression { get; set; } = "";
        public object Value1 { get; set; }

        internal bool Matches(GridView view, int handle)
        {
            if (Condition == FormatConditionEnum.Expression) return view.MatchesExpression(Expression, handle);
            if (Column == null) return false;
            var v = view.GetRowCellValue(handle, Column);
            if (v == null || v is DBNull) return false;
            int c = Compare(v, Value1);
            switch (Condition)
            {
                case FormatConditionEnum.Equal: return c == 0;
                case FormatConditionEnum.NotEqual: return c != 0;
                case FormatConditionEnum.Greater: return c > 0;
                case FormatConditionEnum.Less: return c < 0;
            }
            return false;
        }

        static int Compare(object v, object other)
        {
            if (other == null || other is DBNull) return 1;
            try { return Comparer<object>.Default.Compare(v, Convert.ChangeType(other, v.GetType())); }
            catch (Exception) { return string.Compare(v.ToString(), other.ToString(), StringComparison.CurrentCulture); }
        }
    }

    public class StyleFormatConditionCollection : List<StyleFormatCondition> { }
}

namespace DevExpress.XtraGrid.EditForm
{
    public enum EditFormColumnCaptionLocation { Default, Near, Top }
}

namespace DevExpress.XtraGrid.Columns
{
    public enum FixedStyle { None, Left, Right }

    public class OptionsColumn
    {
        public bool AllowEdit { get; set; } = true;
        public bool ReadOnly { get; set; }
        public DefaultBoolean AllowMerge { get; set; } = DefaultBoolean.Default;
        public DefaultBoolean AllowSort { get; set; } = DefaultBoolean.Default;
        public bool AllowMove { get; set; } = true;
        public bool AllowShowHide { get; set; } = true;
        public bool AllowSize { get; set; } = true;
        public bool FixedWidth { get; set; }
        public bool ShowInCustomizationForm { get; set; } = true;
    }

    public class OptionsColumnEditForm
    {
        public EditForm.EditFormColumnCaptionLocation CaptionLocation { get; set; }
        public int RowSpan { get; set; } = 1;
        public bool UseEditorColRowSpan { get; set; } = true;
    }

    /// <summary>A grid column: a data field (or an unbound expression) shown through the view.</summary>
    public class GridColumn : Component
    {
        string fieldName = "", caption = "", unboundExpression = "";
        int width = 75, groupIndex = -1, sortIndex = -1;
        internal int visibleIndex = -1;
        internal bool sortDescending;
        FixedStyle fixedStyle;
        RepositoryItem columnEdit;
        internal DataGridViewColumn GridCol;

        public GridColumn() { SummaryItem.Column = this; }

        internal GridView View { get; set; }
        public string Name { get; set; } = "";
        public string FieldName { get => fieldName; set { fieldName = value ?? ""; Changed(true); } }
        public string Caption { get => caption; set { caption = value ?? ""; Changed(false); } }
        public string FieldNameSortGroup { get; set; } = "";
        public RepositoryItem ColumnEdit { get => columnEdit; set { columnEdit = value; Changed(false); } }
        public FormatInfo DisplayFormat { get; } = new FormatInfo();
        public OptionsColumn OptionsColumn { get; } = new OptionsColumn();
        public OptionsColumnEditForm OptionsEditForm { get; } = new OptionsColumnEditForm();
        public AppearanceObjectEx AppearanceCell { get; } = new AppearanceObjectEx();
        public AppearanceObjectEx AppearanceHeader { get; } = new AppearanceObjectEx();
        public GridColumnSummaryItem SummaryItem { get; } = new GridColumnSummaryItem();
        public ShowButtonModeEnum ShowButtonMode { get; set; }
        public bool AllowSummaryMenu { get; set; } = true;
        public int MinWidth { get; set; } = 20;
        public int MaxWidth { get; set; }
        public FixedStyle Fixed { get => fixedStyle; set { fixedStyle = value; Changed(false); } }
        public int Width { get => width; set { width = value; Changed(false); } }
        public Data.UnboundColumnType UnboundType { get; set; }
        public string UnboundExpression { get => unboundExpression; set { unboundExpression = value ?? ""; Changed(true); } }

        public bool Visible
        {
            get => visibleIndex >= 0;
            set { if (value != Visible) VisibleIndex = value ? int.MaxValue : -1; }
        }

        public int VisibleIndex
        {
            get => visibleIndex;
            set { if (View != null) View.SetVisibleIndex(this, value); else visibleIndex = value < 0 ? -1 : value; }
        }

        /// <summary>Grouped columns are sorted first and left out of the shown columns.</summary>
        public int GroupIndex
        {
            get => groupIndex;
            set { groupIndex = value; View?.SetGroupIndex(this); }
        }

        public int SortIndex
        {
            get => sortIndex;
            set { sortIndex = value; Changed(true); }
        }

        public Type ColumnType
        {
            get
            {
                if (IsUnbound)
                    switch (UnboundType)
                    {
                        case Data.UnboundColumnType.Integer: return typeof(int);
                        case Data.UnboundColumnType.Decimal: return typeof(decimal);
                        case Data.UnboundColumnType.DateTime: return typeof(DateTime);
                        case Data.UnboundColumnType.String: return typeof(string);
                        case Data.UnboundColumnType.Boolean: return typeof(bool);
                    }
                return View?.GetDataColumn(FieldName)?.DataType ?? typeof(object);
            }
        }

        internal void SetWidth(int w) => width = w;
        internal bool IsUnbound => UnboundType != Data.UnboundColumnType.Bound && UnboundExpression != "";
        internal string DisplayCaption => Caption != "" ? Caption : FieldName;

        void Changed(bool data) => View?.ColumnChanged(this, data);
    }

    /// <summary>The view's columns; adding or removing one updates the grid.</summary>
    public class GridColumnCollection : Collection<GridColumn>
    {
        readonly GridView view;
        internal GridColumnCollection(GridView view) { this.view = view; }

        public GridColumn this[string fieldName] => ColumnByFieldName(fieldName);

        public GridColumn Add()
        {
            var c = new GridColumn();
            Add(c);
            return c;
        }

        public GridColumn AddField(string fieldName)
        {
            var c = new GridColumn { FieldName = fieldName };
            Add(c);
            return c;
        }

        public GridColumn ColumnByFieldName(string fieldName)
        {
            foreach (var c in this) if (string.Equals(c.FieldName, fieldName, StringComparison.OrdinalIgnoreCase)) return c;
            return null;
        }

        protected override void InsertItem(int index, GridColumn item)
        {
            base.InsertItem(index, item);
            view.ColumnAdded(item);
        }

        protected override void RemoveItem(int index)
        {
            var c = this[index];
            base.RemoveItem(index);
            view.ColumnRemoved(c);
        }

        protected override void ClearItems()
        {
            var all = new List<GridColumn>(this);
            base.ClearItems();
            foreach (var c in all) view.ColumnRemoved(c);
        }

        protected override void SetItem(int index, GridColumn item)
        {
            RemoveItem(index);
            InsertItem(index, item);
        }
    }
}

namespace DevExpress.XtraGrid.Views.Base
{
    public enum ShowButtonModeEnum { Default, ShowAlways, ShowForFocusedRow, ShowForFocusedCell, ShowOnlyInEditor }

    public class RowObjectEventArgs : EventArgs
    {
        public RowObjectEventArgs(int rowHandle, object row) { RowHandle = rowHandle; Row = row; }
        public int RowHandle { get; }
        public object Row { get; }
    }

    public class FocusedRowChangedEventArgs : EventArgs
    {
        public FocusedRowChangedEventArgs(int prevFocusedRowHandle) { PrevFocusedRowHandle = prevFocusedRowHandle; }
        public int PrevFocusedRowHandle { get; }
    }

    public class CellValueChangedEventArgs : EventArgs
    {
        public CellValueChangedEventArgs(int rowHandle, GridColumn column, object value) { RowHandle = rowHandle; Column = column; Value = value; }
        public int RowHandle { get; }
        public GridColumn Column { get; }
        public object Value { get; }
    }
}

namespace DevExpress.XtraGrid.Views.Grid
{
    public enum GridMultiSelectMode { RowSelect, CellSelect, CheckBoxRowSelect }
    public enum NewItemRowPosition { None, Top, Bottom }
    public enum GridEditingMode { Default, Inplace, EditForm, EditFormInplace, EditFormInplaceHideCurrentRow }
    public enum EditFormBindingMode { Default, Cached, Immediate }

    public class GridOptionsView
    {
        public bool AllowCellMerge { get; set; }
        public bool AllowHtmlDrawHeaders { get; set; }
        public bool ColumnAutoWidth { get; set; } = true;
        public NewItemRowPosition NewItemRowPosition { get; set; }
        public bool RowAutoHeight { get; set; }
        public bool ShowAutoFilterRow { get; set; }
        public bool ShowColumnHeaders { get; set; } = true;
        public bool ShowFooter { get; set; }
        public bool ShowGroupPanel { get; set; } = true;
        public bool ShowIndicator { get; set; } = true;
        public DefaultBoolean ShowVerticalLines { get; set; }
    }

    public class GridOptionsBehavior
    {
        public DefaultBoolean AllowAddRows { get; set; }
        public DefaultBoolean AllowDeleteRows { get; set; }
        public DefaultBoolean AllowFixedGroups { get; set; }
        public bool AutoExpandAllGroups { get; set; }
        public bool Editable { get; set; } = true;
        public GridEditingMode EditingMode { get; set; }
        public EditorShowMode EditorShowMode { get; set; }
    }

    public class GridOptionsSelection
    {
        public bool EnableAppearanceFocusedCell { get; set; } = true;
        public bool EnableAppearanceFocusedRow { get; set; } = true;
        public bool MultiSelect { get; set; }
        public GridMultiSelectMode MultiSelectMode { get; set; }
    }

    public class GridOptionsEditForm
    {
        public EditFormBindingMode BindingMode { get; set; }
        public int EditFormColumnCount { get; set; } = 3;
        public DefaultBoolean ShowUpdateCancelPanel { get; set; }
    }

    public class GridOptionsCustomization { public bool AllowRowSizing { get; set; } }
    public class GridOptionsMenu { public bool ShowConditionalFormattingItem { get; set; } }

    public class GridOptionsImageLoad
    {
        public bool AsyncLoad { get; set; }
        public bool RandomShow { get; set; }
        public Size DesiredThumbnailSize { get; set; }
    }

    public class GridViewAppearances
    {
        readonly AppearanceObject indicator = new AppearanceObject();
        public AppearanceObject FocusedCell { get; } = new AppearanceObject();
        public AppearanceObject GroupRow { get; } = new AppearanceObject();
        public AppearanceObject HeaderPanel { get; } = new AppearanceObject();
        public AppearanceObject Row { get; } = new AppearanceObject();
        public AppearanceObject GetIndicatorAppearance() => indicator;
    }

    public class RowCellClickEventArgs : MouseEventArgs
    {
        public RowCellClickEventArgs(MouseEventArgs e, int rowHandle, GridColumn column) : base(e.Button, e.Clicks, e.X, e.Y, e.Delta)
        { RowHandle = rowHandle; Column = column; }
        public int RowHandle { get; }
        public GridColumn Column { get; }
    }

    public class RowClickEventArgs : MouseEventArgs
    {
        public RowClickEventArgs(MouseEventArgs e, int rowHandle) : base(e.Button, e.Clicks, e.X, e.Y, e.Delta) { RowHandle = rowHandle; }
        public int RowHandle { get; }
    }

    public class RowStyleEventArgs : EventArgs
    {
        public RowStyleEventArgs(int rowHandle, AppearanceObject appearance) { RowHandle = rowHandle; Appearance = appearance; }
        public int RowHandle { get; }
        public AppearanceObject Appearance { get; }
    }

    public class RowIndicatorCustomDrawEventArgs : EventArgs
    {
        public RowIndicatorCustomDrawEventArgs(int rowHandle, IndicatorObjectInfoArgs info) { RowHandle = rowHandle; Info = info; }
        public int RowHandle { get; }
        public IndicatorObjectInfoArgs Info { get; }
    }

    public class CustomRowCellEditEventArgs : EventArgs
    {
        public CustomRowCellEditEventArgs(int rowHandle, GridColumn column, RepositoryItem item) { RowHandle = rowHandle; Column = column; RepositoryItem = item; }
        public int RowHandle { get; }
        public GridColumn Column { get; }
        public RepositoryItem RepositoryItem { get; set; }
    }

    public class InitNewRowEventArgs : EventArgs
    {
        public InitNewRowEventArgs(int rowHandle) { RowHandle = rowHandle; }
        public int RowHandle { get; }
    }

    public class CellMergeEventArgs : EventArgs
    {
        public CellMergeEventArgs(int rowHandle1, int rowHandle2, GridColumn column) { RowHandle1 = rowHandle1; RowHandle2 = rowHandle2; Column = column; }
        public int RowHandle1 { get; }
        public int RowHandle2 { get; }
        public GridColumn Column { get; }
        public bool Merge { get; set; }
        public bool Handled { get; set; }
    }

    /// <summary>BindableControls(fieldName) gives the edit form's editor of that field.</summary>
    public class EditFormPreparedEventArgs : EventArgs
    {
        public EditFormPreparedEventArgs(int rowHandle, Dictionary<string, Control> controls) { RowHandle = rowHandle; BindableControls = controls; }
        public int RowHandle { get; }
        public Dictionary<string, Control> BindableControls { get; }
    }

    public class GetGridViewLoadingImageEventArgs : EventArgs { }

    public class GridViewThumbnailImageEventArgs : EventArgs
    {
        readonly Size size;
        public GridViewThumbnailImageEventArgs(int rowHandle, string fieldName, Size size) { RowHandle = rowHandle; FieldName = fieldName; this.size = size; }
        public int RowHandle { get; }
        public string FieldName { get; }
        public Image ThumbnailImage { get; set; }

        /// <summary>A copy of image scaled to fit the desired thumbnail size, keeping its proportions.</summary>
        public Image CreateThumbnailImage(Image image)
        {
            if (image == null) return null;
            var max = size.Width > 0 && size.Height > 0 ? size : new Size(86, 56);
            var rate = Math.Min(1.0, Math.Min((double)max.Width / image.Width, (double)max.Height / image.Height));
            var bmp = new Bitmap(Math.Max(1, (int)(image.Width * rate)), Math.Max(1, (int)(image.Height * rate)));
            using (var g = Graphics.FromImage(bmp))
            {
                g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;
                g.DrawImage(image, 0, 0, bmp.Width, bmp.Height);
            }
            return bmp;
        }
    }
}

namespace DevExpress.XtraGrid.Views.Grid.ViewInfo
{
    public class GridHitInfo
    {
        public int RowHandle { get; internal set; } = GridControl.InvalidRowHandle;
        public GridColumn Column { get; internal set; }
        public bool InRow { get; internal set; }
        public bool InRowCell { get; internal set; }
        public bool InDataRow { get; internal set; }
    }
}
