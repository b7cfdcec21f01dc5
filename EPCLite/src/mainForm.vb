Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Navigation

''' <summary>
''' The main window: a navigation of the main panels named by the setting "MainPanels" (names
''' separated by "|"), each created once by name and hosted docked, plus the tools only the main
''' window starts.
''' </summary>
Public Class mainForm

    ''' <summary>
    ''' Panels created so far, keyed by name without regard to case, so "Orders" and "orders" share
    ''' one instance. Entries are only added, never removed, so a panel lives as long as the window.
    ''' </summary>
    Private _panels As New Dictionary(Of String, IMainPanel)(StringComparer.InvariantCultureIgnoreCase)
    ''' <summary>
    ''' The panel currently visible in pnlHost. It is Nothing until the first GoToPanel succeeds.
    ''' </summary>
    Private _activePanel As IMainPanel

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        Root.MainForm = Me
        Icon = Utility.GetAppIcon()
        Dim panelNames = Root.Settings.GetList("MainPanels")
        ' Each accordion element keeps the raw panel name in Tag. Translate replaces its Text, and
        ' a click sends the Tag to GoToPanel.
        For Each panelName In panelNames
            Dim elm = AccordionControl1.Elements.Add()
            elm.Style = ElementStyle.Item
            elm.Name = "itm" & panelName
            elm.Tag = panelName
            elm.Text = panelName
        Next
        Utility.SetBarItemVisibility(btnHighContrast, Root.Settings.AllowVisuallyImpairedMode)
        ' Changing customer is offered only to the Dev, Admin and Internal roles.
        Utility.SetBarItemVisibility(btnChangeCustomer, Root.DataService.IsInAnyRole({"Dev", "Admin", "Internal"}))
        btnHighContrast.Down = Root.HighContrastMode
        Translate()
        ShowScrollingText()
        ' The first listed panel opens at start. An empty list leaves the host empty.
        If panelNames.Length > 0 Then GoToPanel(panelNames(0))
    End Sub

    Protected Overrides Sub OnShown(e As EventArgs)
        MyBase.OnShown(e)
        ' The splash screen closes only once the main window is on screen, and the admin message
        ' then shows modally above it.
        Root.SplashScreen.Close()
        CheckAdminMessage()
    End Sub

    ''' <summary>
    ''' Creates the panel on first use (InitControls runs once), hides the active one and shows this.
    ''' Unknown panel names do nothing. An initArg replaces the panel's init parameter when the panel is created.
    ''' </summary>
    Public Sub GoToPanel(panelName As String, Optional initArg As String = "")
        Dim pnl As IMainPanel = Nothing
        If Not _panels.TryGetValue(panelName, pnl) Then
            ' If CreateMainPanel cannot make the name it returns Nothing. Nothing is cached in
            ' that case, so the next call tries again.
            pnl = Utility.CreateMainPanel(panelName)
            If pnl Is Nothing Then Exit Sub
            ' initArg is used only when the panel is created. It is ignored for a cached panel,
            ' and an empty string is ignored too.
            If initArg <> "" Then pnl.SetInitializationArgs(initArg)
            pnl.Control.Dock = DockStyle.Fill
            pnl.Control.Visible = False
            pnlHost.Controls.Add(pnl.Control)
            ' InitControls runs only if the new instance is not already marked activated. The flag
            ' is then set, so it never runs twice for one panel.
            If Not pnl.IsActivated Then
                pnl.InitControls()
                pnl.IsActivated = True
            End If
            pnl.CheckHighContrastMode()
            _panels(panelName) = pnl
        End If
        ' Selecting the active panel again does nothing, so no focus events fire twice.
        If pnl Is _activePanel Then Exit Sub
        If _activePanel IsNot Nothing Then
            ' The old panel is told it lost focus before it is hidden. The new one is told it got
            ' focus only after it is visible and on top.
            _activePanel.OnPanelLostFocus()
            _activePanel.Control.Visible = False
        End If
        _activePanel = pnl
        pnl.Control.Visible = True
        pnl.Control.BringToFront()
        pnl.OnPanelGotFocus()
    End Sub

    ''' <summary>
    ''' With activate the panel is opened first; otherwise only a panel already open gets the command.
    ''' </summary>
    Public Sub SendCommand(panelName As String, commandName As String, arg As String, activate As Boolean)
        ' Without activate, a panel that was never opened is not created, so the command is
        ' silently dropped.
        If activate Then GoToPanel(panelName)
        If _panels.ContainsKey(panelName) Then _panels(panelName).ExecuteCommand(commandName, arg)
    End Sub

    Public Sub Translate()
        ' The title carries the current customer's name, so this must run again after a customer
        ' change.
        Me.Text = String.Format("{0} - {1}", Root.SwName, Root.DataService.CustomerName)
        Root.Translator.TranslateBarManager(BarManager1)
        For Each elm As AccordionControlElement In AccordionControl1.Elements
            ' Tag "Orders" looks up "MainPanel.Orders.Text" and falls back to "Orders".
            elm.Text = Root.Translator.TryGetString("MainPanel." & elm.Tag.ToString & ".Text", elm.Tag.ToString)
        Next
    End Sub

    Public Sub CheckAdminMessage()
        Dim message = Root.DataService.GetAdminMessage()
        ' A Nothing or empty message means no dialog is shown.
        If String.IsNullOrEmpty(message) Then Exit Sub
        Dim frm As New dlgInfoDialog
        frm.ShowInfo(message, New Object() {})
        frm.Dispose()
    End Sub

    Private Sub ShowScrollingText()
        Dim message = ""
        Try
            ' Any failure is swallowed and treated as empty text, which hides the ticker and lets
            ' start-up go on.
            message = Root.DataService.GetScrollingText()
        Catch ex As Exception
        End Try
        ctlScrollingText1.Visible = message.Trim <> ""
        ctlScrollingText1.SetMessage(message)
    End Sub

    Private Sub AccordionControl1_ElementClick(sender As Object, e As ElementClickEventArgs) Handles AccordionControl1.ElementClick
        GoToPanel(e.Element.Tag.ToString)
    End Sub

    Private Sub btnSettings_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnSettings.ItemClick
        Using frm As New frmSettings
            frm.ShowDialog(Me)
        End Using
        ' Titles and captions are read again after the settings dialog closes, whatever its
        ' result.
        Translate()
    End Sub

    Private Sub btnHighContrast_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnHighContrast.ItemClick
        Root.HighContrastMode = Not Root.HighContrastMode
        btnHighContrast.Down = Root.HighContrastMode
        ' The style is rebuilt first, so each created panel's CheckHighContrastMode sees the new
        ' mode. Panels created later check the mode in GoToPanel.
        StyleController.InitializeStyle()
        For Each pnl In _panels.Values
            pnl.CheckHighContrastMode()
        Next
    End Sub

    Private Sub btnChangeCustomer_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnChangeCustomer.ItemClick
        Dim customerCode As String
        Using frm As New frmSelectCustomer
            customerCode = frm.ShowSelectCustomer()
        End Using
        ' A cancelled picker returns "", which leaves the current customer unchanged.
        If String.IsNullOrEmpty(customerCode) Then Exit Sub
        Try
            Root.DataService.ChangeCustomer(customerCode)
        Catch ex As Exception
            Utility.ShowError(ex.Message)
            Exit Sub
        End Try
        ' This runs only after a successful change. The title is refreshed and every created panel
        ' is told its data is stale; the active panel stays on screen.
        Translate()
        For Each pnl In _panels.Values
            pnl.InvalidateData()
        Next
    End Sub
End Class
