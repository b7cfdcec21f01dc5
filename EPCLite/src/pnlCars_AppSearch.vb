' Shows a two-level catalog browse. Tree tvw1 is loaded at init. Focusing a node in it reloads
' tree tvw2 and then the item grid, and focusing a node in tvw2 reloads only the grid. GetArgs
' packs the focused keys of both trees into a FillArgs, whose numbers are passed to the data
' service procedures that return tree and grid rows. The grid's focused row drives the item
' details control, two text boxes narrow the bound table through a DataView row filter, and
' optional cell merging groups rows by a configured key column. The flags _populatingTree and
' _populatingGrid stay set while data loads, so focus events raised by rebinding don't start
' nested reloads.
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraTreeList
Imports SolroRel

''' <summary>
''' Panel που εμφανίζει το catalog δομημένο σε Κατηγορία (εις διπλούν)
''' </summary>
Public Class pnlCars_AppSearch
    Implements IMainPanel

#Region "Construction"
    Public Sub New()
        InitializeComponent()
        ' Hooked in the constructor so the splitter's orientation follows Panel1's width from the
        ' first resize: wider than 400 pixels gives a horizontal layout.
        AddHandler splitterMain.Panel1.SizeChanged, AddressOf SplitContainerControl1_Panel1_SizeChanged
    End Sub
#End Region

#Region "Members"
    Private treeDirection As Integer = 1

    ''' <summary>
    ''' Column name read from settings in InitGrid. CellMerge compares this column's values between
    ''' adjacent rows, not the values of the merged column itself.
    ''' </summary>
    Private _mergeKeyField As String = ""
    ''' <summary>
    ''' Columns allowed to merge. If the list stays empty, merging is left off and the CellMerge
    ''' handler is never attached.
    ''' </summary>
    Private _mergeFields() As String = {}

    Private _isActivated As Boolean

    ''' <summary>
    ''' True while FillTree rebinds a tree. The BeforeFocusNode handlers refuse focus and the
    ''' FocusedNodeChanged handlers return early, so a rebind can't call FillGrid or a nested
    ''' FillTree.
    ''' </summary>
    Private _populatingTree As Boolean = False
    ''' <summary>
    ''' True from the start of FillGrid's fetch until the table is bound. During that window tvw2
    ''' refuses focus changes and ignores its FocusedNodeChanged event.
    ''' </summary>
    Private _populatingGrid As Boolean = False

    ''' <summary>
    ''' Carries the two ids taken from each tree. Direction decides which pair maps to which
    ''' application field in the properties below.
    ''' </summary>
    Private Class FillArgs

        Public Direction As Integer = 1
        Public L1_1 As Integer = -1
        Public L1_2 As Integer = -1
        Public L2_1 As Integer = -1
        Public L2_2 As Integer = -1

        ''' <summary>
        ''' The five numbers joined by semicolons, e.g. "1;-1;-1;-1;-1" for a new instance. Equals
        ''' compares these strings, so FullPathCaption plays no part in equality.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return String.Format("{0};{1};{2};{3};{4}", Direction, L1_1, L1_2, L2_1, L2_2)
        End Function

        ''' <summary>
        ''' With Direction 1, ModelId is L1_2 and ProductGroupId is L2_1. A grid load therefore
        ''' needs a focused leaf in tvw1 and any focused node in tvw2, because GetArgs sets L2_1 for
        ''' leaf and non-leaf nodes alike.
        ''' </summary>
        Public Function IsEmpty() As Boolean
            If ModelId = -1 Then Return True
            If ProductGroupId = -1 Then Return True
            Return False
        End Function

        ''' <summary>
        ''' Copies only the five numbers; the copy's FullPathCaption is left unset.
        ''' </summary>
        Public Function Copy() As FillArgs
            Dim retVal As New FillArgs
            retVal.Direction = Me.Direction
            retVal.L1_1 = Me.L1_1
            retVal.L1_2 = Me.L1_2
            retVal.L2_1 = Me.L2_1
            retVal.L2_2 = Me.L2_2
            Return retVal
        End Function

        Public Property FullPathCaption As String
            Get
                Return _FullPathCaption
            End Get
            Set(value As String)
                _FullPathCaption = value
            End Set
        End Property
        Private _FullPathCaption As String

#Region "Translate To Appication Specific Fields"
        ''' <summary>
        ''' Direction 1 reads the first pair as make/model and the second as product group/brand,
        ''' and any other value swaps them. For example, Direction 2 with L1_1 = 7 gives
        ''' ProductGroupId 7 and MakeId = L2_1.
        ''' </summary>
        Public ReadOnly Property MakeId As Integer
            Get
                If Direction = 1 Then Return L1_1
                Return L2_1
            End Get
        End Property
        Public ReadOnly Property ModelId As Integer
            Get
                If Direction = 1 Then Return L1_2
                Return L2_2
            End Get
        End Property
        Public ReadOnly Property ProductGroupId As Integer
            Get
                If Direction = 1 Then Return L2_1
                Return L1_1
            End Get
        End Property
        Public ReadOnly Property BrandId As Integer
            Get
                If Direction = 1 Then Return L2_2
                Return L1_2
            End Get
        End Property
