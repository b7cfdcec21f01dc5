' Shows the items of one named list in a multi-select grid, optionally beside a navigator of item
' groups. SetInitializationArgs stores the list name, so it must run before InitControls, which
' configures the grid and loads the groups from the data service. The grid itself is loaded by
' FillGrid, each time the panel gets focus and each time the user picks another group. The
' _populatingGroups flag stops FillGrid from running while the navigator is still being bound.
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid

Public Class pnlItemList
    Implements IMainPanel


    Public ReadOnly Property Control As System.Windows.Forms.UserControl Implements IMainPanel.Control
        Get
            Return Me
        End Get
    End Property

    Private _listName As String = ""
    ''' <summary>
    ''' Starts True so navigator selection events that fire before or during binding do not reload
    ''' the grid; FillGroups sets it False only after it binds a non-empty group table.
    ''' </summary>
    Private _populatingGroups As Boolean = True
    Private _isActivated As Boolean = False

    Public Sub InvalidateData() Implements IMainPanel.InvalidateData

    End Sub

    Public Sub CheckHighContrastMode() Implements IMainPanel.CheckHighContrastMode
        Utility.SetupHighContrast(Me)
    End Sub

    Public Sub InitControls() Implements IMainPanel.InitControls
        pnlActions.Visible = Root.Settings.GetSetting("AllowPrintGrid", False)
        PicsController.RegisterGrid(gvw)
        lblTitle.Visible = False

        SplitContainerControl1.PanelVisibility = DevExpress.XtraEditors.SplitPanelVisibility.Panel2

        Utility.SetUpItemGrid(gvw, _listName)
        gvw.OptionsSelection.MultiSelectMode = GridMultiSelectMode.RowSelect
        gvw.OptionsSelection.MultiSelect = True ' Multiselect grid

        Root.Translator.TranslateGridControl(gvw)
        FillGroups()
        ' The handler is attached after FillGroups, so binding the navigator there cannot trigger
        ' a grid load.
        AddHandler lbNavigator.SelectedValueChanged, AddressOf lbNavigator_SelectedValueChanged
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


    Public Sub SetInitializationArgs(args As String) Implements IMainPanel.SetInitializationArgs
        _listName = args
    End Sub

    Private Sub FillGroups()
        Dim groups As DataTable = Nothing
        Try
            groups = Root.DataService.GetData("cat_ItemList_GetGroups", _listName).Tables(0)
        Catch ex As Exception
            SetGroupVisibiliby(False)
            Utility.ShowError(ex.Message)
            grd.DataSource = Nothing
            Return
        End Try
        If groups.Rows.Count = 0 Then
            SetGroupVisibiliby(False)
            Return
        End If
        _populatingGroups = True
        ' The extra column gives each group a display text built by applying a translatable
        ' format, "{[Name]}" by default, to the row, while the group's Name column stays the
        ' selected value.
        groups.Columns.Add("HtmlDescr", GetType(String))
        lbNavigator.ValueMember = "Name"
        lbNavigator.DisplayMember = "HtmlDescr"

        Dim format As String = Root.Translator.TryGetString("ItemListPanel_NavigatorGroupFormat", "{[Name]}")
        For Each dr As DataRow In groups.Rows
            dr("HtmlDescr") = format.FormatDataRow(dr)
        Next
        ' Accepting changes keeps the rows from staying marked as modified after the display
        ' column is filled.
        groups.AcceptChanges()
        lbNavigator.DataSource = groups
        ' The navigator panel is shown only when there are at least two groups; with one group
        ' only the grid panel is visible.
        SetGroupVisibiliby(groups.Rows.Count > 1)
        _populatingGroups = False
    End Sub

    Private Function GetSelectedGroupName() As String
        Try
            ' If nothing is selected, SelectedValue is Nothing and ToString throws, so the catch
            ' returns an empty name, which means no group filter.
            Return lbNavigator.SelectedValue.ToString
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
        Utility.ShowWaitForm("")

        Dim selectedGroupName = GetSelectedGroupName()
        Dim paramValues As New List(Of Object)
        paramValues.Add(_listName)

        ' With no group, the item query receives only the list name; with a group, it receives the
        ' list name and then the group name, and the header label shows that group's formatted
        ' text.
        If selectedGroupName <> "" Then
            Dim format As String = Root.Translator.TryGetString("ItemListPanel_HeaderGroupFormat", "{[Name]}")
            Dim drv As DataRowView = lbNavigator.SelectedItem
            lblTitle.Text = format.FormatDataRow(drv.Row)
            paramValues.Add(selectedGroupName)
        End If
        Dim data As DataTable = Nothing
        Try
            data = Root.DataService.GetData("cat_ItemList_GetItems", paramValues.ToArray()).Tables(0)
        Catch ex As Exception
            ' The wait form is hidden before the error box appears, and the grid is cleared so no
            ' stale rows remain.
            Utility.HideWaitForm()
            Utility.ShowError(ex.Message)
            grd.DataSource = Nothing
            Return
        End Try
        ' The description key is the list name plus "_HtmlDescription", for example
        ' "Parts_HtmlDescription" for a list named "Parts".
        Utility.FormatHtmlDescription(data, _listName & "_HtmlDescription")
        grd.DataSource = data
        Utility.SetupDynamicColumns(gvw)
        gvw.BestFitColumns()
        Utility.HideWaitForm()
        Root.Translator.TranslateGridControl(gvw)

        RealtimeInfoController2.ShowRealtimeInfoAsync(data, _listName & "_HtmlDescription")
        PicsController.FillGridImages(gvw)
    End Sub

    Public Sub OnPanelGotFocus() Implements IMainPanel.OnPanelGotFocus
        ' The grid is queried again on every focus, so it always shows current data.
        FillGrid()
    End Sub

    Public Sub OnPanelLostFocus() Implements IMainPanel.OnPanelLostFocus

    End Sub

    Private Sub lbNavigator_SelectedValueChanged(sender As Object, e As EventArgs)
        If _populatingGroups Then Return
        FillGrid()
    End Sub

    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        grd.ShowRibbonPrintPreview()
    End Sub
End Class
