' Item-detail panel that shows stock rows for the current ItemCode in a grid. Initialize sets up
' the grid once, and Populate loads the data on a background worker while a centred progress panel
' is shown. The worker's completion handler binds the result or reports the error, then hides the
' progress panel and disposes the worker. In TcdMode, Populate does nothing.
Imports System.ComponentModel
Public Class pnlItemStock
    Implements IItemDetailPanel
    Private _PanelName As String
    Public Property PanelName As String Implements IItemDetailPanel.PanelName
        Get
            Return _PanelName
        End Get
        Set(value As String)
            _PanelName = value
        End Set
    End Property

    Private _ItemCode As String
    Public Property ItemCode As String Implements IItemDetailPanel.ItemCode
        Get
            Return _ItemCode
        End Get
        Set(value As String)
            _ItemCode = value
        End Set
    End Property

    Private _TcdMode As Boolean
    Public Property TcdMode As Boolean Implements IItemDetailPanel.TcdMode
        Get
            Return _TcdMode
        End Get
        Set(value As Boolean)
            _TcdMode = value
        End Set
    End Property


    Private _OwnerForm As frmItemDetail
    Public Property OwnerForm As frmItemDetail Implements IItemDetailPanel.OwnerForm
        Get
            Return _OwnerForm
        End Get
        Set(value As frmItemDetail)
            _OwnerForm = value
        End Set
    End Property

    Public Sub Populate() Implements IItemDetailPanel.Populate
        ' In TcdMode no request is made and the grid keeps whatever it already shows.
        If TcdMode Then Return
        PopulateWithProgressPanel()
    End Sub

    Public ReadOnly Property Control As Control Implements IItemDetailPanel.Control
        Get
            Return Me
        End Get
    End Property

    Public Sub Translate() Implements IItemDetailPanel.Translate
        Root.Translator.TranslateGridControl(GridView1)
    End Sub

    ''' <summary>
    ''' Repeated Initialize calls skip grid setup after the first. Populate does not check this
    ''' flag.
    ''' </summary>
    Dim _isInitialized As Boolean = False
    Public Sub Initialize() Implements IItemDetailPanel.Initialize
        If _isInitialized Then Return
        InitControls()
        _isInitialized = True
    End Sub

    Private Sub InitControls()
        Utility.SetUpGrid(GridView1, "")
        GridView1.OptionsView.ColumnAutoWidth = True
    End Sub

    Private Sub PopulateWithProgressPanel()
        ' Integer division centres the panel: a width of 400 and a panel width of 100 put it at x
        ' = 150.
        ProgressPanel1.Location = New Point((Width - ProgressPanel1.Width) \ 2, (Height - ProgressPanel1.Height) \ 2)
        ProgressPanel1.Visible = True
        ' Each call creates its own worker with no cancellation, so overlapping loads are possible
        ' and the last to complete sets the grid.
        Dim bwrk As BackgroundWorker = New BackgroundWorker()
        AddHandler bwrk.DoWork, AddressOf wrk_LoadData
        AddHandler bwrk.RunWorkerCompleted, AddressOf wrk_LoadedData
        bwrk.RunWorkerAsync()
    End Sub

    Private Sub wrk_LoadData(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        ' Runs off the UI thread and reads ItemCode when the work starts. An exception here
        ' arrives as e.Error in the completion handler.
        Dim dt As DataTable = Root.DataService.GetItemStock(ItemCode)
        e.Result = dt
    End Sub
    Private Sub wrk_LoadedData(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs)
        If e.Error IsNot Nothing Then
            Me.GridControl1.DataSource = Nothing
            Utility.ShowError(e.Error.Message)
        Else
            GridControl1.DataSource = CType(e.Result, DataTable)
            ' Column setup, translation and best-fit follow binding because they act on the
            ' columns the new table produces.
            Utility.SetupDynamicColumns(GridView1)
            Root.Translator.TranslateGridControl(GridView1)
            GridView1.BestFitColumns()
        End If
        ProgressPanel1.Visible = False
        ' The worker is used only once, so it is disposed after delivering its result.
        CType(sender, BackgroundWorker).Dispose()
    End Sub

End Class
