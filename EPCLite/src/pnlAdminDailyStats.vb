''' <summary>
''' Shows daily statistics in a read-only generic grid with refresh and print preview buttons.
''' InitPanel applies the "Admin_DailyStats" grid layout and then loads data. RefreshData, called by
''' InitPanel and by the refresh button, fills the grid from "admin_GetDailyStats" with no
''' arguments.
''' </summary>
Public Class pnlAdminDailyStats
    Implements IAdminPanel

    Private _PanelInfo As PanelInfo

    Public Property PanelInfo() As PanelInfo Implements IBaseForm.PanelInfo
        Get
            Return _PanelInfo
        End Get
        Set(ByVal Value As PanelInfo)
            _PanelInfo = Value
        End Set
    End Property

    Public ReadOnly Property Control() As System.Windows.Forms.Control Implements IBaseForm.Control
        Get
            Return Me
        End Get
    End Property

    Public Sub InitPanel() Implements IBaseForm.InitPanel
        CtlGenericGrid1.SetupGrid("Admin_DailyStats")
        RefreshData()
    End Sub

    Public Sub RefreshData() Implements IBaseForm.RefreshData
        ' Uses the grid's asynchronous populate call, so rows may appear after this method
        ' returns.
        CtlGenericGrid1.PopulateAsync("admin_GetDailyStats", New Object() {})
    End Sub

    Public Sub SetActive(ByVal isActive As Boolean) Implements IBaseForm.SetActive

    End Sub

    Public Sub SetInitParam(ByVal param As String) Implements IBaseForm.SetInitParam

    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        RefreshData()
    End Sub

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        CtlGenericGrid1.ShowPrintPreview()
    End Sub

End Class
