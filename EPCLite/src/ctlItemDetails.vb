''' <summary>
''' Hosts the detail panels for one item in a list, filled once from the VisibleItemPanels setting.
''' A panel control is created only the first time its entry is shown. ShowItem or Initialize fill
''' the list and display the selected entry, and later selection changes redisplay through the event
''' handler. Each displayed panel is docked into pnlPanelHost once, then brought to front and
''' repopulated with the current item code and mode on every display. _suppessEvents starts True and
''' is cleared only at the end of ShowItem, so selection changes do nothing until an item has been
''' shown.
''' </summary>
Public Class ctlItemDetails
    ''' <summary>
    ''' Wraps one panel name from settings. The list box displays it through ToString, and its panel
    ''' stays Nothing until CreateControl runs.
    ''' </summary>
    Private Class PanelShortcut
        Private _name As String
        Private _panel As IItemDetailPanel

        Public Sub New(ByVal name As String)
            _name = name
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property

        Public ReadOnly Property Panel As IItemDetailPanel
            Get
                Return _panel
            End Get
        End Property

        Public Sub CreateControl()
            _panel = Utility.CreateDetailPanel(Name, "")
        End Sub

        Public Overrides Function ToString() As String
            ' Falls back to the raw panel name when no text exists under ItemPanel.<name>.Text.
            Return Root.Translator.TryGetString(String.Format("ItemPanel.{0}.Text", Name), Name)
        End Function
    End Class


    Private _itemCode As String
    Private _suppessEvents As Boolean = True
    Private _tcdMode As Boolean = False
    Private _panelsInitialized As Boolean = False

    Public Sub ShowItem(itemCode As String, tcdMode As Boolean)
        ' Raised first so that selection changes fired while the list is filled cannot display a
        ' panel before the item code and mode are stored.
        _suppessEvents = True
        _itemCode = itemCode
        _tcdMode = tcdMode
        InitPanels()
        Utility.SetupHighContrast(Me)
        ShowSelectedPanel()
        _suppessEvents = False
    End Sub

    Public Sub Initialize()
        InitPanels()
        ShowSelectedPanel()
    End Sub


    Private Sub InitPanels()
        If Not _panelsInitialized Then
            lstPanels.Items.Clear()
            For Each itm In Root.Settings.GetList("VisibleItemPanels")
                Dim shortcut As New PanelShortcut(itm)
                lstPanels.Items.Add(shortcut)
            Next
            _panelsInitialized = True
        End If
    End Sub

    Private Sub ShowSelectedPanel()
        ' With no item, the list is disabled and every hosted panel is hidden, but none are
        ' removed or disposed.
        If _itemCode = "" Then
            lstPanels.Enabled = False
            For Each ctl As Control In pnlPanelHost.Controls
                ctl.Visible = False
            Next
        Else
            lstPanels.Enabled = True
            Dim panel As PanelShortcut = CType(lstPanels.SelectedItem, PanelShortcut)
            If panel IsNot Nothing Then
                ' This is the first display of the entry, so the item code and mode are handed
                ' over before Initialize runs on the new panel.
                If panel.Panel Is Nothing Then
                    panel.CreateControl()
                    panel.Panel.ItemCode = _itemCode
                    panel.Panel.TcdMode = _tcdMode
                    panel.Panel.Initialize()
                End If
                If Not pnlPanelHost.Controls.Contains(panel.Panel.Control) Then
                    pnlPanelHost.Controls.Add(panel.Panel.Control)
                    panel.Panel.Control.Dock = DockStyle.Fill
                End If
                panel.Panel.Control.BringToFront()
                panel.Panel.Control.Visible = True
                Utility.SetupHighContrast(panel.Panel.Control)
                ' These are assigned again on every display, because a panel created earlier still
                ' holds the previous item's code.
                panel.Panel.ItemCode = _itemCode
                panel.Panel.TcdMode = _tcdMode
                panel.Panel.Populate()
            End If
        End If
    End Sub

    Private Sub RefreshSelectedPanel()

    End Sub

    Private Sub lstPanels_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstPanels.SelectedIndexChanged
        If Not _suppessEvents Then
            ShowSelectedPanel()
        End If
    End Sub

End Class
