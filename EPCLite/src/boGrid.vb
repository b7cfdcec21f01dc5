' Shows the first table of a data set fetched through Root.DataService2 in a DevExpress grid, and
' lets users edit rows, delete rows and run custom actions, all configured by a boGridSettings
' object. InitializeControl has to run first, because nearly every member reads _settings; it sets
' up the view, loads the shared lookup tables and builds the actions menu. RefreshData, the
' refresh button and the criteria box all go through FillGridAsync. Its worker merges session
' values, additional args and the search pattern, and its completion handler binds the table and
' runs one-time column initializers. Edits and deletes go through TryUpdateRow, which calls
' UpdateRow against the settings' UpdateCommand.
Imports SolroRel

Imports SolroRel.Utils
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Drawing.Drawing2D
Imports DevExpress.XtraBars
Imports System.ComponentModel

''' <summary>
''' The private Boolean flags below let repeated fetches rebind data without re-adding columns,
''' editors or handlers that earlier loads already set up.
''' </summary>
Public Class boGrid
    Inherits DevExpress.XtraEditors.XtraUserControl

#Region "Private Members"
    Private _isPopulating As Boolean = True
    Private _settings As boGridSettings
    Private _panelName As String = ""
    ''' <summary>
    ''' Keys are case-insensitive, and these values are copied over the session values on every
    ''' fetch and update, so an arg overrides a session value with the same name.
    ''' </summary>
    Private _additionalArgs As New Dictionary(Of String, Object)(StringComparer.InvariantCultureIgnoreCase)
    ''' <summary>
    ''' Set by InvalidateData and cleared by RefreshData; it forces the next RefreshData to fetch
    ''' even when AutoRefresh is off.
    ''' </summary>
    Private _isInvalidated As Boolean = False
    ''' <summary>
    ''' Set when a validated criteria change starts a fetch, and consumed in wrk_RunWorkerCompleted,
    ''' which moves focus to the grid only if the new data has rows.
    ''' </summary>
    Private _moveFocusToGrid As Boolean = False
    ''' <summary>
    ''' Receives each fetched data set before it is bound, including a result with no tables.
    ''' </summary>
    Public DataObserver As IObserver(Of DataSet)
    Public Event RowDoubleClick As EventHandler


    ''' <summary>
    ''' Outcome of UpdateRow as interpreted by TryUpdateRow: Cancelled rolls the row back, Deleted
    ''' removes it from the table and Updated repaints it. Failed is only the starting value in
    ''' TryUpdateRow.
    ''' </summary>
    Private Enum UpdateRowResult
        Updated
        Deleted
        Failed
        Cancelled
    End Enum

    ''' <summary>
    ''' Shared by all instances and filled once, on the first LoadLookups call. Each table is keyed,
    ''' case-insensitively, by the name of its first column.
    ''' </summary>
    Private Shared _lookups As Dictionary(Of String, DataTable)
    Private _isFirstLoaded As Boolean = False
    ''' <summary>
    ''' These once-only guards are set at the end of their initializers, so a later fetch with
    ''' different columns does not redo that setup.
    ''' </summary>
    Private _grouppingInitialized As Boolean = False
    Private _gridColsInitialized As Boolean = False
    Private _editButtonsAdded As Boolean = False
    Private wrk As BackgroundWorker
    Private _gridEditorsInitialized As Boolean = False
    Private _rowStyleHandlerAdded As Boolean = False
    ''' <summary>
    ''' Trimmed, lowercased criteria from the last fetch or validation. txtCriteria_Validated
    ''' compares against it so that unchanged text does not refetch.
    ''' </summary>
    Private _lastPattern As String = ""

