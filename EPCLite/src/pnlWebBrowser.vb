''' <summary>
''' A panel that shows a web page in a WebBrowser control, using the address stored by
''' SetInitializationArgs. The control navigates there the first time the panel gains focus and
''' never again. Most other interface members do nothing.
''' </summary>
Public Class pnlWebBrowser
    Implements IMainPanel
    ''' <summary>
    ''' Holds the address passed to SetInitializationArgs. It stays empty until that call is made.
    ''' </summary>
    Dim _url As String = ""
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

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

    Dim _isPageLoaded As Boolean = False
    Public Sub OnPanelGotFocus() Implements IMainPanel.OnPanelGotFocus
        ' The flag stops later focus changes from navigating again, even if SetInitializationArgs
        ' has changed the address since.
        If Not _isPageLoaded Then
            WebBrowser1.Navigate(_url)
            _isPageLoaded = True
        End If

    End Sub

    Public Sub OnPanelLostFocus() Implements IMainPanel.OnPanelLostFocus

    End Sub

    Public Sub SetInitializationArgs(ByVal args As String) Implements IMainPanel.SetInitializationArgs
        _url = args
    End Sub

End Class
