''' <summary>
''' Hosts a BoGrid as an admin panel. Settings are loaded by the panel name in InitPanel, and the
''' grid is refreshed on request or when the panel becomes active. PanelInfo must be set before
''' InitPanel, and InitPanel must run before SetActive.
''' </summary>
Public Class pnlAdminBoGrid
    Implements IAdminPanel

    Private _pInf As PanelInfo
    Private _initParam As String
    Private _inf As boGridSettings
    Private _isPopulated As Boolean = False

    Public ReadOnly Property Control As Control Implements IAdminPanel.Control
        Get
            Return Me
        End Get
    End Property

    Public Property PanelInfo As PanelInfo Implements IAdminPanel.PanelInfo
        Get
            Return _pInf
        End Get
        Set(value As PanelInfo)
            _pInf = value
        End Set
    End Property

    Public Sub InitPanel() Implements IAdminPanel.InitPanel
        _inf = New boGridSettings(_pInf.Name)
        Me.BoGrid1.InitializeControl(_inf)
    End Sub
    Public Sub RefreshData() Implements IAdminPanel.RefreshData
        BoGrid1.RefreshData()
    End Sub

    Public Sub SetActive(isActive As Boolean) Implements IAdminPanel.SetActive

        ' Refreshes on activation only when the loaded settings ask for it; a panel that is
        ' deactivated is left as is.
        If isActive And _inf.AutoRefresh Then
            BoGrid1.RefreshData()

        End If
    End Sub

    ''' <summary>
    ''' The parameter is ignored.
    ''' </summary>
    Public Sub SetInitParam(param As String) Implements IAdminPanel.SetInitParam

    End Sub

End Class