#End Region
#Region "Loading Lookup Data"
    ''' <summary>
    ''' Only the first call in the process hits the server; later calls and other instances reuse
    ''' the shared dictionary. A returned table whose first column is named "StatusId", for example,
    ''' becomes the lookup for any grid column with field StatusId. If two tables share a
    ''' first-column name, the later one wins.
    ''' </summary>
    Private Sub LoadLookups()
        If _lookups Is Nothing Then
            _lookups = New Dictionary(Of String, DataTable)(StringComparer.InvariantCultureIgnoreCase)
            Dim cmd As String = "cat_GenericData_GetLookups"
            ' Empty storage and no parameters, so the lookup set does not depend on the user's
            ' session values.
            Dim ds As DataSet = Root.DataService2.GetData("", cmd, New Dictionary(Of String, Object))
            For Each t As DataTable In ds.Tables
                Dim fld As String = t.Columns(0).ColumnName
                _lookups(fld) = t
            Next
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Does not fetch by itself; it only makes the next RefreshData call reload.
    ''' </summary>
    Public Sub InvalidateData()
        _isInvalidated = True
    End Sub

#Region "Events"
    ''' <summary>
    ''' Hit-testing the mouse position, converted to grid coordinates, keeps double clicks on
    ''' headers, group rows or empty space from raising RowDoubleClick.
    ''' </summary>
    Private Sub gvw_DoubleClick(sender As Object, e As EventArgs) Handles GridView1.DoubleClick
        Dim pt As Point = GridControl1.PointToClient(MousePosition)
        Dim info As GridHitInfo = GridView1.CalcHitInfo(pt)
        ' A "hit" inside a data row.
        If info.InRow Or info.InRowCell Then
            RaiseEvent RowDoubleClick(Me, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Returns the whole data set the bound table came from, so callers also see any lookup or
    ''' detail tables returned by the same fetch.
    ''' </summary>
    Public Function GetBoundData() As DataSet
        If GridControl1.DataSource Is Nothing Then Return Nothing
        Return DirectCast(GridControl1.DataSource, DataTable).DataSet
    End Function

#End Region

#Region "Initialization"
    ''' <summary>
    ''' _settings must be assigned before InitGrid, which reads it throughout. Unlike the panel-name
    ''' overload, this one hides the progress bar and does not wire buffered auto refresh of the
    ''' criteria box.
    ''' </summary>
    Public Sub InitializeControl(ByVal settings As boGridSettings)
        _panelName = settings.EntityName
        _settings = settings
        ' Runs before any data is bound. When VisibleColumns predefines grid columns, the one-time
        ' InitGridCols pass happens here; otherwise it waits until the first load.
        InitGrid()
        Translate()
        RefreshButtons()
        _isPopulating = False

        ' Lets Enter raise Validated, which refetches when the trimmed, lowercased text differs
        ' from the last pattern.
        txtCriteria.Properties.ValidateOnEnterKey = True
        pgBar.Visible = False

        If _settings.ShowIndicator Then
            Me.GridView1.OptionsView.ShowIndicator = True
            AddHandler Me.GridView1.CustomDrawRowIndicator, AddressOf GridView1_CustomDrawRowIndicator

        End If

        pnlCriteria.Visible = _settings.ShowServerCriteria

        pnlButtons.Visible = _settings.ShowButtonsPanel

        ' Lookups are loaded before any fetch can complete, because InitGridEditors falls back to
        ' them when the fetched set has no matching lookup table.
        LoadLookups()
        LoadActions()


        AddHandler ToolTipController1.GetActiveObjectInfo, AddressOf ToolTipController1_GetActiveObjectInfo
    End Sub

    ''' <summary>
    ''' Builds the settings from the panel name, then follows the same sequence as the settings
    ''' overload.
    ''' </summary>
    Public Sub InitializeControl(ByVal panelName As String)
        _panelName = panelName
        _settings = New boGridSettings(panelName)
        InitGrid()
        Translate()
        RefreshButtons()
        _isPopulating = False
        txtCriteria.Properties.ValidateOnEnterKey = True

        If _settings.ShowIndicator Then
            Me.GridView1.OptionsView.ShowIndicator = True
            AddHandler Me.GridView1.CustomDrawRowIndicator, AddressOf GridView1_CustomDrawRowIndicator
        End If

        pnlCriteria.Visible = _settings.ShowServerCriteria

        pnlButtons.Visible = _settings.ShowButtonsPanel
        ' EditValueChangedDelay is in milliseconds with buffered firing, so with a value of 500
        ' the grid refetches half a second after the last keystroke instead of on every character.
        If _settings.AutoRefreshInterval > 0 Then
            txtCriteria.Properties.EditValueChangedFiringMode = EditValueChangedFiringMode.Buffered
            txtCriteria.Properties.EditValueChangedDelay = _settings.AutoRefreshInterval
            AddHandler txtCriteria.EditValueChanged, AddressOf txtCriteria_EditValueChanged
        End If

        LoadLookups()
        LoadActions()


        AddHandler ToolTipController1.GetActiveObjectInfo, AddressOf ToolTipController1_GetActiveObjectInfo
    End Sub

    ''' <summary>
    ''' Creates one menu item for each action name that CustomAction.GetCustomAction resolves and
    ''' skips names that resolve to Nothing. The caption is looked up under
    ''' "CustomAction.&lt;Name&gt;.Caption" and falls back to the action's name. The Tag carries the
    ''' action object to CustomAction_Click.
    ''' </summary>
    Private Sub LoadActions()
        If _settings.Actions Is Nothing OrElse _settings.Actions.Length = 0 Then
            btnActions.Visible = False
            Return
        End If
        For Each action As String In _settings.Actions
            Dim custAct As CustomAction = CustomAction.GetCustomAction(action)
            If custAct IsNot Nothing Then
                Dim item As New BarButtonItem(Me.BarManager1, action)
                item.Name = "btn" & action
                Dim key As String = "CustomAction." & custAct.Name & ".Caption"

                item.Caption = Root.Translator.TryGetString(key, custAct.Name)
                item.Tag = custAct

                AddHandler item.ItemClick, AddressOf CustomAction_Click


                mnuActions.ItemLinks.Add(item)
            End If
        Next
        btnActions.Text = Root.Translator.TryGetString("btnActions.Caption", "Actions")
        btnActions.DropDownControl = mnuActions
    End Sub
    ''' <summary>
    ''' When a row-based action has more than one selected data row, it is run as a batch. Otherwise
    ''' it runs once, on the focused row for row-based actions or on Nothing for others. On success,
    ''' a row action's returned values are written into matching columns of that row, while a
    ''' non-row action reloads the whole grid.
    ''' </summary>
    Private Sub CustomAction_Click(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs)
        Dim ca As CustomAction = DirectCast(e.Item.Tag, CustomAction)

        If ca.UseFocusedRowAsArgs Then
            Dim rowlist As New List(Of Integer)
            ' GetSelectedRows can include group-row handles, and IsDataRow drops them. Selecting
            ' two data rows and one group row gives a count of 2, which takes the batch path.
            For Each rowIndex As Integer In GridView1.GetSelectedRows
                If GridView1.IsDataRow(rowIndex) Then
                    rowlist.Add(rowIndex)
                End If
            Next
            If rowlist.Count > 1 Then
                ExecuteActionOnSelectedRows(ca)

                Return
            End If
        End If

        Dim row As DataRow = GridView1.GetFocusedDataRow
        If row Is Nothing AndAlso ca.UseFocusedRowAsArgs Then
            Return
        End If

        ' Non-row actions always get Nothing, even when a row is focused.
        If Not ca.UseFocusedRowAsArgs Then row = Nothing

        Try
            Dim res As CustomActionResult = ca.Execute(row)
            If res.Success Then
                If Not String.IsNullOrEmpty(res.Message) Then
                    Utility.ShowInfo(res.Message)
                End If
                If ca.UseFocusedRowAsArgs Then
                    For Each key As String In res.Values.Keys
                        If row.Table.Columns.Contains(key) Then
                            ' Each returned value is assigned separately, so one value that the
                            ' column rejects is skipped without stopping the rest.
                            Try
                                row(key) = res.Values(key)
                            Catch ex As Exception
                            End Try
                        End If
                    Next
                    ' Accepting makes the copied values the row's originals, so a later Redo
                    ' (RejectChanges) keeps them.
                    row.AcceptChanges()
                Else
                    FillGridAsync()
                End If

            Else
                Utility.ShowError("Unknown error")
                If ca.UseFocusedRowAsArgs Then
                    row.RejectChanges()
                End If
            End If
        Catch ex As Exception
            Utility.ShowError(ex.Message)
            If row IsNot Nothing Then
                row.RejectChanges()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Runs the action once per selected row in selection order, advancing the progress bar per
    ''' row. Refresh repaints it because the loop blocks the UI thread. Handles with no DataRow are
    ''' skipped but still advance the bar. A result with Success False is neither counted nor
    ''' reported. The grid is reloaded once at the end if at least one row succeeded. Actions that
    ''' do not use the focused row do nothing here.
    ''' </summary>
    Private Sub ExecuteActionOnSelectedRows(action As CustomAction)
        If action.UseFocusedRowAsArgs Then
            Dim selRows() As Integer = GridView1.GetSelectedRows
            If selRows.Count = 0 Then Return
            Dim errors As New List(Of String)
            Dim success As Integer = 0
            Dim cur As Integer = 0
            pgBar.EditValue = 0
            pgBar.Properties.Maximum = selRows.Count
            pgBar.Visible = True
            For Each rowIndex As Integer In selRows
                cur += 1
                pgBar.EditValue = cur
                pgBar.Refresh()
                Dim row As DataRow = GridView1.GetDataRow(rowIndex)
                If row IsNot Nothing Then
                    Try
                        Dim res As CustomActionResult = action.Execute(row)
                        If res.Success Then
                            success += 1
                        End If
                    Catch ex As Exception
                        ' The reported index is the grid row handle, which follows the current
                        ' sort, not the row's position in the table.
                        errors.Add($"row {rowIndex} error: {ex.Message}")
                    End Try
                End If
            Next
            If success > 0 Then
                FillGridAsync()
            End If
            If errors.Count > 0 Then
                Utility.ShowError(String.Join(Environment.NewLine, errors.ToArray))
            End If
            pgBar.Visible = False

        End If
    End Sub

#End Region

#Region "Row Numbers"
    ''' <summary>
    ''' Only non-negative handles are data rows, and they get a 1-based number, so handle 0 shows
    ''' "1". Group and new-item rows keep their default indicator.
    ''' </summary>
    Private Sub GridView1_CustomDrawRowIndicator(sender As Object, e As RowIndicatorCustomDrawEventArgs)
        If e.RowHandle >= 0 Then
            e.Info.DisplayText = (e.RowHandle + 1).ToString
        End If
    End Sub
    ''' <summary>
    ''' Counts all rows of the bound table, regardless of grid filtering.
    ''' </summary>
    Public Function GetRowCount() As Integer
        If GridControl1.DataSource Is Nothing Then Return 0
        Return DirectCast(GridControl1.DataSource, DataTable).Rows.Count
    End Function

