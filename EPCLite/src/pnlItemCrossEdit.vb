''' <summary>
''' Edits the RefNo and Competitor cross references of one item in a DevExpress grid bound to a
''' DataTable. Initialize sets up the grid and adds the two editable columns. Populate then loads
''' the rows for the current ItemCode, so ItemCode must be set first. Each grid update or delete
''' goes to SaveRow, which writes that single row to the data service. SaveRow then accepts or rolls
''' back the table's pending changes.
''' </summary>
Public Class pnlItemCrossEdit

    Implements IItemDetailPanel

    Public Property PanelName As String Implements IItemDetailPanel.PanelName
    Public ReadOnly Property Control As Control Implements IItemDetailPanel.Control
        Get
            Return Me
        End Get
    End Property

    Public Sub Initialize() Implements IItemDetailPanel.Initialize
        gvw.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Bottom
        gvw.OptionsView.ShowGroupPanel = False
        gvw.OptionsBehavior.EditorShowMode = DevExpress.Utils.EditorShowMode.Click
        For Each col As String In "RefNo,Competitor".Split(","c)
            Dim c As DevExpress.XtraGrid.Columns.GridColumn = gvw.Columns.AddField(col)
            c.OptionsColumn.AllowEdit = True
            c.Visible = True
        Next
    End Sub

    Public Property ItemCode As String Implements IItemDetailPanel.ItemCode

    Public Property OwnerForm As frmItemDetail Implements IItemDetailPanel.OwnerForm

    Public Sub Populate() Implements IItemDetailPanel.Populate
        Dim dt As DataTable = Root.DataService.GetData("admin_ItemCustomCross_Get", ItemCode).Tables(0)
        ' New rows start with -1 here until the saved row that comes back replaces their values.
        dt.Columns("aa").DefaultValue = -1
        dt.Columns("ItemCode").DefaultValue = ItemCode
        dt.Columns("Competitor").DefaultValue = ""
        grd.DataSource = dt
    End Sub

    Public Property TcdMode As Boolean Implements IItemDetailPanel.TcdMode

    Public Sub Translate() Implements IItemDetailPanel.Translate

    End Sub

    Private Sub SaveRow(row As DataRow, delete As Boolean)
        Dim dt As DataTable = grd.DataSource
        Dim rt As DataTable
        Try
            rt = Root.DataService.GetData("admin_ItemCustomCross_set", delete, row("aa"), row("ItemCode"), row("RefNo"), row("Competitor")).Tables(0)
        Catch ex As Exception
            ' RejectChanges rolls back every pending change in the table, so a failed delete
            ' brings the row back into the grid.
            ShowError(ex.Message) : dt.RejectChanges() : Exit Sub
        End Try
        ' For a delete, AcceptChanges removes the deleted row from the table for good.
        If delete Then CType(grd.DataSource, DataTable).AcceptChanges() : Exit Sub
        Dim r As DataRow = rt.Rows(0)
        ' Copies every value the save returns over the grid row, so a new row's -1 in aa is
        ' replaced.
        row.ItemArray = r.ItemArray
        dt.AcceptChanges()
    End Sub

    Private Sub gvw_RowDeleted(sender As Object, e As DevExpress.Data.RowDeletedEventArgs) Handles gvw.RowDeleted
        With DirectCast(e.Row, DataRowView).Row
            ' A deleted row's current values can't be read, so its Original values are copied into
            ' a detached new row.
            Dim orig As DataRow = .Table.NewRow
            For Each c As DataColumn In orig.Table.Columns
                orig(c) = .Item(c, DataRowVersion.Original)
            Next
            SaveRow(orig, True)
        End With
    End Sub

    Private Sub gvw_RowUpdated(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowObjectEventArgs) Handles gvw.RowUpdated
        SaveRow(DirectCast(e.Row, DataRowView).Row, False)
    End Sub

End Class
