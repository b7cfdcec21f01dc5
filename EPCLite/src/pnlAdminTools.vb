' Admin tools panel that lets the user pick an application skin, open the activation dialog, view
' user, customer and daily statistics as generic data sets, and clear the data service's server
' cache. InitControls fills the skin list and hides the clear-cache button for anyone outside the
' Dev or Admin roles. The other panel hooks are empty.
Imports DevExpress.LookAndFeel
Imports DevExpress.Skins
Imports EPCLite.MyDataServiceExt
Public Class pnlAdminTools
    Implements IMainPanel
    Public ReadOnly Property Control As UserControl Implements IMainPanel.Control
        Get
            Return Me
        End Get
    End Property

    Public Sub InvalidateData() Implements IMainPanel.InvalidateData

    End Sub

    Public Sub CheckHighContrastMode() Implements IMainPanel.CheckHighContrastMode
        Utility.SetupHighContrast(Me)
    End Sub

    Public Sub InitControls() Implements IMainPanel.InitControls
        ' The current skin is selected before the list of all registered skin names is added, so
        ' the editor opens on the skin in use.
        cboSkin.EditValue = StyleController.SkinName
        For Each skn As SkinContainer In SkinManager.Default.Skins
            cboSkin.Properties.Items.Add(skn.SkinName)
        Next
        ' Roles are checked only here, so a role change takes effect only when InitControls runs
        ' again.
        btnClearCache.Visible = Root.DataService.IsInAnyRole({"Dev", "Admin"})
    End Sub

    Private _IsActivated As Boolean
    Public Property IsActivated As Boolean Implements IMainPanel.IsActivated
        Get
            Return _IsActivated
        End Get
        Set(value As Boolean)
            _IsActivated = value
        End Set
    End Property

    Public Sub OnPanelGotFocus() Implements IMainPanel.OnPanelGotFocus

    End Sub

    Public Sub OnPanelLostFocus() Implements IMainPanel.OnPanelLostFocus

    End Sub

    Private Sub btnCreateActivation_Click(sender As Object, e As EventArgs) Handles btnCreateActivation.Click
        Dim Activation As New frmCreateActivation
        Activation.ShowDialog()
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
        Activation.Dispose()
    End Sub

    Private Sub btnShowUsers_Click(sender As Object, e As EventArgs) Handles btnShowUsers.Click
        ' Each report button passes a named data source with an empty argument list.
        Utility.ShowGenericData("admin_GetUsers", New Object() {}, True)
    End Sub

    Private Sub btnCustomers_Click(sender As Object, e As EventArgs) Handles btnCustomers.Click
        Utility.ShowGenericData("admin_GetCustomerStats", New Object() {}, True)
    End Sub

    Private Sub btnDailyStats_Click(sender As Object, e As EventArgs) Handles btnDailyStats.Click
        Utility.ShowGenericData("admin_GetDailyStats", New Object() {}, True)
    End Sub

    Private Sub cboSkin_EditValueChanged(sender As Object, e As EventArgs) Handles cboSkin.EditValueChanged
        ' A cleared selection changes nothing.
        If cboSkin.Text = "" Then
            Return
        End If
        ' Choosing the skin saved in settings goes through StyleController.InitializeStyle. Any
        ' other choice is applied straight to the default look and feel and is not written back to
        ' settings here.
        If cboSkin.Text = Root.Settings.GetSetting("Skin") Then
            StyleController.InitializeStyle()
            Return
        End If

        UserLookAndFeel.Default.SkinName = cboSkin.Text
    End Sub

    Private Sub btnClearCache_Click(sender As Object, e As EventArgs) Handles btnClearCache.Click
        Dim dse_client As New MyDataServiceExt.DataServiceExtSoapClient()
        Try
            ' Close ends the channel normally after success. After a failure the channel may be
            ' faulted, where Close can throw, so Abort tears it down before the error is shown.
            dse_client.ClearCache(ImplSpec.Active)
            dse_client.Close()
        Catch ex As Exception
            dse_client.Abort()
            Utility.ShowError(ex.Message)
        End Try
    End Sub

    Public Sub ExecuteCommand(commandName As String, arg As String) Implements IMainPanel.ExecuteCommand

    End Sub

    Public Sub SetInitializationArgs(args As String) Implements IMainPanel.SetInitializationArgs

    End Sub


End Class
