// Stands in for DevExpress's grid views (XtraGrid.Views.Base/Grid), written from EPCLite's calls:
// the GridView holds columns and options, keeps the rows of a DataView in display order (row handles)
// and drives its GridControl's DataGridView.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Grid.ViewInfo;

namespace DevExpress.XtraGrid.Views.Base
{
    public class BaseView : Component, ISupportInitialize
    {
        GridControl grid;
        internal bool Initializing;

        public string Name { get; set; } = "";

        public GridControl GridControl
        {
            get => grid;
            set
            {
                if (grid == value) return;
                grid = value;
                if (value != null && value.MainView == null) value.MainView = this;
            }
        }

        public object DataSource => grid?.DataSource;

        public event EventHandler DataSourceChanged;
        protected void OnDataSourceChanged() => DataSourceChanged?.Invoke(this, EventArgs.Empty);

        internal void SetGrid(GridControl g) => grid = g;
        internal virtual void Attach() { }

        public void BeginInit() => Initializing = true;
        public virtual void EndInit() => Initializing = false;
    }

    public class ColumnView : BaseView { }
}

namespace DevExpress.XtraGrid.Views.Grid
{
    using DevExpress.XtraGrid.Views.Base;

    /// <summary>
    /// Rows of the bound DataView (a DataTable's DefaultView), filtered by the find panel; its Sort
    /// follows the group and sort columns. Row handles are positions among the shown data rows;
    /// group rows have handles -1, -2, ...; the new-item row has GridControl.NewItemRowHandle.
    /// </summary>
    public partial class GridView : ColumnView
    {
        DataView list;
        bool dirty, posted, rebuilding, addingNew, lastShowsNew;
        int suppressFocus, defaultRowHeight = -1;
        List<DataRowView> rows = new List<DataRowView>();
        readonly List<int> visual = new List<int>(), dataVisual = new List<int>(), groupVisual = new List<int>(), groupLevels = new List<int>();
        readonly List<string> groupTexts = new List<string>();
        int focused = GridControl.InvalidRowHandle;
        GridColumn focusedColumn;
        DataRowView newRow;
        DataRow pendingFocusRow;
        bool rowModified;
        string findText = "";

        public GridView()
        {
            Columns = new GridColumnCollection(this);
            foreach (var a in new[] { Appearance.Row, Appearance.HeaderPanel, Appearance.GroupRow })
                a.Changed += (s, e) => { ApplyOptions(); Dgv?.Invalidate(); };
        }

        public GridColumnCollection Columns { get; }
        public GridOptionsView OptionsView { get; } = new GridOptionsView();
        public GridOptionsBehavior OptionsBehavior { get; } = new GridOptionsBehavior();
        public GridOptionsSelection OptionsSelection { get; } = new GridOptionsSelection();
        public GridOptionsEditForm OptionsEditForm { get; } = new GridOptionsEditForm();
        public GridOptionsCustomization OptionsCustomization { get; } = new GridOptionsCustomization();
        public GridOptionsMenu OptionsMenu { get; } = new GridOptionsMenu();
        public GridOptionsImageLoad OptionsImageLoad { get; } = new GridOptionsImageLoad();
        public GridViewAppearances Appearance { get; } = new GridViewAppearances();
        public StyleFormatConditionCollection FormatConditions { get; } = new StyleFormatConditionCollection();
        /// <summary>{0} is the column caption, {1} the group value's text.</summary>
        public string GroupFormat { get; set; } = "{0}: {1}";
        public int IndicatorWidth { get; set; } = -1;
        public int RowHeight { get; set; } = -1;

        public event EventHandler<RowCellClickEventArgs> RowCellClick;
        public event EventHandler<RowClickEventArgs> RowClick;
        public event EventHandler DoubleClick;
        public event MouseEventHandler MouseMove;
        public event EventHandler MouseLeave;
        public event KeyEventHandler KeyDown;
        public event EventHandler<FocusedRowChangedEventArgs> FocusedRowChanged;
        public event EventHandler<CellValueChangedEventArgs> CellValueChanged;
        public event EventHandler<RowObjectEventArgs> RowUpdated;
        public event EventHandler<Data.RowDeletedEventArgs> RowDeleted;
        public event EventHandler<InitNewRowEventArgs> InitNewRow;

        internal GridGrid Dgv => GridControl?.MainView == this ? GridControl.Grid : null;

        #region Binding and rows

