' A DevExpress grid control that can load its rows from a named data command, either at once or on
' a background worker, or from a given table. Column formatting is applied after every load:
' Decimal columns get a number format and hidden names are kept out of view. Known field names
' become hyperlink cells once per instance, and clicking them opens a user, customer or item form
' for that row. A progress panel stays centred while an async load runs. An optional numbered row
' indicator is sized to the row count.
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid

Partial Public Class ctlGenericGrid
    Inherits XtraUserControl

    ''' <summary>
    ''' Column field names kept invisible, matched case-insensitively, both when columns are created
    ''' from settings and after each data load.
    ''' </summary>
    Public Property HiddenColumns() As String() = New String() {"aa", "ZgUserGuid"}

    Public Sub SetupGrid(ByVal gridKey As String)
        Utility.SetupBaseGrid(Me.gvw)
        If ShowNumberingIndicator Then
            Me.gvw.OptionsView.ShowIndicator = True
            Me.gvw.IndicatorWidth = 40
        End If
        PlaceProgressPanel()

        ' When the settings list exists, columns are created in its order before any data arrives;
        ' otherwise the grid keeps the columns it builds from the data source.
        Dim visCols As String = "Grid_" & gridKey & "_VisibleColumns"
        If Root.Settings.SettingExists(visCols) Then
            Dim visCol() As String = Root.Settings.GetList("Grid_" & gridKey & "_VisibleColumns")
            For Each s As String In visCol
                Dim col As GridColumn = Me.gvw.Columns.Add
                col.FieldName = s
                col.Name = "col" & s
                col.Visible = Not IsAnyOf(s, HiddenColumns)
            Next

            CheckKnownColumns()
        End If

    End Sub

    Private _commandName As String
    Private _params() As Object
    Private _currentWorker As BackgroundWorker

    ''' <summary>
    ''' Loads synchronously and binds the first table of the returned DataSet; the command and
    ''' params are remembered in the shared fields that PopulateAsync also writes.
    ''' </summary>
    Public Sub Populate(ByVal commandName As String, ByVal params() As Object)
        _commandName = commandName
        _params = params

        Dim ds As DataSet = Root.DataService.GetData(_commandName, _params)
        Me.grd.DataSource = ds.Tables(0)
        CheckKnownColumns()
        Me.gvw.BestFitColumns()

    End Sub

    Public Sub Populate(ByVal dt As DataTable)
        Me.grd.DataSource = dt
        Me.CheckKnownColumns()
        Me.gvw.BestFitColumns()
    End Sub

    ''' <summary>
    ''' Each call makes a new worker and records it in _currentWorker, so a result from an earlier
    ''' call that finishes later is thrown away by the completion handler.
    ''' </summary>
    Public Sub PopulateAsync(ByVal commandName As String, ByVal params() As Object)

        Dim wrk As BackgroundWorker = New BackgroundWorker()
        wrk.WorkerSupportsCancellation = True
        _currentWorker = wrk
        _commandName = commandName
        _params = params

        AddHandler wrk.DoWork, AddressOf wrk_GetData
        AddHandler wrk.RunWorkerCompleted, AddressOf wrk_GetDataCompleted
        ' The panel stays visible until the completion handler hides it, on both the success and
        ' error paths.
        ProgressPanel1.Visible = True

        wrk.RunWorkerAsync(New WorkerArg(_commandName, _params))
    End Sub

    ''' <summary>
    ''' Runs on the worker thread, so it touches no controls; an exception thrown here is passed to
    ''' the completion handler as e.Error.
    ''' </summary>
    Private Sub wrk_GetData(ByVal sender As Object, ByVal e As DoWorkEventArgs)
        Dim arg As WorkerArg = e.Argument
        Dim ds As DataSet = Root.DataService.GetData(arg.method, arg.args)

        e.Result = ds
    End Sub

    ''' <summary>
    ''' When started from the UI thread, this runs on that thread, so the grid and panel can be
    ''' updated here. Handlers are detached and the worker disposed on every path.
    ''' </summary>
    Private Sub wrk_GetDataCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs)
        Dim wrk As BackgroundWorker = sender
        RemoveHandler wrk.DoWork, AddressOf wrk_GetData
        RemoveHandler wrk.RunWorkerCompleted, AddressOf wrk_GetDataCompleted
        ' This worker was replaced by a later PopulateAsync call, so its data must not overwrite
        ' the newer load.
        If wrk IsNot _currentWorker Then
            wrk.Dispose()
            Return
        End If
        If e.Error IsNot Nothing Then
            Utility.ShowError(e.Error.Message)
            ' On failure the grid is cleared rather than left showing rows from an earlier
            ' command.
            Me.grd.DataSource = Nothing
            Me.ProgressPanel1.Visible = False
            wrk.Dispose()
            Return
        End If

        Dim ds As DataSet = e.Result
        ' A Nothing result leaves the current data source in place, but the panel is still hidden.
        If ds IsNot Nothing Then
            Me.grd.DataSource = ds.Tables(0)
            Root.Translator.TranslateGridControl(Me.gvw)
            CheckKnownColumns()
            Me.gvw.BestFitColumns()
        End If
        Me.ProgressPanel1.Visible = False
        wrk.Dispose()
    End Sub

    Private Sub PlaceProgressPanel()
        ' Integer division centres the panel; for a 400-pixel-wide client and a 200-pixel panel,
        ' Left is (400 - 200) \ 2 = 100.
        Me.ProgressPanel1.Left = (Me.ClientRectangle.Width - Me.ProgressPanel1.Width) \ 2
        Me.ProgressPanel1.Top = (Me.ClientRectangle.Height - Me.ProgressPanel1.Height) \ 2
    End Sub

    Private Sub ctlGenericGrid_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        PlaceProgressPanel()
    End Sub

    Public Sub ShowPrintPreview()
        Me.grd.ShowRibbonPrintPreview()
    End Sub

    Dim _knownColumnsChecked As Boolean = False

    ''' <summary>
    ''' Number formats and hidden columns are redone on every call, but the hyperlink and date setup
    ''' below runs only on the first call per instance, so columns that appear only with a later
    ''' data source are not given it.
    ''' </summary>
    Private Sub CheckKnownColumns()
        CheckRuntimeCols()
        If Not _knownColumnsChecked Then

            For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvw.Columns

                If Not String.IsNullOrEmpty(col.FieldName) Then
                    If IsAnyOf(col.FieldName, New String() {"ZgUserGuid", "OsUserName", "CustomerCode", "CustomerName", "ItemCode"}) Then
                        SetHyperlinkColumn(col)
                    End If
                    If IsAnyOf(col.FieldName, New String() {"LastActivityDate", "Modified"}) Then
                        col.DisplayFormat.FormatType = FormatType.DateTime
                        ' "G" is the general date/time pattern, showing the short date with the
                        ' long time.
                        col.DisplayFormat.FormatString = "G"
                    End If
                End If
            Next
            _knownColumnsChecked = True
        End If
    End Sub

    ''' <summary>
    ''' Bundles the command name and parameters so they reach the worker thread as a single DoWork
    ''' argument.
    ''' </summary>
    Private Class WorkerArg
        Public method As String
        Public args() As Object = New Object() {}
        Public Sub New()
            'nothing to do
        End Sub

        Public Sub New(ByVal methdod As String, ByVal args() As Object)
            Me.method = methdod
            Me.args = args
        End Sub

    End Class

    Public ReadOnly Property InnerGridView() As GridView
        Get
            Return Me.gvw
        End Get
    End Property

    Private Sub CheckRuntimeCols()
        ' With no data source the columns have no data-derived type to check.
        If Me.grd.DataSource Is Nothing Then Return

        For Each col As DevExpress.XtraGrid.Columns.GridColumn In Me.gvw.Columns


            If col.ColumnType.Equals(GetType(Decimal)) Then
                col.DisplayFormat.FormatType = FormatType.Numeric
                ' "n2" shows two decimal places with group separators.
                col.DisplayFormat.FormatString = "n2"
            End If


            If IsAnyOf(col.FieldName, Me.HiddenColumns) Then
                ' Columns generated from a data source are visible by default, so the hidden list
                ' is applied again here.
                col.Visible = False
            End If
        Next

    End Sub

    Private Sub SetHyperlinkColumn(ByVal col As DevExpress.XtraGrid.Columns.GridColumn)
        Dim h As RepositoryItemHyperLinkEdit = New RepositoryItemHyperLinkEdit()
        col.ColumnEdit = h
    End Sub

    Private _showNumberingIdicator As Boolean = False

    ''' <summary>
    ''' The indicator widens by 8 pixels per digit of the row count; 1234 rows give 20 + 4 * 8 = 52
    ''' pixels.
    ''' </summary>
    Private Sub gvw_DataSourceChanged(sender As Object, e As EventArgs) Handles gvw.DataSourceChanged
        Dim rowCount As String = Me.gvw.RowCount.ToString
        If _showNumberingIdicator Then
            Me.gvw.IndicatorWidth = 20 + rowCount.Length * 8
        End If
    End Sub


    Private Sub gvw_RowCellClick(sender As Object, e As RowCellClickEventArgs) Handles gvw.RowCellClick
        Dim fld As String = e.Column.FieldName.ToLowerInvariant

        'userGuid hyperlinks
        If Me.IsAnyOf(fld, New String() {"ZgUserGuid", "OsUserName"}) Then
            ' Both clickable columns look up the row's ZgUserGuid value; an empty Guid, including
            ' the fallback on a failed lookup, opens nothing.
            Dim userGuid As Guid = Me.TryGetRowValue(Of Guid)(e.RowHandle, "ZgUserGuid", Guid.Empty)
            If Not userGuid.Equals(System.Guid.Empty) Then
                Dim ui As frmUserInfo = New frmUserInfo
                ui.ShowUser(userGuid)
            End If
        End If

        If Me.IsAnyOf(fld, New String() {"CustomerCode", "CustomerName"}) Then
            ' A missing or unreadable CustomerCode falls back to an empty string, so no form is
            ' opened.
            Dim customercode As String = Me.TryGetRowValue(Of String)(e.RowHandle, "CustomerCode", "")
            If Not String.IsNullOrEmpty(customercode) Then
                Dim ui As frmCustomerInfo = New frmCustomerInfo
                ui.ShowCustomer(customercode)
            End If
        End If

        If Me.IsAnyOf(fld, New String() {"ItemCode"}) Then
            Dim itemCode As String = Me.TryGetRowValue(Of String)(e.RowHandle, "ItemCode", "")
            If Not String.IsNullOrEmpty(itemCode) Then
                Dim ui As frmItemDetail = New frmItemDetail
                ui.ShowItem(itemCode, False)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Compares case-insensitively through ToLowerInvariant on both sides; an empty array gives
    ''' False.
    ''' </summary>
    Private Function IsAnyOf(ByVal testValue As String, ByVal values As String()) As Boolean
        For Each s As String In values
            If testValue.ToLowerInvariant.Equals(s.ToLowerInvariant) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Any exception during the row lookup or the conversion to T, such as a missing column, a
    ''' DBNull value or a handle with no data row, returns valOnError instead.
    ''' </summary>
    Private Function TryGetRowValue(Of T)(ByVal rowHande As Integer, ByVal fld As String, ByVal valOnError As T) As T
        Try
            Return Me.gvw.GetDataRow(rowHande).Item(fld)
        Catch ex As Exception
            Return valOnError
        End Try
    End Function

    Private Sub gvw_RowStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles gvw.RowStyle
        If Not grd.DataSource Is Nothing Then

            ' Rows are greyed only when the data has an IsBanned column.
            If Me.gvw.Columns.ColumnByFieldName("IsBanned") IsNot Nothing Then

                If CBool(gvw.GetRowCellValue(e.RowHandle, "IsBanned")) Then
                    e.Appearance.ForeColor = Color.Gray
                End If
            End If
        End If
    End Sub


    Public Property ShowNumberingIndicator As Boolean
        Get
            Return Me._showNumberingIdicator
        End Get
        Set(value As Boolean)
            Me._showNumberingIdicator = value

            ' Turning the option on shows the indicator and attaches the drawing handler; turning
            ' it off detaches the handler.
            If value Then
                Me.gvw.OptionsView.ShowIndicator = True
                Me.gvw.IndicatorWidth = 40
                AddHandler Me.gvw.CustomDrawRowIndicator, AddressOf gvw_CustomDrawIndicator
            Else
                RemoveHandler Me.gvw.CustomDrawRowIndicator, AddressOf gvw_CustomDrawIndicator

            End If

        End Set
    End Property

    Private Sub gvw_CustomDrawIndicator(sender As Object, e As RowIndicatorCustomDrawEventArgs)
        ' Negative handles, which are not data rows, keep their default drawing; data row 0 is
        ' shown as 1, right-aligned.
        If e.RowHandle >= 0 Then

            e.Info.Appearance.TextOptions.HAlignment = HorzAlignment.Far

            e.Info.DisplayText = (e.RowHandle + 1).ToString
        End If
    End Sub

End Class
