' Admin panel that requests an activation code for a customer with a chosen set of roles.
' InitPanel fills the checkable role list from settings. The search button picks a customer code
' through a selection dialog. The create button joins the checked roles and sends them with the
' customer code to the data service, then shows the returned customer and activation values.
Option Strict On
Option Infer Off
Imports DevExpress.XtraEditors.Controls
Public Class pnlAdminCreateActivation
    Implements IAdminPanel

    Public ReadOnly Property Control As Control Implements IAdminPanel.Control
        Get
            Return Me
        End Get
    End Property

    Public Property PanelInfo As PanelInfo Implements IAdminPanel.PanelInfo
    Public Sub InitPanel() Implements IAdminPanel.InitPanel
        Root.Translator.TranslateControl(Me)
        For Each r As String In Root.Settings.GetList("InheritableRoles")
            ' Each inheritable role is added, and it starts checked only when it equals the
            ' DefaultRole setting.
            chkRoles.Properties.Items.Add(r, r = Root.Settings.GetSetting("DefaultRole"))
        Next
        chkRoles.Properties.SeparatorChar = ","c
        chkRoles.Properties.SelectAllItemVisible = False
    End Sub

    Public Sub RefreshData() Implements IAdminPanel.RefreshData
    End Sub

    Public Sub SetActive(isActive As Boolean) Implements IAdminPanel.SetActive
    End Sub
    Public Sub SetInitParam(param As String) Implements IAdminPanel.SetInitParam
    End Sub

    Private Sub btnCreate_Click(sender As Object, e As EventArgs) Handles btnCreate.Click
        Dim r As New List(Of String)
        For Each i As CheckedListBoxItem In chkRoles.Properties.Items
            If i.CheckState = CheckState.Checked Then r.Add(i.Value.ToString)
        Next
        ' Example: checking roles A and C gives "A|C", and checking none gives an empty string.
        Dim roles As String = String.Join("|", r.ToArray)

        Dim result As New CreateActivationResult
        Try
            result = Root.DataService.CreateActivationCode(txtCustomerCode.Text, roles)
        Catch ex As Exception
            Utility.ShowError(ex.Message)
        End Try
        ' If the service call threw, result is still the freshly constructed object, so all three
        ' boxes are overwritten from it rather than keeping their earlier contents.
        txtCustomerCode.Text = result.CustomerCode
        txtCustomerName.Text = result.CustomerName
        txtActivationCode.Text = result.ActivationCode
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        Dim f As New frmSelectCustomer
        Dim cc As String = f.ShowSelectCustomer(txtCustomerCode.Text)
        f.Dispose()
        ' An empty return leaves every field as it was; otherwise the name and activation code are
        ' cleared because they belonged to the previous customer.
        If cc <> "" Then
            txtCustomerCode.Text = cc
            txtCustomerName.Text = ""
            txtActivationCode.Text = ""
        End If

    End Sub
End Class
