// Stands in for DevExpress's grid view painting (XtraGrid.Views.Grid.GridView), written from EPCLite's
// calls: cell texts and styles (RowStyle, format conditions), check boxes, pictures and thumbnails,
// editor buttons, group rows, merged cells, the row indicator, footer summaries and printing.
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;
using DevExpress.Utils;
using DevExpress.Utils.Drawing;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;

namespace DevExpress.XtraGrid.Views.Grid
{
    public partial class GridView
    {
        /// <summary>
        /// Paints the grid through a WinForms DataGridView's formatting and painting events, unlike
        /// DevExpress, whose GridView draws itself; cell styles combine RowStyle and format
        /// conditions, while check, picture, button, link, merged, group and indicator cells are
        /// drawn by hand. Picture cells take their image from the value or from GetThumbnailImage,
        /// which runs in a background task when AsyncLoad is set, and the result is kept per data
        /// row and column. Footer summaries are computed over the rows, and print pages over the
        /// shown rows.
        /// </summary>
        static readonly Color GroupBack = Color.FromArgb(234, 236, 240), NewRowBack = Color.FromArgb(246, 249, 255);
        int styledHandle = GridControl.InvalidRowHandle, rowsVersion;
        AppearanceObject styledRow;
        Font boldFont, linkFont;
        readonly Dictionary<Tuple<DataRow, GridColumn>, Image> images = new Dictionary<Tuple<DataRow, GridColumn>, Image>();
        readonly HashSet<Tuple<DataRow, GridColumn>> loading = new HashSet<Tuple<DataRow, GridColumn>>();
        readonly Queue<Tuple<GridViewThumbnailImageEventArgs, Tuple<DataRow, GridColumn>, int>> thumbQueue = new Queue<Tuple<GridViewThumbnailImageEventArgs, Tuple<DataRow, GridColumn>, int>>();
        bool thumbWorker;

        public event EventHandler<RowStyleEventArgs> RowStyle;
        public event EventHandler<RowIndicatorCustomDrawEventArgs> CustomDrawRowIndicator;
        public event EventHandler<CellMergeEventArgs> CellMerge;
        public event EventHandler<GridViewThumbnailImageEventArgs> GetThumbnailImage;

        void OnCellValueNeeded(object sender, DataGridViewCellValueEventArgs e)
        {
            var col = ColumnAt(e.ColumnIndex);
            var drv = RowAt(HandleAt(e.RowIndex));
            e.Value = col == null || drv == null ? "" : TextOf(drv, col);
        }

        static bool IsNumeric(Type t) => t == typeof(decimal) || t == typeof(int) || t == typeof(double) || t == typeof(float)
            || t == typeof(long) || t == typeof(short) || t == typeof(byte);

        void OnCellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            var col = ColumnAt(e.ColumnIndex);
            if (col == null) return;
            int h = HandleAt(e.RowIndex);
            var st = e.CellStyle;
            st.Alignment = Align(col.AppearanceCell.TextOptions.HAlignment,
                IsNumeric(col.ColumnType) && col.ColumnEdit == null ? DataGridViewContentAlignment.MiddleRight : DataGridViewContentAlignment.MiddleLeft);
            if (h == GridControl.NewItemRowHandle) st.BackColor = NewRowBack;
            if (h < 0) return;
            Apply(st, RowAppearance(h));
            foreach (var c in FormatConditions) if (!c.ApplyToRow && c.Column == col && c.Matches(this, h)) Apply(st, c.Appearance);
            if (!OptionsSelection.EnableAppearanceFocusedRow && !OptionsSelection.EnableAppearanceFocusedCell)
            {
                st.SelectionBackColor = st.BackColor;
                st.SelectionForeColor = st.ForeColor;
            }
            else if (h == focused && col == focusedColumn && !Appearance.FocusedCell.BackColor.IsEmpty) st.SelectionBackColor = Appearance.FocusedCell.BackColor;
        }

