// Stands in for DevExpress WinForms TreeList (DevExpress.XtraTreeList) and property grid
// (DevExpress.XtraVerticalGrid), written from EPCLite's calls. The tree list shows a flat table
// linked by KeyFieldName/ParentFieldName in a WinForms TreeView; the property grid is a PropertyGrid.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraTreeList.Columns;
using DevExpress.XtraTreeList.Nodes;

namespace DevExpress.XtraTreeList.Columns
{
    public class TreeListColumn
    {
        public string FieldName { get; set; }
        public bool Visible { get; set; }
        public int SortIndex { get; set; } = -1;
        public SortOrder SortOrder { get; set; }
    }

    public class TreeListColumnCollection : List<TreeListColumn>
    {
        public TreeListColumn AddField(string fieldName)
        {
            var c = new TreeListColumn { FieldName = fieldName };
            Add(c);
            return c;
        }

        public TreeListColumn ColumnByFieldName(string fieldName) =>
            this.FirstOrDefault(c => string.Equals(c.FieldName, fieldName, StringComparison.OrdinalIgnoreCase));
    }
}

namespace DevExpress.XtraTreeList.Nodes
{
    public class TreeListNodes : List<TreeListNode> { }

    /// <summary>One row of the bound table, placed under the row its parent field points to.</summary>
    public class TreeListNode
    {
        internal readonly TreeNode View = new TreeNode();

        internal TreeListNode(TreeList treeList, DataRow row) { TreeList = treeList; Row = row; View.Tag = this; }

        public TreeList TreeList { get; }
        public TreeListNode ParentNode { get; internal set; }
        public TreeListNodes Nodes { get; } = new TreeListNodes();
        public bool HasChildren => Nodes.Count > 0;
        internal DataRow Row { get; }

        public void Expand() => View.Expand();

        /// <summary>The value of a column given as TreeListColumn, field name or column index.</summary>
        public object GetValue(object column)
        {
            var field = TreeList.FieldOf(column);
            var cols = Row.Table.Columns;
            if (field != null) return cols.Contains(field) ? Row[field] : null;
            return column is int i && i >= 0 && i < cols.Count ? Row[i] : null;
        }

        public string GetDisplayText(object column)
        {
            var v = GetValue(column);
            return v == null || v is DBNull ? "" : Convert.ToString(v);
        }
    }
}

namespace DevExpress.XtraTreeList
{
    public class FocusedNodeChangedEventArgs : EventArgs
    {
        public FocusedNodeChangedEventArgs(TreeListNode oldNode, TreeListNode node) { OldNode = oldNode; Node = node; }
        public TreeListNode OldNode { get; }
        public TreeListNode Node { get; }
    }

    public class BeforeFocusNodeEventArgs : EventArgs
    {
        public BeforeFocusNodeEventArgs(TreeListNode oldNode, TreeListNode node) { OldNode = oldNode; Node = node; }
        public TreeListNode OldNode { get; }
        public TreeListNode Node { get; }
        public bool CanFocus { get; set; } = true;
    }

    public delegate void FocusedNodeChangedEventHandler(object sender, FocusedNodeChangedEventArgs e);
    public delegate void BeforeFocusNodeEventHandler(object sender, BeforeFocusNodeEventArgs e);

    /// <summary>
    /// Editable and EnableAppearanceFocusedCell are only stored here and change nothing in the
    /// TreeView, which never allows cell editing.
    /// </summary>
    public class TreeListOptionsBehavior { public bool Editable { get; set; } = true; }
    public class TreeListOptionsSelection { public bool EnableAppearanceFocusedCell { get; set; } = true; }

    /// <summary>
    /// These view switches are stored but have no effect, since the TreeView has no column header,
    /// grid lines or indicator to hide, unlike the DevExpress TreeList.
    /// </summary>
    public class TreeListOptionsView
    {
        public bool ShowColumns { get; set; } = true;
        public bool ShowHorzLines { get; set; } = true;
        public bool ShowVertLines { get; set; } = true;
        public bool ShowIndicator { get; set; } = true;
    }

    /// <summary>
    /// Shows DataSource (a DataTable or DataView) as a tree: a row whose ParentFieldName value matches
    /// another row's KeyFieldName value goes under it, any other row is a root. The text shown is the
    /// first visible column's. Binding focuses the first node, as does the user by selecting one.
    /// </summary>
    public class TreeList : Control, ISupportInitialize
    {
        readonly TreeView view = new TreeView { Dock = DockStyle.Fill, HideSelection = false, FullRowSelect = true };
        string keyField = "ID", parentField = "ParentID";
        object dataSource;
        TreeListNode focused;
        bool quiet;

        public TreeList()
        {
            Controls.Add(view);
            view.BeforeSelect += (s, e) => { if (!quiet) e.Cancel = !AskFocus(e.Node.Tag as TreeListNode); };
            view.AfterSelect += (s, e) => { if (!quiet) SetFocused(e.Node?.Tag as TreeListNode); };
        }

        public TreeListColumnCollection Columns { get; } = new TreeListColumnCollection();
        public TreeListNodes Nodes { get; } = new TreeListNodes();
        public TreeListOptionsBehavior OptionsBehavior { get; } = new TreeListOptionsBehavior();
        public TreeListOptionsSelection OptionsSelection { get; } = new TreeListOptionsSelection();
        public TreeListOptionsView OptionsView { get; } = new TreeListOptionsView();
        /// <summary>
        /// Stored only, because this stub shows no column header panel.
        /// </summary>
        public int ColumnPanelRowHeight { get; set; }

