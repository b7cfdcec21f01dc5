' Hosts a WebView2 browser as a main panel. InitControls starts an asynchronous setup that creates
' the browser environment in a temporary folder, wires up its event handlers and loads the page.
' Each focus also calls LoadPage. The address comes from the initialization argument, either used
' directly or, with an "AppSettings:" prefix, read from a stored setting under the key that
' follows. When editing is allowed, an address box lets the user preview a new address or save it,
' and saving needs a HEAD request that returns 200 OK.
Imports System.IO
Imports Microsoft.Web.WebView2.WinForms
Imports Microsoft.Web.WebView2.Core
Imports System.ComponentModel
Imports System.Runtime.InteropServices
<ComVisible(True)> _
Public Class pnlWebBrowser2
    Implements IMainPanel
    Dim _url As String = ""
    Dim _initParam As String = ""
    ''' <summary>
    ''' This is set only for the "AppSettings:" form. When it is non-empty, saved addresses are
    ''' written to that setting instead of replacing _initParam.
    ''' </summary>
    Dim _urlKey As String = ""
    ''' <summary>
    ''' This is per instance, so the folder is cleared once for each panel object.
    ''' </summary>
    Dim _cacheInitialized As Boolean = False

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Each JSON message the page posts is handed to the scripting object created in
    ''' InitializeAsync.
    ''' </summary>
    Private Sub ctlWebView_WebMessageReceived(sender As Object, e As CoreWebView2WebMessageReceivedEventArgs)
        objectForScripting.EvalWebMessage(e.WebMessageAsJson)
    End Sub

    Private Sub ctlWebView_NewWindowRequested(sender As Object, e As CoreWebView2NewWindowRequestedEventArgs)
        ' Marking the request handled suppresses the popup window, and nothing opens in its place.
        e.Handled = True
    End Sub


    Public Sub CheckHighContrastMode() Implements IMainPanel.CheckHighContrastMode

    End Sub

    Public ReadOnly Property Control As System.Windows.Forms.UserControl Implements IMainPanel.Control
        Get
            Return Me
        End Get
    End Property

    Public Sub ExecuteCommand(ByVal commandName As String, ByVal arg As String) Implements IMainPanel.ExecuteCommand

    End Sub

    Public Sub InitControls() Implements IMainPanel.InitControls
        ' This is not awaited, so it returns before the browser is ready.
        InitializeAsync()
    End Sub

    Public Sub InvalidateData() Implements IMainPanel.InvalidateData

    End Sub

    Dim _IsActivated As Boolean

    Public Property IsActivated() As Boolean Implements IMainPanel.IsActivated
        Get
            Return _IsActivated
        End Get
        Set(ByVal value As Boolean)
            _IsActivated = value
        End Set
    End Property

    Public Sub OnPanelGotFocus() Implements IMainPanel.OnPanelGotFocus
        ' LoadPage re-reads the address each time, but it only navigates before the first load.
        LoadPage()
    End Sub

    Public Sub OnPanelLostFocus() Implements IMainPanel.OnPanelLostFocus

    End Sub

    Public Sub SetInitializationArgs(ByVal args As String) Implements IMainPanel.SetInitializationArgs
        _initParam = args
    End Sub

    Dim _isPageLoaded As Boolean = False
    Private Sub LoadPage()
        If _initParam.StartsWith("AppSettings:") Then
            ' For example, "AppSettings:HomeUrl" gives the key "HomeUrl", whose stored value
            ' becomes the address.
            _urlKey = _initParam.Replace("AppSettings:", "")
            _url = Root.DataService.AppSetting_Get(_urlKey)
        Else
            _url = _initParam
        End If

        If pnlEdit.Visible Then txtUrl.Text = _url

        ' The save path clears this flag so that the next call navigates again.
        If Not _isPageLoaded Then
            ctlWebView.Source = New Uri(_url)
            _isPageLoaded = True
        End If
    End Sub

    Private Sub txtUrl_ButtonClick(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles txtUrl.ButtonClick
        ' The glyph button only previews the typed address without saving it. Any other button
        ' validates the address, checks it and saves it.
        If e.Button.Kind = DevExpress.XtraEditors.Controls.ButtonPredefines.Glyph Then
            If Uri.IsWellFormedUriString(txtUrl.Text, UriKind.Absolute) Then
                Try
                    ctlWebView.Source = New Uri(txtUrl.Text)
                Catch ex As Exception
                    Utility.ShowError(ex.Message)
                End Try
            End If
        Else
            Dim newUrl = txtUrl.Text
            If Not String.IsNullOrEmpty(newUrl) Then
                If Not Uri.IsWellFormedUriString(newUrl, UriKind.Absolute) Then
                    Utility.ShowError("Invalid uri form.")
                    Return
                End If
                If RemoteFileExists(newUrl) Then
                    ' With no setting key, the new address replaces the initialization argument so
                    ' later LoadPage calls keep it. Otherwise the value returned by AppSetting_Set
                    ' becomes the current address.
                    If String.IsNullOrEmpty(_urlKey) Then
                        _initParam = newUrl
                        _url = newUrl
                    Else
                        _url = Root.DataService.AppSetting_Set(_urlKey, newUrl)
                    End If
                    txtUrl.Text = _url
                    _isPageLoaded = False
                    LoadPage()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Any exception, including error statuses that GetResponse raises, yields False. Any success
    ''' status other than 200, such as 204, also yields False.
    ''' </summary>
    Private Function RemoteFileExists(ByVal url As String) As Boolean
        Try
            Dim request As System.Net.HttpWebRequest = System.Net.WebRequest.Create(url)
            request.Method = "HEAD"
            Dim response As System.Net.HttpWebResponse = request.GetResponse()
            response.Close()
            Return (response.StatusCode = Net.HttpStatusCode.OK)
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Sub goToPanel(ByVal panelName As String)
        Root.MainForm.GoToPanel(panelName)
    End Sub

    Private Async Sub InitializeAsync()

        ' The same setting, which defaults to False, controls both the edit bar and whether
        ' context menus, dev tools and the status bar stay enabled.
        Dim allowEdit = Root.Settings.GetSetting("pnlWebBrowser2_AllowEdit", False)
        pnlEdit.Visible = allowEdit

        Dim tmpPath = Path.Combine(Path.GetTempPath(), "SolroRel", ImplSpec.Active)
        ' Delete failures are ignored, and setup goes on with whatever the folder still holds.
        If Not _cacheInitialized Then
            If Directory.Exists(tmpPath) Then
                Try
                    Directory.Delete(tmpPath, True)
                Catch ex As Exception

                End Try
            End If
            _cacheInitialized = True
        End If

        ' Passing Nothing for the browser folder uses the installed runtime, and tmpPath serves as
        ' the user data folder.
        Dim webEnv = Await CoreWebView2Environment.CreateAsync(Nothing, tmpPath)

        Await ctlWebView.EnsureCoreWebView2Async(webEnv)
        ' Subscribe to the WebView2.WebMessageReceived event.
        AddHandler ctlWebView.CoreWebView2.WebMessageReceived, AddressOf ctlWebView_WebMessageReceived

        AddHandler ctlWebView.CoreWebView2.NewWindowRequested, AddressOf ctlWebView_NewWindowRequested

        If Not allowEdit Then
            ctlWebView.CoreWebView2.Settings.AreDefaultContextMenusEnabled = False
            ctlWebView.CoreWebView2.Settings.AreDevToolsEnabled = False
            ctlWebView.CoreWebView2.Settings.IsStatusBarEnabled = False
        End If

        objectForScripting = New EdgeViewScriptManager() With {.Owner = ctlWebView}

        ' The page loads here once setup has finished, whether or not the panel has gained focus
        ' yet.
        LoadPage()
    End Sub
    Dim objectForScripting As EdgeViewScriptManager

End Class
