' Lists every registered skin name and applies the chosen one to the default look and feel as soon
' as the selection changes.
Imports DevExpress.LookAndFeel
Imports System.Collections.Generic
Imports DevExpress.Skins
Public Class pnlAdminSkinSelector
    Implements IAdminPanel

    Public Property PanelInfo As PanelInfo Implements IPanelInterface.PanelInfo

    Public ReadOnly Property Control As Windows.Forms.Control Implements IAdminPanel.Control
        Get
            Return Me
        End Get
    End Property

    Public Sub InitPanel() Implements IAdminPanel.InitPanel
        FillLbSkins()
    End Sub

    Public Sub RefreshData() Implements IAdminPanel.RefreshData
    End Sub

    Public Sub SetActive(isActive As Boolean) Implements IAdminPanel.SetActive
    End Sub

    Public Sub SetInitParam(param As String) Implements IPanelInterface.SetInitParam
    End Sub

    ''' <summary>
    ''' Starts True so selection events raised while the list is bound, before or during
    ''' FillLbSkins, do not change the skin.
    ''' </summary>
    Dim populatingSkins As Boolean = True

    Private Sub FillLbSkins()
        populatingSkins = True
        Dim l = New List(Of String)
        For Each c As SkinContainer In SkinManager.Default.Skins
            l.Add(c.SkinName)
        Next
        lbSkins.DataSource = l
        ' Preselects the current skin; this raises SelectedValueChanged, which the flag ignores.
        lbSkins.SelectedValue = UserLookAndFeel.Default.SkinName
        populatingSkins = False
    End Sub

    Private Sub lbSkins_SelectedValueChanged(sender As Object, e As EventArgs) Handles lbSkins.SelectedValueChanged
        If populatingSkins Then
            Return
        End If
        ' Assigning the default skin name restyles the application immediately.
        UserLookAndFeel.Default.SkinName = lbSkins.SelectedValue.ToString

    End Sub

End Class
