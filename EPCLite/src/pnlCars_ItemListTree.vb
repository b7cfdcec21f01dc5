''' <summary>
''' A panel that shows one list's groups as a tree and, when a leaf node is focused, loads that
''' node's entries into a grid and shows the focused row's item in a details control.
''' SetInitializationArgs must set the list name before InitControls runs, because both the grid
''' layout key and the tree query read _listName. Tree focus, panel focus and grid row changes drive
''' the refreshes: FillGrid loads entries and then calls PopulateDetails. _populatingGrid makes tree
''' focus events a no-op while a load is in progress.
''' </summary>
Public Class pnlCars_ItemListTree
    Inherits DevExpress.XtraEditors.XtraUserControl
    Implements IMainPanel

    Public ReadOnly Property Control As UserControl Implements IMainPanel.Control
        Get
            Return Me
        End Get
    End Property

    Public Sub InvalidateData() Implements IMainPanel.InvalidateData
    End Sub

    Public Sub CheckHighContrastMode() Implements IMainPanel.CheckHighContrastMode
        Utility.SetupHighContrast(Me)
    End Sub


    Private _listName As String = ""
    ''' <summary>
    ''' Starts True and is cleared only after FillGroups binds a non-empty table, so on an empty or
    ''' failed load lbNavigator_SelectedValueChanged keeps ignoring changes.
    ''' </summary>
    Dim _populatingGroups As Boolean = True
    Dim _populatingGrid As Boolean = False
    Private _isActivated As Boolean = False

    Private Sub tvw1_FocusedNodeChanged(sender As Object, e As DevExpress.XtraTreeList.FocusedNodeChangedEventArgs)
        If _populatingGrid = True Then Exit Sub
        FillGrid()
    End Sub

    Sub New()
        InitializeComponent()
    End Sub

    Sub InitControls() Implements IMainPanel.InitControls
        ' The setting defaults to False, so the print actions stay hidden unless they are enabled.
        pnlActions.Visible = Root.Settings.GetSetting("AllowPrintGrid", False)
        PicsController.RegisterGrid(Me.gvwMatches)
        lblTitle.Visible = False
        InitGrid()
        InitTree(tvw1)
        FillGroups()
        ' The handlers are attached after FillGroups, so binding the tree and focusing its first
        ' node do not start a grid load.
        AddHandler tvw1.FocusedNodeChanged, AddressOf tvw1_FocusedNodeChanged
        AddHandler gvwMatches.FocusedRowChanged, AddressOf gvwMatches_FocusedRowChanged

        CtlItemDetails1.Initialize()
    End Sub

    Private Sub InitGrid()
        ' The layout key combines the list name with a shared name, e.g. _listName "abc" gives
        ' "cars_abc|cars_ItemList".
        Utility.SetUpItemGrid(gvwMatches, "cars_" & _listName & "|cars_ItemList")
        gvwMatches.OptionsView.RowAutoHeight = False
        gvwMatches.RowHeight = 24
        gvwMatches.OptionsBehavior.AllowFixedGroups = DevExpress.Utils.DefaultBoolean.[True]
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

    Sub SetInitializationArgs(args As String) Implements IMainPanel.SetInitializationArgs
        _listName = args
    End Sub
    Private Sub FillGroups()
        Dim tbl As DataTable = Nothing
        Try
            ' On failure the error is shown, the grid is cleared and the tree stays unbound.
            tbl = Root.DataService.GetData("cat_ItemList_GetNodes", _listName).Tables(0)
        Catch ex As Exception
            Utility.ShowError(ex.Message)
            grdItems.DataSource = Nothing
            Return
        End Try
        If tbl.Rows.Count = 0 Then Exit Sub
        _populatingGroups = True
        tvw1.DataSource = tbl

        _populatingGroups = False
        If tvw1.Nodes.Count > 0 Then
            Try
                ' MoveFirst focuses the first node, which is then expanded; any exception here is
                ' swallowed.
                Dim nd = tvw1.MoveFirst
                If nd IsNot Nothing Then
                    nd.Expand()
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub
    Private Sub FillGrid()
        Dim nodeId = GetFocusedNodeId()

        Dim args As New List(Of Object)
        args.Add(_listName)
        ' Only a focused leaf with a positive integer key loads entries; otherwise the title and
        ' grid are cleared.
        If GetFocusedNodeId() > 0 Then
            lblTitle.Text = FocusedPath(" > ")
            args.Add(nodeId)
        Else
            lblTitle.Text = ""
            grdItems.DataSource = Nothing
            Exit Sub
        End If
        Utility.ShowWaitForm("")

        ' The flag is cleared on both the error path and the success path.
        _populatingGrid = True
        Dim tbl As DataTable = Nothing
        Try
            tbl = Root.DataService.GetData("cat_ItemList_GetNodeEntries", args.ToArray()).Tables(0)
        Catch ex As Exception
            Utility.ShowError(ex.Message)
            grdItems.DataSource = Nothing
            Utility.HideWaitForm()
            _populatingGrid = False
            Return
        End Try
        ' The description column is converted to HTML before binding so the grid shows the
        ' formatted text.
        Utility.FormatHtmlDescription(tbl, "sItemDescription", "cars_ItemList_sItemDescription_html")
        grdItems.DataSource = tbl
        Utility.SetupDynamicColumns(Me.gvwMatches)
        Me.gvwMatches.BestFitColumns()
        Utility.HideWaitForm()
        Root.Translator.TranslateGridControl(Me.gvwMatches)
        ' Details are refreshed after binding so they follow the newly focused row, or go empty
        ' when there is none.
        PopulateDetails()
        _populatingGrid = False

        ' Starts after the flag is reset and is not awaited, so FillGrid returns without waiting
        ' for it.
        Call RealtimeInfoController2.ShowRealtimeInfoAsync(tbl, _listName & "_HtmlDescription")
    End Sub

    ''' <summary>
    ''' Each time the panel gains focus, the grid is reloaded for the current node.
    ''' </summary>
    Sub OnPanelGotFocus() Implements IMainPanel.OnPanelGotFocus
        FillGrid()
    End Sub
    Sub OnPanelLostFocus() Implements IMainPanel.OnPanelLostFocus

    End Sub
    Private Sub lbNavigator_SelectedValueChanged(sender As Object, e As EventArgs)
        If _populatingGroups = True Then Exit Sub
        FillGrid()
    End Sub

    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        grdItems.ShowRibbonPrintPreview()
    End Sub

    ''' <summary>
    ''' Returns "" when there is no data source, the table has no rows, or the focused handle is not
    ''' a data row, such as a group row.
    ''' </summary>
    Private Function GetFocusedItemcCode() As String
        If grdItems.DataSource Is Nothing Then
            Return ""
        End If
        If CType(grdItems.DataSource, DataTable).Rows.Count = 0 Then
            Return ""
        End If
        If gvwMatches.IsDataRow(Me.gvwMatches.FocusedRowHandle) = False Then
            Return ""
        End If
        Return gvwMatches.GetFocusedDataRow()("ItemCode").ToString
    End Function

    ''' <summary>
    ''' When no item is focused, an empty code is passed to ShowItem.
    ''' </summary>
    Private Sub PopulateDetails()
        Dim itemCode = GetFocusedItemcCode()
        If itemCode <> "" Then
            CtlItemDetails1.ShowItem(itemCode, False)
        Else
            CtlItemDetails1.ShowItem("", False)
        End If
    End Sub

    Private Sub gvwMatches_FocusedRowChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs)
        PopulateDetails()
    End Sub

    Private Sub InitTree(ByVal tvw As DevExpress.XtraTreeList.TreeList)

        ' These two columns build the hierarchy from the flat rows that cat_ItemList_GetNodes
        ' returns.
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
        tvw.ColumnPanelRowHeight = 22


    End Sub

    Private Function GetFocusedNodeId() As Integer

        If tvw1.FocusedNode Is Nothing Then
            Return 0
        End If
        ' Parent nodes return 0, so only leaves load entries.
        If tvw1.FocusedNode.HasChildren = True Then
            Return 0
        End If
        Dim nodeId As String = tvw1.FocusedNode.GetValue("Key").ToString
        Dim result As Integer
        Try
            ' A key that does not parse gives 0 and is treated like having no selection.
            result = Integer.Parse(nodeId)
        Catch ex As Exception
            result = 0
        End Try

        Return result

    End Function
    ''' <summary>
    ''' Walks from the focused node up to the root and puts each description in front; a focused
    ''' child "B" under root "A" with " &gt; " gives " &gt; A &gt; B", which keeps the leading
    ''' separator.
    ''' </summary>
    Public Function FocusedPath(ByVal pathSeparator As String) As String
        Dim nd = tvw1.FocusedNode
        If nd Is Nothing Then Return ""
        Dim result = ""
        Do Until nd Is Nothing
            result = pathSeparator & nd.GetDisplayText("Description") & result
            nd = nd.ParentNode
        Loop
        Return result
    End Function
End Class
