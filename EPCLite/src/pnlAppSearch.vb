' Drives a cascading vehicle lookup in which the make, year, model and model type combos each
' refill the next one from the data service. The chosen model type loads a category tree, and a
' leaf of that tree plus the model type loads the matching items into the grid. Selection events
' only restart a 250 ms timer that runs on the UI thread. Each tick compares the current selection
' with the last one loaded and refreshes only the tree or grid whose inputs changed. The panel's
' focus events start and stop this polling.
Imports System.Timers
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraTreeList

Public Class pnlAppSearch
    Implements IMainPanel
    ''' <summary>
    ''' Polling timer: created and enabled in InitTimer, restarted by selection changes, paused
    ''' while the panel lacks focus, and disposed with the handle.
    ''' </summary>
    Dim tmr As Timer
    Private lookups As New Dictionary(Of String, DevExpress.XtraEditors.LookUpEdit)
    ''' <summary>
    ''' Set while FillGrid is loading, so that a tick arriving meanwhile skips the grid instead of
    ''' starting a second load.
    ''' </summary>
    Private _populatingGrid As Boolean = False
    Private _isActivated As Boolean
    ''' <summary>
    ''' Starts at -1, the same value an unselected model type gives, so the first tick leaves the
    ''' tree alone until a model type is chosen.
    ''' </summary>
    Private lastTreeArg As Integer = -1
    ''' <summary>
    ''' Holds the FillArgs text of the last grid load; as an empty string it never matches, so the
    ''' next tick calls FillGrid.
    ''' </summary>
    Private lastGridArg As String = ""

    ''' <summary>
    ''' The two inputs of a grid load; -1 marks a value not yet chosen.
    ''' </summary>
    Private Class FillArgs
        Public ModelTypeId As Integer
        Public SearchNodeId As Integer

        Public Sub New()
            ModelTypeId = -1
            SearchNodeId = -1
        End Sub

        ''' <summary>
        ''' Either part unset makes the arguments empty, and FillGrid then clears the grid instead
        ''' of querying.
        ''' </summary>
        Public Function IsEmpty() As Boolean
            Return (ModelTypeId = -1 Or SearchNodeId = -1)
        End Function

        Public Overrides Function ToString() As String
            Return String.Format("{0};{1}", ModelTypeId, SearchNodeId)
        End Function

        Public Function Copy() As FillArgs
            Return New FillArgs() With {.SearchNodeId = SearchNodeId,
                                               .ModelTypeId = ModelTypeId}
        End Function

        ''' <summary>
        ''' Compares by text form, e.g. model type 12 and node 7 both give "12;7"; any object that
        ''' is not a FillArgs gives False through the caught cast.
        ''' </summary>
        Public Overrides Function Equals(obj As Object) As Boolean
            Try
                Return DirectCast(obj, FillArgs).ToString().Equals(ToString())
            Catch ex As Exception
                Return False
            End Try
        End Function
    End Class

    ''' <summary>
    ''' Combo entry built from a data row, whose first column is the id and second the description.
    ''' </summary>
    Private Class ComboItem
        Public Id As Integer
        Public Description As String
        Public HtmlDescription As String

        Public Sub New()
        End Sub

        Public Sub New(row As DataRow)
            Id = row(0)
            Description = row(1).ToString
            HtmlDescription = Description
        End Sub

        ''' <summary>
        ''' The combo shows this text, which FillCombo replaces with the formatted HTML description.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return HtmlDescription
        End Function
    End Class

    ''' <summary>
    ''' Collects the current model type and tree node, leaving -1 for whatever is missing.
    ''' </summary>
    Private Function GetArgs() As FillArgs
        Dim args As New FillArgs()

        If cbModelType.SelectedIndex >= 0 Then args.ModelTypeId = GetComboValue(cbModelType)

        ' Only a leaf node counts, so focusing a branch leaves SearchNodeId at -1 and the grid
        ' empty.
        If Not TreeList1.FocusedNode Is Nothing AndAlso Not TreeList1.FocusedNode.HasChildren Then
            args.SearchNodeId = TreeList1.FocusedNode.GetValue("Id")
        End If

        Return args
    End Function

    Public Sub InvalidateData() Implements IMainPanel.InvalidateData
        ' Clearing the remembered argument makes the next tick reload the grid with the same
        ' selection.
        lastGridArg = ""
    End Sub

    Public Sub CheckHighContrastMode() Implements IMainPanel.CheckHighContrastMode
        Utility.SetupHighContrast(Me)
    End Sub

    Public Sub InitControlsInternal()
        Translate()
        InitGrid()
        InitTree()
        InitTimer()

        Dim ttc As New ToolTipController()
        AddHandler ttc.GetActiveObjectInfo, AddressOf ttc_GetActiveObjectInfo
        grdMatches.ToolTipController = ttc

        ' Loading the makes starts the cascade; the other combos fill as selections are made.
        FillCombo(cbMake, -1, -1)
        PicsController.RegisterGrid(gvwMatches)
    End Sub

    Private Sub Translate()
        Root.Translator.TranslateGridControl(gvwMatches)
        cbMake.Properties.NullValuePrompt = Root.Translator.GetString("AppSearch_cbMake_NullText")
        cbYear.Properties.NullValuePrompt = Root.Translator.GetString("AppSearch_cbYear_NullText")
        cbModel.Properties.NullValuePrompt = Root.Translator.GetString("AppSearch_cbModel_NullText")
        cbModelType.Properties.NullValuePrompt = Root.Translator.GetString("AppSearch_cbModelType_NullText")
    End Sub

    ''' <summary>
    ''' Stops and releases the timer with the handle, so no further ticks are marshalled onto this
    ''' control.
    ''' </summary>
    Protected Overrides Sub OnHandleDestroyed(e As EventArgs)
        If tmr IsNot Nothing Then
            tmr.Enabled = False
            tmr.Dispose()
        End If
        MyBase.OnHandleDestroyed(e)
    End Sub

    Private Sub InitTimer()
        tmr = New Timer()
        ' Elapsed is raised on the control's UI thread, so the handler may touch controls
        ' directly.
        tmr.SynchronizingObject = Me
        tmr.Interval = 250
        AddHandler tmr.Elapsed, AddressOf tmr_Elapsed
        tmr.Enabled = True
    End Sub

    Private Sub InitGrid()
        Utility.SetUpItemGrid(gvwMatches, "GeneralSearch")
        Root.Translator.TranslateGridControl(gvwMatches)
    End Sub

    Private Sub InitTree()
        TreeList1.Columns.AddField("Id").Visible = False
        TreeList1.Columns.AddField("Name").Visible = True

        TreeList1.OptionsView.ShowIndicator = False
        TreeList1.OptionsView.ShowHorzLines = False
        TreeList1.OptionsView.ShowVertLines = False
        TreeList1.OptionsView.ShowColumns = False
        TreeList1.OptionsSelection.EnableAppearanceFocusedCell = False
        TreeList1.OptionsBehavior.Editable = False
        TreeList1.ColumnPanelRowHeight = 22
    End Sub

    Private Sub FillGrid()
        Dim args As FillArgs = GetArgs()

        ' With no model type or no leaf node there is nothing to search, so the grid is cleared.
        If args.IsEmpty Then
            grdMatches.DataSource = Nothing
            Return
        End If

        _populatingGrid = True
        Utility.ShowWaitForm("")
        Dim dt As DataTable
        Try
            dt = Root.DataService.AppSearch_GetItems(args.ModelTypeId, args.SearchNodeId)
        Catch ex As Exception
            Utility.HideWaitForm()
            Utility.ShowError(ex.Message)
            grdMatches.DataSource = Nothing
            _populatingGrid = False
            Exit Sub
        End Try

        If dt Is Nothing Then
            Utility.HideWaitForm()
            grdMatches.DataSource = Nothing
            _populatingGrid = False
            Exit Sub
        End If

        ' The description column is formatted before binding, and the realtime info below reads
        ' that same column.
        Utility.FormatHtmlDescription(dt, "GeneralSearch_HtmlDescription")
        grdMatches.DataSource = dt
        Utility.SetupDynamicColumns(gvwMatches)

        Utility.HideWaitForm()
        gvwMatches.BestFitColumns()
        _populatingGrid = False
        RealtimeInfoController2.ShowRealtimeInfoAsync(dt, "GeneralSearch_HtmlDescription")
        PicsController.FillGridImages(gvwMatches)
    End Sub

    ''' <summary>
    ''' Builds the grid tooltip from the child rows that the hovered row reaches through the
    ''' "Detail" relation, one value per line.
    ''' </summary>
    Private Sub ttc_GetActiveObjectInfo(sender As Object, e As DevExpress.Utils.ToolTipControllerGetActiveObjectInfoEventArgs)
        If e.SelectedControl IsNot grdMatches Then Exit Sub

        Dim dt As DataTable = CType(grdMatches.DataSource, DataTable)
        If dt Is Nothing Then Exit Sub

        ' Tooltips appear only when the result table carries a DetailId column.
        If dt.Columns.Contains("DetailId") Then

            Dim inf As ToolTipControlInfo = Nothing

            Dim gvw = gvwMatches
            Dim pt As Point = e.ControlMousePosition
            Dim vi As GridHitInfo = gvw.CalcHitInfo(pt)
            If vi.InRowCell Then
                Dim rowHandle As Integer = vi.RowHandle
                Dim row As DataRow = gvw.GetDataRow(rowHandle)
                If row.IsNull("DetailId") Then Exit Sub
                Dim id As Integer = CInt(row("DetailId"))

                Dim s As String = ""
                Dim detailRows() As DataRow = row.GetChildRows("Detail")
                If detailRows Is Nothing OrElse detailRows.Count = 0 Then Exit Sub
                For Each detailRow As DataRow In row.GetChildRows("Detail")
                    s += detailRow("Value").ToString
                    s += vbNewLine
                Next
                ' Keying the info by row handle makes the tooltip refresh when the mouse moves to
                ' another row.
                inf = New ToolTipControlInfo(rowHandle, s)
            End If
            ' Outside a row cell inf stays Nothing, so no tooltip is shown.
            e.Info = inf

        End If
    End Sub

    ''' <summary>
    ''' Returns the selected item's id, or -1 when nothing is selected and the cast or member access
    ''' throws.
    ''' </summary>
    Private Function GetComboValue(ByVal cbo As DevExpress.XtraEditors.ComboBoxEdit) As Integer
        Try
            Return CType(cbo.SelectedItem, ComboItem).Id
        Catch ex As Exception
            Return -1
        End Try
    End Function

    Public ReadOnly Property Control As System.Windows.Forms.UserControl _
       Implements IMainPanel.Control
        Get
            Return Me
        End Get
    End Property

    Public Sub InitControls() Implements IMainPanel.InitControls
        InitControlsInternal()
        _isActivated = True
    End Sub

    Public Property IsActivated As Boolean Implements IMainPanel.IsActivated
        Get
            Return _isActivated
        End Get
        Set(value As Boolean)
            _isActivated = value
        End Set
    End Property

    Public Sub OnPanelGotFocus() Implements IMainPanel.OnPanelGotFocus
        If tmr IsNot Nothing Then
            If Not tmr.Enabled Then tmr.Start()
        End If
    End Sub

    Public Sub OnPanelLostFocus() Implements IMainPanel.OnPanelLostFocus
        If tmr IsNot Nothing Then
            If tmr.Enabled Then tmr.Stop()
        End If
    End Sub

    Public Sub ExecuteCommand(ByVal commandName As String, ByVal arg As String) Implements IMainPanel.ExecuteCommand
    End Sub

    Public Sub SetInitializationArgs(ByVal args As String) Implements IMainPanel.SetInitializationArgs
    End Sub

    Private Sub FillCombo(ByVal cbo As DevExpress.XtraEditors.ComboBoxEdit, ByVal commandName As String, ByVal args() As Object)
        Dim dt As DataTable = Root.DataService.GetData(commandName, args).Tables(0)
        cbo.Properties.Items.Clear()
        For Each row As DataRow In dt.Rows
            cbo.Properties.Items.Add(New ComboItem(row))
        Next
        cbo.SelectedIndex = -1
    End Sub


    Private Sub cbMake_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbMake.SelectedIndexChanged
        Dim makeId As Integer = GetComboValue(cbMake)
        FillCombo(cbYear, makeId, -1)
        ' The year combo has just been refilled with no selection, so yearId is -1 here and models
        ' load for the make alone.
        Dim yearId As Integer = GetComboValue(cbYear)
        FillCombo(cbModel, makeId, yearId)

        ' A new make invalidates the model types, so they are emptied until a model is picked
        ' again.
        ResetCombo(cbModelType)
    End Sub

    Private Sub cbYear_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbYear.SelectedIndexChanged
        Dim makeId As Integer = GetComboValue(cbMake)
        Dim yearId As Integer = GetComboValue(cbYear)
        FillCombo(cbModel, makeId, yearId)

        ResetCombo(cbModelType)
    End Sub


    Private Sub cbModel_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbModel.SelectedIndexChanged
        Dim year As Integer = GetComboValue(cbYear)
        Dim model As Integer = GetComboValue(cbModel)
        ' Model types are queried by model and year; the make is not passed.
        FillCombo(cbModelType, model, year)
    End Sub


    Private Sub cbModelType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cbModelType.SelectedIndexChanged
        ' Restarting pushes the next tick a full interval past the latest change, so rapid changes
        ' lead to one reload.
        tmr.Stop()
        tmr.Start()
    End Sub

    Private Sub FillTree()
        Dim ModelTypeId As Integer = GetComboValue(cbModelType)
        ' With no model type the tree is cleared without a query.
        If ModelTypeId = -1 Then

            TreeList1.DataSource = Nothing
            Exit Sub
        End If

        Try
            Dim dt As DataTable = Root.DataService.AppSearch_GetItemTree(ModelTypeId)
            TreeList1.DataSource = dt
        Catch ex As Exception
            TreeList1.DataSource = Nothing
            Utility.ShowError(ex.Message)
        End Try
    End Sub

    Private Sub ResetCombo(cb As DevExpress.XtraEditors.ComboBoxEdit)
        cb.Properties.Items.Clear()
        cb.SelectedIndex = -1
    End Sub

    Private Sub TreeList1_FocusedNodeChanged(sender As Object, e As FocusedNodeChangedEventArgs) Handles TreeList1.FocusedNodeChanged
        tmr.Stop()
        tmr.Start()
    End Sub

    ''' <summary>
    ''' Refills a combo with rows for the given parent ids, leaving it unselected; on error it stays
    ''' empty and the message is shown.
    ''' </summary>
    Private Sub FillCombo(cb As DevExpress.XtraEditors.ComboBoxEdit, p1 As Integer, p2 As Integer)
        ResetCombo(cb)

        Dim cbName As String = cb.Name

        Dim cbData As DataTable = Nothing
        Try
            cbData = GetComboData(cbName, p1, p2)
        Catch ex As Exception
            cb.Properties.Items.Clear()
            Utility.ShowError(ex.Message)
            Exit Sub
        End Try

        If cbData Is Nothing Then Exit Sub

        ' A per-combo setting supplies the display format; the default "{1}" shows the description
        ' column alone.
        Dim htmlFormat As String = Root.Settings.GetSetting("AppSearch_" & cbName & "_HtmlFormat", "{1}")

        For Each row As DataRow In cbData.Rows
            Dim item As New ComboItem(row)
            ' The format's placeholders index the row's columns, so "{0}" is the id and "{1}" the
            ' description.
            item.HtmlDescription = String.Format(htmlFormat, row.ItemArray)
            cb.Properties.Items.Add(item)
        Next
        cb.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Chooses the data service query by control name; an unknown name yields Nothing, which leaves
    ''' the combo empty.
    ''' </summary>
    Private Function GetComboData(cbName As String, p1 As Integer, p2 As Integer) As DataTable
        If cbName = "cbMake" Then
            Return Root.DataService.AppSearch_GetMakes()
        ElseIf cbName = "cbYear" Then
            Return Root.DataService.AppSearch_GetModelYears(p1)
        ElseIf cbName = "cbModel" Then
            Return Root.DataService.AppSearch_GetModels(p1, p2)
        ElseIf cbName = "cbModelType" Then
            Return Root.DataService.AppSearch_GetModelTypes(p1, p2)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Each tick reloads only what changed: the tree when the model type differs from the last one,
    ''' and the grid when the combined arguments differ.
    ''' </summary>
    Private Sub tmr_Elapsed(sender As Object, e As ElapsedEventArgs)
        Dim args As FillArgs = GetArgs()

        If args.ModelTypeId <> lastTreeArg Then
            FillTree()
            lastTreeArg = args.ModelTypeId
        End If

        If args.ToString <> lastGridArg Then
            ' The remembered argument is stored only once a load actually starts, so a tick
            ' skipped during loading is retried on the next one.
            If _populatingGrid Then Exit Sub
            lastGridArg = args.ToString
            FillGrid()
        End If
    End Sub
End Class