        static void Apply(DataGridViewCellStyle st, AppearanceObject a)
        {
            if (!a.BackColor.IsEmpty) st.BackColor = a.BackColor;
            if (!a.ForeColor.IsEmpty) st.ForeColor = a.ForeColor;
            if (a.IsFontSet) st.Font = a.GetFont(st.Font);
        }

        /// <summary>The row's look from the row format conditions and RowStyle, asked once per painted row.</summary>
        AppearanceObject RowAppearance(int h)
        {
            if (h == styledHandle) return styledRow;
            var a = new AppearanceObject();
            foreach (var c in FormatConditions)
                if (c.ApplyToRow && c.Matches(this, h))
                {
                    if (!c.Appearance.BackColor.IsEmpty) a.BackColor = c.Appearance.BackColor;
                    if (!c.Appearance.ForeColor.IsEmpty) a.ForeColor = c.Appearance.ForeColor;
                    if (c.Appearance.IsFontSet) a.Font = c.Appearance.Font;
                }
            RowStyle?.Invoke(this, new RowStyleEventArgs(h, a));
            styledHandle = h;
            return styledRow = a;
        }

        static Font Derived(ref Font cache, Font baseFont, FontStyle style)
        {
            if (cache == null || cache.FontFamily.Name != baseFont.FontFamily.Name || cache.Size != baseFont.Size || cache.Style != (baseFont.Style | style))
                cache = new Font(baseFont, baseFont.Style | style);
            return cache;
        }

        /// <summary>Text in r, vertically centred, cut with an ellipsis when it does not fit.</summary>
        static void DrawText(Graphics g, string text, Font font, Rectangle r, Color color, DataGridViewContentAlignment a, bool wrap)
        {
            using (var f = new StringFormat { LineAlignment = StringAlignment.Center, Trimming = StringTrimming.EllipsisCharacter, FormatFlags = wrap ? 0 : StringFormatFlags.NoWrap })
            using (var brush = new SolidBrush(color))
            {
                f.Alignment = a == DataGridViewContentAlignment.MiddleRight ? StringAlignment.Far : a == DataGridViewContentAlignment.MiddleCenter ? StringAlignment.Center : StringAlignment.Near;
                g.DrawString(text ?? "", font, brush, r, f);
            }
        }

        void OnCellPainting(object sender, DataGridViewCellPaintingEventArgs e)
        {
            if (e.RowIndex < 0) return;
            int h = HandleAt(e.RowIndex);
            var gr = e.Graphics;
            if (e.ColumnIndex < 0) { PaintIndicator(e, h); return; }
            if (IsGroupHandle(h))
            {
                using (var b = new SolidBrush(GroupBack)) gr.FillRectangle(b, e.CellBounds);
                e.Handled = true;
                return;
            }
            var col = ColumnAt(e.ColumnIndex);
            if (col == null) return;
            bool merged = false;
            if (OptionsView.AllowCellMerge && col.OptionsColumn.AllowMerge != DefaultBoolean.False)
            {
                if (Merges(e.RowIndex, e.RowIndex + 1, col)) e.AdvancedBorderStyle.Bottom = DataGridViewAdvancedCellBorderStyle.None;
                merged = Merges(e.RowIndex - 1, e.RowIndex, col);
            }
            var kind = KindOf(col);
            var buttons = ButtonRects(col, e.CellBounds);
            var selected = (e.State & DataGridViewElementStates.Selected) != 0;
            e.Paint(e.ClipBounds, DataGridViewPaintParts.Background | DataGridViewPaintParts.Border | DataGridViewPaintParts.SelectionBackground | DataGridViewPaintParts.Focus);
            var r = Rectangle.Inflate(e.CellBounds, -3, -1);
            foreach (var b in buttons) DrawButton(gr, b.Key, b.Value, e.CellStyle.Font);
            if (buttons.Count > 0) r.Width = buttons.Min(b => b.Value.Left) - r.Left;
            if (!merged)
                switch (kind)
                {
                    case CellKind.Check:
                        var on = ValueOf(h, col) is bool v && v;
                        var box = new Rectangle(r.X + (r.Width - 13) / 2, r.Y + (r.Height - 13) / 2, 13, 13);
                        ControlPaint.DrawCheckBox(gr, box, (on ? ButtonState.Checked : ButtonState.Normal) | ButtonState.Flat);
                        break;
                    case CellKind.Picture:
                        var img = ImageFor(h, col);
                        if (img != null) DrawImage(gr, img, r, (col.ColumnEdit as RepositoryItemPictureEdit)?.SizeMode ?? PictureSizeMode.Squeeze);
                        break;
                    default:
                        var font = kind == CellKind.Link ? Derived(ref linkFont, e.CellStyle.Font, FontStyle.Underline) : e.CellStyle.Font;
                        var color = kind == CellKind.Link ? Color.Blue : selected ? e.CellStyle.SelectionForeColor : e.CellStyle.ForeColor;
                        DrawText(gr, e.FormattedValue as string, font, r, color, e.CellStyle.Alignment, e.CellStyle.WrapMode == DataGridViewTriState.True);
                        break;
                }
            e.Handled = true;
        }

