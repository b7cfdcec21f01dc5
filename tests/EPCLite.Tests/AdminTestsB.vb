Imports System.Reflection
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid

' The admin panels of the second half (special prices, car price lists, sync history, bulk upload,
' boGrid, BoPanel, simple data-bound view, skins, dev tools), each opened by name as the accordion
' of pnlAdminTools2 opens it, on data the test makes or puts back.
Public Class AdminTestsB
    Implements IDisposable

    ''' <summary>
    ''' Holds the window for the panel now open. OpenAdmin disposes the previous window before it
    ''' makes a new one, so at most one is held at a time. Dispose releases the last one.
    ''' </summary>
    Private _host As Form
    ''' <summary>
    ''' Every polling timer that WhenShown starts is kept here so that Dispose can release it. This
    ''' includes timers whose form never appeared, which are never stopped.
    ''' </summary>
    Private ReadOnly _timers As New List(Of Timer)

    ''' <summary>
    ''' Releases the timers first and then the window. The null-conditional call covers a test that
    ''' never opened a panel.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        _timers.ForEach(Sub(t) t.Dispose())
        _host?.Dispose()
    End Sub

    ''' <summary>Shows the admin tools in a window and opens the panel by its accordion name.</summary>
    Private Function OpenAdmin(name As String) As Control
        ' A test that opens a second panel (SyncRequests after SyncHistory, bo_Activation after
        ' bo_Competitor, DevTools after SkinSelector) gets a new tools instance in a new window.
        _host?.Dispose()
        Dim tools = CType(Utility.CreateMainPanel("AdminTools2"), pnlAdminTools2)
        _host = New Form With {.Size = New Drawing.Size(1200, 800)}
        tools.Control.Dock = DockStyle.Fill
        _host.Controls.Add(tools.Control)
        ' The window is shown before InitControls and ShowPanel run, so the tools build their
        ' controls and open the panel inside a visible parent.
        _host.Show()
        tools.InitControls()
        tools.ShowPanel(name)
        ' loadedPanels is a private field, read here by reflection. The dictionary indexer on the
        ' next line throws KeyNotFoundException if ShowPanel did not store a panel under that
        ' name, so the test fails at once.
        Dim panels = CType(GetType(pnlAdminTools2).GetField("loadedPanels", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(tools), Dictionary(Of String, IAdminPanel))
        Return panels(name).Control
    End Function

    ''' <summary>Calls the handler the designer (or the panel) wires to an event.</summary>
    Private Shared Sub Raise(target As Object, handler As String, Optional e As Object = Nothing)
        ' The non-public handler is invoked with Nothing as sender and e as the argument, matching
        ' the (sender, e) signature. A handler name that does not exist makes GetMethod return
        ' Nothing, and the call then throws.
        target.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {Nothing, e})
    End Sub

    ''' <summary>
    ''' A form counts as an edit form only if it holds a Button whose text is exactly "Update".
    ''' Every other modal form counts as a message for Answer.
    ''' </summary>
    Private Shared Function IsEditForm(f As Form) As Boolean
        Return Descendants(f).Any(Function(c) TypeOf c Is Button AndAlso c.Text = "Update")
    End Function

    ''' <summary>Once a modal form satisfying the test shows, runs the action on it inside its modal loop.</summary>
    Private Sub WhenShown(test As Func(Of Form, Boolean), act As Action(Of Form))
        ' Polling is needed because ShowDialog blocks the caller. The Windows Forms timer ticks on
        ' the UI thread inside the dialog's own message loop, so act runs while the dialog is
        ' open.
        Dim tmr As New Timer With {.Interval = 50}
        _timers.Add(tmr)
        AddHandler tmr.Tick, Sub()
                                 ' The form must be visible, modal and pass the test. When several
                                 ' match, LastOrDefault takes the one opened last.
                                 Dim f = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Visible AndAlso x.Modal AndAlso test(x))
                                 If f Is Nothing Then Return
                                 ' The timer stops before the action runs, so each WhenShown call
                                 ' handles exactly one form and a later tick cannot reach the next
                                 ' dialog.
                                 tmr.Stop()
                                 act(f)
                             End Sub
        tmr.Start()
    End Sub

    ''' <summary>Answers the next modal message (not an edit form) and gives back its text.</summary>
    Private Function Answer(result As DialogResult) As Func(Of String)
        ' The closure captures this variable, and it stays Nothing until a form is answered. The
        ' returned function therefore yields Nothing when no message appeared, which the BoGrid,
        ' BoPanel and DevTools checks rely on.
        Dim text As String = Nothing
        WhenShown(Function(f) Not IsEditForm(f),
                  Sub(f)
                      ' A MessageBox (Mono) draws its text itself: it is read from the form's fields.
                      Dim strings = f.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).Where(Function(x) x.FieldType Is GetType(String)).Select(Function(x) CStr(x.GetValue(f)))
                      ' Label texts and private string fields are joined with "|" so that Contains
                      ' finds the message wherever it is held. For example, a label "Item" and a
                      ' field "exists already" give "Item|exists already".
                      text = String.Join("|", Descendants(f).Where(Function(c) TypeOf c Is Label OrElse TypeOf c Is LabelControl).Select(Function(l) l.Text).Concat(strings))
                      ' Setting DialogResult on a modal form closes it and makes ShowDialog return
                      ' this value.
                      f.DialogResult = result
                  End Sub)
        ' The text is filled only when the timer fires, so the returned function must be called
        ' after the action that shows the message.
        Return Function() text
    End Function

    ''' <summary>Fills the grid's edit form by field caption and presses Update; gives back the editors.</summary>
    Private Function FillEditForm(values As Dictionary(Of String, Object)) As Dictionary(Of String, BaseEdit)
        ' The dictionary is returned empty and filled only when the form shows. Callers read it
        ' after the button click that opens the form.
        Dim editors As New Dictionary(Of String, BaseEdit)
        WhenShown(AddressOf IsEditForm,
                  Sub(f)
                      Dim all = Descendants(f).ToList()
                      For Each lbl In all.OfType(Of Label)().ToList()
                          ' Each label is paired with the control that directly follows it in
                          ' Descendants order. The text of a duplicated label keeps the later
                          ' editor.
                          If TypeOf all(all.IndexOf(lbl) + 1) Is BaseEdit Then editors(lbl.Text) = CType(all(all.IndexOf(lbl) + 1), BaseEdit)
                      Next
                      For Each kv In values
                          ' Each key in values must match a label caption exactly.
                          editors(kv.Key).EditValue = kv.Value
                      Next
                      ' Setting OK closes the form as pressing Update does, and the caller then
                      ' reads the saved row from the grid.
                      f.DialogResult = DialogResult.OK
                  End Sub)
        Return editors
    End Function

    Private Shared Function Table(grid As GridControl) As DataTable
        ' The grid must be bound straight to a DataTable, or CType throws InvalidCastException.
        Return CType(grid.DataSource, DataTable)
    End Function

    Private Shared Function Row(grid As GridControl, col As String, value As Object) As DataRow
        ' Deleted rows are skipped because reading their columns throws. Object.Equals compares
        ' the boxed types too, so an Integer 3 does not match a Long 3 in the column.
        Return Table(grid).Rows.Cast(Of DataRow)().FirstOrDefault(Function(r) r.RowState <> DataRowState.Deleted AndAlso Object.Equals(r(col), value))
    End Function

    ''' <summary>Focuses the grid row of the data row (as a click on it does).</summary>
    Private Shared Function Focus(grid As GridControl, r As DataRow) As Integer
        Dim gvw = CType(grid.MainView, GridView)
        ' The visible row handles from 0 to RowCount - 1 are searched for the one bound to this
        ' DataRow. First throws if the row is filtered out or missing.
        Dim h = Enumerable.Range(0, gvw.RowCount).First(Function(i) gvw.GetDataRow(i) Is r)
        gvw.FocusedRowHandle = h
        Return h
    End Function

    <Fact>
    Public Sub SpecialPricesAddWithDefaultsEditAndDelete()
        StartAsStaff()
        Dim pnl = OpenAdmin("CustomSpecialPrice")
        Dim grid = Find(Of GridControl)(pnl, "grd")
        Assert.NotNull(Row(grid, "ItemCode", "SP-4101"))
        ' New: the server's defaults fill the new row; the user types the item and its price.
        Dim editors = FillEditForm(New Dictionary(Of String, Object) From {{"ItemCode", "BP-1002"}, {"NetPrice", 12.5D}})
        ' FillEditForm has to be set up before the click, because the click opens the modal edit
        ' form and blocks until it closes.
        Find(Of SimpleButton)(pnl, "btnNew").PerformClick()
        Dim added = Row(grid, "ItemCode", "BP-1002")
        Assert.Equal(12.5D, added("NetPrice"))
        Assert.Equal(1, added("MinQty"))
        Assert.Equal(DateTime.Today.AddMonths(3), added("ValidUntil"))
        Assert.Equal("C000", added("CustomerCode"))
        ' The editors come from the New dialog, where the key field is still editable.
        Assert.False(editors("ItemCode").Properties.ReadOnly)
        ' Edit: the key is locked on an existing row.
        Focus(grid, added)
        editors = FillEditForm(New Dictionary(Of String, Object) From {{"NetPrice", 11D}})
        Find(Of SimpleButton)(pnl, "btnEdit").PerformClick()
        ' This dictionary was refilled from the Edit dialog, and there the key editor is
        ' read-only.
        Assert.True(editors("ItemCode").Properties.ReadOnly)
        Assert.Equal(11D, Row(grid, "ItemCode", "BP-1002")("NetPrice"))
        ' A second price for the same item is refused; the grid reloads as it was.
        FillEditForm(New Dictionary(Of String, Object) From {{"ItemCode", "SP-4101"}, {"NetPrice", 1D}})
        ' Both timers poll at the same time. IsEditForm sends the edit form to FillEditForm and
        ' keeps it away from Answer, which gets only the refusal message.
        Dim refused = Answer(DialogResult.OK)
        Find(Of SimpleButton)(pnl, "btnNew").PerformClick()
        Assert.Contains("exists already", refused())
        ' DataTable.Select counts the rows for SP-4101, which must still be exactly one after the
        ' refused insert.
        Assert.Equal(1, Table(grid).Select("ItemCode = 'SP-4101'").Length)
        ' Delete.
        Focus(grid, Row(grid, "ItemCode", "BP-1002"))
        Find(Of SimpleButton)(pnl, "btnDelete").PerformClick()
        Assert.Null(Row(grid, "ItemCode", "BP-1002"))
        ' Only the seeded row remains, so the table ends as it started.
        Assert.Equal(1, Table(grid).Rows.Count)
    End Sub

    <Fact>
    Public Sub CarPriceListIsSwitchedByAClickOnItsActiveCell()
        StartAsStaff()
        Dim pnl = OpenAdmin("Cars_ActivePricelists")
        Dim grid = Find(Of GridControl)(pnl, "GridControl1")
        Dim gvw = CType(grid.MainView, GridView)
        ' Each click focuses the row with Id 3 and raises the cell-click handler for the given
        ' column, with a left-button MouseEventArgs and that row handle.
        Dim click = Sub(field As String)
                        Dim h = Focus(grid, Row(grid, "Id", 3))
                        Raise(pnl, "GridView1_RowCellClick", New RowCellClickEventArgs(New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0), h, gvw.Columns.ColumnByFieldName(field)))
                    End Sub
        Assert.Equal(False, Row(grid, "Id", 3)("IsActive"))
        click("Code")
        ' A click on a column other than IsActive leaves the flag unchanged.
        Assert.Equal(False, Row(grid, "Id", 3)("IsActive"))
        click("IsActive")
        Assert.Equal(True, Row(grid, "Id", 3)("IsActive"))
        ' RefreshData reloads from the source, so the flag that survives it was saved and not only
        ' changed in the grid.
        CType(pnl, IAdminPanel).RefreshData()
        Assert.Equal(True, Row(grid, "Id", 3)("IsActive"))
        click("IsActive")
        CType(pnl, IAdminPanel).RefreshData()
        Assert.Equal(False, Row(grid, "Id", 3)("IsActive"))
    End Sub

    <Fact>
    Public Sub SyncHistoryAndRequestsThroughTheSimpleViewActions()
        StartAsStaff()
        Dim hist = OpenAdmin("SyncHistory")
        Dim rows = Table(Find(Of GridControl)(hist, "GridControl1")).Rows.Cast(Of DataRow)().ToList()
        Assert.Contains(rows, Function(r) r("Message").ToString = "Warehouse ATH did not answer")
        ' The two lists hold the same DataRow objects, so the element-by-element comparison holds
        ' only if the grid is already in descending SyncDate order.
        Assert.Equal(rows.OrderByDescending(Function(r) r("SyncDate")).ToList(), rows)

        Dim pnl = OpenAdmin("SyncRequests")
        Dim grid = Find(Of GridControl)(pnl, "grd")
        ' Rows are counted only after Pump reports that the grid has a data source.
        Assert.True(Pump(Function() grid.DataSource IsNot Nothing))
        Dim before = Table(grid).Rows.Count
        ' mnuActions is a non-public property, read by reflection.
        Dim menu = CType(pnl.GetType().GetProperty("mnuActions", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(pnl), BarSubItem)
        ' The captions are checked in order, so ItemLinks(1) below is the second action.
        Assert.Equal({"Αίτημα πλήρους ενημέρωσης", "Αίτημα ενημέρωσης αποθέματος"}, menu.ItemLinks.Cast(Of BarItemLink).Select(Function(l) l.Item.Caption).ToArray())
        Dim info = Answer(DialogResult.OK)
        Raise(pnl, "CustomAction_Click", New ItemClickEventArgs(menu.ItemLinks(1).Item, Nothing))
        Assert.Contains("Update of Stock requested", info())
        CType(pnl, IAdminPanel).RefreshData()
        ' After the refresh there is exactly one more row, and it must be a Stock request with
        ' status Requested.
        Assert.True(Pump(Function() Table(grid).Rows.Count = before + 1))
        Assert.Contains(Table(grid).Rows.Cast(Of DataRow), Function(r) r("Kind").ToString = "Stock" AndAlso r("Status").ToString = "Requested")
    End Sub

    <Fact>
    Public Sub BulkUploadPastesRowsOnTheTemplateAndUploadsThem()
        StartAsStaff()
        Dim pnl = OpenAdmin("PriceUpload")
        Dim grid = Find(Of GridControl)(pnl, "grd")
        ' The seeded price is kept so that the end of the test can upload it again.
        Dim price = CDec(Row(grid, "ItemCode", "BP-1001")("RetailPrice"))
        Dim paste = Sub(lines As String())
                        ' The pasted lines are joined with NewLine into one text block, with
                        ' tab-separated columns.
                        Dim data As New DataObject(DataFormats.Text, String.Join(Environment.NewLine, lines))
                        Raise(pnl, "grd_DragDrop", New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
                    End Sub
        ' The header names the columns; a repeated key is skipped.
        paste({"ItemCode" & vbTab & "RetailPrice", "BP-1001" & vbTab & "39.9", "BP-1001" & vbTab & "1", "XX-9999" & vbTab & "5"})
        ' The block has a header and three lines. The second BP-1001 line is skipped, leaving
        ' BP-1001 at 39.9 and XX-9999, which makes two rows.
        Assert.Equal(2, Table(grid).Rows.Count)
        Assert.Equal(39.9D, Row(grid, "ItemCode", "BP-1001")("RetailPrice"))
        Dim msg = Answer(DialogResult.OK)
        Raise(pnl, "btnUpload_ItemClick")
        Assert.Contains("SUCCESS!", msg())
        Assert.Equal("updated", Row(grid, "ItemCode", "BP-1001")("Result"))
        ' Each row gets its own Result after the upload, and the unknown item is not rejected
        ' before the upload.
        Assert.Equal("unknown", Row(grid, "ItemCode", "XX-9999")("Result"))
        Raise(pnl, "btnRefresh_ItemClick")
        Assert.Equal(39.9D, Row(grid, "ItemCode", "BP-1001")("RetailPrice"))
        ' The refresh reloads from the source, and XX-9999 does not come back.
        Assert.Null(Row(grid, "ItemCode", "XX-9999"))
        ' The seeded price goes back.
        paste({"ItemCode" & vbTab & "RetailPrice", "BP-1001" & vbTab & price.ToString()})
        ' Only the success message is closed here, so the upload can return; its text is not
        ' checked.
        Answer(DialogResult.OK)
        Raise(pnl, "btnUpload_ItemClick")
        Assert.Equal(price, Row(grid, "ItemCode", "BP-1001")("RetailPrice"))
    End Sub

    <Fact>
    Public Sub BoGridEditsResendsAWarnedSaveOnlyWhenConfirmedAndRunsActions()
        ' A code the test makes, used by an installation: its save is answered with a warning.
        Dim code = NewCode("C100", "Customer").Replace("-", "")
        ' Activating the code through an installation marks it as used, and that is what makes a
        ' later save of its row draw the warning.
        Assert.True(NewInstallation().ActivateUser(code))
        StartAsStaff()
        Dim pnl = OpenAdmin("Activations")
        Dim grid = Find(Of GridControl)(pnl, "GridControl1")
        Dim gvw = CType(grid.MainView, GridView)
        Assert.True(Pump(Function() grid.DataSource IsNot Nothing AndAlso Row(grid, "ActivationCode", code) IsNot Nothing))
        Dim lookup = CType(gvw.Columns.ColumnByFieldName("CustomerCode").ColumnEdit, RepositoryItemLookUpEdit)
        Assert.Contains(CType(lookup.DataSource, DataTable).Rows.Cast(Of DataRow), Function(r) r(0).ToString = "C100")
        Dim reload = Sub()
                         ' The old data source is kept because the refresh is detected by the grid
                         ' receiving a different DataSource object.
                         Dim old = grid.DataSource
                         Raise(Find(Of boGrid)(pnl, "BoGrid1"), "btnRefresh_Click")
                         Assert.True(Pump(Function() grid.DataSource IsNot old))
                     End Sub
        Dim save = Sub(roles As String, reply As DialogResult)
                       Focus(grid, Row(grid, "ActivationCode", code))
                       gvw.SetRowCellValue(gvw.FocusedRowHandle, "Roles", roles)
                       ' The answer is set up between the cell change and UpdateCurrentRow, so the
                       ' warning that appears during the commit is answered while the save waits.
                       Dim warning = Answer(reply)
                       gvw.UpdateCurrentRow()
                       Assert.Contains("already used", warning())
                   End Sub
        save("Customer|Internal", DialogResult.No)
        ' Answering No leaves the grid showing the old roles, and the reload confirms that the
        ' stored value did not change either.
        Assert.Equal("Customer", Row(grid, "ActivationCode", code)("Roles"))
        reload()
        Assert.Equal("Customer", Row(grid, "ActivationCode", code)("Roles"))
        save("Customer|Internal", DialogResult.Yes)
        ' Answering Yes sends the save again, and the accepted row has no pending changes left.
        Assert.Equal(DataRowState.Unchanged, Row(grid, "ActivationCode", code).RowState)
        reload()
        Assert.Equal("Customer|Internal", Row(grid, "ActivationCode", code)("Roles"))

        ' The row action (Actions button) frees the code; a save of it then needs no warning.
        Dim btn = Find(Of DropDownButton)(pnl, "btnActions")
        ' The action used is the first item of the drop-down menu behind the Actions button.
        Dim item = CType(btn.DropDownControl, PopupMenu).ItemLinks(0).Item
        Focus(grid, Row(grid, "ActivationCode", code))
        Dim info = Answer(DialogResult.OK)
        Raise(Find(Of boGrid)(pnl, "BoGrid1"), "CustomAction_Click", New ItemClickEventArgs(item, Nothing))
        Assert.Contains("can be used again", info())
        ' After the action the row's ConsumedBy is null, which removes the reason for the warning.
        Assert.True(Row(grid, "ActivationCode", code).IsNull("ConsumedBy"))
        Focus(grid, Row(grid, "ActivationCode", code))
        gvw.SetRowCellValue(gvw.FocusedRowHandle, "Roles", "Customer")
        ' No is registered so that an unexpected warning would still be answered; because the
        ' function returns Nothing, no message appeared.
        Dim noWarning = Answer(DialogResult.No)
        gvw.UpdateCurrentRow()
        Assert.Null(noWarning())
        reload()
        Assert.Equal("Customer", Row(grid, "ActivationCode", code)("Roles"))
    End Sub

    <Fact>
    Public Sub BoPanelListsAddsWithGeneratedKeyEditsAndDeletes()
        StartAsStaff()
        Dim pnl = OpenAdmin("bo_Competitor")
        Dim grid = Find(Of GridControl)(pnl, "grd")
        Assert.NotNull(Row(grid, "Name", "Ferrox"))
        ' The generated key comes back into the new row without an error.
        Dim err = Answer(DialogResult.OK)
        FillEditForm(New Dictionary(Of String, Object) From {{"Name", "Testbrand"}, {"Country", "GR"}, {"IsActive", True}})
        Find(Of SimpleButton)(pnl, "btnNew").PerformClick()
        Assert.Null(err())
        Dim added = Row(grid, "Name", "Testbrand")
        Assert.True(CInt(added("Id")) > 6)
        ' An Unchanged state shows that the new row was accepted once the generated key came back.
        Assert.Equal(DataRowState.Unchanged, added.RowState)
        Focus(grid, added)
        FillEditForm(New Dictionary(Of String, Object) From {{"Country", "CY"}})
        Find(Of SimpleButton)(pnl, "btnEdit").PerformClick()
        Find(Of SimpleButton)(pnl, "btnRefresh").PerformClick()
        ' The row is looked up again by its Id after the refresh, because the refresh reloads the
        ' grid's rows.
        Assert.Equal("CY", Row(grid, "Id", added("Id"))("Country"))
        Focus(grid, Row(grid, "Id", added("Id")))
        Find(Of SimpleButton)(pnl, "btnDelete").PerformClick()
        Find(Of SimpleButton)(pnl, "btnRefresh").PerformClick()
        Assert.Null(Row(grid, "Name", "Testbrand"))

        ' An object that allows no new rows offers no New button.
        pnl = OpenAdmin("bo_Activation")
        ' For this object the New button is disabled while Edit stays enabled.
        Assert.False(Find(Of SimpleButton)(pnl, "btnNew").Enabled)
        Assert.True(Find(Of SimpleButton)(pnl, "btnEdit").Enabled)
        Assert.NotNull(Row(Find(Of GridControl)(pnl, "grd"), "ActivationCode", "DEMOSTAF0001"))
    End Sub

    <Fact>
    Public Sub SkinsAndDevToolsClearCacheForDevAndAdminOnly()
        ' The current skin is saved and put back in the Finally block, so later tests see it even
        ' if an assertion fails.
        Dim saved = UserLookAndFeel.Default.SkinName
        Try
            StartAsStaff()
            Dim skins = OpenAdmin("SkinSelector")
            Dim lb = Find(Of ListBoxControl)(skins, "lbSkins")
            Assert.Equal(saved, lb.SelectedValue)
            ' Setting SelectedValue applies the skin at once, with no other button.
            lb.SelectedValue = "Coffee"
            Assert.Equal("Coffee", UserLookAndFeel.Default.SkinName)

            Dim dev = OpenAdmin("DevTools")
            Dim cbo = Find(Of ComboBoxEdit)(dev, "cboSkin")
            ' The combo starts on the stored Skin setting, and changing it applies the skin
            ' directly.
            Assert.Equal(Root.Settings.GetSetting("Skin"), cbo.EditValue)
            cbo.EditValue = "Caramel"
            Assert.Equal("Caramel", UserLookAndFeel.Default.SkinName)
            Dim clear = Find(Of SimpleButton)(dev, "btnClearCache")
            Assert.True(clear.Visible)
            Dim err = Answer(DialogResult.OK)
            clear.PerformClick()
            ' DoEvents gives the polling timer a chance to answer a message shown after the click
            ' returns, before err is read.
            Application.DoEvents()
            Assert.Null(err())

            ' Internal users get the admin panels but not the cache.
            StartAs(NewCode("C000", "Internal"))
            ' After StartAs with an Internal code, DevTools opens but the clear-cache button is
            ' hidden.
            Assert.False(Find(Of SimpleButton)(OpenAdmin("DevTools"), "btnClearCache").Visible)
        Finally
            UserLookAndFeel.Default.SkinName = saved
        End Try
    End Sub
End Class