        /// <summary>Called when the grid's DataSource is set: columns are created if there are none.</summary>
        internal void OnBind()
        {
            CloseEditor(false);
            newRow?.CancelEdit();
            newRow = null;
            rowModified = false;
            if (list != null) list.ListChanged -= OnListChanged;
            var ds = GridControl?.DataSource;
            list = ds as DataView ?? (ds as DataTable)?.DefaultView;
            if (list != null) list.ListChanged += OnListChanged;
            baseSort = list?.Sort ?? "";
            appliedSort = null;
            ClearCaches(true);
            ClearImages();
            if (list != null && Columns.Count == 0) PopulateColumns();
            ApplySort();
            dirty = true;
            EnsureRows();
            SyncColumns();
            OnDataSourceChanged();
        }

        public void PopulateColumns()
        {
            if (list?.Table == null) return;
            foreach (DataColumn c in list.Table.Columns) Columns.AddField(c.ColumnName).Visible = true;
        }

        internal DataColumn GetDataColumn(string field)
        {
            var t = list?.Table;
            return t != null && !string.IsNullOrEmpty(field) && t.Columns.Contains(field) ? t.Columns[field] : null;
        }

        void OnListChanged(object sender, ListChangedEventArgs e)
        {
            if (addingNew) return;
            if (e.ListChangedType == ListChangedType.ItemChanged)
            {
                ClearCaches(false);
                if (!dirty) Dgv?.Invalidate();
                GridControl?.Footer.Invalidate();
                return;
            }
            if (newRow != null && e.ListChangedType == ListChangedType.ItemAdded && e.NewIndex >= 0 && e.NewIndex < list.Count && list[e.NewIndex] == newRow) return;
            if (e.ListChangedType == ListChangedType.Reset && list.Sort != (appliedSort ?? baseSort))
            {
                baseSort = list.Sort;
                ApplySort();
            }
            ClearCaches(e.ListChangedType != ListChangedType.ItemAdded && e.ListChangedType != ListChangedType.ItemDeleted && e.ListChangedType != ListChangedType.ItemMoved);
            MarkDirty();
        }

        void MarkDirty()
        {
            dirty = true;
            var g = Dgv;
            if (g == null || !g.IsHandleCreated || posted) return;
            posted = true;
            g.BeginInvoke((Action)(() => { posted = false; EnsureRows(); }));
        }

        internal void EnsureRows()
        {
            var g = Dgv;
            if (!dirty || rebuilding || Initializing || (g != null && g.InvokeRequired)) return;
            Rebuild();
        }

        void Rebuild()
        {
            rebuilding = true;
            dirty = false;
            // An in-place editor whose row left the data source goes with it.
            if (activeEditor != null && RowAt(editHandle)?.Row.RowState is DataRowState s && (s == DataRowState.Detached || s == DataRowState.Deleted)) CloseEditor(false);
            int prev = focused, h = GridControl.InvalidRowHandle;
            var keep = RowAt(focused);
            var added = focused == GridControl.NewItemRowHandle && newRow == null ? pendingFocusRow : null;
            var keepRow = added ?? keep?.Row;
            pendingFocusRow = null;
            try
            {
                var newRows = new List<DataRowView>();
                if (list != null)
                {
                    var words = findText.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
                    var shown = ShownColumns();
                    for (int i = 0; i < list.Count; i++)
                    {
                        var drv = list[i];
                        if (drv.IsNew) continue;
                        if (words.Length > 0)
                        {
                            var text = string.Join("\n", shown.Select(c => TextOf(drv, c))).ToLowerInvariant();
                            if (!words.All(w => text.Contains(w.ToLowerInvariant()))) continue;
                        }
                        newRows.Add(drv);
                    }
                }
                rows = newRows;
                rowsVersion++;
                BuildVisual();
                UpdateRowCount();
                Dgv?.Invalidate();
                if (added == null && focused == GridControl.NewItemRowHandle && (newRow != null || ShowsNewItemRow)) h = focused;
                else if (keepRow != null) h = rows.FindIndex(r => r.Row == keepRow);
                if (h == GridControl.InvalidRowHandle || h < 0 && h != GridControl.NewItemRowHandle)
                    h = rows.Count == 0 ? GridControl.InvalidRowHandle : prev >= 0 ? Math.Min(prev, rows.Count - 1) : 0;
                focused = h;
                SyncDgvCurrent();
            }
            finally { rebuilding = false; }
            GridControl?.Footer.Invalidate();
            if (h != prev || RowAt(h) != keep) FocusedRowChanged?.Invoke(this, new FocusedRowChangedEventArgs(prev));
        }

