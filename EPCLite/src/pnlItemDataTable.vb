' Shows one item's rows from a configurable entity as a read-only grid. Initialize loads the
' panel's settings by PanelName once and lets them shape the grid columns. Populate must follow
' Initialize, since it reads the storage and entity name from those settings.
Imports EPCLite.Data
Public Class pnlItemDataTable
    Implements IItemDetailPanel

    Public Property PanelName As String Implements IItemDetailPanel.PanelName
    Public Property ItemCode As String Implements IItemDetailPanel.ItemCode

    Public Property TcdMode As Boolean Implements IItemDetailPanel.TcdMode


    Private gridHasSetup As Boolean = False
    Public Property OwnerForm As frmItemDetail Implements IItemDetailPanel.OwnerForm

    Private _inf As ItemDataTablePanelInfo
    Private _isInitialized As Boolean = False

    Public Sub Populate() Implements IItemDetailPanel.Populate
        Me.Cursor = Cursors.WaitCursor
        Try
            ' The command name is built from the entity name: EntityName "Stock" calls
            ' bo_Stock_GetList on the configured storage, with the item code as its only argument.
            Dim tbl = Root.DataService.GetData(_inf.Storage, $"bo_{_inf.EntityName}_GetList", New Object() {ItemCode}).Tables(0)
            GridControl1.DataSource = tbl
            Root.Translator.TranslateGridControl(GridView1)
            ' Columns are generated from the data only when SetUpGrid defined none for this
            ' entity.
            If Not gridHasSetup Then
                Utility.SetupDynamicColumns(GridView1)
            End If
            GridView1.BestFitColumns()
        Catch ex As Exception
            Utility.ShowError(ex.Message)
            ' On failure the grid is emptied instead of keeping the previous item's rows.
            GridControl1.DataSource = Nothing
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    Public ReadOnly Property Control As Control Implements IItemDetailPanel.Control
        Get
            Return Me
        End Get

    End Property

    Public Sub Translate() Implements IItemDetailPanel.Translate
        Root.Translator.TranslateGridControl(GridView1)
    End Sub

    Public Sub Initialize() Implements IItemDetailPanel.Initialize
        ' PanelName must be set before the first call, because it selects the settings that are
        ' loaded. Later calls change nothing.
        If Not _isInitialized Then
            _inf = New ItemDataTablePanelInfo
            _inf.Load(Me.PanelName)
            InitControls()
            _isInitialized = True
        End If
    End Sub

    Private Sub InitControls()
        Utility.SetUpGrid(GridView1, _inf.EntityName)
        If GridView1.Columns.Count > 0 Then
            gridHasSetup = True
        End If
    End Sub
End Class
