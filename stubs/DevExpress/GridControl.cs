// Stands in for DevExpress's grid control (XtraGrid.GridControl), written from EPCLite's calls:
// a UserControl hosting a DataGridView, a find panel, a footer and a navigator, driven by its MainView.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;

namespace DevExpress.XtraGrid
{
    public class GridControl : UserControl, ISupportInitialize
    {
        public const int InvalidRowHandle = int.MinValue;
        public const int NewItemRowHandle = int.MinValue + 1;

        internal readonly GridGrid Grid = new GridGrid();
        internal readonly Panel FindPanel = new Panel { Dock = DockStyle.Top, Height = 30, Visible = false };
        internal readonly TextBox FindBox = new TextBox { Location = new Point(6, 5), Width = 260 };
        internal readonly Panel Footer = new GridGrid.FooterPanel { Dock = DockStyle.Bottom, Height = 24, Visible = false };
        readonly FlowLayoutPanel navigator = new FlowLayoutPanel { Dock = DockStyle.Bottom, Height = 26, Visible = false };
        object dataSource;
        /// <summary>
        /// Nothing here creates a view, so mainView stays null until MainView is set. Until then,
        /// setting DataSource binds nothing, and the find box, footer and navigator buttons do
        /// nothing. In DevExpress, a new GridControl already has a default GridView as its
        /// MainView.
        /// </summary>
        BaseView mainView;
        ToolTipController toolTip;

        public GridControl()
        {
            Grid.Dock = DockStyle.Fill;
            var close = new Button { Text = "\u2715", Location = new Point(270, 4), Size = new Size(24, 22), FlatStyle = FlatStyle.Flat };
            close.Click += (s, e) => { FindBox.Text = ""; FindPanel.Visible = false; };
            FindBox.TextChanged += (s, e) => View?.SetFindText(FindBox.Text);
            FindPanel.Controls.AddRange(new Control[] { FindBox, close });
            Footer.Paint += (s, e) => View?.PaintFooter(e.Graphics, Footer.ClientRectangle);
            // The embedded navigator here has only three buttons: append a row, delete the focused
            // row and post the current row. The DevExpress embedded navigator also has buttons
            // that move between rows and pages and that edit or cancel a row.
            AddNavigatorButton("+", v => v.AddNewRow());
            AddNavigatorButton("\u2212", v => v.DeleteFocusedRow());
            AddNavigatorButton("\u2713", v => v.UpdateCurrentRow());
            Controls.AddRange(new Control[] { Grid, FindPanel, Footer, navigator });
            Grid.DoubleClick += (s, e) => OnDoubleClick(e);
            Grid.DragEnter += (s, e) => OnDragEnter(e);
            Grid.DragOver += (s, e) => OnDragOver(e);
            Grid.DragDrop += (s, e) => OnDragDrop(e);
        }

        void AddNavigatorButton(string text, Action<GridView> action)
        {
            var b = new Button { Text = text, Size = new Size(28, 22), FlatStyle = FlatStyle.Flat, Margin = new Padding(2) };
            b.Click += (s, e) => { if (View != null) action(View); };
            navigator.Controls.Add(b);
        }

        internal GridView View => mainView as GridView;

        public event EventHandler DataSourceChanged;

        [DefaultValue(null)]
        public object DataSource
        {
            get => dataSource;
            set
            {
                dataSource = value;
                View?.OnBind();
                DataSourceChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        public BaseView MainView
        {
            get => mainView;
            set
            {
                mainView = value;
                if (value == null) return;
                value.SetGrid(this);
                value.Attach();
            }
        }

        public BaseView DefaultView => mainView;

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public ViewRepositoryCollection ViewCollection { get; } = new ViewRepositoryCollection();

        /// <summary>The main view first, then the other views of ViewCollection.</summary>
        public ViewCollection Views
        {
            get
            {
                var v = new ViewCollection();
                if (mainView != null) v.Add(mainView);
                foreach (var x in ViewCollection) if (!v.Contains(x)) v.Add(x);
                return v;
            }
        }

        /// <summary>The bar manager giving context menus; kept only.</summary>
        public object MenuManager { get; set; }
        public bool ShowOnlyPredefinedDetails { get; set; }
        public bool UseEmbeddedNavigator { get => navigator.Visible; set => navigator.Visible = value; }

        public ToolTipController ToolTipController
        {
            get => toolTip;
            set { toolTip?.Detach(this); toolTip = value; toolTip?.Attach(this); }
        }

        public override bool AllowDrop { get => base.AllowDrop; set { base.AllowDrop = value; Grid.AllowDrop = value; } }

        public void ShowRibbonPrintPreview() => View?.ShowRibbonPrintPreview();

        /// <summary>Draws a printed page of the shown rows from visual row next on (for printing links); true while rows are left.</summary>
        internal bool DrawPrintPage(Graphics g, Rectangle margins, ref int next, string header)
        {
            if (View != null) return View.DrawPage(g, margins, ref next, header);
            return false;
        }

        public void BeginInit() { }
        public void EndInit() { View?.SyncColumns(); }
    }

    /// <summary>The DataGridView inside a GridControl, painted and fed (virtual mode) by the GridView.</summary>
    internal class GridGrid : DataGridView
    {
        internal GridView View;

        public GridGrid()
        {
            VirtualMode = true;
            ReadOnly = true;
            AllowUserToAddRows = false;
            AllowUserToDeleteRows = false;
            AllowUserToResizeRows = false;
            EditMode = DataGridViewEditMode.EditProgrammatically;
            RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing;
            ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            BackgroundColor = SystemColors.Window;
            BorderStyle = BorderStyle.None;
            DoubleBuffered = true;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            View?.EnsureRows();
            View?.ApplyOptions();
            base.OnPaint(e);
        }

        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
            View?.EnsureRows();
            View?.SyncDgvCurrent();
        }

        protected override bool ProcessDialogKey(Keys keyData)
        {
            if (keyData == Keys.Enter && View != null && View.OnEnterKey()) return true;
            return base.ProcessDialogKey(keyData);
        }

        internal class FooterPanel : Panel
        {
            public FooterPanel() { DoubleBuffered = true; }
        }
    }
}