        public string KeyFieldName { get => keyField; set { keyField = value; Rebuild(); } }
        public string ParentFieldName { get => parentField; set { parentField = value; Rebuild(); } }
        public object DataSource { get => dataSource; set { dataSource = value; Rebuild(); } }

        public TreeListNode FocusedNode { get => focused; set => FocusNode(value); }

        public event BeforeFocusNodeEventHandler BeforeFocusNode;
        public event FocusedNodeChangedEventHandler FocusedNodeChanged;

        public TreeListNode MoveFirst()
        {
            if (Nodes.Count > 0) FocusNode(Nodes[0]);
            return focused;
        }

        internal string FieldOf(object column) =>
            column is TreeListColumn c ? c.FieldName : column is string s ? s
            : column is int i && i >= 0 && i < Columns.Count ? Columns[i].FieldName : null;

        bool AskFocus(TreeListNode node)
        {
            var e = new BeforeFocusNodeEventArgs(focused, node);
            BeforeFocusNode?.Invoke(this, e);
            return e.CanFocus;
        }

        void SetFocused(TreeListNode node, TreeListNode old)
        {
            focused = node;
            if (node != old) FocusedNodeChanged?.Invoke(this, new FocusedNodeChangedEventArgs(old, node));
        }

        void SetFocused(TreeListNode node) => SetFocused(node, focused);

        void FocusNode(TreeListNode node)
        {
            if (node == focused || (node != null && !AskFocus(node))) return;
            quiet = true;
            view.SelectedNode = node?.View;
            quiet = false;
            SetFocused(node);
        }

        void Rebuild()
        {
            quiet = true;
            view.BeginUpdate();
            view.Nodes.Clear();
            Nodes.Clear();
            // Only a DataView or DataTable gives rows here, so any other data source, such as a
            // list of objects that DevExpress would bind, leaves the tree empty.
            var rows = dataSource is DataView dv ? dv.Cast<DataRowView>().Select(r => r.Row)
                : dataSource is DataTable dt ? dt.Rows.Cast<DataRow>().Where(r => r.RowState != DataRowState.Deleted)
                : Enumerable.Empty<DataRow>();
            var nodes = rows.Select(r => new TreeListNode(this, r)).ToList();
            var cols = nodes.Count > 0 ? nodes[0].Row.Table.Columns : null;
            var byKey = new Dictionary<object, TreeListNode>();
            if (cols != null && cols.Contains(keyField))
                foreach (var n in nodes) if (!(n.Row[keyField] is DBNull)) byKey[n.Row[keyField]] = n;
            var linked = cols != null && cols.Contains(parentField) && byKey.Count > 0;
            foreach (var n in nodes)
            {
                TreeListNode p = null;
                var pv = linked ? n.Row[parentField] : DBNull.Value;
                if (!(pv is DBNull) && byKey.TryGetValue(pv, out p) && p != n) { n.ParentNode = p; p.Nodes.Add(n); }
                else Nodes.Add(n);
            }
            // Each node shows the text of one column only, unlike the DevExpress TreeList, which
            // shows every visible column side by side as a grid.
            var text = Columns.FirstOrDefault(c => c.Visible)?.FieldName
                ?? cols?.Cast<DataColumn>().Select(c => c.ColumnName).FirstOrDefault(c => !Same(c, keyField) && !Same(c, parentField));
            // Only the sort column with the lowest SortIndex is applied, whereas DevExpress sorts
            // by all sorted columns in turn.
            var sort = Columns.Where(c => c.SortIndex >= 0 && c.SortOrder != SortOrder.None).OrderBy(c => c.SortIndex).FirstOrDefault();
            Fill(view.Nodes, Nodes, text, sort);
            var old = focused;
            focused = null;
            var first = Nodes.Count > 0 && AskFocus(Nodes[0]) ? Nodes[0] : null;
            view.SelectedNode = first?.View;
            view.EndUpdate();
            quiet = false;
            SetFocused(first, old);
        }

        static bool Same(string a, string b) => string.Equals(a, b, StringComparison.OrdinalIgnoreCase);

        void Fill(TreeNodeCollection target, TreeListNodes nodes, string textField, TreeListColumn sort)
        {
            if (sort != null)
            {
                var sorted = nodes.OrderBy(n => n.GetValue(sort.FieldName) is DBNull ? null : n.GetValue(sort.FieldName), Comparer<object>.Default).ToList();
                if (sort.SortOrder == SortOrder.Descending) sorted.Reverse();
                nodes.Clear();
                nodes.AddRange(sorted);
            }
            foreach (var n in nodes)
            {
                n.View.Text = textField == null ? "" : n.GetDisplayText(textField);
                target.Add(n.View);
                Fill(n.View.Nodes, n.Nodes, textField, sort);
            }
        }

        /// <summary>
        /// BeginInit and EndInit do nothing here, so every KeyFieldName, ParentFieldName or
        /// DataSource change rebuilds the tree at once rather than after initialization ends.
        /// </summary>
        public void BeginInit() { }
        public void EndInit() { }
    }
}

namespace DevExpress.XtraVerticalGrid
{
    /// <summary>Edits the properties of SelectedObject (a WinForms PropertyGrid).</summary>
    public class PropertyGridControl : PropertyGrid { }
}