        bool Merges(int vis1, int vis2, GridColumn col)
        {
            int h1 = HandleAt(vis1), h2 = HandleAt(vis2);
            if (h1 < 0 || h2 < 0) return false;
            var a = new CellMergeEventArgs(h1, h2, col);
            CellMerge?.Invoke(this, a);
            if (a.Handled) return a.Merge;
            var t = TextOf(rows[h1], col);
            return t != "" && t == TextOf(rows[h2], col);
        }

        void PaintIndicator(DataGridViewCellPaintingEventArgs e, int h)
        {
            if (CustomDrawRowIndicator == null && h != GridControl.NewItemRowHandle) return;
            var info = new IndicatorObjectInfoArgs();
            if (h == GridControl.NewItemRowHandle) info.DisplayText = "*";
            CustomDrawRowIndicator?.Invoke(this, new RowIndicatorCustomDrawEventArgs(h, info));
            if (string.IsNullOrEmpty(info.DisplayText)) return;
            e.Paint(e.ClipBounds, DataGridViewPaintParts.Background | DataGridViewPaintParts.Border);
            var align = Align(info.Appearance.TextOptions.HAlignment, DataGridViewContentAlignment.MiddleCenter);
            DrawText(e.Graphics, info.DisplayText, info.Appearance.GetFont(Dgv.Font), Rectangle.Inflate(e.CellBounds, -3, 0), e.CellStyle.ForeColor, align, false);
            e.Handled = true;
        }

        void OnRowPostPaint(object sender, DataGridViewRowPostPaintEventArgs e)
        {
            int h = HandleAt(e.RowIndex);
            if (!IsGroupHandle(h)) return;
            var g = Dgv;
            var text = GroupText(h, out var level);
            int x = (g.RowHeadersVisible ? g.RowHeadersWidth : 0) + 4 + level * 16;
            var font = Appearance.GroupRow.IsFontSet ? Appearance.GroupRow.GetFont(g.Font) : Derived(ref boldFont, g.Font, FontStyle.Bold);
            DrawText(e.Graphics, text, font, new Rectangle(x, e.RowBounds.Top, Math.Max(0, e.RowBounds.Right - x), e.RowBounds.Height),
                g.DefaultCellStyle.ForeColor, DataGridViewContentAlignment.MiddleLeft, false);
        }

        /// <summary>Where a button column's buttons are drawn in a cell (the in-place editor puts them at the same places).</summary>
        internal List<KeyValuePair<EditorButton, Rectangle>> ButtonRects(GridColumn col, Rectangle cell)
        {
            var list = new List<KeyValuePair<EditorButton, Rectangle>>();
            if (!(col?.ColumnEdit is RepositoryItemButtonEdit be) || be is RepositoryItemHyperLinkEdit) return list;
            if (col.ShowButtonMode != ShowButtonModeEnum.ShowAlways && be.GetType() != typeof(RepositoryItemButtonEdit)) return list;
            var shown = be.Buttons.Where(b => b.Visible).ToList();
            if (be.TextEditStyle == TextEditStyles.HideTextEditor && shown.Count == 1)
            {
                list.Add(new KeyValuePair<EditorButton, Rectangle>(shown[0], cell));
                return list;
            }
            int x = cell.Right;
            for (int i = shown.Count - 1; i >= 0; i--)
            {
                var b = shown[i];
                int w = b.Width > 0 ? b.Width : b.Image != null ? b.Image.Width + 6 : 20;
                x -= w;
                list.Insert(0, new KeyValuePair<EditorButton, Rectangle>(b, new Rectangle(x, cell.Top, w, cell.Height)));
            }
            return list;
        }

