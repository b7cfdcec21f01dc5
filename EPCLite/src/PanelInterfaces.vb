''' <summary>
''' Declares two independent chains of panel contracts and one detail-panel contract. IBaseForm
''' builds on IPanelInterface, adding a hosted Control, initialisation, refresh and activation;
''' IBarPanel and IAdminPanel declare no members and only narrow that type. IPanel, through
''' IUserControlCustomFont, exposes a UserControl with focus and invalidation hooks, and IMainPanel
''' adds string commands. IItemDetailPanel stands alone, tied to an owning frmItemDetail.
''' </summary>
Public Interface IPanelInterface
    Property PanelInfo As PanelInfo
    Sub SetInitParam(param As String)
End Interface

Public Interface IBaseForm
    Inherits IPanelInterface
    ReadOnly Property Control As System.Windows.Forms.Control
    Sub InitPanel()
    Sub RefreshData()
    Sub SetActive(isActive As Boolean)
End Interface

Public Interface IBarPanel
    Inherits IBaseForm
End Interface

Public Interface IAdminPanel
    Inherits IBarPanel
End Interface

Public Interface IUserControlCustomFont
    Sub CheckHighContrastMode()
End Interface

Public Interface IPanel
    Inherits IUserControlCustomFont
    ReadOnly Property Control As System.Windows.Forms.UserControl
    Sub InitControls()
    Sub InvalidateData()
    Property IsActivated As Boolean
    Sub OnPanelGotFocus()
    Sub OnPanelLostFocus()
End Interface

Public Interface IMainPanel
    Inherits IPanel
    Sub ExecuteCommand(commandName As String, arg As String)
    Sub SetInitializationArgs(args As String)
End Interface

Public Interface IItemDetailPanel
    Property PanelName As String
    Property ItemCode As String
    Property TcdMode As Boolean
    Property OwnerForm As frmItemDetail
    ReadOnly Property Control As System.Windows.Forms.Control
    Sub Populate()
    Sub Translate()
    Sub Initialize()
End Interface