#End Region

        ''' <summary>
        ''' A non-FillArgs object makes DirectCast throw, and Nothing makes other.ToString throw.
        ''' Both exceptions are caught and give False.
        ''' </summary>
        Public Overrides Function Equals(obj As Object) As Boolean
            Try
                Dim other As FillArgs = DirectCast(obj, FillArgs)
                Return other.ToString.Equals(Me.ToString)
            Catch ex As Exception
                Return False
            End Try
        End Function

    End Class
#End Region

#Region "Initializing"
    ''' <summary>
    ''' Builds the arguments from the focused node of each tree. Keys have the form "a.b", with the
    ''' first part going to the _1 field and the second to the _2 field through implicit
    ''' string-to-Integer conversion. Direction is never changed here, so it stays 1.
    ''' </summary>
    Private Function GetArgs() As FillArgs

        ' Populate args
        Dim retVal As New FillArgs

        If Not tvw1.FocusedNode Is Nothing Then
            If Not tvw1.FocusedNode.HasChildren Then
                Dim ids() As String
                ' A key of "12.34" yields L1_1 = 12 and L1_2 = 34. Non-leaf nodes of tvw1 leave
                ' both fields at -1.
                ids = tvw1.FocusedNode.GetValue("Key").ToString.Split(New String() {"."}, StringSplitOptions.None)
                retVal.L1_1 = ids(0)
                retVal.L1_2 = ids(1)
                ' The caption starts as "parent > leaf", using the Description column of both
                ' nodes.
                retVal.FullPathCaption = tvw1.FocusedNode.ParentNode.GetDisplayText("Description") & " > " & tvw1.FocusedNode.GetDisplayText("Description")
            End If
        End If

        If Not tvw2.FocusedNode Is Nothing Then
            Dim ids() As String
            ' Split before the leaf test because both branches below need ids(0).
            ids = tvw2.FocusedNode.GetValue("Key").ToString.Split(New String() {"."}, StringSplitOptions.None)
            If Not tvw2.FocusedNode.HasChildren Then
                retVal.L2_1 = ids(0)
                retVal.L2_2 = ids(1)
                retVal.FullPathCaption = retVal.FullPathCaption & " > " & tvw2.FocusedNode.ParentNode.GetDisplayText("Description") & " > " & tvw2.FocusedNode.GetDisplayText("Description")
            Else
                ' A non-leaf node of tvw2 sets only L2_1, keeps L2_2 at -1, and adds only its own
                ' description to the caption.
                retVal.L2_1 = ids(0)
                retVal.FullPathCaption = retVal.FullPathCaption & " > " & tvw2.FocusedNode.GetDisplayText("Description")
            End If
        End If

        Return retVal
    End Function

    Public Sub InvalidateData() Implements IMainPanel.InvalidateData
    End Sub

    Public Sub CheckHighContrastMode() Implements IUserControlCustomFont.CheckHighContrastMode
        Utility.SetupHighContrast(Me)
    End Sub

    ''' <summary>
    ''' Trees get their Key/ParentKey binding before FillTree(tvw1) loads data. The focus handlers
    ''' are attached only after that first fill, so the initial bind can't trigger FillTree(tvw2) or
    ''' FillGrid, and tvw2 stays empty until tvw1's focus changes.
    ''' </summary>
    Public Sub InitControlsInternal()
        Translate()
        InitGrid()
        InitTree(tvw1)
        InitTree(tvw2)
        ' Enlarged title, kept empty until FillGrid sets the selection path.
        TitleLabel.Appearance.FontSizeDelta = 4
        TitleLabel.Text = ""
        FillTree(tvw1)

        PicsController.RegisterGrid(gvwMatches)

        AddHandler tvw1.BeforeFocusNode, AddressOf tvw1_BeforeFocusNode
        AddHandler tvw2.BeforeFocusNode, AddressOf tvw2_BeforeFocusNode

        AddHandler tvw1.FocusedNodeChanged, AddressOf tvw1_FocusedNodeChanged
        AddHandler tvw2.FocusedNodeChanged, AddressOf tvw2_FocusedNodeChanged

        AddHandler gvwMatches.FocusedRowChanged, AddressOf gvwMatches_FocusedRowChanged

        CtlItemDetails1.Initialize()
    End Sub
    Private Sub Translate()
        Root.Translator.TranslateGridControl(gvwMatches)

        Me.itmModelDescriptionFilter.Text = Root.Translator.GetString("AppSearch.ModelDescriptionFilter")
        Me.itmModelYearFilter.Text = Root.Translator.GetString("AppSearch.ModelYearFilter")

    End Sub
    ''' <summary>
    ''' Reads the merge settings. When the list has entries, merging is enabled, and each listed
    ''' column present in the view is flagged as mergeable; names with no matching column are
    ''' skipped.
    ''' </summary>
    Private Sub InitGrid()
        Utility.SetUpItemGrid(gvwMatches, "cars_AppSearch")
        gvwMatches.OptionsView.RowAutoHeight = False
        gvwMatches.RowHeight = 24
        gvwMatches.OptionsBehavior.AllowFixedGroups = DevExpress.Utils.DefaultBoolean.True

        Root.Translator.TranslateGridControl(gvwMatches)

        ' Get cell merge settings
        _mergeKeyField = Root.Settings.GetSetting("cars_AppSearch_MergeKey")
        _mergeFields = Root.Settings.GetList("cars_AppSearch_MergeColumns")

        If _mergeFields.Length > 0 Then
            gvwMatches.OptionsView.AllowCellMerge = True
            AddHandler gvwMatches.CellMerge, AddressOf gvwMatches_CellMerge

            For Each f In _mergeFields
                Dim c As DevExpress.XtraGrid.Columns.GridColumn
                c = gvwMatches.Columns.ColumnByFieldName(f)
                If Not c Is Nothing Then
                    c.OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.True
                End If
            Next

            ' Color.Empty is the fallback when no highlight colour is configured.
            gvwMatches.Appearance.FocusedCell.BackColor = Root.Settings.GetSetting("Colors_Highlight", Color.Empty)
            ' Cell selection lets a single cell inside a merged block take focus and the highlight
            ' colour.
            gvwMatches.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CellSelect

        End If

    End Sub
    ''' <summary>
    ''' Key and ParentKey turn the flat table returned by FillTree into a hierarchy. Key is kept as
    ''' a hidden column because GetArgs reads it, and nodes are sorted by Description.
    ''' </summary>
    Private Sub InitTree(tvw As DevExpress.XtraTreeList.TreeList)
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
        tvw.Columns.ColumnByFieldName("Description").SortIndex = 0
        tvw.Columns.ColumnByFieldName("Description").SortOrder = System.Windows.Forms.SortOrder.Ascending
        tvw.ColumnPanelRowHeight = 22
    End Sub
#End Region

#Region "Tree List"
    ''' <summary>
    ''' Loads the item rows for the current tree selection. When IsEmpty holds, it clears the title,
    ''' the grid and the details instead of querying.
    ''' </summary>
    Private Sub FillGrid()
        Dim args As FillArgs
        args = GetArgs()

        ' Reached, for example, when tvw1's focused node has children or tvw2 has no focused node.
        If args.IsEmpty Then
            TitleLabel.Text = ""
            grdItems.DataSource = Nothing
            PopulateDetails()
            Return
        End If

        ' Set before the wait form appears and the fetch starts. Every exit path below clears it
        ' again.
        _populatingGrid = True
        Utility.ShowWaitForm("")
        Dim ds As DataSet
        Dim dt As DataTable
        Try
            ' The five FillArgs numbers are sent in a fixed order: Direction, L1_1, L1_2, L2_1,
            ' L2_2.
            ds = Root.DataService.GetData("cat_cars_AppSearch_GetItems",
                                          New Object() {args.Direction, args.L1_1, args.L1_2,
                                          args.L2_1, args.L2_2})

            ' Setup relation between 1st Table (Items) and 2nd (Details)
            If ds.Tables.Count > 1 AndAlso ds.Tables(0).Columns.Contains("DetailId") AndAlso ds.Tables(1).Columns.Contains("DetailId") Then
                ' Links each item row to its detail rows. The last argument, createConstraints
                ' False, adds no key constraint, so detail rows without a matching item don't
                ' cause an error.
                ds.Relations.Add("Detail", ds.Tables(0).Columns("DetailId"), ds.Tables(1).Columns("DetailId"), False)
            End If

        Catch ex As Exception
            ' The wait form is hidden before the error message so the message isn't covered.
            Utility.HideWaitForm()
            Utility.ShowError(ex.Message)
            grdItems.DataSource = Nothing
            _populatingGrid = False
            Return
        End Try

        If ds Is Nothing OrElse ds.Tables.Count = 0 Then
            Utility.HideWaitForm()
            grdItems.DataSource = Nothing
            _populatingGrid = False
            Return
        End If

        dt = ds.Tables(0)

        ' Runs before binding so the grid receives the already formatted sItemDescription values.
        Utility.FormatHtmlDescription(dt, "sItemDescription", "cars_AppSearch_sItemDescription_html")

        TitleLabel.Text = args.FullPathCaption
        grdItems.DataSource = dt
        Utility.SetupDynamicColumns(gvwMatches)

        Utility.HideWaitForm()

        ' Column widths are fitted after dynamic columns are set up and data is bound, so they
        ' measure the real contents.
        gvwMatches.BestFitColumns()

        _populatingGrid = False
        ' Shows details for whichever row is focused after the rebind, or clears them if the table
        ' has no rows.
        PopulateDetails()

        ' Realtime info and images run last because they work on the rows already bound to the
        ' grid.
        RealtimeInfoController2.ShowRealtimeInfoAsync(dt, "cars_AppSearch_HtmlDescription")
        PicsController.FillGridImages(gvwMatches)

    End Sub

    ''' <summary>
    ''' Loads one tree. The direction value is 1 for tvw1 and 2 for tvw2, and it is sent with
    ''' args.Direction and tvw1's ids. For the initial tvw1 load nothing is focused, so both ids are
    ''' -1.
    ''' </summary>
    Private Sub FillTree(tvw As DevExpress.XtraTreeList.TreeList)
        Dim args As FillArgs
        args = GetArgs()

        ' Populate Tree 2
        Dim direction As Integer = 1
        If tvw Is tvw2 Then direction = 2

        ' While set, focus changes caused by the new data source are refused. Any failure,
        ' including a result with no tables, is caught, and the tree is cleared.
        _populatingTree = True
        Try
            Dim ds As DataSet
            ds = Root.DataService.GetData("cat_cars_AppSearch_GetTree", New Object() {args.Direction, direction, args.L1_1, args.L1_2}, True)
            tvw.DataSource = ds.Tables(0)
        Catch ex As Exception
            tvw.DataSource = Nothing
            Utility.ShowError(ex.Message)
        End Try
        _populatingTree = False
    End Sub

    Private Sub tvw1_BeforeFocusNode(sender As Object, e As DevExpress.XtraTreeList.BeforeFocusNodeEventArgs)
        If _populatingTree Then
            e.CanFocus = False
        End If
    End Sub
    ''' <summary>
    ''' tvw2 also refuses focus while the grid is loading, so its selection can't change under a
    ''' running FillGrid.
    ''' </summary>
    Private Sub tvw2_BeforeFocusNode(sender As Object, e As DevExpress.XtraTreeList.BeforeFocusNodeEventArgs)
        If _populatingTree Then e.CanFocus = False
        If _populatingGrid Then e.CanFocus = False
    End Sub
    ''' <summary>
    ''' tvw2 must be refilled before FillGrid, because GetArgs reads tvw2's newly focused node. The
    ''' flag set inside FillTree stops that rebind from also calling FillGrid through tvw2's
    ''' handler.
    ''' </summary>
    Private Sub tvw1_FocusedNodeChanged(sender As Object, e As DevExpress.XtraTreeList.FocusedNodeChangedEventArgs)
        If _populatingTree Then Return

        FillTree(tvw2)
        FillGrid()
    End Sub
    Private Sub tvw2_FocusedNodeChanged(sender As Object, e As DevExpress.XtraTreeList.FocusedNodeChangedEventArgs)
        If _populatingTree Then Return
        If _populatingGrid Then Return

        FillGrid()
    End Sub
#End Region

#Region "Grid"

    Private Sub SplitContainerControl1_Panel1_SizeChanged(sender As Object, e As EventArgs)
        splitterTvw.Horizontal = splitterMain.Panel1.Width > 400
    End Sub

    ''' <summary>
    ''' Returns "" when nothing is bound, the table has no rows, or the focused handle is a group or
    ''' other non-data row. Otherwise returns the ItemCode of the focused row.
    ''' </summary>
    Private Function GetFocusedItemcCode() As String
        If grdItems.DataSource Is Nothing Then Return ""
        If DirectCast(grdItems.DataSource, DataTable).Rows.Count = 0 Then Return ""
        If Not gvwMatches.IsDataRow(gvwMatches.FocusedRowHandle) Then Return ""
        Return gvwMatches.GetFocusedDataRow.Item("ItemCode").ToString
    End Function
    ''' <summary>
    ''' An empty item code is passed when no data row is focused, which makes the details control
    ''' show no item.
    ''' </summary>
    Private Sub PopulateDetails()
        Dim itemCode As String = GetFocusedItemcCode()

        If itemCode <> "" Then
            CtlItemDetails1.ShowItem(itemCode, False)
        Else
            CtlItemDetails1.ShowItem("", False)
        End If
    End Sub
    Private Sub gvwMatches_FocusedRowChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.FocusedRowChangedEventArgs)
        PopulateDetails()
    End Sub

#End Region

#Region "IMainPanel"
    Public ReadOnly Property Control As UserControl Implements IMainPanel.Control
        Get
            Return Me
        End Get
    End Property
    ''' <summary>
    ''' Must run before the panel is used, because InitControlsInternal attaches the tree and grid
    ''' handlers.
    ''' </summary>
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
    End Sub
    Public Sub OnPanelLostFocus() Implements IMainPanel.OnPanelLostFocus
    End Sub
    Public Sub ExecuteCommand(commandName As String, arg As String) Implements IMainPanel.ExecuteCommand
    End Sub
#End Region

    Public Sub SetInitializationArgs(args As String) Implements IMainPanel.SetInitializationArgs
    End Sub

#Region "ClIent Filters"
    Private Sub txtYear_EditValueChanged(sender As Object, e As EventArgs) Handles txtYear.EditValueChanged
        EvalClientFilters()
    End Sub

    ''' <summary>
    ''' Rebuilds the RowFilter of the bound table's DefaultView from both text boxes without
    ''' fetching again. With year 2010 and the text "abc def", the filter becomes
    ''' "([MinYear]&lt;=2010 AND [MaxYear]&gt;=2010) AND ([ModelDescription] LIKE '%abc%' AND
    ''' [ModelDescription] LIKE '%def%')". If neither box yields a condition, the filter is set to
    ''' "" and all rows show.
    ''' </summary>
    Private Sub EvalClientFilters()
        Dim dt As DataTable = grdItems.DataSource
        If Not dt Is Nothing Then
            Dim rowFilters As New List(Of String)

            ' Αποτελεί νέο μοντέλο;
            Dim iYear As Integer = -1
            If Int32.TryParse(txtYear.Text, iYear) Then
                ' Only years from 1951 up to the current year count. Any other number, or text
                ' that isn't a number, adds no year condition.
                If iYear > 1950 And iYear <= DateTime.Now.Year Then
                    rowFilters.Add(String.Format("([MinYear]<={0} AND [MaxYear]>={0})", iYear))
                End If
            End If

            If txtDescription.Text <> "" Then
                Dim rowFiltersSpecDesc As New List(Of String)
                ' Each space-separated word must appear somewhere in ModelDescription; empty
                ' entries from repeated spaces are dropped.
                Dim specs() As String = txtDescription.Text.Split(New String() {" "},
                                            StringSplitOptions.RemoveEmptyEntries)
                For Each s In specs
                    rowFiltersSpecDesc.Add(String.Format("[ModelDescription] LIKE '%{0}%'", EscapeLikeValue(s)))
                Next
                If rowFiltersSpecDesc.Count > 0 Then
                    rowFilters.Add("(" & String.Join(" AND ", rowFiltersSpecDesc.ToArray) & ")")
                End If
            End If

            ' Συγκλίνοντας όλα τα φίλτρα σε 1
            dt.DefaultView.RowFilter = String.Join(" AND ", rowFilters.ToArray)

        End If
    End Sub

    ''' <summary>
    ''' Makes a word literal inside a DataColumn LIKE pattern. [, ], * and % are wrapped in
    ''' brackets, and a single quote is doubled so it stays inside the quoted literal. For example,
    ''' "50%" becomes "50[%]" and "o'x" becomes "o''x".
    ''' </summary>
    Private Function EscapeLikeValue(value As String) As String
        Dim sb As New System.Text.StringBuilder()
        For Each ch As Char In value
            If ch = "["c OrElse ch = "]"c OrElse ch = "*"c OrElse ch = "%"c Then
                sb.Append("[").Append(ch).Append("]")
            ElseIf ch = "'"c Then
                sb.Append("''")
            Else
                sb.Append(ch)
            End If
        Next
        Return sb.ToString()
    End Function

    Private Sub txtDescription_EditValueChanged(sender As Object, e As EventArgs) Handles txtDescription.EditValueChanged
        EvalClientFilters()
    End Sub
#End Region

#Region "Cell Merge"

    ''' <summary>
    ''' Settles every merge request itself by setting Handled. Columns with no field name or outside
    ''' _mergeFields never merge. A listed column merges two adjacent cells only when both rows hold
    ''' the same non-empty value in _mergeKeyField, so "A" and "A" merge, while "A" and "" do not.
    ''' </summary>
    Private Sub gvwMatches_CellMerge(sender As Object, e As DevExpress.XtraGrid.Views.Grid.CellMergeEventArgs)
        If [String].IsNullOrEmpty(e.Column.FieldName) Then
            e.Merge = False
            e.Handled = True
            Return
        End If

        If Array.IndexOf(_mergeFields, e.Column.FieldName) = -1 Then
            e.Merge = False
            e.Handled = True
            Return
        End If

        ' GetDataRow returns Nothing for non-data rows, which leaves the value empty and prevents
        ' a merge.
        Dim row1 As DataRow = gvwMatches.GetDataRow(e.RowHandle1)
        Dim row2 As DataRow = gvwMatches.GetDataRow(e.RowHandle2)
        Dim value1 As String = ""
        Dim value2 As String = ""

        If Not row1 Is Nothing Then
            value1 = row1(_mergeKeyField).ToString()
        End If

        If Not row2 Is Nothing Then
            value2 = row2(_mergeKeyField).ToString()
        End If


        If value1 = "" OrElse value2 = "" Then
            e.Merge = False
            e.Handled = True
            Return
        End If

        e.Merge = (value1 = value2)
        e.Handled = True
    End Sub


