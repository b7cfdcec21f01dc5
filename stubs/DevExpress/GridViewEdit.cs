// Stands in for DevExpress's grid view (XtraGrid.Views.Grid.GridView), written from EPCLite's calls:
// mouse and keys on the DataGridView, in-place editors from repository items, the new-item row,
// deleting rows and the edit form dialog.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;

namespace DevExpress.XtraGrid.Views.Grid
{
    public partial class GridView
    {
        BaseEdit activeEditor;
        GridColumn editColumn, downColumn;
        int editHandle, downHandle = GridControl.InvalidRowHandle, dgvBusy;
        RepositoryItem editItem;
        bool editReadOnly, downWasFocused, dgvPosted;

        public event CancelEventHandler ShowingEditor;
        public event EventHandler ShownEditor;
        public event EventHandler<CustomRowCellEditEventArgs> CustomRowCellEditForEditing;
        public event EventHandler<EditFormPreparedEventArgs> EditFormPrepared;

        public BaseEdit ActiveEditor => activeEditor;

        internal override void Attach()
        {
            var g = Dgv;
            if (g == null || g.View == this) return;
            g.View = this;
            g.CellValueNeeded += OnCellValueNeeded;
            g.CellFormatting += OnCellFormatting;
            g.CellPainting += OnCellPainting;
            g.RowPrePaint += (s, e) => styledHandle = GridControl.InvalidRowHandle;
            g.RowPostPaint += OnRowPostPaint;
            g.CurrentCellChanged += OnCurrentCellChanged;
            g.CellMouseDown += OnCellMouseDown;
            g.CellMouseClick += OnCellMouseClick;
            g.CellMouseDoubleClick += OnCellMouseDoubleClick;
            g.ColumnHeaderMouseClick += OnHeaderClick;
            g.ColumnWidthChanged += (s, e) =>
            {
                if (!syncing && e.Column.AutoSizeMode != DataGridViewAutoSizeColumnMode.Fill && e.Column.Tag is GridColumn c) c.SetWidth(e.Column.Width);
                CloseEditor(true);
                GridControl.Footer.Invalidate();
            };
            g.Scroll += (s, e) => { CloseEditor(true); GridControl.Footer.Invalidate(); };
            g.MouseMove += (s, e) => MouseMove?.Invoke(this, new MouseEventArgs(e.Button, e.Clicks, e.X + g.Left, e.Y + g.Top, e.Delta));
            g.MouseLeave += (s, e) => MouseLeave?.Invoke(this, e);
            g.DoubleClick += (s, e) => DoubleClick?.Invoke(this, e);
            g.KeyDown += OnKeyDown;
            g.KeyPress += OnKeyPress;
            SyncColumns();
            MarkDirty();
        }

        /// <summary>Runs a DataGridView update now, or after the event the grid is raising (which forbids it).</summary>
        bool DeferIfBusy()
        {
            var g = Dgv;
            if (dgvBusy == 0 || g == null) return false;
            if (!dgvPosted && g.IsHandleCreated)
            {
                dgvPosted = true;
                g.BeginInvoke((Action)(() => { dgvPosted = false; SyncColumns(); SyncDgvCurrent(); }));
            }
            return true;
        }

        GridColumn ColumnAt(int index)
        {
            var g = Dgv;
            return g != null && index >= 0 && index < g.ColumnCount ? g.Columns[index].Tag as GridColumn : null;
        }

        Point CellPoint(DataGridViewCellMouseEventArgs e)
        {
            var g = Dgv;
            var r = g.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, false);
            return new Point(r.X + e.X + g.Left, r.Y + e.Y + g.Top);
        }

        /// <summary>
        /// All three edit form modes open the same modal dialog in this stub (ShowEditForm). In
        /// DevExpress, only EditForm uses a popup; the in-place modes show the form inside the
        /// grid, under the row or in its place.
        /// </summary>
        bool EditFormMode => OptionsBehavior.EditingMode == GridEditingMode.EditForm || OptionsBehavior.EditingMode == GridEditingMode.EditFormInplace
            || OptionsBehavior.EditingMode == GridEditingMode.EditFormInplaceHideCurrentRow;

