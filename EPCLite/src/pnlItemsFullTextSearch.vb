''' <summary>
''' Runs a full-text item search on the trimmed pattern and binds the resulting DataTable to the
''' grid. InitControls registers the grid for pictures, applies the "ItemsFullText" grid setup,
''' enables multi-row selection and translates the columns. A search runs when the button is
''' clicked, when Enter is pressed in the pattern box, or when the panel gains focus after
''' InvalidateData has marked the data expired. An empty pattern binds Nothing without querying. The
''' wait form is hidden even if the query throws, and after binding the columns are set up and
''' fitted, realtime info loads asynchronously, images fill and headers are translated. On its first
''' focus the panel puts focus on the pattern box.
''' </summary>
Public Class pnlItemsFullTextSearch : Implements IMainPanel
    Public Sub New()
        InitializeComponent()
    End Sub


    Private _dataExpired As Boolean = False
#Region "Active panel handling"
    Public ReadOnly Property Control As UserControl Implements IPanel.Control
        Get
            Return Me
        End Get
    End Property

    Public Sub InvalidateData() Implements IPanel.InvalidateData
        _dataExpired = True
    End Sub

    Public Sub CheckHighContrastMode() Implements IPanel.CheckHighContrastMode
        Utility.SetupHighContrast(Me)
    End Sub

    Public Sub InitControls() Implements IMainPanel.InitControls
        PicsController.RegisterGrid(gvw)
        Utility.SetUpItemGrid(gvw, "ItemsFullText")

        gvw.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.RowSelect
        gvw.OptionsSelection.MultiSelect = True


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


    Private Sub FillGrid()
        Dim srch = txtPattern.Text.Trim
        Utility.ShowWaitForm("")

        Dim tbl As DataTable
        Try
            tbl = If(srch = "", Nothing, Root.DataService.GetItems_FullText(srch))
        Catch
            Utility.HideWaitForm()
            Throw
        End Try

        Utility.FormatHtmlDescription(tbl, "ItemsFullText_HtmlDescription")

        grd.DataSource = tbl
        Utility.SetupDynamicColumns(gvw)
        gvw.BestFitColumns()
        Utility.HideWaitForm()
        RealtimeInfoController.ShowRealtimeInfoAsync(tbl)

        PicsController.FillGridImages(gvw)
        Root.Translator.TranslateGridControl(gvw)
    End Sub

    Public Sub OnPanelGotFocus() Implements IPanel.OnPanelGotFocus
        If _firstLoaded Then
            txtPattern.Focus()
            _firstLoaded = False
        End If
        If _dataExpired Then
            FillGrid()
            _dataExpired = False
        End If
    End Sub

    Public Sub OnPanelLostFocus() Implements IPanel.OnPanelLostFocus
    End Sub

    Private _firstLoaded As Boolean = True
#End Region

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        FillGrid()
    End Sub

    Private Sub txtPattern_EditValueChanged(sender As Object, e As EventArgs) Handles txtPattern.EditValueChanged
    End Sub

    Private Sub txtPattern_KeyDown(sender As Object, e As KeyEventArgs) Handles txtPattern.KeyDown
        If e.KeyCode = Keys.Enter Then
            e.Handled = True
            FillGrid()
        End If
    End Sub
End Class
