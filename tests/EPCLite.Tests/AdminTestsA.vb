Imports System.Reflection
Imports DevExpress.XtraBars.Navigation
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid

' The admin panels of the first half (activation codes, users, statistics, translations, settings,
' scrolling text, slideshow, item lists), opened from the admin tools as a staff user does.
Public Class AdminTestsA

    ''' <summary>
    ''' Host windows of the panels shown so far. Each ShowMain disposes them before building a new
    ''' one.
    ''' </summary>
    Private Shared _hosts As New List(Of Form)
    ''' <summary>
    ''' The AdminTools2 panel from the latest OpenAdmin, kept so tests can reach its accordion.
    ''' </summary>
    Private Shared _tools As IMainPanel

    ''' <summary>Shows a main panel (AdminTools or AdminTools2) in a window, as the main window hosts it.</summary>
    Private Shared Function ShowMain(name As String) As IMainPanel
        ' Earlier hosts are disposed and all open forms closed, so each call starts from one fresh
        ' window. LastOpen then only finds forms opened after this point.
        For Each f In _hosts
            f.Dispose()
        Next
        _hosts.Clear()
        For Each f In Application.OpenForms.Cast(Of Form).ToList()
            f.Close()
        Next
        Dim pnl = Utility.CreateMainPanel(name)
        Dim host As New Form With {.Size = New Drawing.Size(1200, 800)}
        pnl.Control.Dock = DockStyle.Fill
        host.Controls.Add(pnl.Control)
        ' The host is shown and the panel docked in it before InitControls runs.
        host.Show()
        pnl.InitControls()
        _hosts.Add(host)
        Return pnl
    End Function

    ''' <summary>Clicks the accordion item of the admin panel and returns the panel it shows.</summary>
    Private Shared Function OpenAdmin(Of T As Control)(name As String) As T
        ' Every admin panel is reached through AdminTools2. Its element is named "itm" plus the
        ' panel name, for example "Users" becomes "itmUsers".
        Dim tools = ShowMain("AdminTools2")
        _tools = tools
        Dim acc = Find(Of AccordionControl)(tools.Control, "acc")
        Dim itm = Elements(acc.Elements).First(Function(x) x.Name = "itm" & name)
        ' The click handler is invoked with the found element, as the accordion would do on a
        ' click.
        Raise(tools, "acc_ElementClick", New ElementClickEventArgs(itm))
        ' Single throws unless exactly one control of the requested type sits under the tools
        ' panel.
        Return Descendants(tools.Control).OfType(Of T)().Single()
    End Function

    Private Shared Function Elements(items As IEnumerable(Of AccordionControlElement)) As IEnumerable(Of AccordionControlElement)
        ' Flattens the accordion tree depth first, each element before its children, so both
        ' groups and nested items are searched.
        Return items.SelectMany(Function(x) {x}.Concat(Elements(x.Elements)))
    End Function

    Private Shared Function View(parent As Control, Optional grid As String = "grd") As GridView
        ' The cast throws if the grid's main view is not a GridView.
        Return CType(Find(Of GridControl)(parent, grid).MainView, GridView)
    End Function

    ''' <summary>The handle of the first row whose field holds the value (-1 when none).</summary>
    Private Shared Function RowOf(gvw As GridView, field As String, value As Object) As Integer
        ' Values are compared as strings, so 200 and "200" match. An empty grid or no match gives
        ' -1 through DefaultIfEmpty.
        Return Enumerable.Range(0, gvw.RowCount).Where(Function(h) Equals(gvw.GetDataRow(h)(field).ToString, value.ToString)).DefaultIfEmpty(-1).First()
    End Function

    ''' <summary>Calls the handler the designer or the code wires to an event.</summary>
    Private Shared Sub Raise(target As Object, handler As String, e As Object)
        ' Only non-public instance methods are found, and sender is passed as Nothing. A wrong
        ' name makes GetMethod return Nothing, so Invoke then throws NullReferenceException.
        target.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {Nothing, e})
    End Sub

    Private Shared Function CellClick(gvw As GridView, h As Integer, field As String, clicks As Integer) As Object
        ' clicks is the mouse click count: 1 for a single click and 2 for a double click. The
        ' column is looked up by its field name.
        Return New DevExpress.XtraGrid.Views.Grid.RowCellClickEventArgs(New MouseEventArgs(MouseButtons.Left, clicks, 0, 0, 0), h, gvw.Columns.ColumnByFieldName(field))
    End Function

    ''' <summary>Once a modal form shows, runs the action on it inside its modal loop.</summary>
    Private Shared Sub WhenShown(act As Action(Of Form))
        ' A forms timer polls every 50 ms because ShowDialog blocks the calling code. Its ticks
        ' run inside the dialog's own message loop.
        Dim tmr As New Timer With {.Interval = 50}
        AddHandler tmr.Tick, Sub()
                                 ' The last visible modal form is taken. Until one appears, the
                                 ' tick returns and polling goes on.
                                 Dim f = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Visible AndAlso x.Modal)
                                 If f Is Nothing Then Return
                                 ' The timer is stopped and disposed before the action runs, so
                                 ' the action runs once even if it opens another modal form.
                                 tmr.Stop()
                                 tmr.Dispose()
                                 act(f)
                             End Sub
        tmr.Start()
    End Sub

    ''' <summary>Closes the next modal message and gives back its text.</summary>
    Private Shared Function Answer() As Func(Of String)
        ' Captured by the closure. It holds Nothing until the message has been shown and closed.
        Dim text As String = Nothing
        WhenShown(Sub(f)
                      ' Mono's message box paints its text itself.
                      text = If(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(f), f.Text).ToString
                      ' Setting DialogResult on a modal form ends its ShowDialog.
                      f.DialogResult = DialogResult.OK
                  End Sub)
        ' Call Answer before the step that raises the message, and call the returned function only
        ' after that step returns.
        Return Function() text
    End Function

    Private Shared Function LastOpen(Of T As Form)() As T
        ' The latest form of that type in OpenForms order.
        Return Application.OpenForms.OfType(Of T)().Last()
    End Function

    ''' <summary>The Field/Value lines of an info window (frmUserInfo, frmCustomerInfo).</summary>
    Private Shared Function InfoValues(f As Form) As String()
        Dim t = CType(Find(Of GridControl)(f, "grd").DataSource, DataTable)
        ' Only the Value column is returned, so captions are not checked.
        Return t.Rows.Cast(Of DataRow).Select(Function(r) r("Value").ToString).ToArray()
    End Function

    Private Shared Function Server(cmd As String, ParamArray args() As Object) As DataTable
        ' Asks the service directly, so the assertions check what was stored rather than what a
        ' panel shows.
        Return Root.DataService.GetData(cmd, args).Tables(0)
    End Function

    <Fact>
    Public Sub AdminToolsListUsersAndOpenUserAndCustomerFromARow()
        StartAsStaff()
        Dim users = OpenAdmin(Of pnlAdminUsers)("Users")
        Dim acc = Find(Of AccordionControl)(_tools.Control, "acc")
        Assert.Equal({"grpAccounts", "grpContent", "grpPrices", "grpSystem"}, acc.Elements.Select(Function(x) x.Name).ToArray())
        Assert.Equal("Χρήστες", Elements(acc.Elements).First(Function(x) x.Name = "itmUsers").Text)

        Dim grid = Find(Of ctlGenericGrid)(users, "CtlGenericGrid1")
        Dim gvw = grid.InnerGridView
        Assert.True(Pump(Function() gvw.RowCount >= 2))
        ' The Guid key column stays hidden in the users grid.
        Assert.False(gvw.Columns.ColumnByFieldName("ZgUserGuid").Visible)
        Dim h = RowOf(gvw, "OsUserName", "maria")
        ' One click on the user or the customer opens its window.
        Raise(grid, "gvw_RowCellClick", CellClick(gvw, h, "OsUserName", 1))
        Assert.Contains("maria", InfoValues(LastOpen(Of frmUserInfo)))
        Assert.Contains("Gamma Motors", InfoValues(LastOpen(Of frmUserInfo)))
        Raise(grid, "gvw_RowCellClick", CellClick(gvw, h, "CustomerName", 1))
        Assert.Contains("Patras", InfoValues(LastOpen(Of frmCustomerInfo)))

        ' The older admin panel: Users opens the generic table window; a double click opens the user.
        Dim tools = ShowMain("AdminTools")
        Find(Of SimpleButton)(tools.Control, "btnShowUsers").PerformClick()
        Dim frm = LastOpen(Of frmGenericTable)()
        Dim tv = View(frm)
        Assert.True(Pump(Function() tv.RowCount >= 2))
        Assert.Equal("Χρήστες", frm.Text)
        Raise(frm, "gvw_RowCellClick", CellClick(tv, RowOf(tv, "OsUserName", "nikos"), "OsUserName", 1))
        ' In the generic table window a single click opens nothing. Only the two-click event below
        ' opens the user window.
        Assert.Empty(Application.OpenForms.OfType(Of frmUserInfo))
        Raise(frm, "gvw_RowCellClick", CellClick(tv, RowOf(tv, "OsUserName", "nikos"), "OsUserName", 2))
        Assert.Contains("Beta Auto Service", InfoValues(LastOpen(Of frmUserInfo)))
    End Sub

    <Fact>
    Public Sub ActivationCodeForACustomerIsConsumedOnceAndRefusedTheSecondTime()
        StartAsStaff()
        Dim pnl = OpenAdmin(Of pnlAdminCreateActivation)("CreateActivation")
        Dim roles = Find(Of CheckedComboBoxEdit)(pnl, "chkRoles").Properties.Items
        ' The role order is fixed and only Customer starts checked. The test also checks Internal
        ' at index 1.
        Assert.Equal({"Customer", "Internal", "Admin", "Dev"}, roles.Select(Function(i) i.Value.ToString).ToArray())
        Assert.Equal({"Customer"}, roles.Where(Function(i) i.CheckState = CheckState.Checked).Select(Function(i) i.Value.ToString).ToArray())
        roles(1).CheckState = CheckState.Checked

        ' The customer is picked in the search window.
        WhenShown(Sub(f)
                      ' Runs inside the search dialog: it focuses the C200 row and presses OK, so
                      ' the picker returns that code.
                      Dim g = View(f)
                      g.FocusedRowHandle = RowOf(g, "CustomerCode", "C200")
                      Find(Of SimpleButton)(f, "btnOK").PerformClick()
                  End Sub)
        ' Search opens the picker modally, and the WhenShown action above closes it.
        Find(Of SimpleButton)(pnl, "btnSearch").PerformClick()
        Assert.Equal("C200", Find(Of TextEdit)(pnl, "txtCustomerCode").Text)
        Find(Of SimpleButton)(pnl, "btnCreate").PerformClick()
        ' Create also fills in the customer's name next to the new code.
        Assert.Equal("Beta Auto Service", Find(Of TextEdit)(pnl, "txtCustomerName").Text)
        Dim code = Find(Of TextEdit)(pnl, "txtActivationCode").Text
        ' Three groups of four word characters joined by hyphens, such as "AB12-CD34-EF56".
        Assert.Matches("^\w{4}-\w{4}-\w{4}$", code)

        ' The staff identity is saved and always restored in Finally, because later steps run as
        ' staff.
        Dim staff = ZgUserIdentity.GetIdentity()
        Try
            ' A new identity redeems the code and must get the chosen customer and both checked
            ' roles.
            ZgUserIdentity.SetIdentity(Guid.NewGuid())
            Dim ws As New ServiceWrapper()
            Assert.True(ws.ActivateUser(code))
            Assert.Equal("C200", ws.CustomerCode)
            Assert.Equal({"Customer", "Internal"}, ws.Roles)
            ' A second new identity must be refused, so the code works only once.
            ZgUserIdentity.SetIdentity(Guid.NewGuid())
            Assert.ThrowsAny(Of Exception)(Function() New ServiceWrapper().ActivateUser(code))
        Finally
            ZgUserIdentity.SetIdentity(staff)
        End Try

        ' An unknown customer is refused with a message, and the boxes are emptied.
        Find(Of TextEdit)(pnl, "txtCustomerCode").Text = "C999"
        ' Armed before the click that raises the message box.
        Dim msg = Answer()
        Find(Of SimpleButton)(pnl, "btnCreate").PerformClick()
        Assert.Contains("Unknown customer", msg())
        Assert.Equal("", Find(Of TextEdit)(pnl, "txtActivationCode").Text)

        ' The older admin panel makes a code in its dialog.
        Dim tools = ShowMain("AdminTools")
        Dim dlgCode As String = Nothing
        ' The older panel's dialog is driven inside its modal loop. The code and name are captured
        ' as "code|name" for a single pattern check.
        WhenShown(Sub(f)
                      Find(Of TextEdit)(f, "txtCustomerCode").Text = "C300"
                      Find(Of SimpleButton)(f, "btnCreate").PerformClick()
                      dlgCode = Find(Of TextEdit)(f, "txtActivationCode").Text & "|" & Find(Of TextEdit)(f, "txtCustomerName").Text
                      Find(Of SimpleButton)(f, "btnClose").PerformClick()
                  End Sub)
        Find(Of SimpleButton)(tools.Control, "btnCreateActivation").PerformClick()
        Assert.Matches("^\w{4}-\w{4}-\w{4}\|Gamma Motors$", dlgCode)
    End Sub

    <Fact>
    Public Sub CustomerDailyAndUsageStatistics()
        StartAsStaff()
        ' Each OpenAdmin builds a fresh AdminTools2 host, so the previous panel is disposed.
        Dim cust = Find(Of ctlGenericGrid)(OpenAdmin(Of pnlAdminCustomerStats)("CustomerStats"), "CtlGenericGrid1").InnerGridView
        Assert.True(Pump(Function() cust.RowCount > 0))
        Assert.Equal("Beta Auto Service", cust.GetDataRow(RowOf(cust, "CustomerCode", "C200"))("CustomerName"))

        Dim daily = Find(Of ctlGenericGrid)(OpenAdmin(Of pnlAdminDailyStats)("DailyStats"), "CtlGenericGrid1").InnerGridView
        Assert.True(Pump(Function() daily.RowCount > 0))
        ' The first daily row is for today.
        Assert.Equal(DateTime.Today, CDate(daily.GetDataRow(0)("Date")))

        Dim usagePanel = OpenAdmin(Of pnlAdminUsageStats)("UsageStats")
        Dim usage = Find(Of ctlGenericGrid)(usagePanel, "CtlGenericGrid1").InnerGridView
        Assert.True(Pump(Function() usage.RowCount > 0))
        ' Usage periods default to months in "yyyy-MM" form. "Y" switches them to "yyyy".
        Assert.Equal(DateTime.Today.ToString("yyyy-MM"), usage.GetDataRow(0)("Period"))
        ' Another period reloads the grid.
        Find(Of LookUpEdit)(usagePanel, "lcTimeScale").EditValue = "Y"
        Assert.True(Pump(Function() usage.RowCount > 0 AndAlso usage.GetDataRow(0)("Period").ToString = DateTime.Today.ToString("yyyy")))

        ' The older admin panel opens both as generic table windows.
        Dim tools = ShowMain("AdminTools")
        For Each btn In {"btnCustomers", "btnDailyStats"}
            Find(Of SimpleButton)(tools.Control, btn).PerformClick()
            Dim tv = View(LastOpen(Of frmGenericTable))
            Assert.True(Pump(Function() tv.RowCount > 0))
        Next
        ' After the loop, the latest generic window is the daily statistics one, checked by its
        ' translated title.
        Assert.Equal("Ημερήσια στατιστικά", LastOpen(Of frmGenericTable).Text)
    End Sub

    <Fact>
    Public Sub TranslationEditedInTheEditorIsSavedAndRelabelsTheMainWindow()
        StartAsStaff()
        ' Root.MainForm is set without showing the window, so its OnLoad does not run. The test
        ' reads the bar item directly.
        Root.MainForm = New mainForm()
        Dim pnl = OpenAdmin(Of pnlAdminUiTranslation)("UiTranslation")
        Dim gvw = View(pnl, "GridControl1")
        Dim h = RowOf(gvw, "Key", "btnhighcontrast.text")
        Dim old = gvw.GetDataRow(h)("Value").ToString
        Try
            gvw.FocusedRowHandle = h
            gvw.SetRowCellValue(h, gvw.Columns(1), "Αντίθεση (δοκιμή)")
            ' btnHighContrast is not public, so it is read by reflection.
            Dim btn = CType(GetType(mainForm).GetProperty("btnHighContrast", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Root.MainForm), DevExpress.XtraBars.BarItem)
            Assert.Equal("Αντίθεση (δοκιμή)", btn.Caption)
            ' The server's Code column holds the same lower-case key that the grid's Key column
            ' shows.
            Dim saved = Server("SwLang_GetEntries").Select("Code = 'btnhighcontrast.text'")
            Assert.Equal("Αντίθεση (δοκιμή)", saved.Single()("Value"))
        Finally
            ' The old text is written back through the same grid path, which saves it again.
            gvw.SetRowCellValue(h, gvw.Columns(1), old)
        End Try
    End Sub

    <Fact>
    Public Sub SettingsEditorSavesATypedValueFromThePropertyGridAndANewRow()
        StartAsStaff()
        Dim pnl = OpenAdmin(Of pnlAdminSwSettings)("SwSettings")
        Dim gvw = View(pnl, "GridControl1")
        gvw.FocusedRowHandle = RowOf(gvw, "Code", "GridRowStyle.Banned")
        Dim txtValue = Find(Of MemoEdit)(pnl, "txtValue")
        Assert.Contains("Strikeout", txtValue.Text)

        ' The value is edited as a GridRowStyle in the property grid, then validated in the memo.
        Dim style As GridRowStyle = Nothing
        WhenShown(Sub(f)
                      style = CType(Descendants(f).OfType(Of DevExpress.XtraVerticalGrid.PropertyGridControl).Single().SelectedObject, GridRowStyle)
                      style.FontSizeDelta = 2
                      f.Close()
                  End Sub)
        ' SimpleButton1 opens the property grid dialog. The WhenShown action raises FontSizeDelta
        ' and closes it.
        Find(Of SimpleButton)(pnl, "SimpleButton1").PerformClick()
        ' The Strikeout style that was already set survives the edit.
        Assert.Equal(Drawing.FontStyle.Strikeout, style.FontStyleDelta)
        Assert.Contains("""FontSizeDelta"":2", txtValue.Text)
        ' The value is saved when the memo validates, so that handler is raised here directly.
        Raise(pnl, "txtValue_Validated", EventArgs.Empty)
        Dim row = Server("SwSettings_GetAllEntries").Select("Code = 'GridRowStyle.Banned'").Single()
        Assert.Equal(2, Newtonsoft.Json.JsonConvert.DeserializeObject(Of GridRowStyle)(row("Value").ToString).FontSizeDelta)

        ' A new row is saved with Id -1 and gets the stored Id back.
        gvw.AddNewRow()
        gvw.SetRowCellValue(gvw.FocusedRowHandle, "Code", "AdminTestsA.Probe")
        gvw.SetRowCellValue(gvw.FocusedRowHandle, "Value", "7")
        ' Committing the new row is what triggers its save.
        gvw.UpdateCurrentRow()
        ' Last takes the newest stored row with this code, since more than one may exist.
        Dim stored = Server("SwSettings_GetAllEntries").Select("Code = 'AdminTestsA.Probe'").Last()
        Dim shown = CType(Find(Of GridControl)(pnl, "GridControl1").DataSource, DataTable).Select("Code = 'AdminTestsA.Probe'").Single()
        Assert.Equal(stored("Id"), shown("Id"))
        Assert.Equal(10, stored("SortNr"))
    End Sub

    <Fact>
    Public Sub ScrollingTextEditorSavesTheText()
        StartAsStaff()
        Dim pnl = OpenAdmin(Of pnlAdminScrollingText)("ScrollingText")
        Dim txt = Find(Of MemoEdit)(pnl, "txtScrollingText")
        ' The current text is kept and written back in Finally, so the stored setting is unchanged
        ' after the test.
        Dim old = Root.DataService.GetScrollingText()
        Assert.Equal(old, txt.Text)
        Try
            txt.Text = "Δοκιμή κυλιόμενου κειμένου"
            Find(Of SimpleButton)(pnl, "btnSave").PerformClick()
            Assert.Equal("Δοκιμή κυλιόμενου κειμένου", Root.DataService.GetScrollingText())
            Assert.Equal("Δοκιμή κυλιόμενου κειμένου", txt.Text)
        Finally
            Root.DataService.AppSetting_Set("ScrollingText", old)
        End Try
    End Sub

    ''' <summary>A new PNG (one a run: the program keeps downloaded images by their MD5).</summary>
    Private Shared Function Png(c As Drawing.Color) As Byte()
        Using bmp As New Drawing.Bitmap(40, 20), ms As New MemoryStream()
            Using g = Drawing.Graphics.FromImage(bmp)
                g.Clear(c)
            End Using
            ' A random top-left pixel makes each image's bytes different. Or &HFF000000 forces its
            ' alpha byte to 255.
            bmp.SetPixel(0, 0, Drawing.Color.FromArgb(Guid.NewGuid().GetHashCode() Or &HFF000000))
            bmp.Save(ms, Drawing.Imaging.ImageFormat.Png)
            Return ms.ToArray()
        End Using
    End Function

    ''' <summary>Fills the slide's edit form (the picture and, when given, the description) and presses Update.</summary>
    Private Shared Sub EditSlide(picture As Byte(), description As String)
        WhenShown(Sub(f)
                      Dim all = Descendants(f).ToList()
                      all.OfType(Of PictureEdit).Single().EditValue = picture
                      ' The description editor is taken as the control right after the
                      ' "Description" label in descendant order.
                      If description IsNot Nothing Then CType(all(all.IndexOf(all.First(Function(c) c.Text = "Description")) + 1), BaseEdit).EditValue = description
                      f.DialogResult = DialogResult.OK
                  End Sub)
    End Sub

    <Fact>
    Public Sub SlideshowEditorAddsASlideSavesAReplacedPictureAndDeletes()
        StartAsStaff()
        Root.MainForm = New mainForm()
        Dim pnl = OpenAdmin(Of pnlAdminSlideshow)("Slideshow")
        Dim gvw = View(pnl)
        Dim first = Png(Drawing.Color.Orange)
        ' Armed before btnNew opens the edit form.
        EditSlide(first, "AdminTestsA slide")
        Find(Of SimpleButton)(pnl, "btnNew").PerformClick()
        Dim slide = Function() Server("admin_Slideshow_GetList").Select("Description = 'AdminTestsA slide'").SingleOrDefault()
        Dim oldGuid = CType(slide()("PhotoGuid"), Guid)
        ' The uploaded bytes come back unchanged for the new photo Guid.
        Assert.Equal(first, Root.DataService.GetImageBytes(oldGuid))

        ' A new picture on the existing slide is uploaded and linked; the caption stays.
        Dim second = Png(Drawing.Color.Purple)
        gvw.FocusedRowHandle = RowOf(gvw, "Description", "AdminTestsA slide")
        EditSlide(second, Nothing)
        Find(Of SimpleButton)(pnl, "btnEdit").PerformClick()
        Dim newGuid = CType(slide()("PhotoGuid"), Guid)
        ' A replaced picture gets a new photo Guid rather than overwriting the old one. The image
        ' fetched by its URL must match byte for byte.
        Assert.NotEqual(oldGuid, newGuid)
        Assert.Equal(second, New Net.WebClient().DownloadData(Root.DataService.GetImageUrl(newGuid)))
        Assert.Equal(second, CType(gvw.GetDataRow(RowOf(gvw, "Description", "AdminTestsA slide"))("Image"), Byte()))

        gvw.FocusedRowHandle = RowOf(gvw, "Description", "AdminTestsA slide")
        Find(Of SimpleButton)(pnl, "btnDelete").PerformClick()
        ' Delete removes the slide on the server and from the grid.
        Assert.Null(slide())
        Assert.Equal(-1, RowOf(gvw, "Description", "AdminTestsA slide"))
    End Sub

    <Fact>
    Public Sub CustomAndServerItemListsAreSavedLineByLine()
        StartAsStaff()
        ' The custom list names come from this setting. AdminTestsA is added as a list that starts
        ' empty.
        Root.Settings.SetValue("CustomItemLists", "Brakes|Offers|Filters|AdminTestsA")
        Dim pnl = OpenAdmin(Of pnlAdminItemLists)("ItemLists")
        Dim lst = Find(Of ListBoxControl)(pnl, "lstLists")
        Dim txt = Find(Of MemoEdit)(pnl, "txtItems")
        ' The first list is shown on open. Each line is an item code, an optional tab and text,
        ' ending in CRLF.
        Assert.StartsWith("BD-2001" & vbTab & "DISCS" & vbCrLf, txt.Text)
        lst.SelectedValue = "AdminTestsA"
        Assert.Equal("", txt.Text)
        txt.Text = "BP-1001" & vbTab & "PADS" & vbCrLf & "SP-4101" & vbCrLf
        Find(Of SimpleButton)(pnl, "btnSave").PerformClick()
        ' After saving, the text is reloaded, and here it comes back in a different line order
        ' than typed.
        Assert.Equal("SP-4101" & vbCrLf & "BP-1001" & vbTab & "PADS" & vbCrLf, txt.Text)
        ' An unknown item is refused with a message and the typed text stays.
        txt.Text = "NOPE-1" & vbCrLf
        Dim msg = Answer()
        Find(Of SimpleButton)(pnl, "btnSave").PerformClick()
        Assert.Contains("Unknown item NOPE-1", msg())
        ' The refused save leaves the two stored rows untouched.
        Assert.Equal(2, Server("admin_ItemList_GetRows", "AdminTestsA").Rows.Count)

        Dim srv = OpenAdmin(Of pnlAdminServerItemList)("ServerItemList")
        Dim stxt = Find(Of MemoEdit)(srv, "txtItems")
        stxt.Text = "BD-2001" & vbCrLf & "SP-4101" & vbCrLf
        Find(Of SimpleButton)(srv, "btnSave").PerformClick()
        ' The server list keeps the lines in the order typed.
        Assert.Equal({"BD-2001", "SP-4101"}, Server("admin_ServerItemList_GetRows").Rows.Cast(Of DataRow).Select(Function(r) r("ItemCode").ToString).ToArray())
        Assert.Equal("BD-2001" & vbCrLf & "SP-4101" & vbCrLf, stxt.Text)
    End Sub
End Class