#End Region

#Region "Additional Args"
    ''' <summary>
    ''' Replaces the whole set; the values take effect on the next fetch or update. Because the
    ''' store is case-insensitive, keys that differ only in case collapse into the last one.
    ''' </summary>
    Public Sub SetAdditionalArgs(ByVal values As Dictionary(Of String, Object))
        _additionalArgs.Clear()
        For Each key As String In values.Keys
            _additionalArgs(key) = values(key)
        Next
    End Sub

    ''' <summary>
    ''' Copies every column of the row, including DBNull values.
    ''' </summary>
    Public Sub SetAdditionalArgs(ByVal values As DataRow)
        _additionalArgs.Clear()
        For Each col As DataColumn In values.Table.Columns
            _additionalArgs(col.ColumnName) = values(col)
        Next
    End Sub

    ''' <summary>
    ''' Adds or overwrites one value without clearing the others.
    ''' </summary>
    Public Sub SetAdditionalArg(ByVal key As String, ByVal value As Object)
        _additionalArgs(key) = value
    End Sub


#End Region

#Region "Translator"
    Public Sub Translate()
        Root.Translator.TranslateControl(Me.pnlButtons)
        Root.Translator.TranslateGridControl(Me.GridView1)
        Me.btnPreview.Text = Root.Translator.TryGetString("Preview", "Preview")
    End Sub

#End Region
    ''' <summary>
    ''' RefreshButtons resets the panel's visibility from the settings after every load, so a value
    ''' set here lasts only until the next fetch completes.
    ''' </summary>
    Public Property ShowButtons() As Boolean
        Get
            Return pnlButtons.Visible
        End Get
        Set(ByVal value As Boolean)
            pnlButtons.Visible = value
        End Set
    End Property

#Region "Public Methods"
    ''' <summary>
    ''' Fetches on the first call, after InvalidateData, or on every call when AutoRefresh is set;
    ''' otherwise the current data stays. The flags are updated as soon as the fetch is started,
    ''' before its data arrives.
    ''' </summary>
    Public Sub RefreshData()
        If _settings.AutoRefresh Or Not _isFirstLoaded Or _isInvalidated Then
            FillGridAsync()
            _isFirstLoaded = True
            _isInvalidated = False
        End If
    End Sub

    ''' <summary>
    ''' Returns the field's values from the selected rows in selection order, skipping handles
    ''' without a data row and keeping DBNull values. A field name that is not in the table throws
    ''' from the DataRow indexer.
    ''' </summary>
    Public Function GetSelectedEntries(ByVal fieldName As String) As List(Of Object)
        Dim res As New List(Of Object)
        For Each rowIndex As Integer In GridView1.GetSelectedRows
            Dim row As DataRow = GridView1.GetDataRow(rowIndex)
            If row IsNot Nothing Then
                res.Add(row(fieldName))
            End If
        Next
        Return res
    End Function

