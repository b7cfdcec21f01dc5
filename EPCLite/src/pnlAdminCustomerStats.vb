' Admin panel that lists customer statistics in a generic grid. InitPanel sets up the grid layout
' named "Admin_CustomerStats" and then loads the data. RefreshData, also run by the refresh
' button, repopulates the grid asynchronously from "admin_GetCustomerStats" with an empty argument
' list. The export button opens the grid's print preview.
Option Strict On
Option Infer Off
Public Class pnlAdminCustomerStats
    Implements IAdminPanel
    Public Property PanelInfo As PanelInfo Implements IAdminPanel.PanelInfo
    Public ReadOnly Property Control As Control Implements IAdminPanel.Control
        Get
            Return Me
        End Get
    End Property

    Public Sub InitPanel() Implements IAdminPanel.InitPanel
        CtlGenericGrid1.SetupGrid("Admin_CustomerStats")
        RefreshData()

    End Sub

    Public Sub RefreshData() Implements IAdminPanel.RefreshData
        CtlGenericGrid1.PopulateAsync("admin_GetCustomerStats", New Object() {})

    End Sub

    Public Sub SetActive(isActive As Boolean) Implements IAdminPanel.SetActive

    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        RefreshData()
    End Sub

    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        CtlGenericGrid1.ShowPrintPreview()
    End Sub
    Public Sub SetInitParam(param As String) Implements IAdminPanel.SetInitParam

    End Sub
End Class
