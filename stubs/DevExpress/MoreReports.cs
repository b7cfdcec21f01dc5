// Stands in for DevExpress WinForms printing and reports (DevExpress.XtraPrinting,
// DevExpress.XtraReports.UI) and DevExpress.XtraRichEdit's DocumentFormat, written from EPCLite's
// calls. No report engine: a report keeps the name from its layout file and its print preview,
// like a printed grid's, lists the rows of its data source as plain tables.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Linq;
using DevExpress.LookAndFeel;

namespace DevExpress.XtraRichEdit
{
    /// <summary>
    /// Only the Html value is defined here; other DevExpress document formats are not available in
    /// this stub.
    /// </summary>
    public struct DocumentFormat
    {
        readonly string name;
        DocumentFormat(string name) { this.name = name; }
        public static DocumentFormat Html { get; } = new DocumentFormat("Html");
        public override string ToString() => name;
    }
}

namespace DevExpress.XtraPrinting
{
    public class PageHeaderArea
    {
        /// <summary>Texts of the left, centre and right part.</summary>
        public StringCollection Content { get; } = new StringCollection();
    }

    public class PageHeaderFooter
    {
        public PageHeaderArea Header { get; } = new PageHeaderArea();
    }

    /// <summary>Prints a component's DataSource (a grid's, say) as a table.</summary>
    public class PrintableComponentLink : Component
    {
        TablePreview document;

        public IComponent Component { get; set; }
        public PageHeaderFooter PageHeaderFooter { get; } = new PageHeaderFooter();

        /// <summary>
        /// Only a DataSource property of Component is read here, and the preview lists its rows and
        /// columns as plain tables, unlike DevExpress, which prints the component's own layout and
        /// appearance.
        /// </summary>
        public void CreateDocument()
        {
            var source = Component == null ? null : TypeDescriptor.GetProperties(Component)["DataSource"]?.GetValue(Component);
            // Header texts are drawn exactly as given, with no page-number or date placeholders
            // filled in as DevExpress page headers do.
            document = new TablePreview(null, PageHeaderFooter.Header.Content.Cast<string>().ToArray(), source);
        }

        /// <summary>
        /// The lookAndFeel argument is ignored: the preview is a plain modal WinForms window of
        /// page images, not the DevExpress ribbon preview dialog with its print and export
        /// commands.
        /// </summary>
        public void ShowRibbonPreviewDialog(UserLookAndFeel lookAndFeel)
        {
            if (document == null) CreateDocument();
            document.Show();
        }
    }

    public class LinkCollection : List<PrintableComponentLink> { }

    public class PrintingSystem : Component
    {
        public LinkCollection Links { get; } = new LinkCollection();
    }

    /// <summary>
    /// Pages listing each table of a data source (DataSet, DataTable, DataView or list)
    /// with its column names and rows, under an optional title and page header; Show previews it.
    /// </summary>
    internal class TablePreview
    {
        readonly string title;
        readonly string[] header;
        readonly List<Tuple<string, string[], List<string[]>>> tables = new List<Tuple<string, string[], List<string[]>>>();
        int table, row;

        public TablePreview(string title, string[] header, object source)
        {
            this.title = title;
            this.header = header ?? new string[0];
            if (source is DataSet ds) foreach (DataTable t in ds.Tables) Add(t.TableName, t);
            else if (source != null) Add(null, source);
        }

        void Add(string name, object source)
        {
            if (!(ListBindingHelper.GetList(source) is IList list)) return;
            var props = ListBindingHelper.GetListItemProperties(list).Cast<PropertyDescriptor>()
                .Where(p => p.PropertyType != typeof(byte[]) && !typeof(Image).IsAssignableFrom(p.PropertyType) && !typeof(IList).IsAssignableFrom(p.PropertyType)).ToArray();
            var rows = list.Cast<object>().Select(o => props.Select(p => Text(p.GetValue(o))).ToArray()).ToList();
            tables.Add(Tuple.Create(name, props.Select(p => p.DisplayName).ToArray(), rows));
        }

        static string Text(object v) => v == null || v is DBNull ? "" : v is DateTime d ? d.ToString("g") : Convert.ToString(v);