#End Region
    ''' <summary>
    ''' Preview is enabled only when the bound table has at least one row.
    ''' </summary>
    Private Sub RefreshButtons()
        pnlButtons.Visible = _settings.ShowButtonsPanel
        If pnlButtons.Visible Then
            Dim dt As DataTable = DirectCast(GridControl1.DataSource, DataTable)
            btnPreview.Enabled = dt IsNot Nothing AndAlso dt.Rows.Count > 0
        End If
    End Sub

    ''' <summary>
    ''' Sizes the indicator to fit the largest row number, which has the same digit count as the
    ''' total row count. With 1500 rows, "1500" is measured in the indicator font and 22 pixels of
    ''' padding are added.
    ''' </summary>
    Private Sub RefreshIndicatorWidth()
        If _settings.ShowIndicator Then
            Dim rowCount As Integer = 0
            If GridControl1.DataSource IsNot Nothing Then rowCount = DirectCast(GridControl1.DataSource, DataTable).Rows.Count
            Dim g As System.Drawing.Graphics = Me.GridControl1.CreateGraphics
            Dim f As Font = GridView1.Appearance.GetIndicatorAppearance().Font
            Dim strWidth As Single = g.MeasureString(rowCount.ToString, f).Width
            g.Dispose()
            GridView1.IndicatorWidth = 22 + CInt(strWidth)
        End If
    End Sub

    ''' <summary>
    ''' Sets view options that never change after start-up: multiselect always on, with row or cell
    ''' mode chosen by RowSelection, and a bottom new-item row when AllowAdd is set.
    ''' </summary>
    Private Sub InitGrid()
        With Me.GridView1
            With .OptionsView
                .ShowGroupPanel = False
                .ShowVerticalLines = DevExpress.Utils.DefaultBoolean.False
                .ShowIndicator = False
                .ColumnAutoWidth = False
            End With
            .OptionsSelection.MultiSelect = True
            If _settings.RowSelection Then
                .OptionsSelection.MultiSelectMode = GridMultiSelectMode.RowSelect
            Else
                .OptionsSelection.MultiSelectMode = GridMultiSelectMode.CellSelect
            End If
            ' "{1}" makes group rows show only the group value's display text, with no column
            ' caption or summary.
            .GroupFormat = "{1}"
            .OptionsView.ShowAutoFilterRow = _settings.ShowAutoFilterRow
            .OptionsMenu.ShowConditionalFormattingItem = _settings.AllowConditionalFormat
            .OptionsView.ShowFooter = _settings.AllowSummaryMenu
            .OptionsBehavior.AllowFixedGroups = DefaultBoolean.True
            .OptionsBehavior.AutoExpandAllGroups = _settings.AutoExpandGroups
            .OptionsView.AllowHtmlDrawHeaders = True
            If _settings.AllowAdd Then
                .OptionsView.NewItemRowPosition = NewItemRowPosition.Bottom
            End If
            If Not String.IsNullOrEmpty(_settings.VisibleColumns) Then
                ' A pipe-separated list such as "ItemCode|Name" yields two columns, and empty
                ' segments are dropped. Once the view has columns, the grid does not auto-create
                ' the rest when data is bound.
                Dim cols() As String = _settings.VisibleColumns.Split(New String() {"|"}, StringSplitOptions.RemoveEmptyEntries)
                For Each field As String In cols
                    .Columns.AddField(field).Visible = True
                Next
            End If
            InitGridCols()

            If _settings.ShowFindPanel Then
                .ShowFindPanel()
            End If

        End With

    End Sub

    ''' <summary>
    ''' Runs once, after the first bind that produced columns. Group columns apply in listed order
    ''' because each takes the current GroupCount as its index: "Region|City" gives Region index 0
    ''' and City index 1. Names with no matching column are ignored.
    ''' </summary>
    Private Sub InitGroupping()
        If _grouppingInitialized Then Return
        If GridControl1.DataSource Is Nothing Then Return
        If GridView1.Columns.Count = 0 Then Return
        If Not String.IsNullOrEmpty(_settings.GroupColumns) Then
            Dim cols() As String = _settings.GroupColumns.Split(New String() {"|"}, StringSplitOptions.RemoveEmptyEntries)
            For Each colName As String In cols
                Dim col As GridColumn = GridView1.Columns.ColumnByFieldName(colName)
                If col IsNot Nothing Then
                    col.GroupIndex = GridView1.GroupCount
                End If
            Next
        End If
        _grouppingInitialized = True
    End Sub

    ''' <summary>
    ''' One-time column pass that needs columns to exist. It removes the grid columns for
    ''' "&lt;field&gt;_tt" tooltip companions while the data stays in the table for the tooltip
    ''' handler. It hides technical and configured hidden columns, formats date-time fields, and
    ''' enables editing only for fields in EditableFieldsArray. It links "_SortNum" companions and
    ''' wires RowUpdated only when some column is editable.
    ''' </summary>
    Private Sub InitGridCols()
        If GridView1.Columns.Count = 0 Then Return
        If _gridColsInitialized Then Return
        Dim dt As DataTable = DirectCast(GridControl1.DataSource, DataTable)
        If dt IsNot Nothing Then
            For Each dc As DataColumn In dt.Columns
                Dim ttColName As String = dc.ColumnName & "_tt"
                Dim gcTT As GridColumn = GridView1.Columns.ColumnByFieldName(ttColName)
                If gcTT IsNot Nothing Then
                    GridView1.Columns.Remove(gcTT)
                End If
            Next
        End If

        Dim editableColCount As Integer = 0
        For Each gCol As GridColumn In GridView1.Columns
            gCol.OptionsColumn.AllowEdit = False
            If gCol.FieldName.IsAnyOf("zguserguid", "row_id", "DataSourceIndex", "docid") Then
                gCol.Visible = False
                gCol.OptionsColumn.ShowInCustomizationForm = False
                gCol.OptionsColumn.AllowShowHide = False
            End If
            ' Array.IndexOf matches field names exactly, including case.
            If Array.IndexOf(_settings.HiddenColumnsArray, gCol.FieldName) >= 0 Then
                gCol.Visible = False
                gCol.OptionsColumn.ShowInCustomizationForm = False
                gCol.OptionsColumn.AllowShowHide = False
            End If


            ' Default DateTime Format
            If gCol.FieldName.ToLowerInvariant().EndsWith("datetime") Then
                gCol.DisplayFormat.FormatType = FormatType.DateTime
                gCol.DisplayFormat.FormatString = "yyyy-MM-dd HH:mm:ss"
            End If

            gCol.OptionsColumn.AllowEdit = Array.IndexOf(_settings.EditableFieldsArray, gCol.FieldName) >= 0
            If gCol.OptionsColumn.AllowEdit Then editableColCount += 1
            If gCol.FieldName.EndsWith("_SortNum") Then
                ' 8 is the length of "_SortNum": "Status_SortNum" makes the Status column sort and
                ' group by Status_SortNum, and the helper column itself is hidden.
                Dim groupCol As String = gCol.FieldName.Substring(0, gCol.FieldName.Length - 8)
                Dim col As GridColumn = GridView1.Columns.ColumnByFieldName(groupCol)
                If col IsNot Nothing Then
                    col.FieldNameSortGroup = gCol.FieldName
                End If
                gCol.Visible = False
                gCol.OptionsColumn.ShowInCustomizationForm = False
                gCol.OptionsColumn.AllowShowHide = False
            End If
            gCol.AllowSummaryMenu = _settings.AllowSummaryMenu

        Next
        If editableColCount > 0 Then
            AddHandler GridView1.RowUpdated, AddressOf GridView1_RowUpdated
        End If
        If editableColCount > 0 Or _settings.AllowDelete Then
            GridView1.OptionsBehavior.EditorShowMode = EditorShowMode.MouseDown
        End If
        ' -1 selects FormatCurrencyColumns' default width of 100.
        FormatCurrencyColumns(-1)
        _gridColsInitialized = True
    End Sub

    ''' <summary>
    ''' Adds one unbound column fixed to the right edge. It gets Apply and Redo buttons when any
    ''' field is editable, Delete when AllowDelete is set, and one actions button if at least one
    ''' action uses the focused row. Width is 30 pixels per button, so Apply, Redo and Delete give
    ''' 90. When no button applies the column is not added, but the flag still stops later attempts.
    ''' </summary>
    Private Sub AddEditButtons()
        If _editButtonsAdded Then Return

        ' we will add a column with button editors if needed
        Dim colEdit As New GridColumn
        Dim buttonsEditor As New RepositoryItemButtonEdit
        buttonsEditor.Buttons.Clear()
        buttonsEditor.TextEditStyle = TextEditStyles.DisableTextEditor
        If _settings.EditableFieldsArray.Length > 0 Then
            buttonsEditor.Buttons.Add(New EditorButton(ButtonPredefines.Apply))
            buttonsEditor.Buttons.Add(New EditorButton(ButtonPredefines.Redo))
        End If

        If _settings.AllowDelete Then
            buttonsEditor.Buttons.Add(New EditorButton(ButtonPredefines.Delete))
        End If
        If _settings.Actions.Length > 0 Then
            For Each strAction As String In _settings.Actions
                Dim ca As CustomAction = CustomAction.GetCustomAction(strAction)
                If ca IsNot Nothing AndAlso ca.UseFocusedRowAsArgs Then
                    Dim bt As New EditorButton(ButtonPredefines.FileDropDown)
                    bt.ToolTip = Root.Translator.TryGetString("btnActions.Tooltip", "")
                    buttonsEditor.Buttons.Add(bt)
                    ' A single dropdown button is enough, because it opens the whole actions menu.
                    Exit For
                End If
            Next
        End If
        colEdit.ColumnEdit = buttonsEditor

        If buttonsEditor.Buttons.Count > 0 Then
            GridView1.Columns.Add(colEdit)
            colEdit.Visible = True
            colEdit.Fixed = FixedStyle.Right
            colEdit.Width = buttonsEditor.Buttons.Count * 30
            AddHandler buttonsEditor.ButtonClick, AddressOf buttonsEditor_ButtonClick
        End If
        _editButtonsAdded = True
    End Sub

    ''' <summary>
    ''' Acts on the focused row, which the click has just focused. Apply posts the pending edit,
    ''' raising RowUpdated and so reaching TryUpdateRow. Redo restores the row's original values.
    ''' Delete asks the server to delete the row. The dropdown button opens the actions menu at the
    ''' cursor.
    ''' </summary>
    Private Sub buttonsEditor_ButtonClick(sender As Object, e As ButtonPressedEventArgs)
        Dim row As DataRow = GridView1.GetFocusedDataRow
        If row IsNot Nothing Then
            If e.Button.Kind = ButtonPredefines.Apply Then
                GridView1.UpdateCurrentRow()
            ElseIf e.Button.Kind = ButtonPredefines.Redo Then
                row.RejectChanges()
                GridView1.RefreshRow(GridView1.FocusedRowHandle)
            ElseIf e.Button.Kind = ButtonPredefines.Delete Then
                TryUpdateRow(row, True, GridView1.FocusedRowHandle)
            ElseIf e.Button.Kind = ButtonPredefines.FileDropDown Then
                mnuActions.ShowPopup(MousePosition)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The grid is bound to a DataTable, so each row object is a DataRowView wrapping the DataRow
    ''' sent to the server.
    ''' </summary>
    Private Sub GridView1_RowUpdated(sender As Object, e As RowObjectEventArgs)
        Dim drv As DataRowView = DirectCast(e.Row, DataRowView)
        Dim handle As Integer = e.RowHandle
        TryUpdateRow(drv.Row, False, handle)
    End Sub

    ''' <summary>
    ''' Exceptions from UpdateRow are shown and return False, leaving the user's unsaved edits in
    ''' the row. Cancelled restores the original values. Updated repaints the row only for real data
    ''' handles; the new-item row has a negative handle. Deleted removes the row from the table
    ''' outright, so no pending deleted row is left behind.
    ''' </summary>
    Private Function TryUpdateRow(ByVal row As DataRow, ByVal delete As Boolean, ByVal rowHandle As Integer) As Boolean
        Dim res As UpdateRowResult = UpdateRowResult.Failed
        Try
            res = UpdateRow(row, delete)
        Catch ex As Exception
            UiWrappers.ShowError(ex.Message, Me)
            Return False
        End Try
        If res = UpdateRowResult.Cancelled Then
            row.RejectChanges()
            GridView1.RefreshRow(rowHandle)
            Return False
        ElseIf res = UpdateRowResult.Updated Then
            If rowHandle >= 0 Then
                Try
                    GridView1.RefreshRow(rowHandle)
                Catch ex As Exception
                    UiWrappers.ShowError(ex.Message, Me)
                End Try

            End If
            Return True
        ElseIf res = UpdateRowResult.Deleted Then
            row.Table.Rows.Remove(row)
            GridView1.RefreshData()
            Return True
        End If
        Return True
    End Function

    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPreview.Click
        GridView1.ShowRibbonPrintPreview()
    End Sub
    ''' <summary>
    ''' Returns "" both when the column is missing and when reading it throws; DBNull also yields ""
    ''' through ToString.
    ''' </summary>
    Private Function GetSafeValue(ByVal row As DataRow, ByVal fld As String) As String
        If Not row.Table.Columns.Contains(fld) Then Return ""
        Try
            Return row(fld).ToString
        Catch ex As Exception
            Return ""
        End Try
    End Function
