Imports System.Reflection
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid

' The item detail window (frmItemDetail with its tabs) and the staff's item editors, on the server
' stand-in's seeded items. The edits go to SP-4102 and are undone where the seed must stay.
Public Class ItemDetailTests
    Implements IDisposable

    ''' <summary>
    ''' Images that failed to load are tried again.
    ''' </summary>
    Public Sub New()
        Dim flags = BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic
        ' Answers is shared by every instance, so answers queued by an earlier test whose dialog
        ' never appeared are dropped here. Otherwise they would be handed to this test's dialogs,
        ' and a new Answer would not start a watcher, since it only does so when the queue holds
        ' exactly one entry.
        Answers.Clear()
        ' The flags include NonPublic so the private shared image cache of Utility can be read by
        ' reflection.
        Dim images = CType(GetType(Utility).GetField("WebImages", flags).GetValue(Nothing), Dictionary(Of String, Drawing.Image))
        ' The keys are copied with ToList before removing, because removing from a Dictionary
        ' while enumerating it throws.
        For Each key In images.Where(Function(kv) kv.Value Is Nothing).Select(Function(kv) kv.Key).ToList()
            images.Remove(key)
        Next
        ' An unexpected message left open for a tick of 10 s is closed, so a failing test fails instead of hanging.
        AddHandler _guard.Tick, Sub()
                                    ' On each guard tick, the modal forms open at that moment are
                                    ' collected.
                                    Dim open = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Modal).ToList()
                                    ' Only forms that were already open at the previous tick are
                                    ' cancelled. A dialog therefore stays open between 10 and 20 s
                                    ' before it is closed, which gives the queued answers time to
                                    ' handle it first.
                                    open.Where(AddressOf _seen.Contains).ToList().ForEach(Sub(f) f.DialogResult = DialogResult.Cancel)
                                    _seen.Clear()
                                    ' _seen is replaced, not merged, so a form that closed in
                                    ' between is not remembered.
                                    _seen.UnionWith(open)
                                End Sub
        _guard.Start()
    End Sub

    ''' <summary>
    ''' 10000 ms is the 10 s tick. It is a Windows Forms timer, so it ticks on the UI thread and
    ''' only while messages are pumped, for example inside a modal loop.
    ''' </summary>
    Private ReadOnly _guard As New Timer With {.Interval = 10000}
    ''' <summary>
    ''' Holds the modal forms seen at the last guard tick.
    ''' </summary>
    Private ReadOnly _seen As New HashSet(Of Form)

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The timer is stopped with the instance, so it cannot cancel dialogs that belong to a
        ' later test.
        _guard.Dispose()
    End Sub

    ''' <summary>Calls the handler the designer wires (e.g. a bar item's ItemClick).</summary>
    Private Shared Sub Click(target As Object, handler As String)
        ' The handler must be a non-public instance method taking (sender, e); both arguments are
        ' passed as Nothing. If the name is wrong, GetMethod gives Nothing and the call fails with
        ' a NullReferenceException.
        target.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {Nothing, Nothing})
    End Sub

    ''' <summary>Once a modal form passing the test shows, runs the action on it (inside its modal loop).</summary>
    Private Shared Sub WhenShown(test As Func(Of Form, Boolean), act As Action(Of Form))
        ' Polls every 50 ms. The ticks keep arriving while a dialog runs its modal loop, which is
        ' how the action gets to run inside it.
        Dim tmr As New Timer With {.Interval = 50}
        AddHandler tmr.Tick, Sub()
                                 ' LastOrDefault picks the most recently opened match. Requiring
                                 ' DialogResult None skips a dialog that has already been answered
                                 ' but not yet closed, so no dialog is handled twice.
                                 Dim f = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Visible AndAlso x.Modal AndAlso x.DialogResult = DialogResult.None AndAlso test(x))
                                 If f Is Nothing Then Return
                                 ' The timer is stopped and disposed before acting, because the
                                 ' action may open another modal loop in which this timer would
                                 ' otherwise tick again.
                                 tmr.Stop()
                                 tmr.Dispose()
                                 act(f)
                             End Sub
        tmr.Start()
    End Sub

    ''' <summary>
    ''' Holds the pending message answers in the order the test expects the dialogs to appear.
    ''' </summary>
    Private Shared ReadOnly Answers As New Queue(Of Action(Of Form))

    ''' <summary>Answers a modal message (info, warning, error or input box), in the order asked; gives back its texts.</summary>
    Private Shared Function Answer(result As DialogResult, Optional input As String = Nothing) As Func(Of String)
        ' The closure fills text when the dialog is answered. The returned function gives Nothing
        ' if it is read before the triggering click.
        Dim text As String = Nothing
        Answers.Enqueue(Sub(f)
                            If input IsNot Nothing Then Find(Of TextEdit)(f, "txtValue").Text = input
                            ' The label texts are joined with "|", so a test can check any single
                            ' message line with Contains.
                            text = String.Join("|", Descendants(f).Where(Function(c) TypeOf c Is Label OrElse TypeOf c Is LabelControl).Select(Function(c) c.Text))
                            ' Setting DialogResult ends the dialog's ShowDialog, and the code that
                            ' opened it continues.
                            f.DialogResult = result
                        End Sub)
        ' Only the first queued answer starts a watcher, and each later one is picked up by
        ' AnswerNext after the previous answer. For example, Answer(OK, "SP-4102") followed by
        ' Answer(OK) fills the input box first and then confirms the message shown after it.
        If Answers.Count = 1 Then AnswerNext()
        Return Function() text
    End Function

    Private Shared Sub AnswerNext()
        ' The three editor dialogs are excluded because InEditor and WhenShown handle them
        ' directly; otherwise a message answer would be spent on them.
        WhenShown(Function(f) Not TypeOf f Is dlgItemSpecs AndAlso Not TypeOf f Is dlgItemApps AndAlso Not TypeOf f Is dlgItemPics,
                  Sub(f)
                      If Answers.Count > 0 Then Answers.Dequeue()(f)
                      If Answers.Count > 0 Then AnswerNext()
                  End Sub)
    End Sub

    ''' <summary>Runs the action on the grid of a modal boGrid editor once its rows are loaded, then closes it.</summary>
    Private Shared Sub InEditor(Of T As Form)(act As Action(Of GridView))
        WhenShown(Function(f) TypeOf f Is T,
                  Sub(f)
                      ' The editor's rows arrive after the dialog is shown, so the action waits
                      ' until the grid has a DataSource.
                      Pump(Function() Grid(f).DataSource IsNot Nothing)
                      act(CType(Grid(f).MainView, GridView))
                      ' Closing the editor returns control to the click that opened it, and the
                      ' tab then reloads from the server.
                      f.Close()
                  End Sub)
    End Sub

    ''' <summary>
    ''' GridControl1 is the default; the editor tabs name their grid "grd".
    ''' </summary>
    Private Shared Function Grid(panel As Control, Optional name As String = "GridControl1") As GridControl
        Return Find(Of GridControl)(panel, name)
    End Function

    Private Shared Function Table(grid As GridControl) As DataTable
        Return CType(grid.DataSource, DataTable)
    End Function

    Private Shared Function Column(grid As GridControl, name As String) As String()
        Return Table(grid).Rows.Cast(Of DataRow).Select(Function(r) r(name).ToString).ToArray()
    End Function

    Private Shared Function Makes(apps As Control) As String()
        Return Find(Of ListBoxControl)(apps, "ListBoxControl1").Items.Cast(Of Object).Select(Function(m) m.ToString).ToArray()
    End Function

    Private Shared Function Gallery(panel As Control) As GalleryItemGroup
        Return Find(Of GalleryControl)(panel, "GalleryControl1").Gallery.Groups(0)
    End Function

    Private Shared Function FirstPhoto(itemCode As String) As Object
        ' Reads the header back from the service rather than from the window, so it shows what was
        ' stored. The test expects DBNull when no first photo is set.
        Return Root.DataService.GetItemHeader(itemCode, False).Rows(0)("FirstPhotoGuid")
    End Function

    ''' <summary>Selects the tab (list entry) as the user does and gives back the panel it shows.</summary>
    Private Shared Function ShowTab(frm As frmItemDetail, index As Integer) As Control
        ' Setting SelectedIndex raises the same change a user's click does, and the window swaps
        ' the panel shown in the host. The current panel is expected at Controls(0).
        Find(Of ListBoxControl)(frm, "lstPanels").SelectedIndex = index
        Return Find(Of PanelControl)(frm, "pnlPanelHost").Controls(0)
    End Function

    Private Shared Sub DeleteFocusedRow(grid As GridControl)
        ' The Yes is queued before the click, because the confirmation is modal and the click
        ' would block on it.
        Answer(DialogResult.Yes)
        ' The delete button is found by its caption character, not by a name.
        Descendants(grid).OfType(Of Button).First(Function(b) b.Text = ChrW(&H2212)).PerformClick()
    End Sub

    <Fact>
    Public Sub WindowShowsHeaderAndEachTabOfTheItem()
        StartAsCustomer()
        Dim frm As New frmItemDetail()
        frm.ShowItem("BP-1001", False)
        Assert.Equal("BP-1001", frm.Text)
        Assert.Contains("Brake pad set, front axle", Find(Of LabelControl)(frm, "lblHeader").Text)
        Dim list = Find(Of ListBoxControl)(frm, "lstPanels")
        Assert.Equal(6, list.ItemCount)
        Assert.Equal(0, list.SelectedIndex)

        Dim stock = Find(Of PanelControl)(frm, "pnlPanelHost").Controls(0)
        Assert.IsType(Of pnlItemStock)(stock)
        ' The stock grid's DataSource is set only once the rows are loaded, so the check waits for
        ' it.
        Assert.True(Pump(Function() Grid(stock).DataSource IsNot Nothing))
        Assert.Equal({"Athens", "Thessaloniki"}, Column(Grid(stock), "Warehouse"))

        ' Applications: the makes, none picked until the user picks one; customers get no edit buttons.
        Dim apps = ShowTab(frm, 1)
        Assert.Equal({"Norda", "Kestrel"}, Makes(apps))
        ' The applications grid stays unbound until a make is selected.
        Assert.Null(Grid(apps, "grd").DataSource)
        Assert.False(Find(Of PanelControl)(apps, "pnlEdit").Visible)
        ' Selecting the first make, Norda, fills grd with its model types.
        Find(Of ListBoxControl)(apps, "ListBoxControl1").SelectedIndex = 0
        Assert.Equal({"Tiro 1.4", "Tiro 1.6 D"}, Column(Grid(apps, "grd"), "ModelType"))

        Assert.Equal({"FX 4410", "BK-88120"}, Column(Grid(ShowTab(frm, 2)), "RefNo"))

        Dim specs = ShowTab(frm, 3)
        Assert.Equal(4, Table(Grid(specs)).Rows.Count)
        Assert.Contains("Width", Column(Grid(specs), "SpecLine")(0))
        Assert.Equal(SplitPanelVisibility.Both, Find(Of SplitContainerControl)(specs, "SplitContainerControl1").PanelVisibility)

        Dim photos = ShowTab(frm, 4)
        ' The gallery fills after the tab is shown, so the count is awaited.
        Assert.True(Pump(Function() Gallery(photos).Items.Count = 2))

        ' The customer's own purchases of the item (C100: an invoice and a credit note).
        Dim trans = ShowTab(frm, 5)
        Assert.True(Pump(Function() Grid(trans).DataSource IsNot Nothing))
        Assert.Equal({"CRN-24-0021", "INV-24-0388"}, Column(Grid(trans), "DocumentCode"))
        frm.Close()

        ' An item without cross references or specifications shows empty tabs and no drawing.
        frm = New frmItemDetail()
        frm.ShowItem("BD-2002", False)
        Assert.Empty(Table(Grid(ShowTab(frm, 2))).Rows)
        specs = ShowTab(frm, 3)
        Assert.Empty(Table(Grid(specs)).Rows)
        Assert.Equal(SplitPanelVisibility.Panel1, Find(Of SplitContainerControl)(specs, "SplitContainerControl1").PanelVisibility)
        frm.Close()
    End Sub

    <Fact>
    Public Sub CrossReferenceDoubleClickSearchesItInTheDirectSearch()
        StartAsStaff()
        ' The double-click routes the code into the main window's direct search, so Root.MainForm
        ' must exist. It is disposed and reset at the end so later tests do not find it.
        Root.MainForm = New mainForm()
        Dim frm As New frmItemDetail()
        frm.ShowItem("BP-1001", False)
        Dim cross = ShowTab(frm, 2)
        CType(Grid(cross).MainView, GridView).FocusedRowHandle = 1
        Click(cross, "GridView1_DoubleClick")
        Dim search = Descendants(Root.MainForm).OfType(Of pnlDirectSearch01).Single()
        search.OnPanelLostFocus()
        Assert.Equal("BK-88120", Find(Of Control)(search, "txtFilter").Text)
        Assert.Equal("BK-88120", Find(Of ListBoxControl)(search, "lstFilter").SelectedValue)
        frm.Close()
        Root.MainForm.Dispose()
        Root.MainForm = Nothing
    End Sub

    <Fact>
    Public Sub StaffCopiesEditsAndDeletesSpecs()
        StartAsStaff()
        Dim frm As New frmItemDetail()
        frm.ShowItem("BT-5001", False)
        Assert.Equal(10, Find(Of ListBoxControl)(frm, "lstPanels").ItemCount)
        Dim specs = ShowTab(frm, 3)
        Assert.True(Find(Of PanelControl)(specs, "pnlEdit").Visible)

        ' Copy to SP-4102 (it has none): the server's message, then the target item opens.
        Dim prompt = Answer(DialogResult.OK, "SP-4102")
        Dim info = Answer(DialogResult.OK)
        Click(specs, "btnCopyTo_ItemClick")
        Assert.Contains("Κωδικός είδους προορισμού", prompt())
        Assert.Contains("2 specifications copied to SP-4102", info())
        ' The copy opens the target item in a new window, found by its caption. Single fails if
        ' none opened or more than one did.
        Dim target = Application.OpenForms.OfType(Of frmItemDetail).Single(Function(f) f.Text = "SP-4102")
        frm.Close()

        ' A line edited in the editor is read back by the tab.
        specs = ShowTab(target, 3)
        Assert.Equal(2, Table(Grid(specs)).Rows.Count)
        ' The editor handler is registered before btnEdit is clicked, because that click shows the
        ' dialog modally and returns only after InEditor closes it.
        InEditor(Of dlgItemSpecs)(Sub(gvw)
                                      gvw.FocusedRowHandle = 1
                                      gvw.SetRowCellValue(1, "SpecLine", "<b>Cold cranking:</b> 560 A")
                                      ' UpdateCurrentRow commits the cell edit, so the tab's
                                      ' reload after the dialog closes reads the new text.
                                      gvw.UpdateCurrentRow()
                                  End Sub)
        Find(Of SimpleButton)(specs, "btnEdit").PerformClick()
        Assert.Equal("<b>Cold cranking:</b> 560 A", Column(Grid(specs), "SpecLine")(1))

        ' Delete all: a No to the warning keeps them, a Yes deletes them.
        Answer(DialogResult.No)
        Click(specs, "btnDeleteAll_ItemClick")
        Assert.Equal(2, Table(Grid(specs)).Rows.Count)
        Answer(DialogResult.Yes)
        info = Answer(DialogResult.OK)
        Click(specs, "btnDeleteAll_ItemClick")
        Assert.Contains("2 specifications deleted from SP-4102", info())
        Assert.Empty(Table(Grid(specs)).Rows)
        target.Close()
    End Sub

    <Fact>
    Public Sub StaffEditsAppsAndACopyToAnUnknownItemReportsTheServersMessage()
        StartAsStaff()
        Dim frm As New frmItemDetail()
        ' SP-4102 starts with two applications, one under each make.
        frm.ShowItem("SP-4102", False)
        Dim apps = ShowTab(frm, 1)
        Assert.Equal({"Norda", "Kestrel"}, Makes(apps))

        ' An unknown target code yields an error message in place of the info, and its text
        ' carries the server's wording.
        Answer(DialogResult.OK, "NOPE-1")
        Dim err = Answer(DialogResult.OK)
        Click(apps, "btnCopyTo_ItemClick")
        Assert.Contains("Unknown item NOPE-1", err())

        Answer(DialogResult.Yes)
        Dim info = Answer(DialogResult.OK)
        Click(apps, "btnDeleteAll_ItemClick")
        Assert.Contains("2 applications deleted from SP-4102", info())
        Assert.Empty(Makes(apps))

        ' The vehicles added again in the editor (types 101 and 201): the makes list reads them back.
        InEditor(Of dlgItemApps)(Sub(gvw)
                                     ' After Delete all, the editor opens with no rows.
                                     Assert.Equal(0, gvw.DataRowCount)
                                     For Each typeId In {101, 201}
                                         gvw.AddNewRow()
                                         ' NewItemRowHandle addresses the row being added until
                                         ' UpdateCurrentRow commits it.
                                         gvw.SetRowCellValue(GridControl.NewItemRowHandle, "TypeId", typeId)
                                         gvw.UpdateCurrentRow()
                                     Next
                                 End Sub)
        Find(Of SimpleButton)(apps, "btnEdit").PerformClick()
        ' Types 101 and 201 map back to the same two makes, so the item's applications are
        ' restored.
        Assert.Equal({"Norda", "Kestrel"}, Makes(apps))
        frm.Close()
    End Sub

    <Fact>
    Public Sub StaffSetsTheFirstPhotoAndAddsPhotos()
        StartAsStaff()
        Dim frm As New frmItemDetail()
        frm.ShowItem("SP-4102", False)
        ' Tab 6 offers three rows in turn: the photo of SP-4101, a row for a new photo, and a row
        ' for none.
        Dim alt = ShowTab(frm, 6)
        ' The photo of its custom alternative SP-4101, then the rows for a new photo and for none.
        Assert.Equal("Torqa, SP-4101 (1 of 3)", Find(Of LabelControl)(alt, "lblDescr").Text)
        Find(Of SimpleButton)(alt, "btnAccept").PerformClick()
        Assert.Equal(New Guid("c0ffee00-0000-4000-8000-000000000007"), FirstPhoto("SP-4102"))

        ' A pasted image becomes the first photo.
        Find(Of SimpleButton)(alt, "btnNext").PerformClick()
        Assert.EndsWith("(2 of 3)", Find(Of LabelControl)(alt, "lblDescr").Text)
        ' Assigning an image to the picture edit is the paste; on accept it is stored under a new
        ' Guid.
        Find(Of PictureEdit)(alt, "PictureEdit1").Image = New Drawing.Bitmap(40, 30)
        Find(Of SimpleButton)(alt, "btnAccept").PerformClick()
        Dim pasted = CType(FirstPhoto("SP-4102"), Guid)
        Assert.NotEqual(New Guid("c0ffee00-0000-4000-8000-000000000007"), pasted)
        Assert.NotNull(Root.DataService.GetImageBytes(pasted))
        ' An image address that also names the storage ({1}) downloads it again.
        Dim urlFormat = Root.Settings.GetSetting("ImageUrlFormat")
        Root.Settings.SetValue("ImageUrlFormat", urlFormat & "?storage={1}")
        ' The local copy is deleted, so GetImageBytes has to download the image again through the
        ' changed address.
        IO.File.Delete(Root.DataService.GetImagePath(pasted))
        Assert.NotNull(Root.DataService.GetImageBytes(pasted))
        Root.Settings.SetValue("ImageUrlFormat", urlFormat)

        ' The photos dialog lists a file added, and the gallery reads it back.
        Dim file = Path.Combine(Path.GetTempPath(), "itemdetail-photo.png")
        Using bmp As New Drawing.Bitmap(64, 48)
            Drawing.Graphics.FromImage(bmp).Clear(Drawing.Color.SteelBlue)
            bmp.Save(file, Drawing.Imaging.ImageFormat.Png)
        End Using
        Dim photos = ShowTab(frm, 4)
        Assert.True(Pump(Function() Gallery(photos).Items.Count = 2))
        Dim listed As Integer
        ' The file dialog watcher is nested inside the photos dialog handler and set up before
        ' btnAdd is clicked, because that click blocks in the file dialog. The file dialog is
        ' recognised by its editable file name combo box.
        WhenShown(Function(f) TypeOf f Is dlgItemPics,
                  Sub(f)
                      WhenShown(Function(d) Descendants(d).OfType(Of ComboBox).Any(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown),
                                Sub(d)
                                    Descendants(d).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                                    Descendants(d).OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
                                End Sub)
                      Find(Of SimpleButton)(f, "btnAdd").PerformClick()
                      ' The count is read inside the dialog, before it closes: the 2 existing
                      ' photos plus 1 added gives 3.
                      listed = Gallery(f).Items.Count
                      f.Close()
                  End Sub)
        Find(Of SimpleButton)(photos, "btnEdit").PerformClick()
        Assert.Equal(3, listed)
        Assert.True(Pump(Function() Gallery(photos).Items.Count = 3))

        ' The "no photo" row clears the first photo again.
        alt = ShowTab(frm, 6)
        ' The rows are stepped through until the "(no photo)" row, so their order is not assumed.
        While Not Find(Of LabelControl)(alt, "lblDescr").Text.StartsWith("(no photo)")
            Find(Of SimpleButton)(alt, "btnNext").PerformClick()
        End While
        Find(Of SimpleButton)(alt, "btnAccept").PerformClick()
        ' DBNull from the header means no first photo is set.
        Assert.Equal(DBNull.Value, FirstPhoto("SP-4102"))
        frm.Close()
    End Sub

    <Fact>
    Public Sub StaffEditsAlternativesAndCrossReferences()
        StartAsStaff()
        Dim frm As New frmItemDetail()
        frm.ShowItem("SP-4102", False)

        ' Tab 7 is the custom alternatives editor; it starts with SP-4101 only.
        Dim altEdit = ShowTab(frm, 7)
        Dim gvw = CType(Grid(altEdit, "grd").MainView, GridView)
        Assert.Equal({"SP-4101"}, Column(Grid(altEdit, "grd"), "AltItemCode"))
        gvw.AddNewRow()
        gvw.SetRowCellValue(GridControl.NewItemRowHandle, "AltItemCode", "BT-5001")
        gvw.SetRowCellValue(GridControl.NewItemRowHandle, "Comment", "test")
        gvw.UpdateCurrentRow()
        ' The alternatives are read back from the service to show that the committed row was
        ' saved, not just shown in the grid.
        Dim saved = Root.DataService.GetData("admin_ItemCustomAlt_Get", "SP-4102").Tables(0)
        Assert.Equal({"SP-4101", "BT-5001"}, saved.Rows.Cast(Of DataRow).Select(Function(r) r("AltItemCode").ToString))
        ' The grid fills the alternative's description once the row is committed.
        Assert.Equal("Battery 12 V 60 Ah 540 A", Table(Grid(altEdit, "grd")).Rows(1)("AltItemDescription"))
        gvw.FocusedRowHandle = 1
        DeleteFocusedRow(Grid(altEdit, "grd"))
        ' Deleting the added row leaves the single original alternative.
        Assert.Equal(1, Root.DataService.GetData("admin_ItemCustomAlt_Get", "SP-4102").Tables(0).Rows.Count)

        ' A custom cross reference shows among the item's cross references (and in the data table) until deleted.
        Dim crossEdit = ShowTab(frm, 8)
        gvw = CType(Grid(crossEdit, "grd").MainView, GridView)
        gvw.AddNewRow()
        gvw.SetRowCellValue(GridControl.NewItemRowHandle, "RefNo", "TEST-77")
        gvw.UpdateCurrentRow()
        ' Both the item's cross reference tab (2) and tab 9 show the new reference in the same
        ' order.
        Assert.Equal({"NI-7", "TEST-77"}, Column(Grid(ShowTab(frm, 2)), "RefNo"))
        Assert.Equal({"NI-7", "TEST-77"}, Column(Grid(ShowTab(frm, 9)), "RefNo"))
        crossEdit = ShowTab(frm, 8)
        gvw.FocusedRowHandle = 0
        DeleteFocusedRow(Grid(crossEdit, "grd"))
        Assert.Equal({"NI-7"}, Column(Grid(ShowTab(frm, 2)), "RefNo"))

        ' pnlItemEdit and pnlItemTags go no further than this: Save only reports and rebinds the header.
        Assert.IsType(Of pnlItemTags)(Utility.CreateDetailPanel("ItemTags", ""))
        Dim edit = Utility.CreateDetailPanel("ItemEdit", "")
        ' ItemCode and OwnerForm are set before Initialize and Populate, which run in that order,
        ' as the panel is used here.
        edit.ItemCode = "SP-4102"
        edit.OwnerForm = frm
        edit.Initialize()
        edit.Populate()
        Dim info = Answer(DialogResult.OK)
        Click(edit, "btnSave_Click")
        Assert.Contains("Changes are saved.", info())
        frm.Close()
    End Sub
End Class