        static void DrawButton(Graphics gr, EditorButton b, Rectangle r, Font font)
        {
            r.Inflate(-1, -1);
            ButtonRenderer.DrawButton(gr, r, PushButtonState.Normal);
            if (b.Image != null) DrawImage(gr, b.Image, r, PictureSizeMode.Squeeze);
            else DrawText(gr, Glyph(b), font, r, SystemColors.ControlText, DataGridViewContentAlignment.MiddleCenter, false);
        }

        static string Glyph(EditorButton b)
        {
            switch (b.Kind)
            {
                case ButtonPredefines.Glyph: return b.Caption;
                case ButtonPredefines.OK: case ButtonPredefines.Apply: return "\u2713";
                case ButtonPredefines.Delete: case ButtonPredefines.Close: return "\u2715";
                case ButtonPredefines.Redo: return "\u21BB";
                case ButtonPredefines.Right: return "\u25BA";
                case ButtonPredefines.Combo: case ButtonPredefines.DropDown: case ButtonPredefines.FileDropDown: return "\u25BC";
                case ButtonPredefines.Ellipsis: return "...";
                default: return b.Caption;
            }
        }

        static void DrawImage(Graphics gr, Image img, Rectangle r, PictureSizeMode mode)
        {
            if (r.Width <= 0 || r.Height <= 0) return;
            double scale = Math.Min((double)r.Width / img.Width, (double)r.Height / img.Height);
            if (mode == PictureSizeMode.Squeeze) scale = Math.Min(1, scale);
            else if (mode == PictureSizeMode.Clip) scale = 1;
            var size = mode == PictureSizeMode.Stretch ? r.Size : new Size((int)(img.Width * scale), (int)(img.Height * scale));
            var state = gr.Save();
            gr.SetClip(r);
            gr.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic;
            gr.DrawImage(img, new Rectangle(r.X + (r.Width - size.Width) / 2, r.Y + (r.Height - size.Height) / 2, size.Width, size.Height));
            gr.Restore(state);
        }

        /// <summary>A picture cell's image: the value (an Image or its bytes) or a thumbnail from GetThumbnailImage.</summary>
        Image ImageFor(int h, GridColumn col)
        {
            var drv = RowAt(h);
            if (drv == null) return null;
            var key = Tuple.Create(drv.Row, col);
            if (images.TryGetValue(key, out var img)) return img;
            var v = ValueOf(drv, col);
            if (v is Image i) return i;
            if (v is byte[] bytes && bytes.Length > 0)
            {
                try { img = Image.FromStream(new MemoryStream(bytes)); } catch (ArgumentException) { img = null; }
                images[key] = img;
                return img;
            }
            var initial = (col.ColumnEdit as RepositoryItemPictureEdit)?.InitialImage;
            if (GetThumbnailImage == null || !loading.Add(key)) return initial;
            var args = new GridViewThumbnailImageEventArgs(h, col.FieldName, OptionsImageLoad.DesiredThumbnailSize);
            if (!OptionsImageLoad.AsyncLoad)
            {
                GetThumbnailImage(this, args);
                loading.Remove(key);
                return images[key] = args.ThumbnailImage;
            }
            lock (thumbQueue)
            {
                thumbQueue.Enqueue(Tuple.Create(args, key, rowsVersion));
                if (!thumbWorker) { thumbWorker = true; Task.Run((Action)LoadThumbs); }
            }
            return initial;
        }