#Region "Fill Grid Data"
    ''' <summary>
    ''' One worker is created lazily and reused. A request that arrives while a fetch is running is
    ''' dropped, not queued. The criteria text is read here on the UI thread and passed as the
    ''' worker argument.
    ''' </summary>
    Private Sub FillGridAsync()
        If wrk Is Nothing Then
            wrk = New BackgroundWorker()
            AddHandler wrk.DoWork, AddressOf wrk_DoWork
            AddHandler wrk.RunWorkerCompleted, AddressOf wrk_RunWorkerCompleted
        End If

        If wrk.IsBusy Then
            Return
        End If
        wrk.RunWorkerAsync(txtCriteria.Text)

    End Sub
    ''' <summary>
    ''' Builds parameters in a fixed order: session values, then additional args, then "pattern",
    ''' which is sent only when the criteria panel is enabled and the text is non-empty. It then
    ''' tags every row with its position in the server result.
    ''' </summary>
    Private Sub wrk_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs)
        Cursor.Current = Cursors.WaitCursor
        Dim values As Dictionary(Of String, Object) = Root.CreateSessionValues
        ' Add additional args provided by user
        For Each key As String In _additionalArgs.Keys
            values(key) = _additionalArgs(key)
        Next
        Dim criteria As String = CStr(e.Argument)
        If _settings.ShowServerCriteria AndAlso Not String.IsNullOrEmpty(criteria) Then
            values("pattern") = criteria
            _lastPattern = criteria.Trim.ToLowerInvariant
        End If
        Dim ds1 As DataSet = Root.DataService2.GetData(_settings.Storage, _settings.SelectCommand, values)
        Dim dt As DataTable = ds1.Tables(0)
        ' DataSourceIndex numbers rows 0, 1, 2… in server order. InitGridCols always hides it.
        dt.Columns.Add("DataSourceIndex", GetType(Integer))
        Dim ind As Integer = 0
        For Each row As DataRow In dt.Rows
            row("DataSourceIndex") = ind
            ind += 1
        Next
        ' Accepting clears the Modified state the index assignments caused, so rows start
        ' Unchanged and a later RejectChanges reverts only user edits.
        dt.AcceptChanges()
        dt.DefaultView.Sort = _settings.DefaultSort
        e.Result = ds1
    End Sub
    ''' <summary>
    ''' Runs after the worker finishes. A worker error is rethrown here and nothing is bound. After
    ''' binding, the once-only initializers run, with editors first so they see the new columns. Row
    ''' styling, indicator width, best fit and button state are refreshed on every load.
    ''' </summary>
    Private Sub wrk_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Cursor.Current = Cursors.Default
        If e.Error IsNot Nothing Then
            Throw e.Error
        End If
        Dim ds As DataSet = DirectCast(e.Result, DataSet)
        If DataObserver IsNot Nothing Then
            DataObserver.OnNext(ds)
        End If
        ' DataObserver has already been notified even when the result turns out to be empty here.
        If ds Is Nothing OrElse ds.Tables.Count = 0 Then
            Return
        End If
        Dim dt As DataTable = ds.Tables(0)
        Me.Cursor = Cursors.Default

        GridControl1.DataSource = dt
        Root.Translator.TranslateGridControl(GridView1)
        InitGridEditors()
        AddEditButtons()
        CheckRowStyleHandler()
        RefreshIndicatorWidth()
        InitGroupping()
        GridView1.BestFitColumns()
        RefreshButtons()
        If _moveFocusToGrid AndAlso dt.Rows.Count > 0 Then
            GridView1.Focus()
            _moveFocusToGrid = False
        End If
    End Sub

    ''' <summary>
    ''' Returns an empty case-insensitive dictionary when no data row is focused.
    ''' </summary>
    Public Function GetFocusedValues() As Dictionary(Of String, Object)
        Dim res As New Dictionary(Of String, Object)(StringComparer.InvariantCultureIgnoreCase)
        Dim row As DataRow = GridView1.GetFocusedDataRow()
        If row IsNot Nothing Then
            For Each c As DataColumn In row.Table.Columns
                res(c.ColumnName) = row(c)
            Next
        End If
        Return res
    End Function

    ''' <summary>
    ''' InitGridCols runs first so that auto-created columns are hidden and marked editable before
    ''' editors are chosen. Lookup and ItemCode columns skip everything below, including
    ''' DataFieldSettings. Other string columns get a buttonless ButtonEdit that draws HTML markup,
    ''' decimals get two-decimal formatting, and IsInRoles gets the roles editor. The flag is set
    ''' only once data is bound, so calls made before that are retried.
    ''' </summary>
    Private Sub InitGridEditors()
        If _gridEditorsInitialized Then Return
        InitGridCols()
        Dim dt As DataTable = DirectCast(GridControl1.DataSource, DataTable)
        If dt IsNot Nothing Then
            For Each gCol As GridColumn In GridView1.Columns
                If CheckForLookupColumn(gCol, dt) Then Continue For
                If CheckForLinkColumn(gCol, dt) Then Continue For
                If Not String.IsNullOrEmpty(gCol.FieldName) Then
                    If gCol.ColumnEdit Is Nothing Then
                        If gCol.ColumnType.Equals(GetType(String)) Then
                            Dim editBtn As New RepositoryItemButtonEdit()
                            editBtn.Buttons.Clear()
                            editBtn.AllowHtmlDraw = DefaultBoolean.True
                            gCol.ColumnEdit = editBtn
                        End If
                        If gCol.ColumnType.Equals(GetType(Decimal)) Then
                            gCol.DisplayFormat.FormatType = FormatType.Numeric
                            gCol.DisplayFormat.FormatString = "n2"
                        End If
                        If gCol.FieldName = "IsInRoles" Then
                            gCol.ColumnEdit = ControlsUtil.CreateRolesEditor()
                        End If
                    End If
                End If

                ' Editors and width limits configured for this panel and field override the
                ' defaults chosen above.
                Dim field As DataFieldSettings = DataFieldSettings.GetItem(_panelName, gCol.FieldName)
                If Not field.IsEmpty Then
                    Dim edit As RepositoryItem = field.CreateEditor
                    If edit IsNot Nothing Then gCol.ColumnEdit = edit
                    If field.MaxEditorWidth > 0 Then
                        gCol.MaxWidth = field.MaxEditorWidth
                    End If
                End If

            Next
            _gridEditorsInitialized = True
        End If

    End Sub

    ''' <summary>
    ''' ItemCode columns get an always-visible OK button that opens the item detail form. AllowEdit
    ''' with ReadOnly lets the button be clicked while the code itself stays unchanged.
    ''' </summary>
    Private Function CheckForLinkColumn(gCol As GridColumn, data As DataTable) As Boolean
        If gCol.FieldName = "ItemCode" Then
            Dim buttonsEditor As New RepositoryItemButtonEdit
            buttonsEditor.Buttons.Clear()
            buttonsEditor.Buttons.Add(New EditorButton(ButtonPredefines.OK))
            AddHandler buttonsEditor.ButtonClick, AddressOf ItemCode_ButtonClick
            gCol.ColumnEdit = buttonsEditor
            gCol.OptionsColumn.AllowEdit = True
            gCol.OptionsColumn.ReadOnly = True
            gCol.ShowButtonMode = ShowButtonModeEnum.ShowAlways
            GridView1.OptionsBehavior.EditorShowMode = EditorShowMode.MouseDown
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Reads ItemCode from the focused row at click time and opens a new detail form for it.
    ''' </summary>
    Private Sub ItemCode_ButtonClick(sender As Object, e As ButtonPressedEventArgs)
        If e.Button.Kind = ButtonPredefines.OK Then
            Dim itemCode As String = GridView1.GetFocusedDataRow()("ItemCode").ToString
            Dim itemDetail = New frmItemDetail()
            itemDetail.ShowItem(itemCode, False)

        End If
    End Sub

    ''' <summary>
    ''' Checks the fetched data set first, skipping table 0 because that is the grid's own data, and
    ''' matches each table's first column name case-insensitively. If the fetch returned a table
    ''' whose first column is "StatusId", it wins over a shared lookup of the same name. Only when
    ''' none matches does the shared _lookups dictionary apply.
    ''' </summary>
    Private Function CheckForLookupColumn(ByVal gCol As GridColumn, ByVal data As DataTable) As Boolean
        Dim ds As DataSet = data.DataSet
        If ds Is Nothing Then
            Return False
        End If
        Dim fldName As String = gCol.FieldName
        Dim dtLookup As DataTable = Nothing
        For i As Integer = 1 To ds.Tables.Count - 1
            If ds.Tables(i).Columns(0).ColumnName.ToLowerInvariant = fldName.ToLowerInvariant Then
                dtLookup = ds.Tables(i)
                Exit For
            End If
        Next
        If dtLookup Is Nothing AndAlso _lookups.ContainsKey(fldName) Then
            dtLookup = _lookups(fldName)
        End If
        If dtLookup IsNot Nothing Then
            Dim edit As New RepositoryItemLookUpEdit()
            gCol.ColumnEdit = edit
            ControlsUtil.InitLookup(edit, dtLookup)
            Return True
        End If
        Return False
    End Function

