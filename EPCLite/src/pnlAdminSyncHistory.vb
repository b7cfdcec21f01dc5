''' <summary>
''' A read-only admin grid listing sync history from the "admin_GetSyncHistory" data call. InitPanel
''' blocks editing, adding and deleting rows, sets the view options, then loads the data.
''' RefreshData reloads through the same path.
''' </summary>
Public Class pnlAdminSyncHistory
    Implements IAdminPanel
    Public ReadOnly Property Control As Control Implements IAdminPanel.Control
        Get
            Return Me
        End Get
    End Property

    Public Property PanelInfo As PanelInfo Implements IAdminPanel.PanelInfo

    Sub InitPanel() Implements IAdminPanel.InitPanel

        With Me.GridView1.OptionsBehavior

            .AllowAddRows = DevExpress.Utils.DefaultBoolean.False
            .AllowDeleteRows = DevExpress.Utils.DefaultBoolean.False

            .Editable = False
        End With


        GridView1.OptionsView.ShowGroupPanel = False
        GridView1.OptionsView.ColumnAutoWidth = False
        GridView1.OptionsView.ShowIndicator = True

        FillGrid()
    End Sub

    Sub RefreshData() Implements IAdminPanel.RefreshData
        FillGrid()
    End Sub

    Sub SetActive(isActive As Boolean) Implements IAdminPanel.SetActive

    End Sub


    Sub SetInitParam(param As String) Implements IAdminPanel.SetInitParam

    End Sub


    Private Sub FillGrid()

        Dim ds = Root.DataService.GetData("admin_GetSyncHistory")
        ' Only the first table of the returned dataset is shown, and each load replaces the
        ' previous data source.
        GridControl1.DataSource = ds.Tables(0)
        ' Column auto-width is turned off in InitPanel, so widths are fitted to the content after
        ' every load.
        GridView1.BestFitColumns()
    End Sub
End Class
