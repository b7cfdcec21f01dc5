''' <summary>
''' Grid of newly added items, reloaded every time the panel gains focus. Because of that,
''' InvalidateData has nothing to do.
''' </summary>
Public Class pnlNewItems : Implements IMainPanel
    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Active panel handling"
    Public ReadOnly Property Control As UserControl Implements IPanel.Control
        Get
            Return Me
        End Get
    End Property

    Public Sub InvalidateData() Implements IPanel.InvalidateData
    End Sub

    Public Sub CheckHighContrastMode() Implements IPanel.CheckHighContrastMode
        Utility.SetupHighContrast(Me)
    End Sub

    Public Sub InitControls() Implements IMainPanel.InitControls
        PicsController.RegisterGrid(gvw)
        Utility.SetUpItemGrid(gvw, "NewItems")

        gvw.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.RowSelect
        gvw.OptionsSelection.MultiSelect = True

        ' Captions are translated here and again after each reload in FillGrid.
        Root.Translator.TranslateGridControl(gvw)
    End Sub

    Private _isActivated As Boolean = False
    Public Property IsActivated As Boolean Implements IPanel.IsActivated
        Get
            Return _isActivated
        End Get
        Set(value As Boolean)
            _isActivated = value
        End Set
    End Property

    Public Sub ExecuteCommand(ByVal commandName As String, ByVal arg As String) Implements IMainPanel.ExecuteCommand
    End Sub

    Public Sub SetInitializationArgs(args As String) Implements IMainPanel.SetInitializationArgs
    End Sub


    ''' <summary>
    ''' Each call runs the query again and rebinds the grid, so no rows are kept between calls.
    ''' </summary>
    Private Sub FillGrid()
        Utility.ShowWaitForm("")
        Dim tbl As DataTable
        ' If the query throws, the wait form is closed before the exception is rethrown, so it is
        ' not left open and the grid keeps its earlier rows.
        Try
            tbl = Root.DataService.GetNewItems()
        Catch
            Utility.HideWaitForm()
            Throw
        End Try

        ' The description column is formatted before the table is bound, so the grid shows the
        ' formatted table.
        Utility.FormatHtmlDescription(tbl, "NewItems_HtmlDescription")

        grd.DataSource = tbl
        Utility.SetupDynamicColumns(gvw)
        gvw.BestFitColumns()
        ' The wait form closes before captions are translated and before live info and pictures
        ' are requested.
        Utility.HideWaitForm()
        Root.Translator.TranslateGridControl(gvw)

        ' This must name the same description column that was formatted above.
        RealtimeInfoController2.ShowRealtimeInfoAsync(tbl, "NewItems_HtmlDescription")

        PicsController.FillGridImages(gvw)
    End Sub

    ''' <summary>
    ''' This runs on every focus gain, including the first, so InitControls itself loads no rows.
    ''' </summary>
    Public Sub OnPanelGotFocus() Implements IPanel.OnPanelGotFocus
        FillGrid()
    End Sub

    Public Sub OnPanelLostFocus() Implements IPanel.OnPanelLostFocus
    End Sub

#End Region

End Class