#End Region

    ''' <summary>
    ''' Fetches directly, bypassing the first-load and invalidation checks in RefreshData.
    ''' </summary>
    Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRefresh.Click
        FillGridAsync()
    End Sub
    ''' <summary>
    ''' Sends session values, then additional args, then every column of the row, so row values win
    ''' over args with the same name. The "delete" flag and WarningAccepted False are added last. A
    ''' three-column reply starting with ObjType "META" is a warning that must be confirmed and then
    ''' resent. A one-cell "SUCCESS" reply ends the update. Any other reply is taken as the server's
    ''' version of the row.
    ''' </summary>
    Private Function UpdateRow(ByVal row As DataRow, ByVal delete As Boolean) As UpdateRowResult
        Dim values As Dictionary(Of String, Object) = Root.CreateSessionValues()
        ' Add additional args provided by user
        For Each key As String In _additionalArgs.Keys
            values(key) = _additionalArgs(key)
        Next

        ' add row values if present
        For Each c As DataColumn In row.Table.Columns
            values(c.ColumnName) = row(c)
        Next
        values.Add("delete", delete)
        values("WarningAccepted") = False
        Dim dt As DataTable = Root.DataService2.GetData(_settings.Storage, _settings.UpdateCommand, values).Tables(0)
        ' An empty reply table makes Rows(0) throw; TryUpdateRow catches and shows that error.
        Dim res1 As DataRow = dt.Rows(0)

        If dt.Columns.Count = 3 AndAlso dt.Columns(0).ColumnName = "ObjType" AndAlso res1(0).ToString = "META" Then
            Dim reply As DialogResult = UiWrappers.ShowWarning(res1("Warning").ToString, Me, MessageBoxButtons.YesNo, MessageBoxDefaultButton.Button2)
            If reply = DialogResult.Yes Then
                values("WarningAccepted") = True

            Else
                Return UpdateRowResult.Cancelled
            End If
            ' The identical request is resent with WarningAccepted True, and the second reply is
            ' read with the same rules below.
            dt = Root.DataService2.GetData(_settings.Storage, _settings.UpdateCommand, values).Tables(0)
            res1 = dt.Rows(0)
        End If
        If dt.Columns.Count = 1 AndAlso dt.Rows.Count = 1 AndAlso res1(0).ToString = "SUCCESS" Then
            ' A delete removes the row only on a SUCCESS reply; any other reply falls through and
            ' is merged back like an update.
            If delete Then
                Return UpdateRowResult.Deleted
            Else
                row.AcceptChanges()
                Return UpdateRowResult.Updated
            End If
        End If

        ' Copies reply values into same-named, writable columns and skips ReadOnly ones. Accepting
        ' afterwards makes the server values the new originals.
        For Each col As DataColumn In res1.Table.Columns
            If row.Table.Columns.Contains(col.ColumnName) Then
                Dim colX As DataColumn = row.Table.Columns(col.ColumnName)
                If Not colX.ReadOnly Then
                    row(colX) = res1(col)
                End If
            End If
        Next
        row.AcceptChanges()
        Return UpdateRowResult.Updated
    End Function
    ''' <summary>
    ''' Styles a row from the GridRowStyle named in its row_style value; empty or unknown names
    ''' leave the default appearance.
    ''' </summary>
    Private Sub gvw_RowStyle(ByVal sender As Object, e As RowStyleEventArgs)
        If GridView1.DataSource Is Nothing Then
            Exit Sub
        End If

        Dim row As DataRow = GridView1.GetDataRow(e.RowHandle)
        If row IsNot Nothing AndAlso row.Table.Columns.Contains("row_style") Then
            Dim styleName As String = row("row_style").ToString
            If Not String.IsNullOrEmpty(styleName) Then
                Dim style As GridRowStyle = GridRowStyle.Get(styleName)
                If style IsNot Nothing Then
                    e.Appearance.ForeColor = style.ForeColor
                    e.Appearance.FontStyleDelta = style.FontStyleDelta
                    e.Appearance.BackColor = style.BackColor
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' When the table has no row_style column and the handler was attached earlier, it is detached
    ''' and the method stops. In every other case the row_style grid column is removed, keeping the
    ''' style names in the table but not on screen, and the handler is attached.
    ''' </summary>
    Private Sub CheckRowStyleHandler()
        Dim t As DataTable = DirectCast(GridControl1.DataSource, DataTable)
        If t Is Nothing OrElse Not t.Columns.Contains("row_style") Then
            If _rowStyleHandlerAdded Then
                RemoveHandler GridView1.RowStyle, AddressOf gvw_RowStyle
                _rowStyleHandlerAdded = False
                Exit Sub
            End If
        End If
        Dim col As GridColumn = GridView1.Columns.ColumnByFieldName("row_style")
        If col IsNot Nothing Then
            GridView1.Columns.Remove(col)
        End If


        AddHandler GridView1.RowStyle, AddressOf gvw_RowStyle
        _rowStyleHandlerAdded = True
    End Sub

#Region "Editing"
    Private Sub GridView1_ShowingEditor(sender As Object, e As CancelEventArgs) Handles GridView1.ShowingEditor
        ' allow all users to protect columns from editing regardless of DB permissions
        If Not String.IsNullOrEmpty(_settings.ProtectedColumns) _
            AndAlso Not String.IsNullOrEmpty(GridView1.FocusedColumn.FieldName) _
            AndAlso Not GridView1.IsNewItemRow(GridView1.FocusedRowHandle) _
            AndAlso GridView1.IsDataRow(GridView1.FocusedRowHandle) Then
            ' ProtectedColumns is a pipe-separated list matched exactly against the focused field.
            ' It applies only to existing data rows, so values can still be entered in the
            ' new-item row.
            Dim protectedColumns() As String = _settings.ProtectedColumns.Split(New String() {"|"}, StringSplitOptions.RemoveEmptyEntries)
            Dim fld As String = GridView1.FocusedColumn.FieldName
            If Array.IndexOf(protectedColumns, fld) >= 0 Then
                e.Cancel = True
            End If
        End If

    End Sub
#End Region

#Region "Formatting"
    ''' <summary>
    ''' A width of zero or less becomes 100. Matching columns get a fixed width, two-decimal numeric
    ''' display and right-aligned, wrapping headers.
    ''' </summary>
    Public Sub FormatCurrencyColumns(ByVal colWidth As Integer)
        If colWidth <= 0 Then
            colWidth = 100
        End If
        For Each gCol As GridColumn In GridView1.Columns
            If IsCurrencyColumn(gCol.FieldName) Then
                If colWidth > 0 Then gCol.Width = colWidth
                gCol.OptionsColumn.FixedWidth = True
                gCol.DisplayFormat.FormatType = FormatType.Numeric
                gCol.DisplayFormat.FormatString = "n2"
                gCol.AppearanceHeader.TextOptions.HAlignment = HorzAlignment.Far
                gCol.AppearanceHeader.TextOptions.WordWrap = WordWrap.Wrap
            End If
        Next
    End Sub

    ''' <summary>
    ''' The suffix test ignores case: "UnitPrice" and "PRICE" match, while "PriceList" does not.
    ''' </summary>
    Private Function IsCurrencyColumn(ByVal fieldName As String) As Boolean

        If fieldName.ToLowerInvariant.EndsWith("price") Then
            Return True
        End If
        Return False
    End Function
