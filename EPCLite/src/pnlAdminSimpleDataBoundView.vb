' Shows a grid whose contents come from a command name, with refresh, print-preview and an Actions
' menu built from settings. SetInitParam must run before InitPanel, because InitPanel sets up and
' fills the grid using the stored command name. PanelInfo must also be set first, since building
' the Actions menu reads its Name.
Imports System.Windows.Forms
Imports DevExpress.XtraBars
Public Class pnlAdminSimpleDataBoundView
    Implements IAdminPanel

    ''' <summary>
    ''' Command name from SetInitParam, reused by every grid setup and populate call.
    ''' </summary>
    Dim _cmdName As String
    Public Property PanelInfo As PanelInfo Implements IPanelInterface.PanelInfo

    Public ReadOnly Property Control As Windows.Forms.Control Implements IAdminPanel.Control
        Get
            Return Me
        End Get
    End Property

    Public Sub InitPanel() Implements IAdminPanel.InitPanel
        Me.CtlGenericGrid1.SetupGrid(_cmdName)
        For Each item As BarItem In Me.BarManager1.Items
            ' Only items named with the "btn" prefix get translated captions, looked up as
            ' "<Name>.Caption", e.g. btnRefresh uses "btnRefresh.Caption".
            If item.Name.StartsWith("btn") Then item.Caption = Root.Translator.TryGetString(item.Name + ".Caption")
        Next
        PopulateActions()
        RefreshData()
    End Sub

    Public Sub RefreshData() Implements IAdminPanel.RefreshData
        ' The command runs with an empty parameter array, so the same query is reissued on each
        ' refresh.
        Me.CtlGenericGrid1.PopulateAsync(_cmdName, New Object() {})
    End Sub

    Public Sub SetActive(isActive As Boolean) Implements IAdminPanel.SetActive
    End Sub

    Public Sub SetInitParam(param As String) Implements IPanelInterface.SetInitParam
        _cmdName = param
    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.ItemClick
        RefreshData()
    End Sub

    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.ItemClick
        CtlGenericGrid1.ShowPrintPreview()
    End Sub

    Private Sub PopulateActions()
        ' A panel named "Users", for example, reads the setting "AdminPanel.Users.Actions".
        Dim strSetting = "AdminPanel." + Me.PanelInfo.Name + ".Actions"
        If Not Root.Settings.ContainsKey(strSetting) Then
            mnuActions.Visibility = BarItemVisibility.Never
            Return
        End If
        Dim actions = Root.Settings.GetList(strSetting)
        If actions.Length = 0 Then
            mnuActions.Visibility = BarItemVisibility.Never
            Return
        End If

        For Each shortName In actions
            Dim action = CustomAction.GetCustomAction(shortName)
            ' Names that are null or do not resolve to an action are skipped rather than added as
            ' dead buttons.
            If shortName Is Nothing OrElse action Is Nothing Then
                Continue For
            End If
            Dim item = New BarButtonItem(Me.BarManager1, shortName)
            item.Name = "btn" + shortName
            item.Caption = Root.Translator.TryGetString("CustomAction." + action.Name + ".Caption")
            ' The action travels in Tag so the single shared click handler can recover it.
            item.Tag = action
            AddHandler item.ItemClick, AddressOf CustomAction_Click
            mnuActions.ItemLinks.Add(item)
        Next

        mnuActions.Caption = Root.Translator.TryGetString("btnActions.Caption")
        ' The menu stays hidden if every listed name was skipped.
        If mnuActions.ItemLinks.Count > 0 Then
            mnuActions.Visibility = BarItemVisibility.Always
        Else
            mnuActions.Visibility = BarItemVisibility.Never
        End If
    End Sub

    Private Sub CustomAction_Click(sender As Object, e As ItemClickEventArgs)
        Dim action = CType(e.Item.Tag, CustomAction)

        Try
            ' A success with an empty message shows nothing; a failure always shows an error,
            ' falling back to "Unknown error", and exceptions are shown by message.
            Dim res = action.Execute()
            If res.Success Then
                If Not String.IsNullOrEmpty(res.Message) Then
                    ShowInfo(res.Message)
                End If
            ElseIf Not String.IsNullOrEmpty(res.Message) Then
                ShowError(res.Message)
            Else
                ShowError("Unknown error")
            End If
        Catch ex As Exception
            ShowError(ex.Message)
        End Try
    End Sub

End Class