        /// <summary>Raises GetThumbnailImage in the background, one row after another; results are kept if the rows did not change meanwhile.</summary>
        void LoadThumbs()
        {
            while (true)
            {
                Tuple<GridViewThumbnailImageEventArgs, Tuple<DataRow, GridColumn>, int> job;
                lock (thumbQueue)
                {
                    if (thumbQueue.Count == 0) { thumbWorker = false; return; }
                    job = thumbQueue.Dequeue();
                }
                if (job.Item3 == rowsVersion)
                    try { GetThumbnailImage?.Invoke(this, job.Item1); }
                    catch (Exception) { job.Item1.ThumbnailImage = null; } // a failing handler leaves the cell empty
                var g = Dgv;
                if (g == null || g.IsDisposed || !g.IsHandleCreated) continue;
                g.BeginInvoke((Action)(() =>
                {
                    if (!loading.Remove(job.Item2)) return;
                    if (job.Item3 == rowsVersion) images[job.Item2] = job.Item1.ThumbnailImage;
                    g.Invalidate();
                }));
            }
        }

        void ClearImages()
        {
            images.Clear();
            loading.Clear();
        }

        #region Footer and printing

        internal void PaintFooter(Graphics gr, Rectangle bounds)
        {
            var g = Dgv;
            if (g == null) return;
            gr.FillRectangle(SystemBrushes.Control, bounds);
            gr.DrawLine(SystemPens.ControlDark, bounds.Left, bounds.Top, bounds.Right, bounds.Top);
            foreach (var c in ShownColumns())
            {
                if (c.GridCol == null || c.SummaryItem.SummaryType == Data.SummaryItemType.None) continue;
                var r = g.GetColumnDisplayRectangle(c.GridCol.Index, false);
                if (r.Width <= 0) continue;
                DrawText(gr, SummaryText(c), g.Font, new Rectangle(r.X + 2, bounds.Top, r.Width - 4, bounds.Height), SystemColors.ControlText,
                    DataGridViewContentAlignment.MiddleRight, false);
            }
        }

        /// <summary>The column's summary over the shown rows, through its DisplayFormat ("{0:n2}" style).</summary>
        string SummaryText(GridColumn col)
        {
            var s = col.SummaryItem;
            var field = s.FieldName != "" ? s.FieldName : col.FieldName;
            var src = Columns.ColumnByFieldName(field) ?? col;
            var values = rows.Select(r => ValueOf(r, src)).Where(v => v != null && !(v is DBNull)).ToList();
            object result;
            try
            {
                switch (s.SummaryType)
                {
                    case Data.SummaryItemType.Count: result = values.Count; break;
                    case Data.SummaryItemType.Sum: result = values.Sum(v => Convert.ToDecimal(v)); break;
                    case Data.SummaryItemType.Average: result = values.Count == 0 ? 0m : values.Average(v => Convert.ToDecimal(v)); break;
                    case Data.SummaryItemType.Min: result = values.Min(); break;
                    case Data.SummaryItemType.Max: result = values.Max(); break;
                    default: return "";
                }
            }
            catch (Exception e) when (e is InvalidCastException || e is FormatException || e is InvalidOperationException || e is ArgumentException) { return ""; }
            var fmt = string.IsNullOrEmpty(s.DisplayFormat) ? "{0}" : s.DisplayFormat;
            try { return string.Format(fmt, result); } catch (FormatException) { return fmt; }
        }

