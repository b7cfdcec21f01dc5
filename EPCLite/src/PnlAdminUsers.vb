' Admin panel that lists users through a shared generic grid control and offers refresh and print
' preview.
Imports EPCLite.Utility

Public Class pnlAdminUsers

    Implements IAdminPanel

    Public ReadOnly Property Control As Control Implements IBarPanel.Control
        Get
            Return Me
        End Get
    End Property

    Public Property PanelInfo As PanelInfo Implements IBarPanel.PanelInfo
    Public Sub InitPanel() Implements IBarPanel.InitPanel
        ' The grid layout must be set up before the first population.
        CtlGenericGrid1.SetupGrid("Admin_Users")
        RefreshData()

    End Sub

    Public Sub RefreshData() Implements IBarPanel.RefreshData
        ' The list is loaded through PopulateAsync with no parameters, and both InitPanel and the
        ' refresh button come through here.
        CtlGenericGrid1.PopulateAsync("admin_GetUsers", New Object() {})
    End Sub

    Public Sub SetActive(isActive As Boolean) Implements IBarPanel.SetActive

    End Sub

    Public Sub SetInitParam(param As String) Implements IBarPanel.SetInitParam

    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        RefreshData()
    End Sub

    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        CtlGenericGrid1.ShowPrintPreview()
    End Sub
End Class
