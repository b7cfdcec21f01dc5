Imports System.Reflection
Imports DevExpress.XtraBars.Navigation
Imports DevExpress.XtraGrid

' The main window's own jobs and the settings dialog, on the window the program shows after its
' start. Modal dialogs are answered by a timer, as a user would answer them.
Public Class ShellTests
    Implements IDisposable

    ''' <summary>
    ''' Records every modal form already handled, so each dialog is answered once, even while it is
    ''' still closing.
    ''' </summary>
    Private ReadOnly _dialogs As New List(Of Form)
    ''' <summary>
    ''' Created enabled, so it polls every 50 ms from construction; WithEvents lets Handles wire its
    ''' Tick.
    ''' </summary>
    Private WithEvents _tmr As New Timer With {.Interval = 50, .Enabled = True}
    ''' <summary>Answers a modal dialog (returns True when it did); other dialogs are closed with OK.</summary>
    Private _answer As Func(Of Form, Boolean) = Function(f) False

    Private Sub Tick(sender As Object, e As EventArgs) Handles _tmr.Tick
        ' The list is copied first, since answering a dialog can close it and change OpenForms
        ' during the loop.
        For Each f In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Modal OrElse Not f.Visible OrElse _dialogs.Contains(f) Then Continue For
            _dialogs.Add(f)
            ' A dialog that _answer does not take is confirmed with OK, as the admin message
            ' dialog is in the first test.
            If Not _answer(f) Then f.DialogResult = DialogResult.OK
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposing stops the polling, so this instance cannot answer dialogs of a later test.
        _tmr.Dispose()
    End Sub

    ''' <summary>Clicks a bar button of the main window (the handler its designer wires).</summary>
    Private Shared Sub Click(main As mainForm, button As String)
        ' The handler name is the button name plus "_ItemClick"; for example "btnSettings" calls
        ' btnSettings_ItemClick with Nothing for sender and e.
        GetType(mainForm).GetMethod(button & "_ItemClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(main, {Nothing, Nothing})
    End Sub

    Private Shared Function OpenMain() As mainForm
        Dim main As New mainForm()
        ' Show returns before the window sets Root.MainForm, so messages are pumped for up to 10
        ' s. The window is returned even after the timeout, and the assertions that follow then
        ' fail.
        main.Show()
        Dim stopAt = Date.Now.AddSeconds(10)
        While Root.MainForm IsNot main AndAlso Date.Now < stopAt
            Application.DoEvents()
        End While
        Return main
    End Function

    Private Shared Function ActivePanel(main As mainForm) As Control
        ' Exactly one visible child of the host is expected; Single throws if none or several are
        ' visible.
        Return DirectCast(Member(main, "pnlHost"), Control).Controls.Cast(Of Control)().Single(Function(c) c.Visible)
    End Function

    <Fact>
    Public Sub MainWindowOpensEachPanelByNameSendsCommandsAndShowsTheScrollingTextAndTheAdminMessage()
        StartAsStaff()
        Dim staff = Root.DataService
        ' The message is set through the staff session, which is kept so that Finally can restore
        ' it and clear the message after switching to the customer.
        staff.AppSetting_Set("AdminMessage", "Maintenance tonight")
        Try
            StartAsCustomer()
            Using main = OpenMain()
                ' The admin message shows as a modal dialog on start; the timer confirms it, and
                ' it must be the only dialog recorded.
                Assert.Equal("Maintenance tonight", CType(Member(_dialogs.Single(), "lblMessage"), Control).Text)
                Assert.Equal(Root.SwName & " - " & Root.DataService.CustomerName, main.Text)
                Assert.Equal("Ρυθμίσεις", CType(Member(main, "btnSettings"), DevExpress.XtraBars.BarItem).Caption)
                Dim scrolling = CType(Member(Member(main, "ctlScrollingText1"), "LabelControl1"), DevExpress.XtraEditors.LabelControl)
                Assert.True(scrolling.Parent.Visible)
                Assert.Equal(Root.DataService.GetScrollingText(), scrolling.Text)

                ' The navigation lists the MainPanels setting, translated; each name opens its panel.
                Dim names = Root.Settings.GetList("MainPanels")
                Dim elements = CType(Member(main, "AccordionControl1"), AccordionControl).Elements
                ' Each element's Tag holds the setting's panel name, in the same order.
                Assert.Equal(names, elements.Select(Function(el) el.Tag.ToString()).ToArray())
                Assert.Equal("Αναζήτηση κωδικού", elements(0).Text)
                Assert.IsType(Of pnlDirectSearch01)(ActivePanel(main))
                For Each name In names
                    main.GoToPanel(name)
                    ' The expected type name comes from the "<name>_PanelType" setting and
                    ' defaults to "pnl" & name, for example pnlSlideshow for "Slideshow".
                    Assert.Equal(Root.Settings.GetSetting(name & "_PanelType", "pnl" & name), ActivePanel(main).GetType().Name)
                Next
                Dim last = ActivePanel(main)
                ' An unknown name leaves the current panel shown.
                main.GoToPanel("NoSuchPanel")
                Assert.Same(last, ActivePanel(main))

                ' A command reaches an open panel; with activate it is shown first.
                main.GoToPanel("Slideshow")
                ' With activate False the command is delivered, but the Slideshow panel stays in
                ' front.
                main.SendCommand("SearchDirect", "GoToRefNo", "FX 4410", False)
                Assert.IsType(Of pnlSlideshow)(ActivePanel(main))
                main.SendCommand("SearchDirect", "GoToRefNo", "FX 4410", True)
                ' With activate True the direct search is brought to the front with the reference
                ' in its filter.
                Assert.Equal("FX 4410", CType(Member(ActivePanel(main), "txtFilter"), Control).Text)
            End Using
        Finally
            Root.DataService = staff
            staff.AppSetting_Set("AdminMessage", "")
        End Try
    End Sub

    <Fact>
    Public Sub StaffSwitchesHighContrastAndChangesTheCustomer()
        StartAsStaff()
        Using main = OpenMain()
            Dim panel = ActivePanel(main)
            ' The size is kept to show that high contrast enlarges the fonts and that switching it
            ' off restores them exactly.
            Dim size = panel.Font.Size
            Click(main, "btnHighContrast")
            Assert.True(Root.HighContrastMode)
            Assert.True(CType(Member(main, "btnHighContrast"), DevExpress.XtraBars.BarButtonItem).Down)
            Assert.True(panel.Font.Size > size)
            Click(main, "btnHighContrast")
            Assert.False(Root.HighContrastMode)
            Assert.Equal(size, panel.Font.Size)

            _answer = Function(f)
                          If Not TypeOf f Is frmSelectCustomer Then Return False
                          Dim gvw = CType(Member(f, "gvw"), Views.Grid.GridView)
                          ' Focuses the row of customer C200; First throws if that customer is not
                          ' listed.
                          gvw.FocusedRowHandle = Enumerable.Range(0, gvw.DataRowCount).First(Function(h) gvw.GetDataRow(h)("CustomerCode").ToString() = "C200")
                          CType(Member(f, "btnOK"), Button).PerformClick()
                          Return True
                      End Function
            Click(main, "btnChangeCustomer")
            Assert.Equal("C200", Root.DataService.CustomerCode)
            ' Choosing another customer as staff puts the session into impersonation, and the
            ' caption changes with it.
            Assert.True(Root.DataService.IsImpersonating)
            Assert.EndsWith(" - Beta Auto Service", main.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SettingsDialogSavesPriceColumnsAndMarkupAndAppliesThemToOpenGrids()
        StartAsCustomer()
        Using main = OpenMain()
            ' grdMatches is searched for recursively inside the active panel.
            Dim grid = ActivePanel(main).Controls.Find("grdMatches", True).Cast(Of GridControl)().Single()
            Dim myPrice = CType(grid.Views(0), Views.Grid.GridView).Columns.ColumnByFieldName("MyPrice")
            Assert.False(myPrice.Visible)

            ' Without EnableBaseMarkupRate the rate is not offered; cancelling saves nothing.
            Root.Settings.SetValue("EnableBaseMarkupRate", "False")
            Dim rateShown = True
            _answer = Function(f)
                          If Not TypeOf f Is frmSettings Then Return False
                          rateShown = CType(Member(f, "itmBaseMarkupRate"), DevExpress.XtraLayout.LayoutControlItem).Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                          ' Cancel must save nothing, so MyPrice stays hidden.
                          f.DialogResult = DialogResult.Cancel
                          Return True
                      End Function
            Click(main, "btnSettings")
            Assert.False(rateShown)
            Assert.False(myPrice.Visible)

            Root.Settings.SetValue("EnableBaseMarkupRate", "True")
            _answer = Function(f)
                          If Not TypeOf f Is frmSettings Then Return False
                          rateShown = CType(Member(f, "itmBaseMarkupRate"), DevExpress.XtraLayout.LayoutControlItem).Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                          CType(Member(f, "txtBaseMarkupRate"), DevExpress.XtraEditors.BaseEdit).EditValue = 12.5D
                          ' The visible price columns are given as one comma-separated value,
                          ' which is saved as the list {"NetPrice", "MyPrice"}.
                          CType(Member(f, "cbVisiblePrices"), DevExpress.XtraEditors.BaseEdit).EditValue = "NetPrice, MyPrice"
                          CType(Member(f, "btnOK"), Button).PerformClick()
                          Return True
                      End Function
            Click(main, "btnSettings")
            Assert.True(rateShown)
            Assert.Equal(12.5D, Root.DataService.BaseMarkupRate)
            Assert.Equal({"NetPrice", "MyPrice"}, Root.Settings.UserVisiblePriceCols)
            Assert.True(myPrice.Visible)
            ' RetailPrice is not in the list, so the open grid hides it.
            Assert.False(CType(grid.Views(0), Views.Grid.GridView).Columns.ColumnByFieldName("RetailPrice").Visible)

            ' The server keeps them for the next start.
            Dim nextStart As New ServiceWrapper()
            Assert.True(nextStart.StartSession())
            Assert.Equal(12.5D, nextStart.BaseMarkupRate)
        End Using
    End Sub

    <Fact>
    Public Sub SettingsReactivationButtonActivatesTheInstallationWithANewCode()
        StartAsCustomer()
        ' The activation code is made for customer C300, so a successful activation switches the
        ' session to that customer.
        Dim code = NewCode("C300", "Customer")
        Using main = OpenMain()
            Dim shown As String = Nothing
            _answer = Function(f)
                          If TypeOf f Is dlgActivate Then
                              CType(Member(f, "txtActivationCode"), Control).Text = code
                              f.DialogResult = DialogResult.OK
                          ElseIf TypeOf f Is frmSettings Then
                              ' Clicked after this tick, so the timer answers the activation dialog it opens.
                              Dim txt = CType(Member(f, "txtCustomerCode"), DevExpress.XtraEditors.ButtonEdit)
                              f.BeginInvoke(Sub()
                                                ' The first button of the customer code editor opens
                                                ' the activation dialog, which the timer fills and
                                                ' confirms.
                                                txt.PerformClick(txt.Properties.Buttons(0))
                                                shown = txt.Text
                                                ' Settings is cancelled after the activation, so the
                                                ' change of customer comes from the activation
                                                ' alone.
                                                f.DialogResult = DialogResult.Cancel
                                            End Sub)
                          Else
                              Return False
                          End If
                          Return True
                      End Function
            Click(main, "btnSettings")
            Assert.Equal("C300", shown)
            Assert.Equal("C300", Root.DataService.CustomerCode)
            Assert.EndsWith(" - Gamma Motors", main.Text)
        End Using
    End Sub
End Class
