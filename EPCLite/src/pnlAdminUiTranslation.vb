' Shows the UI translation entries in an editable grid and saves each edit through the translator.
' Column 0 holds the source text and is read-only. Column 1 holds the translation and uses a memo
' editor. When a cell changes, the row's pair goes to Translator.SetEntry. On success the row is
' accepted and the main form re-translates itself; on failure the row is reverted. _isInitialized
' limits grid setup and handler wiring to the first InitPanel call.
Imports System.Windows.Forms
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraEditors.Repository

Public Class pnlAdminUiTranslation
    Implements IAdminPanel

    ''' <summary>
    ''' Also read by RefreshData: the load called from InitPanel runs before this is set, so the
    ''' initial sort is applied only on that first load.
    ''' </summary>
    Private _isInitialized As Boolean = False

    Public Sub New() 
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Public ReadOnly Property Control As Control Implements IAdminPanel.Control
        Get
            Return Me
        End Get
    End Property

    Private _panelInfo As PanelInfo
    Public Property PanelInfo As PanelInfo Implements IAdminPanel.PanelInfo
        Get
            Return _panelInfo
        End Get
        Set(value As PanelInfo)
            _panelInfo = value
        End Set
    End Property 
    Public Sub InitPanel() Implements IAdminPanel.InitPanel

        ' Later InitPanel calls do nothing, so CellValueChanged is attached only once.
        If Not _isInitialized Then
            Utility.SetupBaseGrid(GridView1) 
            GridView1.OptionsBehavior.Editable = True

            ' Configure row content appearance
            GridView1.RowHeight = 24 
            GridView1.OptionsCustomization.AllowRowSizing = True
            GridView1.OptionsView.RowAutoHeight = True
            GridView1.OptionsView.ShowIndicator = True
            GridView1.OptionsView.ColumnAutoWidth = True
            GridView1.ShowFindPanel()

            RefreshData()
            AddHandler GridView1.CellValueChanged, AddressOf gvw_CellValueChanged 
            _isInitialized = True
            
        End If
        
    End Sub


    Public Sub RefreshData() Implements IAdminPanel.RefreshData 
        Dim tbl As DataTable = Root.Translator.GetActiveEntries()
        GridControl1.DataSource = tbl
        ' Columns are addressed by position, and these settings are reapplied after every new
        ' binding.
        GridView1.Columns(0).OptionsColumn.AllowEdit = False
        GridView1.Columns(1).ColumnEdit = New RepositoryItemMemoEdit
        If Not _isInitialized Then
            ' On later refreshes the user's current sort order is left unchanged.
            GridView1.Columns(0).SortIndex = 0
        End If
        GridView1.BestFitColumns()
        ' Best-fit runs first, then the source column is fixed at 150 pixels.
        GridView1.Columns(0).Width = 150
        
    End Sub
 

    Private Sub gvw_CellValueChanged(sender As Object, e As CellValueChangedEventArgs)
        Dim dr As DataRow = GridView1.GetFocusedDataRow()
        If dr IsNot Nothing Then
            ' Both texts are read from the focused row, so the full pair is sent even when only
            ' the translation changed.
            Dim srcText As String = dr(0).ToString()
            Dim trgText As String = dr(1).ToString()
            ' False makes RejectChanges restore the last accepted values. True accepts the row and
            ' re-translates the main form so the new text shows at once.
            Dim isOK As Boolean = Root.Translator.SetEntry(srcText, trgText)
            If Not isOK Then
                dr.RejectChanges() 
            Else
                dr.AcceptChanges()
                Root.MainForm.Translate()
            End If
        End If 
        
    End Sub

    Public Sub SetActive(isActive As Boolean) Implements IAdminPanel.SetActive
        
    End Sub

    Public Sub SetInitParam(param As String) Implements IAdminPanel.SetInitParam
        
    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        RefreshData()
    End Sub
End Class
