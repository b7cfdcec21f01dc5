' Builds a navigation accordion from a JSON setting and, when a leaf element is clicked, creates
' the matching admin panel and shows it in the second pane of a split container. InitControls
' fills the accordion and then translates it, while InvalidateData only translates it again. Each
' element name is a three-letter prefix ("grp" or "itm") followed by a panel id, and translation
' and click handling both strip that prefix with Substring(3). A panel is created once by
' reflection from a type name found through settings, cached under its name, and afterwards only
' switched between visible and hidden.
Imports DevExpress.Utils.Animation
Imports DevExpress.XtraBars.Navigation
Imports Newtonsoft.Json

Public Class pnlAdminTools2 : Implements IMainPanel
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
#Region "Accordion control"
    Public ReadOnly Property Control As UserControl Implements IMainPanel.Control
        Get
            Return Me
        End Get
    End Property

    Public Sub CheckHighContrastMode() Implements IMainPanel.CheckHighContrastMode
        Utility.SetupHighContrast(Me)
    End Sub

    Public Sub InvalidateData() Implements IMainPanel.InvalidateData
        TranslateAccordion()
    End Sub

    Public Sub ExecuteCommand(ByVal commandName As String, ByVal arg As String) Implements IMainPanel.ExecuteCommand
    End Sub

    Public Sub InitControls() Implements IMainPanel.InitControls
        PopulateAccordion()
        TranslateAccordion()
    End Sub

    Private _IsActivated As Boolean
    Public Property IsActivated() As Boolean Implements IMainPanel.IsActivated
        Get
            Return _IsActivated
        End Get
        Set(value As Boolean)
            _IsActivated = value
        End Set
    End Property

    Public Sub OnPanelGotFocus() Implements IMainPanel.OnPanelGotFocus
    End Sub

    Public Sub OnPanelLostFocus() Implements IMainPanel.OnPanelLostFocus
    End Sub

    Public Sub SetInitializationArgs(args As String) Implements IMainPanel.SetInitializationArgs
    End Sub
