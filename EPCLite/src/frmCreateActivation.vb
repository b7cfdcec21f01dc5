' Form that sends a customer code and chosen roles to the data service and shows the returned
' activation code. Loading translates the controls and fills the role checklist from settings;
' search fills the customer code from a picker form.
Imports System.Collections.Generic
Public Class frmCreateActivation
    Private Sub frmCreateActivation_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        InitControls()
    End Sub
    Public Sub InitControls()
        Root.Translator.TranslateControl(Me)
        '' Initialize Roles
        For Each Item In Root.Settings.GetList("InheritableRoles")
            ' The item starts checked only when it equals the DefaultRole setting.
            chkRoles.Properties.Items.Add(Item, Item = Root.Settings.GetSetting("DefaultRole"))
        Next
        chkRoles.Properties.SeparatorChar = ","c
        chkRoles.Properties.SelectAllItemVisible = False
    End Sub
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    Private Sub btnCreate_Click(sender As Object, e As EventArgs) Handles btnCreate.Click
        Dim arr As New List(Of String)
        For Each Item As DevExpress.XtraEditors.Controls.CheckedListBoxItem In chkRoles.Properties.Items
            If Item.CheckState = CheckState.Checked Then
                arr.Add(Item.Value.ToString)
            End If
        Next
        ' Checked roles become one pipe-joined string, e.g. "A|B"; none checked gives an empty
        ' string.
        Dim sRoles As String = String.Join("|", arr.ToArray)
        Dim ret As New CreateActivationResult
        Try
            ret = Root.DataService.CreateActivationCode(txtCustomerCode.Text, sRoles)
        Catch ex As Exception
            Utility.ShowError(ex.Message)
        End Try
        ' These lines also run after a failed call, when the boxes take whatever a newly
        ' constructed result holds.
        txtCustomerCode.Text = ret.CustomerCode
        txtCustomerName.Text = ret.CustomerName
        txtActivationCode.Text = ret.ActivationCode
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        Dim ret As String
        With New frmSelectCustomer
            ret = .ShowSelectCustomer
            .Dispose()
        End With
        ' An empty selection leaves the current code unchanged.
        If ret <> "" Then
            txtCustomerCode.Text = ret
        End If
    End Sub

End Class
