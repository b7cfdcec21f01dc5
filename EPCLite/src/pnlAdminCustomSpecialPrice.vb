''' <summary>
''' Shows the custom special price list in a generic grid and lets the user add, edit and delete
''' rows through the grid's edit form, saving each change straight away through one server command.
''' InitPanel sets up the grid, wires the grid events and loads data; RefreshData reloads rows and,
''' once, marks which columns may be edited. A new row is prefilled from cached server defaults.
''' After an edit or delete, SaveRow sends an "I", "U" or "D" request with values in the fixed
''' column order of editableCols or keyCols, then reloads the grid.
''' </summary>
Public Class pnlAdminCustomSpecialPrice
    Implements IAdminPanel

    ''' <summary>
    ''' The command and grid names are all built from entityName, giving "Admin_CustomSpecialPrice",
    ''' "Admin_CustomSpecialPrice_Set" and "Admin_CustomSpecialPrice_GetList".
    ''' </summary>
    Dim entityName As String = "CustomSpecialPrice"
    Dim gridName As String = "Admin_" & entityName
    Dim updateCommandName As String = "Admin_" & entityName & "_Set"
    Dim selectCommandName As String = "Admin_" & entityName & "_GetList"
    ''' <summary>
    ''' Pipe-separated lists. SaveRow passes arguments for inserts and updates in the order of
    ''' editableCols, and for deletes in the order of keyCols, so both must match the update
    ''' command's parameters.
    ''' </summary>
    Dim editableCols As String = "ItemCode|NetPrice|ValidFrom|ValidUntil|MinQty|WhileInStock"
    Dim keyCols As String = "ItemCode"
    Private _PanelInfo As PanelInfo
    ''' <summary>
    ''' Cache of the server's default values for a new row; the flag below records whether it has
    ''' been loaded.
    ''' </summary>
    Private defaultValuesForNewRow As DataRow
    Private b_defaultValuesForNewRow As Boolean = False
    ''' <summary>
    ''' Set once SetupEditableColumns has applied the column edit rules, so later refreshes skip
    ''' that work.
    ''' </summary>
    Private bSetupEditableColumns As Boolean = False

    Private ReadOnly Property gvw() As DevExpress.XtraGrid.Views.Grid.GridView
        Get
            Return CtlGenericGrid1.InnerGridView
        End Get
    End Property

    Public Overloads ReadOnly Property Control() As System.Windows.Forms.Control Implements IBaseForm.Control
        Get
            Return Me
        End Get
    End Property

    Public Property PanelInfo() As PanelInfo Implements IBaseForm.PanelInfo
        Get
            Return _PanelInfo
        End Get
        Set(ByVal Value As PanelInfo)
            _PanelInfo = Value
        End Set
    End Property

    Public Sub InitPanel() Implements IBaseForm.InitPanel
        CtlGenericGrid1.SetupGrid(gridName)
        SetupEditableGrid()
        RefreshData()
    End Sub

    Public Sub RefreshData() Implements IBaseForm.RefreshData
        CtlGenericGrid1.Populate(selectCommandName, New Object() {})
        SetupEditableColumns()
    End Sub

    Public Sub SetInitParam(ByVal param As String) Implements IBaseForm.SetInitParam

    End Sub

    Private Sub SetupEditableGrid()
        With gvw
            .OptionsBehavior.Editable = True
            ' EditForm mode edits a row in a form laid out in two columns instead of editing cells
            ' in place.
            .OptionsBehavior.EditingMode = DevExpress.XtraGrid.Views.Grid.GridEditingMode.EditForm
            .OptionsEditForm.EditFormColumnCount = 2
            .OptionsEditForm.BindingMode = DevExpress.XtraGrid.Views.Grid.EditFormBindingMode.Immediate
            AddHandler .RowUpdated, AddressOf Me.gvw_rowUpdated
            AddHandler .DataSourceChanged, AddressOf Me.gvw_DataSourceChanged
            AddHandler .InitNewRow, AddressOf Me.gvw_InitNewRow
            AddHandler .EditFormPrepared, AddressOf Me.gvw_EditFormPrepared
            AddHandler .CustomRowCellEditForEditing, AddressOf Me.gvw_CustomRowCellEditForEditing
        End With
    End Sub

    Private Function GetDefaultValuesForNewRow() As DataRow
        ' Loads the defaults from the server only on the first call for this panel and returns the
        ' same row afterwards. The result must hold at least one row, because Rows(0) throws on an
        ' empty table.
        If Not b_defaultValuesForNewRow Then
            Dim dt As DataTable
            dt = Root.DataService.GetData("Admin_GetDefaultValuesForNewRow", entityName).Tables(0)
            defaultValuesForNewRow = dt.Rows(0)
            b_defaultValuesForNewRow = True
        End If
        Return defaultValuesForNewRow
    End Function

    Private Function GetUpdatableColumns() As List(Of String)
        Dim res As String()
        ' RemoveEmptyEntries drops blanks, so a doubled or trailing pipe adds no empty column
        ' name.
        res = editableCols.Split(New String() {"|"}, StringSplitOptions.RemoveEmptyEntries)
        GetUpdatableColumns = New List(Of String)(res)
    End Function

    Private Function GetKeyCols() As List(Of String)
        Dim res As String()
        res = keyCols.Split(New String() {"|"}, StringSplitOptions.RemoveEmptyEntries)
        GetKeyCols = New List(Of String)(res)
    End Function

    Private Function ContainsString(ByVal testValue As String, ByVal testList As IList(Of String)) As Boolean
        For Each item As String In testList
            ' The comparison ignores case, so "itemcode" matches "ItemCode".
            If testValue.ToLowerInvariant = item.ToLowerInvariant Then
                ContainsString = True
                Exit Function
            End If
        Next
        ContainsString = False
    End Function

    Private Sub SetupEditableColumns()
        If bSetupEditableColumns Then Exit Sub
        ' Returns without setting the flag when no data is bound yet, so the next RefreshData
        ' tries again.
        If Me.gvw.GridControl.DataSource Is Nothing Then Exit Sub
        Dim dt As DataTable
        dt = CType(Me.gvw.GridControl.DataSource, DataTable)
        For Each c As DataColumn In dt.Columns
            Dim IsEditable As Boolean
            Dim col As DevExpress.XtraGrid.Columns.GridColumn
            IsEditable = ContainsString(c.ColumnName, GetUpdatableColumns)
            ' Both the DataTable column and the grid column are locked, so a column not in
            ' editableCols stays read-only even when no grid column exists for it.
            c.ReadOnly = Not IsEditable
            col = Me.gvw.Columns.ColumnByFieldName(c.ColumnName)
            If col IsNot Nothing Then
                col.OptionsColumn.AllowEdit = IsEditable
                col.OptionsColumn.ReadOnly = Not IsEditable
            End If
        Next
        bSetupEditableColumns = True
    End Sub

    Public Sub SetActive(ByVal isActive As Boolean) Implements IBaseForm.SetActive

    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        RefreshData()
    End Sub

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        CtlGenericGrid1.ShowPrintPreview()
    End Sub

    Private Sub gvw_rowUpdated(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowObjectEventArgs)
        Dim dr As DataRow
        ' A new item row is first committed with UpdateCurrentRow and then read back from the last
        ' row handle, which relies on the new row being placed at the end.
        If gvw.IsNewItemRow(e.RowHandle) Then 'new row
            gvw.UpdateCurrentRow()
            Dim lastRowHnd As Integer = gvw.GetRowHandle(gvw.RowCount - 1)
            dr = gvw.GetDataRow(lastRowHnd)
        Else 'row update
            dr = gvw.GetDataRow(e.RowHandle)
        End If
        Try
            ' Save errors are shown to the user instead of propagating, and the grid is reloaded
            ' either way.
            SaveRow(dr)
        Catch ex As System.Exception
            Utility.ShowError(ex.Message)
        End Try
        RefreshData()
    End Sub


    Private Sub gvw_DataSourceChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub gvw_InitNewRow(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs)
        Dim newValuesRow As DataRow
        Dim gridRow As DataRow
        newValuesRow = GetDefaultValuesForNewRow()
        gridRow = gvw.GetDataRow(e.RowHandle)
        ' Copies every column of the default row into the new grid row by name, so every column in
        ' the defaults table must also exist in the grid's table.
        For Each c As DataColumn In newValuesRow.Table.Columns
            gridRow(c.ColumnName) = newValuesRow(c.ColumnName)
        Next
    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        gvw.ShowEditForm()
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        gvw.AddNewRow()
        gvw.ShowEditForm()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim dr As DataRow
        dr = gvw.GetFocusedDataRow()
        ' Nothing happens when no row is focused.
        If dr Is Nothing Then Exit Sub
        Try
            ' Delete marks the row Deleted, so SaveRow sends a "D" request built from the key's
            ' original value.
            dr.Delete()
            SaveRow(dr)
        Catch ex As System.Exception
            Utility.ShowError(ex.Message)
        End Try
    End Sub

    Private Sub SaveRow(ByVal row As DataRow)
        If row Is Nothing Then Exit Sub
        Dim cmdType As String
        cmdType = "U"
        ' Deleted is 8 and Added is 4, so Or-ing gives back the flag only when the state equals
        ' it; a Modified row (16) gives 24 and stays "U". For example, deleting item X sends {"D",
        ' X}, while a new row sends "I" followed by the six editable values.
        If (row.RowState Or DataRowState.Deleted) = DataRowState.Deleted Then
            cmdType = "D"
        ElseIf (row.RowState Or DataRowState.Added) = DataRowState.Added Then
            cmdType = "I"
        End If
        Dim args As New List(Of Object)
        args.Clear()
        args.Add(cmdType)
        If cmdType = "D" Then
            For Each col As String In GetKeyCols()
                args.Add(GetSafeValue(row, col, Nothing, DataRowVersion.Original))
            Next
        Else
            For Each col As String In GetUpdatableColumns()
                args.Add(GetSafeValue(row, col, Nothing, DataRowVersion.Current))
            Next
        End If
        Try
            Root.DataService.GetData(updateCommandName, args.ToArray)
        Catch ex As System.Exception
            ' Rethrows to the caller, while Finally still reloads the grid whether the call
            ' succeeded or failed.
            Throw ex
        Finally
            RefreshData()
        End Try
    End Sub

    Private Function GetSafeValue(ByVal row As DataRow, ByVal fld As String, ByVal valIfNull As Object, ByVal version As DataRowVersion) As Object
        ' A row without the requested version, such as a deleted row's current values, gives
        ' valIfNull, and so does a DBNull field.
        If Not row.HasVersion(version) Then
            GetSafeValue = valIfNull
        ElseIf row.IsNull(row.Table.Columns(fld), version) Then
            GetSafeValue = valIfNull
        Else
            GetSafeValue = row.Item(row.Table.Columns(fld), version)
        End If
    End Function

    Private Sub gvw_EditFormPrepared(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.EditFormPreparedEventArgs)
        For Each s As String In GetKeyCols()
            Try
                ' Key fields can be typed only on a new row, so an existing price's ItemCode
                ' cannot be changed. The error is swallowed when the form has no such control or
                ' the control is not a BaseEdit.
                CType(e.BindableControls(s), DevExpress.XtraEditors.BaseEdit).Properties.ReadOnly = Not gvw.IsNewItemRow(e.RowHandle)
            Catch ex As Exception
            End Try
        Next
    End Sub

    Private Sub gvw_CustomRowCellEditForEditing(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs)
        ' Editable columns shown as hyperlinks get a plain text editor. Decimal columns then get a
        ' calculator and Integer columns a spin editor, and these type checks replace whichever
        ' editor was set before.
        If e.RepositoryItem.GetType.Equals(GetType(DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit)) AndAlso ContainsString(e.Column.FieldName, GetUpdatableColumns) Then
            e.RepositoryItem = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
        End If
        If e.Column.ColumnType.Equals(GetType(Decimal)) Then
            e.RepositoryItem = New DevExpress.XtraEditors.Repository.RepositoryItemCalcEdit()
        End If
        If e.Column.ColumnType.Equals(GetType(Integer)) Then
            e.RepositoryItem = New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit()
        End If
    End Sub
End Class