#End Region

    ''' <summary>
    ''' Holds the type name and init parameter needed to build an admin panel by reflection.
    ''' </summary>
    Private Class AdminPanelInfo
        Public PanelTypeName As String
        Public PanelInitParam As String
        Public Property PanelName As String

        Public Function CreatePanelInstanse() As IAdminPanel
            ' The named type must resolve through Type.GetType, have a parameterless constructor
            ' and implement IAdminPanel, or this line throws.
            Dim ret = DirectCast(Activator.CreateInstance(Type.GetType(PanelTypeName)), IAdminPanel)
            ret.SetInitParam(PanelInitParam)
            Return ret
        End Function
    End Class

    Private Function GetPanelInfo(ByVal name As String) As AdminPanelInfo
        Dim ret = New AdminPanelInfo

        ' Names with the "bo_" prefix all map to BoPanel, and the rest of the name selects the
        ' object. For example, "bo_Orders" looks up BoViewInfo item "Orders". PanelName stays
        ' unset on this path.
        If name.StartsWith("bo_") Then
            ret.PanelTypeName = "EPCLite.BoPanel"
            ret.PanelInitParam = BoViewInfo.GetItem(name.Substring(3)).ObjectName
            Return ret
        Else
            ' If the setting is empty, the type name defaults to "pnlAdmin" plus the name, so
            ' "Users" resolves to "EPCLite.pnlAdminUsers".
            Dim panelType = Root.Settings.GetSetting("AdminPanels." + name + ".PanelType", "")
            If panelType = "" Then
                panelType = "pnlAdmin" + name
            End If
            ret.PanelTypeName = "EPCLite." + panelType
            ret.PanelInitParam = Root.Settings.GetSetting("AdminPanels." + name + ".InitParam", "")
            ret.PanelName = name

            Return ret
        End If

    End Function


    ''' <summary>
    ''' Keyed by panel name, and holds only panels whose InitPanel completed.
    ''' </summary>
    Private loadedPanels As New Dictionary(Of String, IAdminPanel)

    Private CurrentPanel As IAdminPanel

    Public Sub ShowPanel(ByVal panelName As String)
        If Not loadedPanels.ContainsKey(panelName) Then
            Dim pi = GetPanelInfo(panelName)

            Dim panel = pi.CreatePanelInstanse
            panel.PanelInfo = New PanelInfo With {.Name = panelName, .InitParam = pi.PanelInitParam}

            ' The panel is cached only after InitPanel succeeds, so if InitPanel throws, the next
            ' call creates and initializes the panel again.
            SplitContainerControl1.Panel2.Controls.Add(panel.Control)
            panel.Control.Dock = DockStyle.Fill
            ' Stays hidden until the loop below makes it the only visible panel.
            panel.Control.Visible = False

            Try
                panel.InitPanel()
            Catch
                ' Takes the failed control out of the container before rethrowing, so no
                ' uninitialized control stays in Panel2.
                SplitContainerControl1.Panel2.Controls.Remove(panel.Control)
                Throw
            End Try

            loadedPanels.Add(panelName, panel)
        End If

        Try
            ' Hides and deactivates every other cached panel, so at most one panel is active at a
            ' time.
            For Each Key In loadedPanels.Keys
                If Key <> panelName Then
                    loadedPanels(Key).Control.Visible = False
                    loadedPanels(Key).SetActive(False)
                End If
            Next

            Dim panel = loadedPanels(panelName)
            ' All panels are docked Fill in the same pane, so moving this one to the front of the
            ' z-order puts it on top.
            panel.Control.BringToFront()
            panel.Control.Visible = True

            panel.SetActive(True)
        Catch ex As Exception
        End Try


    End Sub

    Private Sub PopulateAccordion()
        ' The setting must hold a JSON array of Composite objects. Each top-level entry becomes
        ' one expanded group.
        Dim ss = Root.Settings.GetSetting("AdminPanels.Composite")
        Dim composites = JsonConvert.DeserializeObject(Of List(Of Composite))(ss)

        For Each comp In composites
            Dim grp = acc.Elements.Add()
            ' The three-character "grp" prefix matters because later code removes the first three
            ' characters to get the id.
            grp.Name = "grp" + comp.Name
            grp.Tag = comp.Name
            grp.Text = comp.Name
            grp.Expanded = True
            grp.Visible = True

            AddSubItems(grp, comp.SubItems)
        Next

    End Sub


    ''' <summary>
    ''' Recurses through the tree, so nested groups start collapsed and leaves get the "itm" prefix.
    ''' For example, a childless "Users" becomes "itmUsers" and later yields id "Users".
    ''' </summary>
    Private Sub AddSubItems(grp As AccordionControlElement, children As IList(Of Composite))
        For Each subItem In children
            Dim el = grp.Elements.Add
            el.Tag = subItem.Name
            el.Text = subItem.Name

            If subItem.HasChildren Then
                el.Style = ElementStyle.Group
                el.Name = "grp" + subItem.Name
                el.Expanded = False

                AddSubItems(el, subItem.SubItems)
            Else
                el.Style = ElementStyle.Item
                el.Name = "itm" + subItem.Name
            End If
        Next
    End Sub

    ''' <summary>
    ''' An entry starting with "G:" becomes an expanded group, so "G:Setup" gives the name
    ''' "grpSetup" and the text "Setup". Any other entry, such as "Users", becomes item "itmUsers".
    ''' </summary>
    Private Function CreateElement(ByVal entry As String) As AccordionControlElement
        Dim s = entry
        Dim tag = "itm"
        Dim elm = acc.Elements.Add


        If s.StartsWith("G:") Then
            elm.Style = ElementStyle.Group
            elm.Expanded = True
            tag = "grp"
            s = s.Substring(2)
        Else
            elm.Style = ElementStyle.Item
        End If

        elm.Text = s
        elm.Name = tag + s
        elm.Tag = s

        Return elm
    End Function

    Private Sub TranslateAccordion()
        For Each elm In CType(acc.Elements, IEnumerable(Of AccordionControlElement))
            TranslateAccordionElement(elm)
        Next
    End Sub

    Private Sub TranslateAccordionElement(elm As AccordionControlElement)
        ' For "itmUsers" the key is "AdminPanel.Users.Text", and the text falls back to "Users"
        ' when no translation exists. The Tag keeps the untranslated name.
        Dim panelId = elm.Name.Substring(3)
        Dim key = "AdminPanel." + panelId + ".Text"
        elm.Text = Root.Translator.TryGetString(key, panelId)

        For Each ch In CType(elm.Elements, IEnumerable(Of AccordionControlElement))
            TranslateAccordionElement(ch)
        Next
    End Sub

    Private Sub acc_ElementClick(sender As Object, e As ElementClickEventArgs) Handles acc.ElementClick
        ' Only elements without children open a panel, so clicking a group just expands or
        ' collapses it.
        If CType(e.Element.Elements, ICollection(Of AccordionControlElement)).Count <= 0 Then
            Dim panelName = e.Element.Name.Substring(3)
            ShowPanel(panelName)

        End If

    End Sub

End Class
