''' <summary>
''' Implements the item detail panel contract for item tags. The panel returns itself as its
''' Control. Initialize calls InitControls whenever _isInitialized is False. PanelName, ItemCode,
''' TcdMode and OwnerForm are plain auto-properties.
''' </summary>
Public Class pnlItemTags
    Implements IItemDetailPanel

    Public Property PanelName As String Implements IItemDetailPanel.PanelName
    Public Property ItemCode As String Implements IItemDetailPanel.ItemCode
    Public Property TcdMode As Boolean Implements IItemDetailPanel.TcdMode
    Public Property OwnerForm As frmItemDetail Implements IItemDetailPanel.OwnerForm

    Private _isInitialized As Boolean = False

    Public Sub Populate() Implements IItemDetailPanel.Populate

    End Sub

    Public ReadOnly Property Control As Control Implements IItemDetailPanel.Control
        Get
            ' The panel itself is the control the host displays.
            Return Me
        End Get
    End Property

    Public Sub Translate() Implements IItemDetailPanel.Translate

    End Sub

    Public Sub Initialize() Implements IItemDetailPanel.Initialize
        If _isInitialized = False Then
            InitControls()
        End If
    End Sub

    Private Sub InitControls()

    End Sub

End Class
