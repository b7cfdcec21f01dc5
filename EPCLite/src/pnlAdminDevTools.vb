' An admin panel of developer tools: a skin picker, a button that clears the server-side cache,
' and a palette selector dialog. InitPanel translates the panel, preselects the saved skin, fills
' the combo with every registered skin name, and shows the cache button only to users in the Dev
' or Admin role. Picking a skin applies it immediately.
Imports DevExpress.XtraEditors.Repository

Public Class pnlAdminDevTools
    Implements IAdminPanel

    Public Property PanelInfo As PanelInfo Implements IAdminPanel.PanelInfo

    Public ReadOnly Property Control As System.Windows.Forms.Control Implements IAdminPanel.Control
        Get
            Return Me
        End Get
    End Property

    Public Sub InitPanel() Implements IAdminPanel.InitPanel
        Root.Translator.TranslateControl(Me)
        cboSkin.EditValue = Root.Settings.GetSetting("Skin")
        For Each s As DevExpress.Skins.SkinContainer In DevExpress.Skins.SkinManager.Default.Skins
            cboSkin.Properties.Items.Add(s.SkinName)
        Next

        btnClearCache.Visible = Root.DataService.IsInAnyRole({"Dev", "Admin"})
    End Sub

    Private Sub cboSkin_EditValueChanged(sender As Object, e As EventArgs) Handles cboSkin.EditValueChanged
        ' An empty selection applies nothing.
        If cboSkin.Text = "" Then Return
        ' Picking the saved skin again goes through StyleController, so the application's normal
        ' style setup is reapplied instead of setting the skin name alone.
        If cboSkin.Text = Root.Settings.GetSetting("Skin") Then
            StyleController.InitializeStyle()
        Else
            DevExpress.LookAndFeel.UserLookAndFeel.Default.SkinName = cboSkin.Text
        End If
    End Sub

    Private Sub btnClearCache_Click(sender As Object, e As EventArgs) Handles btnClearCache.Click
        Dim ws = New MyDataServiceExt.DataServiceExtSoapClient()
        ' Service errors are shown to the user, not rethrown.
        Try
            ws.ClearCache(ImplSpec.Active)
        Catch ex As Exception
            ShowError(ex.Message)
        Finally
            ' If Close throws, for example on a faulted channel, Abort still releases the client.
            Try
                ws.Close()
            Catch
                ws.Abort()
            End Try
        End Try
    End Sub

    Public Sub RefreshData() Implements IAdminPanel.RefreshData

    End Sub

    Public Sub SetActive(isActive As Boolean) Implements IAdminPanel.SetActive

    End Sub

    Public Sub SetInitParam(param As String) Implements IAdminPanel.SetInitParam

    End Sub

    Private Sub btnColorSwatces_Click(sender As Object, e As EventArgs) Handles btnColorSwatces.Click
        Using frm = New DevExpress.Customization.SvgSkinPaletteSelector(Root.MainForm)
            frm.ShowDialog()
        End Using
    End Sub
End Class
