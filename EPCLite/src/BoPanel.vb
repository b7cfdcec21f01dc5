' Shows the rows of one named business object in an editable grid and sends each add, edit and
' delete back through a BoViewInfo. SetInitParam must run first, since every other path uses the
' view info it looks up. SetActive does a one-time setup of buttons, edit-form options and title,
' and may load data. RefreshData, the refresh button and SetActive all load data through
' RefreshDataInternal, which rebinds a fresh DataTable and reapplies column setup. Known field
' names get date formats or hyperlink editors, and clicking those cells opens a user, customer or
' item detail form.
Imports System.Linq
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid

Public Class BoPanel
    Inherits DevExpress.XtraEditors.XtraUserControl
    Implements IAdminPanel

    Private _boName As String = ""
    ''' <summary>
    ''' Stays Nothing until SetInitParam runs; SetActive, RefreshDataInternal and the row handlers
    ''' all use it.
    ''' </summary>
    Private _inf As BoViewInfo
    Dim _PanelInfo As PanelInfo
    ''' <summary>
    ''' Makes SetActive do its setup only on its first call.
    ''' </summary>
    Private _firstLoad As Boolean = True
    ''' <summary>
    ''' Columns are built only from the first data load; later refreshes keep that column set and
    ''' its edit flags.
    ''' </summary>
    Private _firstDataLoad As Boolean = True
    ''' <summary>
    ''' Name-based formatting runs once, while decimal editors in CheckRuntimeCols are reapplied on
    ''' every refresh.
    ''' </summary>
    Private _knownColumnsChecked As Boolean = False

    Public Property PanelInfo As PanelInfo Implements IAdminPanel.PanelInfo
        Get
            Return _PanelInfo
        End Get
        Set(value As PanelInfo)
            _PanelInfo = value
        End Set
    End Property

    Public ReadOnly Property Control As Control Implements IAdminPanel.Control
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' Setup happens in SetInitParam and SetActive instead.
    ''' </summary>
    Public Sub InitPanel() Implements IAdminPanel.InitPanel

    End Sub
    Public Sub RefreshData() Implements IAdminPanel.RefreshData
        RefreshDataInternal()
    End Sub
    ''' <summary>
    ''' isActive is ignored; only the first call has any effect, and it needs SetInitParam to have
    ''' run.
    ''' </summary>
    Public Sub SetActive(isActive As Boolean) Implements IAdminPanel.SetActive
        If _firstLoad Then
            btnNew.Enabled = _inf.AllowNew
            btnEdit.Enabled = _inf.AllowEdit
            btnDelete.Enabled = _inf.AllowDelete

            gvw.OptionsView.ShowGroupPanel = False
            If _inf.AllowNew Then gvw.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.True
            If _inf.AllowEdit Then gvw.OptionsBehavior.Editable = True
            If _inf.AllowDelete Then gvw.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.True

            ' The description is shown only with a title; for title "Users" and description "All"
            ' the label gets "<size=+4>Users</size><br>All".
            If _inf.Title <> "" Then
                Dim html As String = String.Format("<size=+4>{0}</size>", _inf.Title)
                If _inf.Description <> "" Then
                    html &= String.Format("<br>{0}", _inf.Description)
                End If
                titleLabel.Text = html
                titleLabel.Visible = True
            End If

            gvw.OptionsEditForm.EditFormColumnCount = 1
            gvw.OptionsEditForm.ShowUpdateCancelPanel = DevExpress.Utils.DefaultBoolean.True
            ' With the Cached binding, edit-form values reach the DataRow only when Update is
            ' pressed, which then raises RowUpdated.
            gvw.OptionsBehavior.EditingMode = GridEditingMode.EditFormInplaceHideCurrentRow
            gvw.OptionsEditForm.BindingMode = EditFormBindingMode.Cached

            ' Wired here instead of with Handles, and the _firstLoad guard keeps it attached only
            ' once.
            AddHandler gvw.RowUpdated, AddressOf gvw_RowUpdated
            ' Without AutoFillList the grid stays empty until RefreshData or the refresh button.
            If _inf.AutoFillList Then RefreshDataInternal()
            _firstLoad = False
        End If
    End Sub
    Private Sub InitializeGridColumns()
        If _firstDataLoad Then
            ' Existing columns are dropped, so only VisibleFields appear, in their listed order.
            If gvw.Columns.Count > 0 Then gvw.Columns.Clear()
            If _inf.VisibleFields.Length > 0 Then
                For Each fld In _inf.VisibleFields
                    gvw.Columns.AddField(fld).Visible = True
                Next
            End If

            ' A column is editable only if its field is listed in UpdatableFields. With
            ' VisibleFields {"Code","Name"} and UpdatableFields {"Name"}, Code becomes read-only.
            For Each col As GridColumn In gvw.Columns
                Dim isUpdatable As Boolean = _inf.UpdatableFields.Contains(col.FieldName)
                col.OptionsColumn.AllowEdit = isUpdatable
                col.OptionsColumn.ReadOnly = Not isUpdatable
            Next
            _firstDataLoad = False
        End If

    End Sub
    Public Sub SetInitParam(param As String) Implements IAdminPanel.SetInitParam
        _boName = param
        _inf = BoViewInfo.GetItem(_boName)
    End Sub
    ''' <summary>
    ''' Binds first, then shapes columns and editors, translates captions, and best-fits last so
    ''' widths match the final captions and formats.
    ''' </summary>
    Private Sub RefreshDataInternal()
        Dim ds As DataTable = _inf.GetList()
        grd.DataSource = ds
        InitializeGridColumns()
        CheckKnownColumns()
        Root.Translator.TranslateGridControl(gvw)
        gvw.BestFitColumns()
    End Sub

    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        gvw.ShowRibbonPrintPreview()
    End Sub
    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        RefreshDataInternal()
    End Sub

    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        gvw.AddNewRow()
        gvw.ShowEditForm()
    End Sub

    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        gvw.ShowEditForm()
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Dim row As DataRow = gvw.GetFocusedDataRow
        If row IsNot Nothing Then
            Try
                ' The local row is removed only when DeleteRow returns True. AcceptChanges clears
                ' it from the table, so it does not linger in Deleted state. If an exception
                ' occurs, the row stays and the message is shown.
                If _inf.DeleteRow(row) Then
                    row.Delete()
                    DirectCast(grd.DataSource, DataTable).AcceptChanges()
                End If
            Catch ex As Exception
                Utility.ShowError(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Added rows go to AddRow and modified rows to UpdateRow. If either throws, RejectChanges
    ''' restores the row's old values, or drops it if it was new, so the grid does not show data
    ''' that was never saved.
    ''' </summary>
    Private Sub gvw_RowUpdated(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowObjectEventArgs)
        Dim dtrow As DataRow = CType(e.Row, DataRowView).Row
        Try
            If dtrow.RowState = DataRowState.Added Then
                _inf.AddRow(dtrow)
            End If
            If dtrow.RowState = DataRowState.Modified Then _inf.UpdateRow(dtrow)
        Catch ex As Exception
            dtrow.RejectChanges()
            Utility.ShowError(ex.Message)
        End Try
    End Sub
    Private Sub CheckKnownColumns()
        CheckRuntimeCols()
        If Not _knownColumnsChecked Then
            For Each col As GridColumn In gvw.Columns
                If Not String.IsNullOrEmpty(col.FieldName) Then
                    ' Field names match without regard to case, through IsAnyOf.
                    If IsAnyOf(col.FieldName, {"ZgUserGuid", "OsUserName", "CustomerCode", "CustomerName", "ItemCode"}) Then
                        SetHyperlinkColumn(col)
                    End If
                    If IsAnyOf(col.FieldName, {"LastActivityDate", "Modified", "ins_datetime", "upd_datetime"}) Then
                        col.DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
                        ' "G" is the general pattern: short date plus long time in the current
                        ' culture.
                        col.DisplayFormat.FormatString = "G"
                    End If

                End If
            Next
            _knownColumnsChecked = True
        End If
    End Sub
    Private Sub CheckRuntimeCols()
        If grd.DataSource IsNot Nothing Then
            For Each col As GridColumn In gvw.Columns
                ' Decimal columns get a numeric mask with two decimals, so 1234.5 shows as
                ' 1,234.50 in an en-US culture.
                If col.ColumnType.Equals(GetType(Decimal)) Then
                    Dim cc As New RepositoryItemTextEdit()
                    cc.Mask.EditMask = "n2"
                    cc.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
                    cc.Mask.UseMaskAsDisplayFormat = True
                    col.ColumnEdit = cc
                End If
            Next
        End If
    End Sub
    Private Sub SetHyperlinkColumn(col As GridColumn)
        Dim c As New RepositoryItemHyperLinkEdit
        col.ColumnEdit = c
    End Sub
    ''' <summary>
    ''' In the edit form, a writable column shown as a hyperlink gets a plain text editor, so its
    ''' value can be typed rather than followed as a link. Read-only DataTable columns keep the
    ''' hyperlink.
    ''' </summary>
    Private Sub gvw_CustomRowCellEditForEditing(sender As Object, e As CustomRowCellEditEventArgs) Handles gvw.CustomRowCellEditForEditing
        If e.Column.ColumnEdit IsNot Nothing AndAlso Not String.IsNullOrEmpty(e.Column.FieldName) Then
            If gvw.GridControl.DataSource IsNot Nothing Then
                Dim dt As DataTable = gvw.GridControl.DataSource
                If dt.Columns.Contains(e.Column.FieldName) Then
                    If Not dt.Columns(e.Column.FieldName).ReadOnly Then
                        If TypeOf (e.Column.ColumnEdit) Is RepositoryItemHyperLinkEdit Then
                            e.RepositoryItem = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub gvw_RowCellClick(sender As Object, e As RowCellClickEventArgs) Handles gvw.RowCellClick
        Dim fldName As String = e.Column.FieldName.ToLowerInvariant()
        ' Either user column opens the form, but both take the id from ZgUserGuid, so a row
        ' without that field opens nothing.
        If IsAnyOf(fldName, {"ZgUserGuid", "OsUserName"}) Then
            Dim ruid As Guid = TryGetRowValue(Of Guid)(e.RowHandle, "ZgUserGuid", Guid.Empty)
            If Not ruid.Equals(Guid.Empty) Then
                Dim f As New frmUserInfo
                f.ShowUser(ruid)
            End If
        End If
        If IsAnyOf(fldName, {"CustomerCode", "CustomerName"}) Then
            Dim cc As String = TryGetRowValue(Of String)(e.RowHandle, "CustomerCode", "")
            If Not String.IsNullOrEmpty(cc) Then
                Dim f As New frmCustomerInfo
                f.ShowCustomer(cc)
            End If
        End If
        If IsAnyOf(fldName, {"ItemCode"}) Then
            Dim itm As String = TryGetRowValue(Of String)(e.RowHandle, "ItemCode", "")
            If Not String.IsNullOrEmpty(itm) Then
                Dim f As New frmItemDetail
                f.ShowItem(itm, False)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Any failure returns valOnError: a bad handle, a missing field, DBNull, or a value that
    ''' cannot convert to T. For example, DBNull in ZgUserGuid yields Guid.Empty.
    ''' </summary>
    Private Function TryGetRowValue(Of T)(rowHande As Integer, fld As String, valOnError As T) As T
        Try
            Return gvw.GetDataRow(rowHande)(fld)
        Catch ex As Exception
            Return valOnError
        End Try
    End Function
    ''' <summary>
    ''' Compares both sides in lower case, so "itemcode" matches "ItemCode". A Nothing aString
    ''' throws.
    ''' </summary>
    Public Function IsAnyOf(aString As String, values As String()) As Boolean
        For Each val As String In values
            If val.ToLowerInvariant = aString.ToLowerInvariant Then Return True
        Next
        Return False
    End Function
End Class
