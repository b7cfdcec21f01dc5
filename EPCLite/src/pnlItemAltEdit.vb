' Edits the custom alternate item codes of one item in a DevExpress grid. Initialize adds the
' visible columns, and only the editable ones accept input. Populate loads rows through the select
' command into the grid. Each finished row edit or deletion goes through SaveRow to the update
' command, whose result is written back into the grid's table.
Imports EPCLite.Data
Imports DevExpress.Utils
Public Class pnlItemAltEdit
    Implements IItemDetailPanel

    Public Property PanelName As String Implements IItemDetailPanel.PanelName

    ''' <summary>
    ''' These are the fields the user may edit, and also the ordered tail of the update command's
    ''' parameters in SaveRow.
    ''' </summary>
    Private EditableFields As String() = {"AltItemCode", "Comment"}
    Private VisibleFields As String() = {"AltItemCode", "AltItemDescription", "Comment"}
    Private CommandFields As String() = {"aa", "ItemCode", "AltItemCode", "Comment"}
    Private UpdateCommandName As String = "admin_ItemCustomAlt_Set"
    Private SelectCommandText As String = "admin_ItemCustomAlt_Get"


    Public ReadOnly Property Control As Control Implements IItemDetailPanel.Control
        Get
            Return Me
        End Get
    End Property

    Public Sub Initialize() Implements IItemDetailPanel.Initialize
        gvw.OptionsView.NewItemRowPosition = DevExpress.XtraGrid.Views.Grid.NewItemRowPosition.Bottom
        gvw.OptionsView.ShowGroupPanel = False
        gvw.OptionsBehavior.EditorShowMode = EditorShowMode.Click
        For Each fld In VisibleFields
            Dim col = gvw.Columns.AddField(fld)
            col.OptionsColumn.AllowEdit = EditableFields.Contains(fld)
            col.Visible = True
        Next

    End Sub

    Public Property ItemCode As String Implements IItemDetailPanel.ItemCode

    Public Property OwnerForm As frmItemDetail Implements IItemDetailPanel.OwnerForm

    Public Sub Populate() Implements IItemDetailPanel.Populate
        Dim tbl = Root.DataService.GetData(SelectCommandText, ItemCode).Tables(0)
        ' New grid rows get -1 in aa, when the result has that column, and the current item code,
        ' so an added row is sent with both already set.
        Dim col = tbl.Columns("aa")
        If Not col Is Nothing Then
            col.DefaultValue = -1
        End If
        tbl.Columns("ItemCode").DefaultValue = ItemCode
        grd.DataSource = tbl
    End Sub

    Public Property TcdMode As Boolean Implements IItemDetailPanel.TcdMode

    Public Sub Translate() Implements IItemDetailPanel.Translate

    End Sub
    ''' <summary>
    ''' Parameters go in a fixed order: delete flag, aa, ItemCode, then AltItemCode and Comment. An
    ''' edit of row aa=5 becomes {False, 5, code, alt, comment}.
    ''' </summary>
    Private Sub SaveRow(row As DataRow, delete As Boolean)
        Dim pars As New List(Of Object)
        pars.Add(delete)
        pars.Add(row("aa"))
        pars.Add(row("ItemCode"))
        For Each fld In EditableFields
            pars.Add(row(fld))
        Next

        Dim res As DataTable
        Dim nrow As DataRow
        Dim tbl = CType(grd.DataSource, DataTable)
        Try
            res = Root.DataService.GetData(UpdateCommandName, pars.ToArray).Tables(0)
        Catch ex As Exception
            Utility.ShowError(ex.Message)
            ' On failure every pending change in the table is reverted, not only this row's.
            tbl.RejectChanges()
            Exit Sub
        End Try
        If (delete) Then
            CType(grd.DataSource, DataTable).AcceptChanges()
            Return
        End If
        ' The command's first result row overwrites the edited row, so values it returns, such as
        ' aa, replace what the grid held. AcceptChanges then marks the table unchanged.
        nrow = res.Rows(0)
        row.ItemArray = nrow.ItemArray

        tbl.AcceptChanges()


    End Sub


    Private Sub gvw_RowDeleted(sender As Object, e As DevExpress.Data.RowDeletedEventArgs) Handles gvw.RowDeleted
        ' A deleted row only has its Original version readable, so the values are copied into a
        ' detached new row that SaveRow can index normally.
        Dim dr = CType(e.Row, DataRowView).Row
        Dim nrow = dr.Table.NewRow
        For Each col As DataColumn In nrow.Table.Columns
            nrow(col) = dr(col, DataRowVersion.Original)
        Next
        SaveRow(nrow, True)
    End Sub

    Private Sub gvw_RowUpdated(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowObjectEventArgs) Handles gvw.RowUpdated
        SaveRow(CType(e.Row, DataRowView).Row, False)
    End Sub
End Class