        EditorShowMode ShowMode => OptionsBehavior.EditorShowMode != EditorShowMode.Default ? OptionsBehavior.EditorShowMode
            : OptionsSelection.MultiSelect ? EditorShowMode.Click : EditorShowMode.MouseDown;

        void OnCurrentCellChanged(object sender, EventArgs e)
        {
            var g = Dgv;
            if (suppressFocus > 0 || rebuilding || g.CurrentCell == null) return;
            dgvBusy++;
            try
            {
                var col = ColumnAt(g.CurrentCellAddress.X);
                if (col != null) focusedColumn = col;
                var h = HandleAt(g.CurrentCellAddress.Y);
                if (h != focused) ChangeFocus(h, false);
            }
            finally { dgvBusy--; }
        }

        void OnCellMouseDown(object sender, DataGridViewCellMouseEventArgs e)
        {
            CloseEditor(true);
            downColumn = null;
            if (e.RowIndex < 0 || e.ColumnIndex < 0 || e.Button != MouseButtons.Left) return;
            var g = Dgv;
            int h = HandleAt(e.RowIndex);
            var col = ColumnAt(e.ColumnIndex);
            downWasFocused = h == focused && col == FocusedColumn;
            downHandle = h;
            downColumn = col;
            var cell = g.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, false);
            var onButton = ButtonRects(col, new Rectangle(Point.Empty, cell.Size)).Any(b => b.Value.Contains(e.Location));
            var pt = CellPoint(e);
            if (EditFormMode || col == null) return;
            if (onButton || ShowMode == EditorShowMode.MouseDown || ShowMode == EditorShowMode.MouseDownFocused && downWasFocused)
                g.BeginInvoke((Action)(() => ShowEditor(h, col, pt)));
        }

        void OnCellMouseClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            if (e.RowIndex < 0) return;
            int h = HandleAt(e.RowIndex);
            var col = ColumnAt(e.ColumnIndex);
            var pt = CellPoint(e);
            var me = new MouseEventArgs(e.Button, 1, pt.X, pt.Y, 0);
            if (col != null && h != GridControl.InvalidRowHandle) RowCellClick?.Invoke(this, new RowCellClickEventArgs(me, h, col));
            RowClick?.Invoke(this, new RowClickEventArgs(me, h));
            if (e.Button != MouseButtons.Left || col == null || col != downColumn || h != downHandle) return;
            if (KindOf(col) == CellKind.Check) { ToggleCheck(h, col); return; }
            if (EditFormMode)
            {
                if (h == GridControl.NewItemRowHandle) { AddNewRow(); ShowEditForm(); }
                return;
            }
            if (ShowMode == EditorShowMode.MouseUp || ShowMode == EditorShowMode.Click && downWasFocused) ShowEditor(h, col, null);
        }

        void OnCellMouseDoubleClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            if (e.RowIndex < 0) return;
            int h = HandleAt(e.RowIndex);
            var col = ColumnAt(e.ColumnIndex);
            var pt = CellPoint(e);
            if (col != null && h != GridControl.InvalidRowHandle)
                RowCellClick?.Invoke(this, new RowCellClickEventArgs(new MouseEventArgs(e.Button, 2, pt.X, pt.Y, 0), h, col));
            if (EditFormMode && e.Button == MouseButtons.Left && OptionsBehavior.Editable && IsDataRow(h)) ShowEditForm();
        }

        void OnHeaderClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            var col = ColumnAt(e.ColumnIndex);
            // A left click always makes this column the only sort column and flips it between
            // ascending and descending. This stub reads no Shift or Ctrl modifier, unlike
            // DevExpress, where Shift+click adds a column to the sort and Ctrl+click clears the
            // column's sort.
            if (e.Button != MouseButtons.Left || col == null || col.OptionsColumn.AllowSort == DefaultBoolean.False || col.IsUnbound || GetDataColumn(col.FieldName) == null) return;
            CloseEditor(true);
            var desc = col.SortIndex >= 0 && !col.sortDescending;
            foreach (var c in Columns) if (c != col && c.SortIndex >= 0) c.SortIndex = -1;
            col.sortDescending = desc;
            col.SortIndex = 0;
        }

        void OnKeyDown(object sender, KeyEventArgs e)
        {
            KeyDown?.Invoke(this, e);
            if (e.Handled) return;
            var col = FocusedColumn;
            if (e.KeyCode == Keys.Delete && e.Control) { DeleteFocusedRow(); e.Handled = true; }
            else if (e.KeyCode == Keys.F2) e.Handled = OnEnterKey();
            else if (e.KeyCode == Keys.Space && col != null && KindOf(col) == CellKind.Check) { ToggleCheck(focused, col); e.Handled = true; }
            else if (e.KeyCode == Keys.Escape)
            {
                if (newRow != null) CancelNewRow();
                else { RowAt(focused)?.Row.CancelEdit(); rowModified = false; InvalidateRow(focused); }
            }
        }

        void OnKeyPress(object sender, KeyPressEventArgs e)
        {
            var col = FocusedColumn;
            if (char.IsControl(e.KeyChar) || EditFormMode || col == null || KindOf(col) != CellKind.Text || !ShowEditor(focused, col, null)) return;
            e.Handled = true;
            if (Descendants(activeEditor).OfType<TextBoxBase>().FirstOrDefault(t => t.Visible && !t.ReadOnly) is TextBoxBase tb)
            {
                tb.Text = e.KeyChar.ToString();
                tb.SelectionStart = 1;
            }
        }

        /// <summary>Enter (or F2): opens the edit form or the focused cell's editor; false leaves the key to the grid.</summary>
        internal bool OnEnterKey()
        {
            if (EditFormMode)
            {
                if (!OptionsBehavior.Editable || !IsDataRow(focused) && focused != GridControl.NewItemRowHandle) return false;
                ShowEditForm();
                return true;
            }
            return activeEditor == null && ShowEditor(focused, FocusedColumn, null);
        }

        bool CanEdit(int h, GridColumn col)
        {
            if (col == null || !OptionsBehavior.Editable || !col.OptionsColumn.AllowEdit) return false;
            if (!(h >= 0 && h < rows.Count || h == GridControl.NewItemRowHandle && (newRow != null || ShowsNewItemRow))) return false;
            var kind = KindOf(col);
            return kind != CellKind.Picture && kind != CellKind.Link;
        }

        RepositoryItem EditItemFor(int h, GridColumn col)
        {
            var kind = KindOf(col);
            var ri = col.ColumnEdit ?? (kind == CellKind.Check ? new RepositoryItemCheckEdit()
                : kind == CellKind.Picture ? new RepositoryItemPictureEdit()
                : col.ColumnType == typeof(DateTime) ? new RepositoryItemDateEdit() : (RepositoryItem)new RepositoryItemTextEdit());
            var e = new CustomRowCellEditEventArgs(h, col, ri);
            CustomRowCellEditForEditing?.Invoke(this, e);
            return e.RepositoryItem ?? ri;
        }

        bool StartEditing(int h, GridColumn col)
        {
            if (!CanEdit(h, col)) return false;
            if (h != focused) ChangeFocus(h, true);
            focusedColumn = col;
            SyncDgvCurrent();
            var ce = new CancelEventArgs();
            ShowingEditor?.Invoke(this, ce);
            if (ce.Cancel) return false;
            return h != GridControl.NewItemRowHandle || newRow != null || StartNewRow();
        }

        void ToggleCheck(int h, GridColumn col)
        {
            if (!StartEditing(h, col)) return;
            if (col.OptionsColumn.ReadOnly || EditItemFor(h, col).ReadOnly) return;
            SetValue(h, col, !(ValueOf(h, col) is bool b && b));
        }

        /// <summary>Puts the column's editor over the cell (a child of the grid control); a click point is passed on to it.</summary>
        internal bool ShowEditor(int h, GridColumn col, Point? click)
        {
            EnsureRows();
            CloseEditor(true);
            if (EditFormMode || col == null || KindOf(col) == CellKind.Check || !StartEditing(h, col)) return false;
            h = focused;
            var grid = GridControl;
            var g = grid.Grid;
            int vis = VisualOf(h);
            if (col.GridCol == null || vis < 0 || vis >= g.RowCount) return false;
            var rect = g.GetCellDisplayRectangle(col.GridCol.Index, vis, false);
            if (rect.Width <= 0 || rect.Height <= 0) return false;
            var ri = EditItemFor(h, col);
            var ed = ri.CreateEditor();
            rect.Offset(g.Location);
            if (ri is RepositoryItemMemoEdit) rect.Height = Math.Max(rect.Height, 80);
            ed.Bounds = rect;
            var v = ValueOf(h, col);
            ed.EditValue = v is DBNull ? null : v;
            editReadOnly = col.OptionsColumn.ReadOnly;
            if (editReadOnly) SetReadOnly(ed);
            activeEditor = ed; editHandle = h; editColumn = col; editItem = ri;
            grid.Controls.Add(ed);
            ed.BringToFront();
            ed.KeyDown += (s, e) =>
            {
                if (e.KeyCode == Keys.Escape) { e.Handled = e.SuppressKeyPress = true; CloseEditor(false); }
                else if (e.KeyCode == Keys.Enter && !(ri is RepositoryItemMemoEdit)) { e.Handled = e.SuppressKeyPress = true; CloseEditor(true); }
            };
            ed.Leave += (s, e) => { if (activeEditor == s) CloseEditor(true); };
            ed.Focus();
            ShownEditor?.Invoke(this, EventArgs.Empty);
            if (click.HasValue && activeEditor == ed) ForwardClick(ed, ed.PointToClient(grid.PointToScreen(click.Value)));
            return true;
        }

        static IEnumerable<Control> Descendants(Control c)
        {
            if (c == null) yield break;
            foreach (Control child in c.Controls)
            {
                yield return child;
                foreach (var d in Descendants(child)) yield return d;
            }
        }

        static void SetReadOnly(Control ed)
        {
            foreach (var c in Descendants(ed))
                if (c is TextBoxBase t) t.ReadOnly = true;
                else if (c is UpDownBase u) u.ReadOnly = true;
        }

        /// <summary>The click that opened the editor goes on to the button under it.</summary>
        static void ForwardClick(Control ed, Point p)
        {
            Control c = ed;
            for (var child = c.GetChildAtPoint(p, GetChildAtPointSkip.Invisible); child != null; child = c.GetChildAtPoint(p, GetChildAtPointSkip.Invisible))
            {
                p.Offset(-child.Left, -child.Top);
                c = child;
            }
            (c as Button)?.PerformClick();
        }

        static bool SameValue(object a, object b)
        {
            if (a is DBNull) a = null;
            if (b is DBNull) b = null;
            return Equals(a, b) || a != null && b != null && !(a is byte[]) && Convert.ToString(a) == Convert.ToString(b);
        }

        /// <summary>Ends in-place editing; with commit the editor's value goes into the cell.</summary>
        internal void CloseEditor(bool commit)
        {
            var ed = activeEditor;
            if (ed == null) return;
            activeEditor = null;
            if (commit && !editReadOnly && !editItem.ReadOnly && !SameValue(ed.EditValue, ValueOf(editHandle, editColumn)))
                SetValue(editHandle, editColumn, ed.EditValue);
            var hadFocus = ed.ContainsFocus;
            var grid = ed.Parent;
            ed.Visible = false;
            grid?.Controls.Remove(ed);
            if (grid != null && grid.IsHandleCreated) grid.BeginInvoke((Action)ed.Dispose); else ed.Dispose();
            if (hadFocus) Dgv?.Focus();
        }

        #region New rows, updates and deletes

        bool StartNewRow()
        {
            if (list == null || !list.AllowNew) return false;
            addingNew = true;
            try { newRow = list.AddNew(); }
            finally { addingNew = false; }
            rowModified = false;
            var prev = focused;
            focused = GridControl.NewItemRowHandle;
            SyncDgvCurrent();
            if (prev != focused) FocusedRowChanged?.Invoke(this, new FocusedRowChangedEventArgs(prev));
            InitNewRow?.Invoke(this, new InitNewRowEventArgs(GridControl.NewItemRowHandle));
            InvalidateRow(focused);
            return true;
        }

        void CancelNewRow()
        {
            newRow?.CancelEdit();
            newRow = null;
            rowModified = false;
            MarkDirty();
        }

        /// <summary>Starts a new row (InitNewRow) and focuses the new-item row.</summary>
        public void AddNewRow()
        {
            EnsureRows();
            CloseEditor(true);
            CommitRow(focused, false);
            if (newRow == null) StartNewRow();
        }

        /// <summary>Saves the focused row's edits; RowUpdated follows when it changed.</summary>
        public void UpdateCurrentRow()
        {
            EnsureRows();
            CloseEditor(true);
            CommitRow(focused, true);
        }

        /// <summary>Ends the row's edit; RowUpdated when edited (or, with force, modified at all).</summary>
        void CommitRow(int handle, bool force)
        {
            if (handle == GridControl.NewItemRowHandle)
            {
                var drv = newRow;
                if (drv == null) return;
                newRow = null;
                if (!rowModified && !force) { drv.CancelEdit(); rowModified = false; MarkDirty(); return; }
                rowModified = false;
                // A failed EndEdit on the new row shows a warning and discards the whole new row.
                // DevExpress by default asks whether to correct the value and can keep the row
                // open for editing.
                try { drv.EndEdit(); }
                catch (Exception e) when (e is DataException || e is ArgumentException)
                {
                    drv.CancelEdit();
                    MarkDirty();
                    MessageBox.Show(e.Message, GridControl?.FindForm()?.Text ?? "", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    return;
                }
                pendingFocusRow = drv.Row;
                MarkDirty();
                RowUpdated?.Invoke(this, new RowObjectEventArgs(GridControl.NewItemRowHandle, drv));
                return;
            }
            var rv = RowAt(handle);
            var edited = rowModified;
            rowModified = false;
            if (rv == null) return;
            var r = rv.Row;
            if (!edited && !r.HasVersion(DataRowVersion.Proposed) && !(force && r.RowState != DataRowState.Unchanged)) return;
            // On a DataException or ArgumentException this stub shows a warning and cancels every
            // pending edit of the row. DevExpress's default instead asks whether the user wants to
            // correct the value and, on yes, leaves the row in edit mode with its changes.
            try { r.EndEdit(); }
            catch (Exception e) when (e is DataException || e is ArgumentException)
            {
                r.CancelEdit();
                MessageBox.Show(e.Message, GridControl?.FindForm()?.Text ?? "", MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }
            RowUpdated?.Invoke(this, new RowObjectEventArgs(handle, rv));
        }

        /// <summary>Ctrl+Del and the navigator's minus: deletes the focused row after asking (RowDeleted).</summary>
        internal void DeleteFocusedRow()
        {
            EnsureRows();
            CloseEditor(false);
            if (focused == GridControl.NewItemRowHandle) { CancelNewRow(); return; }
            var drv = RowAt(focused);
            if (drv == null || list == null || !list.AllowDelete || !OptionsBehavior.Editable || OptionsBehavior.AllowDeleteRows == DefaultBoolean.False) return;
            if (MessageBox.Show("Delete record?", GridControl.FindForm()?.Text ?? "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes) return;
            rowModified = false;
            drv.Row.CancelEdit();
            drv.Delete();
            RowDeleted?.Invoke(this, new Data.RowDeletedEventArgs(drv));
            MarkDirty();
        }

        #endregion

        #region Edit form

        /// <summary>A dialog with an editor for each shown field of the focused row; Update writes them back.</summary>
        public void ShowEditForm()
        {
            EnsureRows();
            CloseEditor(true);
            if (focused == GridControl.NewItemRowHandle && newRow == null && !StartNewRow()) return;
            int h = focused;
            var drv = RowAt(h);
            if (drv == null) return;
            var editors = new Dictionary<string, Control>(StringComparer.OrdinalIgnoreCase);
            var fields = new List<KeyValuePair<GridColumn, BaseEdit>>();
            using (var f = new Form { StartPosition = FormStartPosition.CenterParent, FormBorderStyle = FormBorderStyle.FixedDialog, MinimizeBox = false, MaximizeBox = false, ShowInTaskbar = false, AutoSize = true, AutoSizeMode = AutoSizeMode.GrowAndShrink })
            {
                f.Text = GridControl?.FindForm()?.Text ?? "";
                f.Font = GridControl?.Font ?? f.Font;
                int n = Math.Max(1, OptionsEditForm.EditFormColumnCount);
                var table = new TableLayoutPanel { ColumnCount = n * 2, AutoSize = true, Padding = new Padding(8) };
                foreach (var col in Columns.Where(c => (c.Visible || c.GroupIndex >= 0) && c.FieldName != "").OrderBy(c => c.visibleIndex < 0 ? int.MaxValue : c.visibleIndex))
                {
                    var ri = EditItemFor(h, col);
                    var ed = ri.CreateEditor();
                    var v = ValueOf(drv, col);
                    ed.EditValue = v is DBNull ? null : v;
                    int span = Math.Max(1, col.OptionsEditForm.RowSpan);
                    ed.Size = new Size(220, ri is RepositoryItemMemoEdit || ri is RepositoryItemPictureEdit ? Math.Max(66, 22 * span) : 22 * span);
                    ed.Margin = new Padding(3, 3, 12, 3);
                    // An edit form locks only ReadOnly columns; AllowEdit applies to cell editors.
                    if (col.OptionsColumn.ReadOnly || col.IsUnbound || GetDataColumn(col.FieldName) == null) SetReadOnly(ed);
                    else fields.Add(new KeyValuePair<GridColumn, BaseEdit>(col, ed));
                    editors[col.FieldName] = ed;
                    table.Controls.Add(new Label { Text = col.DisplayCaption, AutoSize = true, Anchor = AnchorStyles.Left, Margin = new Padding(3, 6, 3, 3) });
                    table.Controls.Add(ed);
                }
                var buttons = new FlowLayoutPanel { FlowDirection = FlowDirection.RightToLeft, Anchor = AnchorStyles.Right, AutoSize = true, Padding = new Padding(8) };
                var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel, AutoSize = true };
                buttons.Controls.AddRange(new Control[] { cancel, new Button { Text = "Update", DialogResult = DialogResult.OK, AutoSize = true } });
                buttons.Visible = OptionsEditForm.ShowUpdateCancelPanel != DefaultBoolean.False;
                var outer = new FlowLayoutPanel { FlowDirection = FlowDirection.TopDown, AutoSize = true, WrapContents = false };
                outer.Controls.AddRange(new Control[] { table, buttons });
                f.Controls.Add(outer);
                f.CancelButton = cancel;
                EditFormPrepared?.Invoke(this, new EditFormPreparedEventArgs(h, editors));
                if (f.ShowDialog(GridControl?.FindForm()) != DialogResult.OK)
                {
                    if (h == GridControl.NewItemRowHandle) CancelNewRow();
                    return;
                }
                foreach (var p in fields)
                    if (!p.Value.Properties.ReadOnly && !SameValue(p.Value.EditValue, ValueOf(drv, p.Key))) SetValue(h, p.Key, p.Value.EditValue);
                CommitRow(h, true);
            }
        }

        #endregion
    }
}
