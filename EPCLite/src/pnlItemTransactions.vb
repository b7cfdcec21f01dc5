' A detail panel that shows the transactions for ItemCode in a grid, loading them on a
' BackgroundWorker so the UI stays responsive. Initialize configures the grid once, and Populate,
' skipped in TcdMode, shows a centred progress panel and starts the worker. wrk_LoadData fetches
' the table on the worker thread, and wrk_LoadedData then binds it, sets up and translates the
' columns, best-fits them and hides the progress panel.
Imports DevExpress.XtraGrid.Views.Grid
Imports System.ComponentModel

Public Class pnlItemTransactions
    Implements IItemDetailPanel


    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    Property PanelName As String Implements IItemDetailPanel.PanelName
    Property ItemCode As String Implements IItemDetailPanel.ItemCode
    Property TcdMode As Boolean Implements IItemDetailPanel.TcdMode
    Property OwnerForm As frmItemDetail Implements IItemDetailPanel.OwnerForm

    Public Sub Populate() Implements IItemDetailPanel.Populate
        If Not Me.TcdMode Then
            PopulateWithProgressPanel()
        End If
    End Sub

    Public ReadOnly Property Control As Control Implements IItemDetailPanel.Control
        Get
            Return Me
        End Get
    End Property

    Public Sub Translate() Implements IItemDetailPanel.Translate
        Root.Translator.TranslateGridControl(Me.GridView1)
    End Sub

    Public Sub Initialize() Implements IItemDetailPanel.Initialize
        If Not _isInitialized Then
            InitControls()
            _isInitialized = True
        End If
    End Sub


    Private _isInitialized As Boolean = False

    Private Sub InitControls()
        Utility.SetUpGrid(Me.GridView1, "")
        Me.GridView1.OptionsView.ColumnAutoWidth = False
        Me.GridView1.OptionsSelection.MultiSelect = True
        ' Cell selection with multi-select lets users select arbitrary blocks of cells rather than
        ' whole rows.
        Me.GridView1.OptionsSelection.MultiSelectMode = GridMultiSelectMode.CellSelect
    End Sub

    Private Sub PopulateWithProgressPanel()
        ' Integer division centres the panel: a 400-wide control with a 100-wide panel puts it at
        ' x=150.
        Me.ProgressPanel1.Location = New Point((Me.Width - Me.ProgressPanel1.Width) \ 2, _
                 (Me.Height - Me.ProgressPanel1.Height) \ 2)
        Me.ProgressPanel1.Visible = True

        Dim wrk As New BackgroundWorker()
        AddHandler wrk.DoWork, New DoWorkEventHandler(AddressOf wrk_LoadData)
        AddHandler wrk.RunWorkerCompleted, New RunWorkerCompletedEventHandler(AddressOf Me.wrk_LoadedData)
        wrk.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' This runs off the UI thread, so it only fetches the table and hands it back through e.Result
    ''' without touching any controls.
    ''' </summary>
    Private Sub wrk_LoadData(ByVal sender As Object, ByVal e As DoWorkEventArgs)
        Dim dt As DataTable = Root.DataService.GetItemTransactions(Me.ItemCode)
        e.Result = dt
    End Sub

    Private Sub wrk_LoadedData(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs)
        ' An exception thrown in wrk_LoadData arrives here as e.Error, and the grid is emptied
        ' rather than left showing old rows.
        If (e.Error IsNot Nothing) Then
            Me.GridControl1.DataSource = Nothing
            Utility.ShowError(e.Error.Message)
        Else
            Me.GridControl1.DataSource = CType(e.Result, DataTable)

            ' Column setup, translation and best fit run after binding so they act on the newly
            ' bound table's columns.
            Utility.SetupDynamicColumns(Me.GridView1)
            Root.Translator.TranslateGridControl(Me.GridView1)
            Me.GridView1.BestFitColumns()

        End If

        Me.ProgressPanel1.Visible = False
        ' Each Populate creates a fresh worker, so it is disposed here once its work is done.
        CType(sender, BackgroundWorker).Dispose()
    End Sub
End Class