#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' OK fetches at once. Delete only clears the text, which triggers a fetch only when auto
    ''' refresh is wired to EditValueChanged.
    ''' </summary>
    Private Sub txtCriteria_ButtonClick(sender As Object, e As ButtonPressedEventArgs) Handles txtCriteria.ButtonClick
        If e.Button.Kind = ButtonPredefines.OK Then
            FillGridAsync()
        ElseIf e.Button.Kind = ButtonPredefines.Delete Then
            txtCriteria.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Text is trimmed and lowercased before comparing, so changing "  Bolt" to "bolt" does not
    ''' refetch. When the worker is busy, it returns without recording the pattern, so the next
    ''' validation tries again.
    ''' </summary>
    Private Sub txtCriteria_Validated(sender As Object, e As EventArgs) Handles txtCriteria.Validated
        Dim newPattern As String = ""
        If Not String.IsNullOrEmpty(txtCriteria.Text) Then newPattern = txtCriteria.Text.Trim.ToLowerInvariant
        If newPattern <> _lastPattern Then
            If wrk IsNot Nothing AndAlso wrk.IsBusy Then Return
            _moveFocusToGrid = True
            FillGridAsync()
            _lastPattern = newPattern
        End If
    End Sub
    ''' <summary>
    ''' Clears the focus flag so that a buffered auto refresh while typing leaves focus in the
    ''' criteria box.
    ''' </summary>
    Private Sub txtCriteria_EditValueChanged(sender As Object, e As EventArgs)
        _moveFocusToGrid = False
        FillGridAsync()

    End Sub
    ''' <summary>
    ''' The Down arrow moves the user from the criteria box into the results.
    ''' </summary>
    Private Sub txtCriteria_KeyUp(sender As Object, e As KeyEventArgs) Handles txtCriteria.KeyUp
        If e.KeyCode = Keys.Down Then GridControl1.Focus()
    End Sub

    ''' <summary>
    ''' A "&lt;field&gt;_tt" column supplies a tooltip for that one cell. Otherwise the tooltip is
    ''' built from the row's "tt" text plus the Value of each child row reached through the "Detail"
    ''' relation, with one line each, and detail rows are read only when DetailId is not null. Both
    ''' texts pass through TranslateRegex before being shown.
    ''' </summary>
    Private Sub ToolTipController1_GetActiveObjectInfo(sender As Object, e As ToolTipControllerGetActiveObjectInfoEventArgs)
        ' Check whether the cursor is over the GridControl.
        If e.SelectedControl Is GridControl1 Then

            ' Retrieve information about a grid cell or row under the mouse cursor.
            Dim dt As DataTable = DirectCast(GridControl1.DataSource, DataTable)
            If dt Is Nothing Then Return
            Dim info As GridHitInfo = GridView1.CalcHitInfo(e.ControlMousePosition)

            ' Check whether the cursor is over a cell.
            If info.InRowCell AndAlso Not String.IsNullOrEmpty(info.Column.FieldName) Then

                Dim toolTipInfo As ToolTipControlInfo = Nothing
                Dim rowIndex As Integer = info.RowHandle
                Dim row As DataRow = GridView1.GetDataRow(rowIndex)
                If row IsNot Nothing Then
                    Dim text As String = ""
                    If Not String.IsNullOrEmpty(info.Column.FieldName) AndAlso row.Table.Columns.Contains(info.Column.FieldName & "_tt") Then
                        text = row(info.Column.FieldName & "_tt").ToString
                        text = Root.Translator.TranslateRegex(text)
                        ' Create a tooltip.
                        toolTipInfo = New ToolTipControlInfo(rowIndex, text)

                        ' Supply tooltip information to the ToolTipController.
                        e.Info = toolTipInfo
                        Exit Sub
                    End If
                    If dt.Columns.Contains("tt") AndAlso Not String.IsNullOrEmpty(row("tt").ToString) Then
                        text = row("tt").ToString & vbCrLf
                    End If
                    If dt.Columns.Contains("DetailId") AndAlso Not row.IsNull("DetailId") AndAlso dt.DataSet.Relations.Contains("Detail") Then
                        row.GetChildRows("Detail")
                        Dim childRows() As DataRow = row.GetChildRows("Detail")
                        For Each detail As DataRow In childRows
                            text &= detail("Value").ToString
                            text &= vbCrLf
                        Next
                    End If
                    text = Root.Translator.TranslateRegex(text)
                    ' Create a tooltip.
                    toolTipInfo = New ToolTipControlInfo(rowIndex, text)

                    ' Supply tooltip information to the ToolTipController.
                    e.Info = toolTipInfo
                End If

            End If

        End If

    End Sub

#End Region

End Class