        void BuildVisual()
        {
            visual.Clear(); dataVisual.Clear(); groupVisual.Clear(); groupTexts.Clear(); groupLevels.Clear();
            var groups = GroupColumns();
            object[] prev = null;
            for (int h = 0; h < rows.Count; h++)
            {
                if (groups.Count > 0)
                {
                    var keys = groups.Select(c => ValueOf(rows[h], c)).ToArray();
                    int level = 0;
                    if (prev != null) while (level < keys.Length && Equals(keys[level], prev[level])) level++;
                    for (int l = level; l < keys.Length; l++)
                    {
                        string text;
                        // The third format argument, which DevExpress fills with the group's
                        // summary text, is always empty here, so group rows in this stub never
                        // show summaries.
                        try { text = string.Format(GroupFormat ?? "", groups[l].DisplayCaption, TextOf(rows[h], groups[l]), ""); }
                        catch (FormatException) { text = groups[l].DisplayCaption + ": " + TextOf(rows[h], groups[l]); }
                        groupTexts.Add(text);
                        groupLevels.Add(l);
                        groupVisual.Add(visual.Count);
                        visual.Add(-groupTexts.Count);
                    }
                    prev = keys;
                }
                dataVisual.Add(visual.Count);
                visual.Add(h);
            }
        }

        void UpdateRowCount()
        {
            var g = Dgv;
            if (g == null || DeferIfBusy()) return;
            int n = g.ColumnCount == 0 ? 0 : VisualCount;
            if (g.RowCount == n) return;
            suppressFocus++;
            try { g.RowCount = n; } finally { suppressFocus--; }
        }

        bool ShowsNewItemRow => list != null && list.AllowNew && OptionsView.NewItemRowPosition != NewItemRowPosition.None
            && OptionsBehavior.Editable && OptionsBehavior.AllowAddRows != DefaultBoolean.False;

        int VisualCount => visual.Count + (ShowsNewItemRow ? 1 : 0);

        internal int HandleAt(int vis)
        {
            if (vis >= 0 && vis < visual.Count) return visual[vis];
            return vis == visual.Count && ShowsNewItemRow ? GridControl.NewItemRowHandle : GridControl.InvalidRowHandle;
        }

        internal int VisualOf(int handle)
        {
            if (handle == GridControl.NewItemRowHandle) return ShowsNewItemRow ? visual.Count : -1;
            if (handle >= 0) return handle < dataVisual.Count ? dataVisual[handle] : -1;
            int k = -handle - 1;
            return handle != GridControl.InvalidRowHandle && k < groupVisual.Count ? groupVisual[k] : -1;
        }

        internal DataRowView RowAt(int handle)
        {
            if (handle >= 0 && handle < rows.Count) return rows[handle];
            return handle == GridControl.NewItemRowHandle ? newRow : null;
        }

        internal bool IsGroupHandle(int handle) => handle < 0 && handle != GridControl.InvalidRowHandle && handle != GridControl.NewItemRowHandle;
        internal string GroupText(int handle, out int level) { level = groupLevels[-handle - 1]; return groupTexts[-handle - 1]; }

        internal void SetFindText(string text)
        {
            findText = text ?? "";
            MarkDirty();
            EnsureRows();
        }

        #endregion

        #region Values

        internal object ValueOf(DataRowView drv, GridColumn col)
        {
            if (drv == null || col == null) return null;
            var r = drv.Row;
            try
            {
                if (r.RowState == DataRowState.Deleted) return null;
                if (col.IsUnbound) return EvalUnbound(col, r);
                return r.Table.Columns.Contains(col.FieldName) ? r[col.FieldName] : null;
            }
            catch (Exception e) when (e is DataException || e is IndexOutOfRangeException) { return null; }
        }

        internal object ValueOf(int handle, GridColumn col) => ValueOf(RowAt(handle), col);

        public object GetRowCellValue(int rowHandle, GridColumn column) { EnsureRows(); return ValueOf(rowHandle, column); }

        public object GetRowCellValue(int rowHandle, string fieldName)
        {
            EnsureRows();
            var col = Columns.ColumnByFieldName(fieldName);
            if (col != null) return ValueOf(rowHandle, col);
            var r = RowAt(rowHandle)?.Row;
            return r != null && r.Table.Columns.Contains(fieldName) && r.RowState != DataRowState.Deleted ? r[fieldName] : null;
        }

        public void SetRowCellValue(int rowHandle, GridColumn column, object value) { EnsureRows(); SetValue(rowHandle, column, value); }
        public void SetRowCellValue(int rowHandle, string fieldName, object value) => SetRowCellValue(rowHandle, Columns.ColumnByFieldName(fieldName), value);

