''' <summary>
''' Shows a named item list as a tree of groups next to a grid of that group's entries.
''' SetInitializationArgs stores the list name, and both data queries use it, so it must be called
''' before InitControls. InitControls sets up the grid and tree, then loads the groups through
''' FillGroups. When a leaf node gets focus, or the panel gets focus, FillGrid fetches that node's
''' entries and refreshes the grid's columns, translation, realtime info and images. The
''' _populatingGroups flag is set to False only after a successful group load, so focus changes
''' raised while the tree is being bound do not trigger grid loads.
''' </summary>
Public Class pnlItemListTree : Implements IMainPanel
    Private _listName As String = ""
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
        ' The print action panel is hidden unless the AllowPrintGrid setting is on.
        pnlActions.Visible = Root.Settings.GetSetting("AllowPrintGrid", False)
        PicsController.RegisterGrid(gvw)
        lblTitle.Visible = False
        ' The tree half starts hidden, and only SetGroupVisibiliby reveals it.
        SplitContainerControl1.PanelVisibility = DevExpress.XtraEditors.SplitPanelVisibility.Panel2
        SetUpItemGrid(gvw, _listName)
        Me.gvw.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.RowSelect
        gvw.OptionsSelection.MultiSelect = True
        Root.Translator.TranslateGridControl(gvw)
        InitTree(tvw1)
        FillGroups()
        ' The handler is attached after FillGroups, so the first binding of the tree cannot reach
        ' it.
        AddHandler tvw1.FocusedNodeChanged, AddressOf tvw1_FocusedNodeChanged
    End Sub

    Private Sub tvw1_FocusedNodeChanged(sender As Object, e As DevExpress.XtraTreeList.FocusedNodeChangedEventArgs)
        If Not _populatingGroups Then
            FillGrid()
        End If
    End Sub

    Dim _isActivated As Boolean = False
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
    ''' <summary>
    ''' Starts True so nothing fills the grid before groups are bound. It stays True if the group
    ''' query fails or returns no rows, which leaves focus-driven grid loads disabled.
    ''' </summary>
    Dim _populatingGroups As Boolean = True
    Private Sub FillGroups()
        Dim dt As DataTable = Nothing
        Try
            dt = Root.DataService.GetData("cat_ItemList_GetNodes", _listName).Tables(0)
        Catch ex As Exception
            SetGroupVisibiliby(False)
            ShowError(ex.Message)
            grd.DataSource = Nothing
            Return
        End Try
        ' With zero rows nothing is bound. With exactly one row the tree is bound but stays
        ' hidden, since a single group needs no navigation.
        If dt.Rows.Count = 0 Then
            SetGroupVisibiliby(False)
        Else
            _populatingGroups = True
            tvw1.DataSource = dt
            SetGroupVisibiliby(dt.Rows.Count > 1)
            _populatingGroups = False
        End If
    End Sub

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
        ' Zero covers three cases: no focused node, a focused parent node, or a key that does not
        ' parse. In each case the grid and title are left unchanged.
        Dim groupId As Integer = GetFocusedNodeId()
        Dim parameters As New List(Of Object)
        parameters.Add(_listName)
        If groupId > 0 Then
            lblTitle.Text = FocusedPath(" > ")
            parameters.Add(groupId)
            ShowWaitForm("")
            Dim dt As DataTable = Nothing
            Try
                dt = Root.DataService.GetData("cat_ItemList_GetNodeEntries", parameters.ToArray).Tables(0)
            Catch ex As Exception
                ' The wait form shown above is closed here too, because Return skips the
                ' HideWaitForm further down.
                HideWaitForm()
                ShowError(ex.Message)
                grd.DataSource = Nothing
                Return
            End Try
            ' The same list-specific key is passed to the realtime info call below.
            FormatHtmlDescription(dt, _listName & "_HtmlDescription")
            grd.DataSource = dt

            ' Columns are set up and best-fitted only after the new table is bound, so sizing
            ' reflects the loaded rows.
            SetupDynamicColumns(gvw)
            gvw.BestFitColumns()
            HideWaitForm()
            Root.Translator.TranslateGridControl(gvw)
            RealtimeInfoController2.ShowRealtimeInfoAsync(dt, _listName & "_HtmlDescription")
            PicsController.FillGridImages(gvw)
        End If
    End Sub

    Public Sub OnPanelGotFocus() Implements IMainPanel.OnPanelGotFocus
        ' Each focus gain queries the entries again for the focused leaf, even when the data has
        ' not changed.
        FillGrid()
    End Sub

    Public Sub OnPanelLostFocus() Implements IMainPanel.OnPanelLostFocus

    End Sub

    Private Sub lbNavigator_SelectedValueChanged(sender As Object, e As EventArgs)
        If Not _populatingGroups Then
            FillGrid()
        End If
    End Sub

    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        grd.ShowRibbonPrintPreview()
    End Sub

    Private Sub InitTree(tvw As DevExpress.XtraTreeList.TreeList)
        ' The Key and ParentKey columns from cat_ItemList_GetNodes define the tree's parent-child
        ' structure.
        tvw.KeyFieldName = "Key"
        tvw.ParentFieldName = "ParentKey"
        tvw.Columns.AddField("Key").Visible = False
        tvw.Columns.AddField("Description").Visible = True
        tvw.OptionsView.ShowIndicator = False
        tvw.OptionsView.ShowHorzLines = False
        tvw.OptionsView.ShowVertLines = False
        tvw.OptionsView.ShowColumns = False
        tvw.OptionsSelection.EnableAppearanceFocusedCell = False
        tvw.OptionsBehavior.Editable = False
        ' Nodes are shown sorted by Description, not in query order.
        tvw.Columns.ColumnByFieldName("Description").SortIndex = 0
        tvw.Columns.ColumnByFieldName("Description").SortOrder = SortOrder.Ascending
        tvw.ColumnPanelRowHeight = 22
    End Sub

    Private Function GetFocusedNodeId() As Integer
        ' Only leaf nodes map to an entry query. For example, a leaf key of "12" returns 12, while
        ' a non-numeric key falls into the Catch and returns 0.
        If tvw1.FocusedNode IsNot Nothing AndAlso Not tvw1.FocusedNode.HasChildren Then
            Dim nodeKey As String = tvw1.FocusedNode.GetValue("Key").ToString
            Dim nodeId As Integer
            Try
                nodeId = Integer.Parse(nodeKey)
            Catch ex As Exception
                nodeId = 0
            End Try
            Return nodeId
        Else
            Return 0
        End If
    End Function

    Public Function FocusedPath(pathSeparator As String) As String
        Dim _Node As DevExpress.XtraTreeList.Nodes.TreeListNode
        _Node = tvw1.FocusedNode

        ' With no focused node the result is empty rather than a lone separator.
        If _Node Is Nothing Then
            Return ""
        End If
        Dim sRet As String = ""
        While _Node IsNot Nothing
            ' Prepends each ancestor while walking up to the root. For a leaf "Bolts" under
            ' "Hardware" with " > ", the result is " > Hardware > Bolts", including the leading
            ' separator.
            sRet = pathSeparator + _Node.GetDisplayText("Description") + sRet
            _Node = _Node.ParentNode
        End While
        Return sRet
    End Function

End Class
