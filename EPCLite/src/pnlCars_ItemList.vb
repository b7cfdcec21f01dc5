' Shows the items of one named list in a grid, optionally filtered by a group picked in a side
' navigator, with details of the focused item beside the grid. The list name arrives through
' SetInitializationArgs and should be set before InitControls, because both the grid layout key
' and the group query read it. InitControls builds the grid, loads the groups, then wires the
' navigator and focus handlers. Items are reloaded by FillGrid whenever the panel gains focus or
' the chosen group changes, and each load ends by refreshing the details and requesting realtime
' info.
Imports DevExpress.XtraEditors.Controls

Public Class pnlCars_ItemList
    Implements IMainPanel

    Public ReadOnly Property Control As UserControl Implements IMainPanel.Control
        Get
            Return Me
        End Get
    End Property

    Public Sub InvalidateData() Implements IMainPanel.InvalidateData

    End Sub

    Public Sub CheckHighContrastMode() Implements IMainPanel.CheckHighContrastMode
        SetupHighContrast(Me)
    End Sub


    Public Sub InitControls() Implements IMainPanel.InitControls
        ' The print actions appear only when the AllowPrintGrid setting is true; they are hidden
        ' by default.
        pnlActions.Visible = Root.Settings.GetSetting("AllowPrintGrid", False)

        PicsController.RegisterGrid(gvwMatches)

        lblTitle.Visible = False
        ' The navigator starts collapsed, and FillGroups reveals it only when there is more than
        ' one group.
        SplitContainerControl1.PanelVisibility = DevExpress.XtraEditors.SplitPanelVisibility.Panel2

        InitGrid()

        FillGroups()

        ' Handlers are attached after FillGroups, so binding the navigator during setup cannot
        ' start a grid load; the first load happens on panel focus.
        AddHandler lbNavigator.SelectedValueChanged, AddressOf lbNavigator_SelectedValueChanged
        AddHandler gvwMatches.FocusedRowChanged, AddressOf gvwMatches_FocusedRowChanged

        CtlItemDetails1.Initialize()

    End Sub

    Private Sub InitGrid()
        ' The layout key joins a list-specific name with a shared one. For example, list "parts"
        ' gives "cars_parts|cars_ItemList".
        Utility.SetUpItemGrid(gvwMatches, "cars_" & _listName & "|cars_ItemList")
        gvwMatches.OptionsView.RowAutoHeight = False
        gvwMatches.RowHeight = 24
        gvwMatches.OptionsBehavior.AllowFixedGroups = DevExpress.Utils.DefaultBoolean.True
        Root.Translator.TranslateGridControl(gvwMatches)
    End Sub


    Public Property IsActivated As Boolean Implements IMainPanel.IsActivated
        Get
            Return _isActivated
        End Get
        Set(value As Boolean)
            _isActivated = value
        End Set
    End Property

    Public Sub ExecuteCommand(commandName As String, arg As String) Implements IMainPanel.ExecuteCommand

    End Sub

    ''' <summary>
    ''' Stays empty until SetInitializationArgs sets it. It is the first argument of both data
    ''' queries.
    ''' </summary>
    Private _listName As String = ""


    Public Sub SetInitializationArgs(args As String) Implements IMainPanel.SetInitializationArgs
        Me._listName = args
    End Sub

    ''' <summary>
    ''' Starts true, so navigator changes are ignored until FillGroups finishes. If the groups fail
    ''' to load or come back empty, it stays true and the navigator never reloads the grid.
    ''' </summary>
    Private _populatingGroups As Boolean = True
    Private _isActivated As Boolean = False

    Private Sub FillGroups()
        lbNavigator.ItemHeight = 30
        Dim data As DataTable = Nothing
        Try
            data = Root.DataService.GetData("cat_ItemList_GetGroups", _listName).Tables(0)
        Catch ex As Exception
            ' On a load error the navigator is hidden and the grid is cleared.
            SetGroupVisibiliby(False)

            ShowError(ex.Message)
            grdItems.DataSource = Nothing
            Return
        End Try

        If (data.Rows.Count = 0) Then
            SetGroupVisibiliby(False)
            Exit Sub
        End If

        _populatingGroups = True

        ' This added column holds the formatted display text, leaving Name untouched as the value
        ' member.
        data.Columns.Add("HtmlDescr", GetType(System.String))

        lbNavigator.ValueMember = "Name"
        lbNavigator.DisplayMember = "HtmlDescr"

        ' The default format "{[Name]}" shows each row's Name column.
        Dim format As String = Root.Translator.TryGetString("ItemListPanel_NavigatorGroupFormat", "{[Name]}")
        For Each row As DataRow In data.Rows
            row("HtmlDescr") = format.FormatDataRow(row)
        Next

        data.AcceptChanges()
        lbNavigator.DataSource = data

        ' A single group offers nothing to choose, so the navigator shows only for two or more
        ' rows.
        SetGroupVisibiliby(data.Rows.Count > 1)
        _populatingGroups = False

    End Sub

    ''' <summary>
    ''' Returns "" when nothing is selected, which FillGrid treats as "no group filter".
    ''' </summary>
    Private Function GetSelectedGroupName() As String
        Try
            Return lbNavigator.SelectedValue.ToString()
        Catch ex As Exception
            Return ""
        End Try
    End Function

    Private Sub SetGroupVisibiliby(visibility As Boolean)
        If visibility Then
            SplitContainerControl1.PanelVisibility = DevExpress.XtraEditors.SplitPanelVisibility.Both
            lblTitle.Visible = Root.Settings.GetSetting("ItemListPanel_ShowHeader", False)
        Else
            SplitContainerControl1.PanelVisibility = DevExpress.XtraEditors.SplitPanelVisibility.Panel2
            lblTitle.Visible = False
        End If
    End Sub

    Private Sub FillGrid()
        utility.ShowWaitForm("")
        Dim groupName As String = GetSelectedGroupName()

        ' The list name is always passed, and the group name only when one is selected, so the
        ' query gets one or two arguments.
        Dim args As New List(Of Object)
        args.Add(_listName)

        If groupName <> "" Then
            Dim headerFormat As String = Root.Translator.TryGetString("ItemListPanel_HeaderGroupFormat", "{[Name]}")
            Dim drv As DataRowView = CType(lbNavigator.SelectedItem, DataRowView)

            lblTitle.Text = headerFormat.FormatDataRow(drv.Row)

            args.Add(groupName)
        End If

        Dim data As DataTable = Nothing

        Try
            data = Root.DataService.GetData("cat_ItemList_GetItems", args.ToArray()).Tables(0)
        Catch ex As Exception
            ' The wait form is closed here too, so an error does not leave it on screen.
            Utility.HideWaitForm()
            ShowError(ex.Message)
            grdItems.DataSource = Nothing
            Return
        End Try

        ' The HTML description is built before binding, so the grid shows it on the first draw.
        Utility.FormatHtmlDescription(data, "sItemDescription", "cars_ItemList_sItemDescription_html")
        grdItems.DataSource = data
        SetupDynamicColumns(gvwMatches)

        gvwMatches.BestFitColumns()

        utility.HideWaitForm()
        Root.Translator.TranslateGridControl(gvwMatches)
        ' After rebinding, the focused row may have changed without raising the event, so the
        ' details are refreshed explicitly.
        PopulateDetails()

        RealtimeInfoController2.ShowRealtimeInfoAsync(data, _listName & "_HtmlDescription")

    End Sub

    Public Sub OnPanelGotFocus() Implements IMainPanel.OnPanelGotFocus
        FillGrid()
    End Sub

    Public Sub OnPanelLostFocus() Implements IMainPanel.OnPanelLostFocus

    End Sub

    Private Sub lbNavigator_SelectedValueChanged(sender As Object, e As EventArgs)
        If _populatingGroups = False Then
            FillGrid()
        End If

    End Sub

    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        grdItems.ShowRibbonPrintPreview()
    End Sub

    ''' <summary>
    ''' Returns "" when no table is bound, the table is empty, or the focused row is not a data row,
    ''' for example a group row.
    ''' </summary>
    Private Function GetFocusedItemcCode() As String
        If (grdItems.DataSource Is Nothing) Then
            Return ""
        End If

        If CType(grdItems.DataSource, DataTable).Rows.Count = 0 Then
            Return ""
        End If

        If gvwMatches.IsDataRow(gvwMatches.FocusedRowHandle) = False Then
            Return ""
        End If

        Return gvwMatches.GetFocusedDataRow()("ItemCode").ToString()
    End Function

    Private Sub PopulateDetails()
        Dim itemCode As String = GetFocusedItemcCode()
        If itemCode <> "" Then
            CtlItemDetails1.ShowItem(itemCode, False)
        Else
            ' An empty code clears the details control.
            CtlItemDetails1.ShowItem("", False)
        End If
    End Sub

    Private Sub gvwMatches_FocusedRowChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs)
        PopulateDetails()
    End Sub

End Class