        /// <summary>Writes a cell; the focused row stays in edit until it is left or UpdateCurrentRow.</summary>
        internal void SetValue(int handle, GridColumn col, object value)
        {
            var drv = RowAt(handle);
            var dc = drv == null || col == null || col.IsUnbound ? null : GetDataColumn(col.FieldName);
            if (dc == null) return;
            var r = drv.Row;
            if (value == null || value is string s && s == "" && dc.DataType != typeof(string)) value = DBNull.Value;
            try
            {
                if (handle == focused && handle >= 0 && !r.HasVersion(DataRowVersion.Proposed)) r.BeginEdit();
                r[dc] = value;
            }
            catch (Exception e) when (e is ArgumentException || e is DataException || e is FormatException || e is InvalidCastException)
            {
                MessageBox.Show(e.Message, GridControl?.FindForm()?.Text ?? "", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
            if (handle == focused) rowModified = true;
            ClearCaches(false);
            InvalidateRow(handle);
            GridControl?.Footer.Invalidate();
            CellValueChanged?.Invoke(this, new CellValueChangedEventArgs(handle, col, value));
        }

        internal string TextOf(DataRowView drv, GridColumn col)
        {
            var ri = col.ColumnEdit;
            var kind = KindOf(col);
            if (kind == CellKind.Check || kind == CellKind.Picture) return "";
            if (ri is RepositoryItemButtonEdit be && be.TextEditStyle == XtraEditors.Controls.TextEditStyles.HideTextEditor && be.Buttons.Any(b => b.Visible)) return "";
            var v = ValueOf(drv, col);
            if (v == null || v is DBNull) return ri?.GetDisplayText(v) ?? "";
            string text;
            if (col.DisplayFormat.FormatType != FormatType.None && col.DisplayFormat.FormatString != "") text = col.DisplayFormat.GetDisplayText(v);
            else if (ri != null) text = ri.GetDisplayText(v);
            else text = v is DateTime d ? d.ToString("d") : Convert.ToString(v);
            return ri != null && ri.AllowHtmlDraw == DefaultBoolean.True ? HtmlText.Strip(text) : text;
        }

        internal enum CellKind { Text, Check, Picture, Link }

        internal CellKind KindOf(GridColumn col)
        {
            var ri = col.ColumnEdit;
            if (ri is RepositoryItemCheckEdit) return CellKind.Check;
            if (ri is RepositoryItemPictureEdit) return CellKind.Picture;
            if (ri is RepositoryItemHyperLinkEdit) return CellKind.Link;
            if (ri != null) return CellKind.Text;
            var t = col.ColumnType;
            if (t == typeof(bool)) return CellKind.Check;
            return t == typeof(byte[]) || typeof(Image).IsAssignableFrom(t) ? CellKind.Picture : CellKind.Text;
        }

        readonly Dictionary<GridColumn, DataTable> scratch = new Dictionary<GridColumn, DataTable>();
        readonly Dictionary<Tuple<GridColumn, DataRow>, object> unboundValues = new Dictionary<Tuple<GridColumn, DataRow>, object>();
        readonly Dictionary<string, HashSet<DataRow>> expressionRows = new Dictionary<string, HashSet<DataRow>>();

        /// <summary>An unbound column's value: its expression computed on a one-row copy of the row.</summary>
        object EvalUnbound(GridColumn col, DataRow r)
        {
            var key = Tuple.Create(col, r);
            if (unboundValues.TryGetValue(key, out var v)) return v;
            v = null;
            if (!scratch.TryGetValue(col, out var t))
            {
                t = new DataTable();
                try
                {
                    foreach (DataColumn c in r.Table.Columns) t.Columns.Add(c.ColumnName, c.DataType);
                    // The expression is compiled as an ADO.NET DataColumn expression rather than
                    // in DevExpress's criteria language, which UnboundExpression uses in the real
                    // grid. An expression that fails to compile or evaluate gives null.
                    t.Columns.Add("\u0001", col.ColumnType, col.UnboundExpression);
                }
                catch (Exception e) when (e is DataException || e is ArgumentException) { t = null; }
                scratch[col] = t;
            }
            if (t != null)
                try
                {
                    t.Rows.Clear();
                    var nr = t.NewRow();
                    foreach (DataColumn c in r.Table.Columns) nr[c.ColumnName] = r[c];
                    t.Rows.Add(nr);
                    v = nr["\u0001"];
                }
                catch (Exception e) when (e is DataException || e is ArgumentException || e is InvalidCastException) { v = null; }
            unboundValues[key] = v;
            return v;
        }

        /// <summary>True when the row meets a filter expression (DataTable expression syntax).</summary>
        internal bool MatchesExpression(string expression, int handle)
        {
            var r = RowAt(handle)?.Row;
            if (r == null || string.IsNullOrEmpty(expression)) return false;
            if (!expressionRows.TryGetValue(expression, out var set))
            {
                set = new HashSet<DataRow>();
                try { set.UnionWith(r.Table.Select(expression)); }
                catch (Exception e) when (e is DataException || e is ArgumentException || e is InvalidCastException) { }
                expressionRows[expression] = set;
            }
            return set.Contains(r);
        }

        void ClearCaches(bool schema)
        {
            unboundValues.Clear();
            expressionRows.Clear();
            if (schema) scratch.Clear();
        }

        #endregion

        #region Row handles

        public int RowCount { get { EnsureRows(); return visual.Count; } }
        public int DataRowCount { get { EnsureRows(); return rows.Count; } }
        public int GroupCount => Columns.Count(c => c.GroupIndex >= 0);

        public DataRow GetDataRow(int rowHandle) { EnsureRows(); return RowAt(rowHandle)?.Row; }
        public DataRow GetFocusedDataRow() => GetDataRow(FocusedRowHandle);
        public bool IsDataRow(int rowHandle) { EnsureRows(); return rowHandle >= 0 && rowHandle < rows.Count; }
        public bool IsNewItemRow(int rowHandle) => rowHandle == GridControl.NewItemRowHandle;

        /// <summary>The handle of the row at dataSourceIndex in the bound list.</summary>
        public int GetRowHandle(int dataSourceIndex)
        {
            EnsureRows();
            if (list == null || dataSourceIndex < 0 || dataSourceIndex >= list.Count) return GridControl.InvalidRowHandle;
            var r = list[dataSourceIndex].Row;
            var h = rows.FindIndex(x => x.Row == r);
            return h < 0 ? GridControl.InvalidRowHandle : h;
        }

        public int[] GetSelectedRows()
        {
            EnsureRows();
            var g = Dgv;
            if (g == null || !OptionsSelection.MultiSelect)
                return focused == GridControl.InvalidRowHandle || focused == GridControl.NewItemRowHandle ? new int[0] : new[] { focused };
            var vis = new SortedSet<int>();
            if (g.SelectionMode == DataGridViewSelectionMode.FullRowSelect) foreach (DataGridViewRow r in g.SelectedRows) vis.Add(r.Index);
            else foreach (DataGridViewCell c in g.SelectedCells) vis.Add(c.RowIndex);
            if (vis.Count == 0 && VisualOf(focused) >= 0) vis.Add(VisualOf(focused));
            return vis.Select(HandleAt).Where(h => h != GridControl.InvalidRowHandle && h != GridControl.NewItemRowHandle).ToArray();
        }

        /// <summary>What lies at pt (in the grid control's client coordinates).</summary>
        public GridHitInfo CalcHitInfo(Point pt)
        {
            EnsureRows();
            var hi = new GridHitInfo();
            var g = Dgv;
            if (g == null) return hi;
            var t = g.HitTest(pt.X - g.Left, pt.Y - g.Top);
            if (t.RowIndex < 0 || t.Type != DataGridViewHitTestType.Cell && t.Type != DataGridViewHitTestType.RowHeader) return hi;
            hi.RowHandle = HandleAt(t.RowIndex);
            hi.InRow = hi.RowHandle != GridControl.InvalidRowHandle;
            hi.InDataRow = hi.RowHandle >= 0;
            if (t.Type == DataGridViewHitTestType.Cell && !IsGroupHandle(hi.RowHandle))
            {
                hi.Column = g.Columns[t.ColumnIndex].Tag as GridColumn;
                hi.InRowCell = hi.InRow && hi.Column != null;
            }
            return hi;
        }

        public int FocusedRowHandle
        {
            get { EnsureRows(); return focused; }
            set { EnsureRows(); ChangeFocus(value, true); }
        }

        public GridColumn FocusedColumn
        {
            get => focusedColumn != null && focusedColumn.GridCol != null ? focusedColumn : ShownColumns().FirstOrDefault();
            set { focusedColumn = value; SyncDgvCurrent(); }
        }

        void ChangeFocus(int h, bool moveDgv)
        {
            if (RowAt(h) == null && !IsGroupHandle(h) && !(h == GridControl.NewItemRowHandle && ShowsNewItemRow)) return;
            if (h == focused) { if (moveDgv) SyncDgvCurrent(); return; }
            CloseEditor(true);
            var prev = focused;
            CommitRow(prev, false);
            focused = h;
            if (moveDgv) SyncDgvCurrent();
            FocusedRowChanged?.Invoke(this, new FocusedRowChangedEventArgs(prev));
        }

        internal void SyncDgvCurrent()
        {
            var g = Dgv;
            if (g == null || DeferIfBusy()) return;
            int vis = VisualOf(focused);
            var col = FocusedColumn?.GridCol;
            suppressFocus++;
            try
            {
                if (vis < 0 || col == null || vis >= g.RowCount) { if (g.CurrentCell != null) g.CurrentCell = null; }
                else if (g.CurrentCellAddress.Y != vis || g.CurrentCellAddress.X != col.Index) g.CurrentCell = g[col.Index, vis];
            }
            catch (InvalidOperationException) { }
            finally { suppressFocus--; }
        }

        void InvalidateRow(int handle)
        {
            var g = Dgv;
            int vis = VisualOf(handle);
            if (g != null && vis >= 0 && vis < g.RowCount) g.InvalidateRow(vis);
        }

        public void RefreshRow(int rowHandle) { ClearCaches(false); InvalidateRow(rowHandle); }

        public void RefreshData()
        {
            ClearCaches(true);
            MarkDirty();
            EnsureRows();
        }

        public void Focus() => GridControl?.Grid.Focus();

        public void ShowFindPanel()
        {
            if (GridControl != null) GridControl.FindPanel.Visible = true;
        }

        #endregion

        #region Columns

        internal List<GridColumn> ShownColumns() =>
            Columns.Where(c => c.Visible && c.GroupIndex < 0)
                .OrderBy(c => c.Fixed == FixedStyle.Left ? 0 : c.Fixed == FixedStyle.Right ? 2 : 1).ThenBy(c => c.VisibleIndex).ToList();

        List<GridColumn> GroupColumns() => Columns.Where(c => c.GroupIndex >= 0).OrderBy(c => c.GroupIndex).ToList();

        internal void ColumnAdded(GridColumn c)
        {
            c.View = this;
            if (c.visibleIndex >= 0) SetVisibleIndex(c, c.visibleIndex == int.MaxValue ? int.MaxValue : c.visibleIndex);
            ColumnChanged(c, true);
        }

        internal void ColumnRemoved(GridColumn c)
        {
            if (c == focusedColumn) focusedColumn = null;
            c.View = null;
            if (c.GridCol != null) { Dgv?.Columns.Remove(c.GridCol); c.GridCol = null; }
            ColumnChanged(c, true);
        }

        internal void SetVisibleIndex(GridColumn col, int index)
        {
            var order = Columns.Where(c => c != col && c.visibleIndex >= 0).OrderBy(c => c.visibleIndex).ToList();
            col.visibleIndex = -1;
            if (index >= 0) order.Insert(Math.Min(index, order.Count), col);
            for (int i = 0; i < order.Count; i++) order[i].visibleIndex = i;
            ColumnChanged(col, findText != "");
        }

        internal void SetGroupIndex(GridColumn col) => ColumnChanged(col, true);

        internal void ColumnChanged(GridColumn col, bool data)
        {
            if (data)
            {
                ClearCaches(true);
                ApplySort();
                MarkDirty();
            }
            SyncColumns();
        }

        string baseSort = "", appliedSort;

        /// <summary>Sorts the list by the group columns, then the sorted columns (else the list's own sort).</summary>
        void ApplySort()
        {
            var t = list?.Table;
            if (t == null) return;
            var parts = new List<string>();
            foreach (var c in GroupColumns().Concat(Columns.Where(c => c.SortIndex >= 0 && c.GroupIndex < 0).OrderBy(c => c.SortIndex)))
            {
                var f = c.FieldNameSortGroup != "" ? c.FieldNameSortGroup : c.FieldName;
                // Unbound columns, and fields the table lacks, never enter this sort, whereas
                // DevExpress can sort and group by unbound columns. Grouping by such a column
                // therefore follows the list's row order, so equal values that are not adjacent
                // form separate groups.
                if (!c.IsUnbound && t.Columns.Contains(f)) parts.Add("[" + f.Replace("]", "\\]") + "]" + (c.sortDescending ? " DESC" : " ASC"));
            }
            var sorted = Columns.Any(c => c.SortIndex >= 0 && c.GroupIndex < 0);
            var s = string.Join(", ", parts);
            if (!sorted && baseSort != "") s = s == "" ? baseSort : s + ", " + baseSort;
            if (s == "" || list.Sort == s) return;
            appliedSort = s;
            // Sorting here sets the bound DataView's Sort, so the order reaches every other user
            // of that view. DevExpress's grid sorts inside its own data controller and leaves the
            // DataView's Sort as it is.
            try { list.Sort = s; }
            catch (Exception e) when (e is ArgumentException || e is IndexOutOfRangeException) { appliedSort = list.Sort = string.Join(", ", parts); }
        }

        bool syncing;

        /// <summary>Gives each shown column a DataGridView column with its caption, width and order.</summary>
        internal void SyncColumns()
        {
            var g = Dgv;
            if (g == null || Initializing || syncing || DeferIfBusy()) return;
            CloseEditor(true);
            syncing = true;
            try
            {
                var shown = ShownColumns();
                foreach (var dc in g.Columns.Cast<DataGridViewColumn>().ToList())
                    if (!(dc.Tag is GridColumn gc) || !shown.Contains(gc))
                    {
                        g.Columns.Remove(dc);
                        if (dc.Tag is GridColumn old) old.GridCol = null;
                    }
                foreach (DataGridViewColumn dc in g.Columns) dc.Frozen = false;
                foreach (var c in shown)
                    if (c.GridCol == null) c.GridCol = new DataGridViewTextBoxColumn { Tag = c, SortMode = DataGridViewColumnSortMode.Programmatic };
                var order = g.Columns.Cast<DataGridViewColumn>().OrderBy(dc => dc.DisplayIndex).ToList();
                if (!order.SequenceEqual(shown.Select(c => c.GridCol)))
                {
                    suppressFocus++;
                    try { g.Columns.Clear(); g.Columns.AddRange(shown.Select(c => c.GridCol).ToArray()); }
                    finally { suppressFocus--; }
                }
                foreach (var c in shown)
                {
                    var dc = c.GridCol;
                    dc.HeaderText = OptionsView.AllowHtmlDrawHeaders ? HtmlText.Strip(c.DisplayCaption) : c.DisplayCaption;
                    dc.MinimumWidth = Math.Max(2, c.MinWidth);
                    var w = Math.Max(dc.MinimumWidth, c.MaxWidth > 0 ? Math.Min(c.Width, c.MaxWidth) : c.Width);
                    var fill = OptionsView.ColumnAutoWidth && !c.OptionsColumn.FixedWidth;
                    dc.AutoSizeMode = fill ? DataGridViewAutoSizeColumnMode.Fill : DataGridViewAutoSizeColumnMode.None;
                    if (fill) dc.FillWeight = Math.Min(w, 3000); else dc.Width = w;
                    dc.Resizable = c.OptionsColumn.AllowSize ? DataGridViewTriState.True : DataGridViewTriState.False;
                    dc.HeaderCell.SortGlyphDirection = c.SortIndex < 0 ? SortOrder.None : c.sortDescending ? SortOrder.Descending : SortOrder.Ascending;
                    dc.HeaderCell.Style.Alignment = Align(c.AppearanceHeader.TextOptions.HAlignment, DataGridViewContentAlignment.MiddleLeft);
                    dc.HeaderCell.Style.WrapMode = c.AppearanceHeader.TextOptions.WordWrap == WordWrap.Wrap ? DataGridViewTriState.True : DataGridViewTriState.NotSet;
                    var wrap = c.ColumnEdit is RepositoryItemMemoEdit || c.ColumnEdit is RepositoryItemRichTextEdit || OptionsView.RowAutoHeight;
                    dc.DefaultCellStyle.WrapMode = wrap ? DataGridViewTriState.True : DataGridViewTriState.False;
                }
                foreach (var c in shown) if (c.Fixed == FixedStyle.Left) c.GridCol.Frozen = true;
            }
            finally { syncing = false; }
            ApplyOptions();
            UpdateRowCount();
            SyncDgvCurrent();
            g.Invalidate();
            GridControl.Footer.Invalidate();
        }

        internal static DataGridViewContentAlignment Align(HorzAlignment a, DataGridViewContentAlignment def) =>
            a == HorzAlignment.Near ? DataGridViewContentAlignment.MiddleLeft : a == HorzAlignment.Center ? DataGridViewContentAlignment.MiddleCenter
            : a == HorzAlignment.Far ? DataGridViewContentAlignment.MiddleRight : def;

        public void BestFitColumns()
        {
            EnsureRows();
            var g = Dgv;
            if (g == null) return;
            SyncColumns();
            var font = g.DefaultCellStyle.Font ?? g.Font;
            foreach (var c in ShownColumns())
            {
                if (c.GridCol == null || c.OptionsColumn.FixedWidth || KindOf(c) == CellKind.Check || KindOf(c) == CellKind.Picture) continue;
                var w = TextRenderer.MeasureText(c.GridCol.HeaderText, g.ColumnHeadersDefaultCellStyle.Font ?? font).Width + 24;
                // Only the first 1000 rows are measured, and the text width is capped at 600
                // pixels before editor buttons are added. DevExpress's BestFitColumns measures all
                // rows unless OptionsView.BestFitMaxRowCount limits it.
                foreach (var r in rows.Take(1000)) w = Math.Max(w, TextRenderer.MeasureText(TextOf(r, c), font).Width + 10);
                w = Math.Min(w, 600) + ButtonRects(c, Rectangle.Empty).Sum(b => b.Value.Width);
                if (c.MaxWidth > 0) w = Math.Min(w, c.MaxWidth);
                c.SetWidth(Math.Max(w, c.MinWidth));
            }
            SyncColumns();
        }

        public void ShowUnboundExpressionEditor(GridColumn column)
        {
            if (column == null) return;
            // A bare dialog with one text box stands in for DevExpress's Expression Editor, which
            // offers lists of fields, functions and operators. OK writes the typed text back
            // without checking it.
            using (var f = new Form { Text = column.DisplayCaption, Size = new Size(420, 180), StartPosition = FormStartPosition.CenterParent, MinimizeBox = false, MaximizeBox = false })
            {
                var box = new TextBox { Multiline = true, Dock = DockStyle.Fill, Text = column.UnboundExpression };
                var ok = new Button { Text = "OK", DialogResult = DialogResult.OK, Dock = DockStyle.Bottom };
                f.Controls.AddRange(new Control[] { box, ok });
                if (f.ShowDialog(GridControl?.FindForm()) == DialogResult.OK) column.UnboundExpression = box.Text;
            }
        }

        #endregion

        public override void EndInit()
        {
            base.EndInit();
            SyncColumns();
            EnsureRows();
        }

        /// <summary>Applies the options to the DataGridView (called before each paint).</summary>
        internal void ApplyOptions()
        {
            var g = Dgv;
            if (g == null) return;
            if (defaultRowHeight < 0) defaultRowHeight = g.RowTemplate.Height;
            if (g.ColumnHeadersVisible != OptionsView.ShowColumnHeaders) g.ColumnHeadersVisible = OptionsView.ShowColumnHeaders;
            if (g.RowHeadersVisible != OptionsView.ShowIndicator) g.RowHeadersVisible = OptionsView.ShowIndicator;
            var iw = Math.Max(4, IndicatorWidth > 0 ? IndicatorWidth : 24);
            if (g.RowHeadersWidth != iw) g.RowHeadersWidth = iw;
            if (g.MultiSelect != OptionsSelection.MultiSelect) g.MultiSelect = OptionsSelection.MultiSelect;
            var sel = OptionsSelection.MultiSelect && OptionsSelection.MultiSelectMode == GridMultiSelectMode.CellSelect
                ? DataGridViewSelectionMode.CellSelect : DataGridViewSelectionMode.FullRowSelect;
            if (g.SelectionMode != sel) g.SelectionMode = sel;
            var borders = OptionsView.ShowVerticalLines == DefaultBoolean.False ? DataGridViewCellBorderStyle.SingleHorizontal : DataGridViewCellBorderStyle.Single;
            if (g.CellBorderStyle != borders) g.CellBorderStyle = borders;
            var auto = OptionsView.RowAutoHeight ? DataGridViewAutoSizeRowsMode.DisplayedCellsExceptHeaders : DataGridViewAutoSizeRowsMode.None;
            if (g.AutoSizeRowsMode != auto) g.AutoSizeRowsMode = auto;
            var rh = RowHeight > 0 ? RowHeight : defaultRowHeight;
            if (OptionsView.RowAutoHeight && RowHeight <= 0)
                foreach (var c in ShownColumns()) if (c.ColumnEdit is RepositoryItemRichTextEdit rt && rt.MaxHeight > rh) rh = rt.MaxHeight;
            if (g.RowTemplate.Height != rh || g.RowTemplate.MinimumHeight != (RowHeight > 0 ? RowHeight : 3))
            {
                g.RowTemplate.Height = rh;
                g.RowTemplate.MinimumHeight = RowHeight > 0 ? RowHeight : 3;
                var n = g.RowCount;
                suppressFocus++;
                try { g.RowCount = 0; g.RowCount = n; } finally { suppressFocus--; }
                SyncDgvCurrent();
            }
            if (Appearance.Row.IsFontSet) g.DefaultCellStyle.Font = Appearance.Row.GetFont(g.Font);
            if (Appearance.HeaderPanel.IsFontSet) g.ColumnHeadersDefaultCellStyle.Font = Appearance.HeaderPanel.GetFont(g.Font);
            var both = OptionsSelection.EnableAppearanceFocusedRow || OptionsSelection.EnableAppearanceFocusedCell;
            var selBack = both ? SystemColors.Highlight : g.DefaultCellStyle.BackColor;
            if (g.DefaultCellStyle.SelectionBackColor != selBack)
            {
                g.DefaultCellStyle.SelectionBackColor = selBack;
                g.DefaultCellStyle.SelectionForeColor = both ? SystemColors.HighlightText : g.DefaultCellStyle.ForeColor;
            }
            var grid = GridControl;
            if (grid.Footer.Visible != OptionsView.ShowFooter) grid.Footer.Visible = OptionsView.ShowFooter;
            if (lastShowsNew != ShowsNewItemRow) { lastShowsNew = ShowsNewItemRow; MarkDirty(); }
        }
    }
}
