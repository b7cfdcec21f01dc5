Public Class frmItemDetail

    Private _itemCode As String = ""
    Private _tcdMode As Boolean = False

    Public Sub New()
        InitializeComponent()
        AddHandler ctlItemDetails1.pnlPanelHost.ControlAdded, AddressOf PanelHost_ControlAdded
    End Sub

    ''' <summary>
    ''' Shown modeless; closing the window disposes it, so callers never dispose it.
    ''' </summary>
    Public Sub ShowItem(itemCode As String, tcdMode As Boolean)
        _itemCode = itemCode
        _tcdMode = tcdMode
        Icon = Utility.GetAppIcon()
        Me.Text = itemCode
        BindHeader()
        Me.Show()
        ctlItemDetails1.ShowItem(itemCode, tcdMode)
        Utility.SetupHighContrast(Me)
    End Sub

    Public Sub BindHeader()
        Dim t = Root.DataService.GetItemHeader(_itemCode, _tcdMode)
        Utility.FormatHtmlDescription(t, "ItemHeader_HtmlDescription")
        If t.Rows.Count > 0 Then lblHeader.Text = t.Rows(0)("HtmlDescription").ToString Else lblHeader.Text = _itemCode
    End Sub

    ' The detail panels are created inside ctlItemDetails; each one hosted there gets this form as owner.
    Private Sub PanelHost_ControlAdded(sender As Object, e As ControlEventArgs)
        Dim panel = TryCast(e.Control, IItemDetailPanel)
        If panel IsNot Nothing Then panel.OwnerForm = Me
    End Sub
End Class