#End Region

    ''' <summary>
    ''' Builds grid columns and a typed template table from settings whose names start with the spec
    ''' prefix. Populate then fits incoming tables to that template and fills HTML columns from
    ''' per-column format strings.
    ''' </summary>
    Public Class ItemGridController
        Private _spec As String
        Private _grd As DevExpress.XtraGrid.GridControl
        Private _gvw As DevExpress.XtraGrid.Views.Grid.GridView
        Private _dtTemplate As DataTable
        Private _formats As New Dictionary(Of String, String)

        ''' <summary>
        ''' The template is created before the columns. The grid's first view is cast to GridView,
        ''' so that view must be a GridView.
        ''' </summary>
        Public Sub New(grd As DevExpress.XtraGrid.GridControl, spec As String)
            _spec = spec
            _grd = grd
            _gvw = DirectCast(grd.Views(0), DevExpress.XtraGrid.Views.Grid.GridView)
            _gvw.OptionsView.RowAutoHeight = False

            CreateDataTemplate()
            CreateColumns()

        End Sub

        ''' <summary>
        ''' Changes the passed table in place: it adds any template column the table lacks, with the
        ''' template's data type. It then overwrites every value of each column that has a
        ''' registered format.
        ''' </summary>
        Public Sub Populate(dt As DataTable)
            ' Συγκλίνει το dt στο template
            For Each dc As DataColumn In _dtTemplate.Columns
                If Not dt.Columns.Contains(dc.ColumnName) Then
                    dt.Columns.Add(dc.ColumnName, dc.DataType)
                End If
            Next

            ' Μορφοποίηση κελιών
            For Each colname In _formats.Keys
                If dt.Columns.Contains(colname) Then
                    Dim columnFormat = _formats(colname)
                    ' Get column
                    Dim dc = dt.Columns(colname)
                    ' Apply format
                    For Each r As DataRow In dt.Rows
                        ' Each cell's new value comes from that column's format, applied to the
                        ' whole row, so one column's format can use other columns' values.
                        r(dc) = GetCellValue(r, columnFormat)
                    Next
                End If
            Next

            ' Feeds the grid
            _grd.DataSource = dt
        End Sub

        Private Function GetCellValue(row As DataRow, format As String) As String

            ' Fix format
            For Each dc As DataColumn In _dtTemplate.Columns
                Dim key As String = dc.ColumnName
                Dim macro As String = "[settings:" & dc.ColumnName & "]"
                If format.Contains(macro) Then
                    If row.IsNull(key) OrElse row(key).ToString = "" Then
                        format = format.Replace(macro, "")
                    Else
                        Dim skey As String = "@" & key & "_" & row(key).ToString
                        If Root.Settings.ContainsKey(skey) Then
                            format = format.Replace(macro, Root.Settings.GetSetting(skey))
                        Else
                            skey = "@" & key
                            If Root.Settings.ContainsKey(skey) Then
                                format = format.Replace(macro, Root.Settings.GetSetting(skey))
                            End If
                        End If
                    End If
                End If
            Next

            Return format.FormatDataRow(row)

        End Function
        Public Sub Populate(commandName As String, args() As Object)
        End Sub

        ''' <summary>
        ''' Built only once. Entries are "name" or "name:type". image, int, money, decimal and guid
        ''' map to Byte[], Int32, Decimal, Decimal and Guid, and any other type or no type gives
        ''' String. For example, "Price:money" adds a Decimal column Price.
        ''' </summary>
        Private Sub CreateDataTemplate()
            If _dtTemplate Is Nothing Then
                _dtTemplate = New DataTable
                Dim columns() As String = Root.Settings.GetList(_spec & "_DataColumns")
                For Each c In columns
                    Dim cName As String = c
                    Dim [cType] As String = "System.String"
                    If c.Contains(":") Then
                        Dim parts = c.Split(New String() {":"}, StringSplitOptions.None)
                        cName = parts(0)
                        If parts(1) = "image" Then [cType] = "System.Byte[]"
                        If parts(1) = "int" Then [cType] = "System.Int32"
                        If parts(1) = "money" Then [cType] = "System.Decimal"
                        If parts(1) = "decimal" Then [cType] = "System.Decimal"
                        If parts(1) = "guid" Then [cType] = "System.Guid"
                    End If
                    _dtTemplate.Columns.Add(cName, Type.GetType([cType]))
                Next
            End If
        End Sub

        ''' <summary>
        ''' Entries are "name" or "name:kind" and each adds a read-only visible column. html gets a
        ''' rich text editor and registers the non-empty setting spec_name_html in _formats for
        ''' Populate. image gets a picture editor with fixed width.
        ''' </summary>
        Private Sub CreateColumns()
            Dim columns() As String = Root.Settings.GetList(_spec & "_GridColumns")
            For Each c In columns
                Dim parts = c.Split(New String() {":"}, StringSplitOptions.None)
                Dim cName As String = parts(0)
                Dim dv As DevExpress.XtraGrid.Columns.GridColumn = _gvw.Columns.AddField(cName)
                dv.Visible = True
                dv.OptionsColumn.ReadOnly = True
                dv.OptionsColumn.AllowEdit = False
                If parts.Length > 1 Then
                    If parts(1) = "html" Then
                        Dim cellEditor As New DevExpress.XtraEditors.Repository.RepositoryItemRichTextEdit()
                        cellEditor.DocumentFormat = DocumentFormat.Html
                        dv.ColumnEdit = cellEditor
                        Dim format = Root.Settings.GetSetting(_spec & "_" & cName & "_html", "")
                        If format <> "" Then _formats.Add(cName, format)
                    End If
                    If parts(1) = "image" Then
                        Dim cellEditor As New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
                        cellEditor.PictureStoreMode = DevExpress.XtraEditors.Controls.PictureStoreMode.ByteArray
                        cellEditor.PictureAlignment = Drawing.ContentAlignment.MiddleCenter
                        cellEditor.PictureInterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                        cellEditor.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze
                        cellEditor.NullText = " "
                        ' Width is 1.3 times the row height, converted to Integer. For example, a
                        ' RowHeight of 24 gives 31.2, which rounds to 31.
                        dv.Width = _gvw.RowHeight * 1.3
                        dv.OptionsColumn.FixedWidth = True
                        dv.OptionsColumn.AllowSize = False
                        dv.ColumnEdit = cellEditor
                    End If
                End If

            Next
        End Sub

    End Class

End Class