        /// <summary>Draws the pages (no printer needed) and shows them in a scrolling window.</summary>
        public void Show()
        {
            var pages = new List<Bitmap>();
            table = row = 0;
            for (var more = true; more && pages.Count < 500;)
            {
                var page = new Bitmap(850, 1100);
                using (var g = Graphics.FromImage(page))
                {
                    g.Clear(Color.White);
                    var e = new PrintPageEventArgs(g, new Rectangle(60, 60, 730, 980), new Rectangle(0, 0, 850, 1100), null);
                    PrintPage(e);
                    more = e.HasMorePages;
                }
                pages.Add(page);
            }
            using (var f = new Form { Text = title ?? "Print preview", Size = new Size(900, 700), StartPosition = FormStartPosition.CenterScreen })
            {
                var list = new FlowLayoutPanel { Dock = DockStyle.Fill, AutoScroll = true, FlowDirection = FlowDirection.TopDown, WrapContents = false, BackColor = Color.Gray };
                foreach (var p in pages) list.Controls.Add(new PictureBox { Image = p, Size = p.Size, Margin = new Padding(10) });
                f.Controls.Add(list);
                f.ShowDialog();
            }
            foreach (var p in pages) p.Dispose();
        }

        void PrintPage(PrintPageEventArgs e)
        {
            var g = e.Graphics;
            var area = e.MarginBounds;
            var y = (float)area.Top;
            using (var font = new Font(FontFamily.GenericSansSerif, 8f))
            using (var bold = new Font(font, FontStyle.Bold))
            using (var big = new Font(FontFamily.GenericSansSerif, 12f, FontStyle.Bold))
            {
                var line = font.GetHeight(g) + 3;
                var aligns = new[] { StringAlignment.Near, StringAlignment.Center, StringAlignment.Far };
                for (var i = 0; i < header.Length && i < 3; i++)
                    g.DrawString(header[i], font, Brushes.Black, new RectangleF(area.Left, y, area.Width, line * 4), new StringFormat { Alignment = aligns[i] });
                if (header.Any(h => !string.IsNullOrEmpty(h))) y += line * (header.Max(h => (h ?? "").Split('\n').Length) + 1);
                if (title != null && table == 0 && row == 0) { g.DrawString(title, big, Brushes.Black, area.Left, y); y += big.GetHeight(g) + 6; }
                for (; table < tables.Count; table++, row = 0)
                {
                    var t = tables[table];
                    if (y + line * 3 > area.Bottom) { e.HasMorePages = true; return; }
                    if (t.Item1 != null && row == 0) { g.DrawString(t.Item1, bold, Brushes.Black, area.Left, y); y += line + 2; }
                    var w = area.Width / (float)Math.Max(1, t.Item2.Length);
                    var cell = new StringFormat { Trimming = StringTrimming.EllipsisCharacter, FormatFlags = StringFormatFlags.NoWrap };
                    for (var c = 0; c < t.Item2.Length; c++) g.DrawString(t.Item2[c], bold, Brushes.Black, new RectangleF(area.Left + c * w, y, w - 2, line), cell);
                    y += line;
                    g.DrawLine(Pens.Gray, area.Left, y, area.Right, y);
                    for (; row < t.Item3.Count; row++)
                    {
                        if (y + line > area.Bottom) { e.HasMorePages = true; return; }
                        for (var c = 0; c < t.Item2.Length; c++) g.DrawString(t.Item3[row][c], font, Brushes.Black, new RectangleF(area.Left + c * w, y, w - 2, line), cell);
                        y += line;
                    }
                    y += line;
                }
            }
        }
    }
}

namespace DevExpress.XtraReports.UI
{
    using DevExpress.XtraPrinting;

    /// <summary>A report without a report engine: the layout only gives its name; the preview lists DataSource.</summary>
    public class XtraReport : Component
    {
        public object DataSource { get; set; }
        public string DataMember { get; set; }
        public string DisplayName { get; set; }

        /// <summary>Reads the layout file (XML); its root's DisplayName or Name becomes the report's name.</summary>
        public void LoadLayout(Stream stream)
        {
            try
            {
                var root = XDocument.Load(stream).Root;
                DisplayName = (string)root?.Attribute("DisplayName") ?? (string)root?.Attribute("Name") ?? DisplayName;
                DataMember = (string)root?.Attribute("DataMember") ?? DataMember;
            }
            catch (System.Xml.XmlException) { }
        }

        internal TablePreview CreateDocument()
        {
            var source = DataSource is DataSet ds && !string.IsNullOrEmpty(DataMember) && ds.Tables.Contains(DataMember) ? ds.Tables[DataMember] : DataSource;
            return new TablePreview(DisplayName ?? "Report", null, source);
        }
    }

    public class ReportPrintTool
    {
        readonly XtraReport report;
        /// <summary>
        /// The createDocument flag is ignored: the document is always built when the preview is
        /// shown, whereas DevExpress builds it at construction when the flag is true.
        /// </summary>
        public ReportPrintTool(XtraReport report, bool createDocument) { this.report = report; }
        public void ShowRibbonPreviewDialog() => report.CreateDocument().Show();
    }
}