        /// <summary>
        /// A print preview of the shown rows, columns fitted to the page width; without an installed
        /// printer (which the preview dialog needs) the pages are drawn as pictures in a window.
        /// </summary>
        public void ShowRibbonPrintPreview()
        {
            // Opens a standard WinForms PrintPreviewDialog, or a window of page bitmaps when no
            // printer is installed, unlike DevExpress, which shows its own ribbon print preview
            // form.
            var owner = GridControl?.FindForm();
            bool printers;
            try { printers = PrinterSettings.InstalledPrinters.Count > 0; } catch (Exception e) when (e is InvalidPrinterException || e is System.ComponentModel.Win32Exception) { printers = false; }
            if (printers)
            {
                using (var doc = CreatePrintDocument(null))
                using (var dlg = new PrintPreviewDialog { Document = doc, Width = 1000, Height = 750, UseAntiAlias = true })
                    dlg.ShowDialog(owner);
                return;
            }
            var list = new FlowLayoutPanel { Dock = DockStyle.Fill, AutoScroll = true, FlowDirection = FlowDirection.TopDown, WrapContents = false, BackColor = Color.Gray };
            int next = 0;
            for (bool more = true; more && list.Controls.Count < 200;)
            {
                var page = new Bitmap(850, 1100);
                using (var g = Graphics.FromImage(page))
                {
                    g.Clear(Color.White);
                    more = DrawPage(g, new Rectangle(60, 60, 730, 980), ref next, null);
                }
                list.Controls.Add(new PictureBox { Image = page, Size = page.Size, Margin = new Padding(10) });
            }
            using (var f = new Form { Text = owner?.Text ?? "", Size = new Size(900, 700), StartPosition = FormStartPosition.CenterParent })
            {
                f.Controls.Add(list);
                f.ShowDialog(owner);
                foreach (PictureBox p in list.Controls) p.Image.Dispose();
            }
        }

        internal PrintDocument CreatePrintDocument(string header)
        {
            var doc = new PrintDocument();
            int next = 0;
            doc.BeginPrint += (s, e) => next = 0;
            doc.PrintPage += (s, e) => e.HasMorePages = DrawPage(e.Graphics, e.MarginBounds, ref next, header);
            return doc;
        }

        /// <summary>Draws one page of shown rows from visual row next on; true when rows are left for another page.</summary>
        internal bool DrawPage(Graphics g, Rectangle m, ref int next, string header)
        {
            EnsureRows();
            var cols = ShownColumns();
            var font = Dgv?.Font ?? Control.DefaultFont;
            using (var bold = new Font(font, FontStyle.Bold))
            {
                float total = Math.Max(1, cols.Sum(c => c.GridCol?.Width ?? c.Width)), scale = m.Width / total;
                int line = (int)font.GetHeight(g) + 6, y = m.Top;
                var fmt = new StringFormat { Trimming = StringTrimming.EllipsisCharacter, FormatFlags = StringFormatFlags.NoWrap, LineAlignment = StringAlignment.Center };
                Action<Func<GridColumn, string>, Font> row = (text, f) =>
                {
                    float x = m.Left;
                    foreach (var c in cols)
                    {
                        float w = (c.GridCol?.Width ?? c.Width) * scale;
                        fmt.Alignment = IsNumeric(c.ColumnType) && c.ColumnEdit == null ? StringAlignment.Far : StringAlignment.Near;
                        g.DrawString(text(c), f, Brushes.Black, new RectangleF(x + 2, y, w - 4, line), fmt);
                        x += w;
                    }
                    g.DrawLine(Pens.LightGray, m.Left, y + line, m.Left + total * scale, y + line);
                    y += line;
                };
                if (!string.IsNullOrEmpty(header) && next == 0) { g.DrawString(header, bold, Brushes.Black, m.Left, y); y += line * 2; }
                row(c => c.DisplayCaption, bold);
                for (; next < visual.Count && y + line <= m.Bottom; next++)
                {
                    int h = visual[next];
                    if (h < 0) { fmt.Alignment = StringAlignment.Near; g.DrawString(GroupText(h, out _), bold, Brushes.Black, new RectangleF(m.Left, y, m.Width, line), fmt); y += line; }
                    else row(c => KindOf(c) == CellKind.Check ? (ValueOf(h, c) is bool b && b ? "\u2713" : "") : TextOf(rows[h], c), font);
                }
                var more = next < visual.Count;
                if (!more && OptionsView.ShowFooter && y + line <= m.Bottom)
                    row(c => c.SummaryItem.SummaryType == Data.SummaryItemType.None ? "" : SummaryText(c), bold);
                return more;
            }
        }

        #endregion
    }
}
