Imports System.Reflection
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports Microsoft.Web.WebView2.Core

' The catalogue panels, each opened by name in the main window of a customer (C100, 20% off), on
' the server stand-in's seeded items. Only the cart lines the grid test sets are changed, and taken back.
Public Class CatalogueTests
    Implements IDisposable

    ''' <summary>
    ''' _main is the window every test of the class works through. xUnit builds a new instance for
    ''' each test, so each test gets a window made in New and freed in Dispose.
    ''' </summary>
    Private ReadOnly _main As mainForm
    ''' <summary>
    ''' The timer runs on the UI thread. A modal dialog's own message loop keeps dispatching its
    ''' ticks, so the handler can answer a dialog while the test code is blocked inside ShowDialog.
    ''' </summary>
    Private ReadOnly _tmr As New Timer With {.Interval = 50}
    ''' <summary>Answers the next modal form (True when it did).</summary>
    Private _handler As Func(Of Form, Boolean) = Function(f) False

    Public Sub New()
        StartAsCustomer()
        ' Each tick takes the last visible modal form. A handler that returns True is swapped for
        ' one that always returns False, so a handler a test sets answers at most one dialog and
        ' later dialogs are left open.
        AddHandler _tmr.Tick, Sub()
                                  Dim f = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Modal AndAlso x.Visible)
                                  If f IsNot Nothing AndAlso _handler(f) Then _handler = Function(x) False
                              End Sub
        ' The timer starts before the window is shown, so dialogs raised while the window loads
        ' are already watched. The Pump below waits on Root.MainForm becoming this window.
        _tmr.Start()
        _main = New mainForm()
        _main.Show()
        Pump(Function() Root.MainForm Is _main)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _tmr.Dispose()
        ' Item detail windows are separate open forms, not children of _main, so they are disposed
        ' here. ToList takes a snapshot because disposing a form changes OpenForms during the
        ' loop.
        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) TypeOf x Is frmItemDetail).ToList()
            f.Dispose()
        Next
        _main.Dispose()
    End Sub

    ''' <summary>Opens the panel by its name, as the main window's navigation does.</summary>
    Private Function Open(Of T As Control)(name As String) As T
        ' Navigation goes by name, as the window does it. The panel is then looked up by its type
        ' under _main.
        _main.GoToPanel(name)
        Return Find(Of T)(_main)
    End Function

    ''' <summary>
    ''' Codes keeps the view's current row order, so asserting on it checks order as well as
    ''' content. Sorted is used where only the set of items matters.
    ''' </summary>
    Private Shared Function Codes(gvw As GridView) As String()
        Return Enumerable.Range(0, gvw.DataRowCount).Select(Function(h) gvw.GetDataRow(h)("ItemCode").ToString()).ToArray()
    End Function

    Private Shared Function Sorted(gvw As GridView) As String()
        Return Codes(gvw).OrderBy(Function(c) c).ToArray()
    End Function

    ''' <summary>
    ''' Node searches depth-first and checks a node's own text before its children. The first match
    ''' in that order wins, and Nothing is returned when no node matches.
    ''' </summary>
    Private Shared Function Node(nodes As TreeListNodes, field As String, text As String) As TreeListNode
        For Each n In nodes
            If n.GetDisplayText(field) = text Then Return n
            Dim inner = Node(n.Nodes, field, text)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub ItemListsShowTheChosenGroupsItemsAndTheCarsVariantItsDetails()
        Dim pnl = Open(Of pnlItemList)("Brakes")
        Dim nav As ListBoxControl = Member(pnl, "lbNavigator")
        Dim gvw As GridView = Member(pnl, "gvw")
        Assert.Equal(2, nav.ItemCount)
        Assert.Equal({"BP-1001", "BP-1002"}, Codes(gvw))
        ' The navigator holds two groups. Choosing index 1 reloads the grid with the second
        ' group's items and changes the title.
        nav.SelectedIndex = 1
        Assert.Equal({"BD-2001", "BD-2002"}, Codes(gvw))
        Assert.Equal("Brake discs", Member(pnl, "lblTitle").Text)

        Dim cars = Open(Of pnlCars_ItemList)("Offers")
        Dim carsGvw As GridView = Member(cars, "gvwMatches")
        Assert.Equal({"BT-5001", "BT-5002"}, Codes(carsGvw))
        ' The description cell is HTML that opens with the item code in bold.
        Assert.StartsWith("<b>BT-5001</b>", carsGvw.GetDataRow(0)("sItemDescription").ToString())
        Member(cars, "lbNavigator").SelectedIndex = 1
        Assert.Equal({"OF-3001", "AF-3101", "SP-4102"}, Codes(carsGvw))
        ' Focusing row 1 moves the details control to that row's item, so the details follow the
        ' focused row.
        carsGvw.FocusedRowHandle = 1
        Assert.Equal("AF-3101", Member(Member(cars, "CtlItemDetails1"), "_itemCode"))

        ' A list with no groups and no entries: no navigator, an empty grid.
        Dim empty As New pnlItemList()
        empty.SetInitializationArgs("NoSuchList")
        empty.InitControls()
        empty.OnPanelGotFocus()
        Assert.Equal(SplitPanelVisibility.Panel2, Member(empty, "SplitContainerControl1").PanelVisibility)
        Assert.Equal(0, Member(empty, "gvw").DataRowCount)
        ' This panel was never added to _main, so the test frees it itself.
        empty.Dispose()
    End Sub

    <Fact>
    Public Sub ItemListTreesShowTheFocusedLeafsEntriesUnderItsPath()
        Dim pnl = Open(Of pnlItemListTree)("Filters")
        Dim tree As TreeList = Member(pnl, "tvw1")
        Dim gvw As GridView = Member(pnl, "gvw")
        ' Focusing a leaf loads its entries, and the title is that leaf's path joined with " > ".
        tree.FocusedNode = Node(tree.Nodes, "Description", "Oil filters")
        Assert.Equal({"OF-3001", "OF-3002"}, Codes(gvw))
        Assert.Equal(" > Filters > Oil filters", Member(pnl, "lblTitle").Text)
        ' A node with children loads nothing: the grid keeps its rows.
        tree.FocusedNode = Node(tree.Nodes, "Description", "Engine")
        Assert.Equal({"OF-3001", "OF-3002"}, Codes(gvw))

        Dim cars = Open(Of pnlCars_ItemListTree)("OffersTree")
        Dim carsTree As TreeList = Member(cars, "tvw1")
        Dim carsGvw As GridView = Member(cars, "gvwMatches")
        carsTree.FocusedNode = Node(carsTree.Nodes, "Description", "Spark plugs")
        Assert.Equal({"SP-4101", "SP-4102"}, Codes(carsGvw))
        Assert.Equal(" > Engine > Spark plugs", Member(cars, "lblTitle").Text)
        Assert.Equal("SP-4101", Member(Member(cars, "CtlItemDetails1"), "_itemCode"))
        ' Unlike the plain tree panel, the cars variant empties its grid when a node with children
        ' is focused.
        carsTree.FocusedNode = Node(carsTree.Nodes, "Description", "Engine")
        Assert.Equal(0, carsGvw.DataRowCount)
    End Sub

    <Fact>
    Public Sub DirectSearchListsMatchingCodesThenTheChosenItemsAndFollowsACrossReference()
        Dim pnl = Open(Of pnlDirectSearch01)("SearchDirect")
        Dim txt As MRUEdit = Member(pnl, "txtFilter")
        Dim lst As ListBoxControl = Member(pnl, "lstFilter")
        Dim gvw As GridView = Member(pnl, "gvwMatches")
        txt.Text = "bp"
        ' Typing filters in the background. The assertion is on Pump's result, so the condition
        ' must come true before the wait ends.
        Assert.True(Pump(Function() lst.ItemCount = 2))
        lst.SelectedIndex = 1
        Assert.True(Pump(Function() Codes(gvw).SequenceEqual({"BP-1002"})))

        ' No match: an empty list and an empty grid.
        txt.Text = "ZZZ"
        Assert.True(Pump(Function() lst.ItemCount = 0 AndAlso gvw.DataRowCount = 0))
        ' Cleared, then the same pattern again lists its matches again.
        txt.Text = ""
        Assert.True(Pump(Function() lst.DataSource Is Nothing))
        ' The two texts are set back to back without pumping, so the list must end up with the
        ' matches of the last text only.
        txt.Text = "ZZZ"
        txt.Text = "bp"
        Assert.True(Pump(Function() lst.ItemCount = 2))

        ' The item detail's cross reference sends GoToRefNo with a competitor's number.
        _main.SendCommand("SearchDirect", "GoToRefNo", "FX 4410", True)
        Assert.Equal("FX 4410", lst.SelectedValue)
        Assert.True(Pump(Function() Codes(gvw).SequenceEqual({"BP-1001"})))
    End Sub

    <Fact>
    Public Sub FullTextSearchFindsItemsHavingEveryWord()
        Dim pnl = Open(Of pnlItemsFullTextSearch)("ItemsFullText")
        Dim txt As TextEdit = Member(pnl, "txtPattern")
        Dim gvw As GridView = Member(pnl, "gvw")
        ' Every word of the pattern must match: "brake pad" finds two items and "brake battery"
        ' finds none. A blank pattern sets no data source at all rather than an empty table.
        txt.Text = "brake pad"
        Member(pnl, "btnSearch").PerformClick()
        Assert.Equal({"BP-1001", "BP-1002"}, Codes(gvw))
        txt.Text = "brake battery"
        Member(pnl, "btnSearch").PerformClick()
        Assert.Equal(0, gvw.DataRowCount)
        txt.Text = " "
        Member(pnl, "btnSearch").PerformClick()
        Assert.Null(Member(pnl, "grd").DataSource)
    End Sub

    <Fact>
    Public Sub GeneralSearchNarrowsTheOtherFiltersAndFillsTheGridOnAChoice()
        Dim pnl = Open(Of pnlSearchGeneral)("SearchGeneral")
        Dim lookups As Dictionary(Of String, LookUpEdit) = Member(pnl, "lookups")
        Dim gvw As GridView = Member(pnl, "gvwMatches")
        ' Clearing before the lookups are loaded leaves them as they are.
        Member(pnl, "btnClearFilters").PerformClick()
        Assert.True(Pump(Function() lookups("03").Properties.DataSource IsNot Nothing))
        ' Nothing chosen: the search leaves the grid empty.
        Member(pnl, "btnSearch").PerformClick()
        Assert.Null(Member(pnl, "grdMatches").DataSource)

        ' Choosing "11" in lookup "01" fills the grid with two items. It also narrows lookup "02"
        ' to its fixed first entry plus one brand. Each grid row has child rows through the
        ' "Detail" relation.
        lookups("01").EditValue = "11"
        Assert.True(Pump(Function() gvw.DataRowCount = 2))
        Assert.Equal({"BP-1001", "BP-1002"}, Sorted(gvw))
        Dim brands = CType(lookups("02").Properties.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) r("Text").ToString())
        Assert.Equal({"(Χωρίς Επιλογή)", "Stopwell"}, brands)
        Assert.True(gvw.GetDataRow(0).GetChildRows("Detail").Length > 0)

        ' Clearing drops the grid's source and sets lookup "01" back to an empty string, not
        ' Nothing.
        Member(pnl, "btnClearFilters").PerformClick()
        Assert.Null(Member(pnl, "grdMatches").DataSource)
        Assert.Equal("", lookups("01").EditValue)
    End Sub

    <Fact>
    Public Sub VehicleSearchGoesFromMakeToTypeThenCategoryToItems()
        Dim pnl = Open(Of pnlAppSearch)("AppSearch")
        ' pick chooses the item whose text matches and does not wait, so each combo must already
        ' be filled when it is called. FindIndex gives -1 when no item matches.
        Dim pick = Sub(combo As String, text As String)
                       Dim cb As ComboBoxEdit = Member(pnl, combo)
                       cb.SelectedIndex = cb.Properties.Items.Cast(Of Object).ToList().FindIndex(Function(i) i.ToString() = text)
                   End Sub
        pick("cbMake", "Norda")
        pick("cbYear", "2016")
        pick("cbModel", "Tiro (2012-2019)")
        pick("cbModelType", "Tiro 1.4 · 1.4 petrol · 66 kW")
        Dim tree As TreeList = Member(pnl, "TreeList1")
        ' The category tree fills in the background after the model type is chosen.
        Assert.True(Pump(Function() tree.Nodes.Count > 0))
        Dim gvw As GridView = Member(pnl, "gvwMatches")
        tree.FocusedNode = Node(tree.Nodes, "Name", "Brake pads")
        Assert.True(Pump(Function() gvw.DataRowCount = 2))
        Assert.Equal({"BP-1001", "BP-1002"}, Sorted(gvw))
        ' A category with subcategories is no search node: the grid empties.
        tree.FocusedNode = Node(tree.Nodes, "Name", "Brakes")
        Assert.True(Pump(Function() Member(pnl, "grdMatches").DataSource Is Nothing))
    End Sub

    <Fact>
    Public Sub CarsSearchListsEachItemPerVehicleWithFiltersMergedCellsAndDetails()
        Dim pnl = Open(Of pnlCars_AppSearch)("CarsSearch")
        Dim tree1 As TreeList = Member(pnl, "tvw1")
        Dim tree2 As TreeList = Member(pnl, "tvw2")
        Dim gvw As GridView = Member(pnl, "gvwMatches")
        ' Focusing a model fills the category tree but no items. The grid gets rows only once a
        ' category is focused.
        tree1.FocusedNode = Node(tree1.Nodes, "Description", "Tiro")
        Assert.NotNull(Node(tree2.Nodes, "Description", "Brake pads"))
        Assert.Null(Member(pnl, "grdItems").DataSource)
        tree2.FocusedNode = Node(tree2.Nodes, "Description", "Brake pads")
        ' Each item gets one row per matching vehicle, so each code appears twice. The title runs
        ' make > model > category, and the details show the first row's item.
        Assert.Equal({"BP-1001", "BP-1001", "BP-1002", "BP-1002"}, Codes(gvw))
        Assert.Equal("Norda > Tiro > Brake pads", Member(pnl, "TitleLabel").Text)
        Assert.Equal("BP-1001", Member(Member(pnl, "CtlItemDetails1"), "_itemCode"))

        ' The two rows of one item share their merged cells.
        Dim merge = New CellMergeEventArgs(0, 1, gvw.Columns.ColumnByFieldName("NetPrice"))
        Raise(pnl, "gvwMatches_CellMerge", gvw, merge)
        Assert.True(merge.Merge)

        ' Year and description filter the rows in place.
        Member(pnl, "txtYear").Text = "2013"
        Assert.Equal(2, gvw.DataRowCount)
        Member(pnl, "txtYear").Text = ""
        Member(pnl, "txtDescription").Text = "diesel"
        ' The description filter keeps the rows whose ModelDescription contains the text.
        Assert.True(Enumerable.Range(0, gvw.DataRowCount).All(Function(h) gvw.GetDataRow(h)("ModelDescription").ToString().Contains("diesel")))

        ' A make alone is no model: the grid empties.
        tree1.FocusedNode = Node(tree1.Nodes, "Description", "Norda")
        Assert.Null(Member(pnl, "grdItems").DataSource)
    End Sub

    <Fact>
    Public Sub NewItemsAreListedByCategory()
        Dim pnl = Open(Of pnlNewItems)("NewItems")
        Dim gvw As GridView = Member(pnl, "gvw")
        ' The group order is not fixed, so the codes are sorted before comparing. GroupCount 1
        ' means the rows are grouped by one column.
        Assert.Equal({"BT-5002", "SP-4101", "TB-4001"}, Sorted(gvw))
        Assert.Equal(1, gvw.GroupCount)
    End Sub

    <Fact>
    Public Sub ItemGridShowsPricesStockAndThumbnailsAddsToCartAndOpensTheItem()
        Dim pnl = Open(Of pnlItemsFullTextSearch)("ItemsFullText")
        Dim gvw As GridView = Member(pnl, "gvw")
        Dim thumbs As New List(Of Drawing.Image)
        ' The handler records each thumbnail the grid asks for and counts only the ones that came
        ' back with an image.
        AddHandler gvw.GetThumbnailImage, Sub(s, e) If e.ThumbnailImage IsNot Nothing Then thumbs.Add(e.ThumbnailImage)
        Member(pnl, "txtPattern").Text = "spark plug"
        Member(pnl, "btnSearch").PerformClick()
        Assert.Equal({"SP-4101", "SP-4102"}, Codes(gvw))

        ' Configured columns; the user's price columns; MyPrice an expression over NetPrice.
        Assert.True({"Image", "ItemCode", "HtmlDescription", "RetailPrice", "NetPrice", "AvailableQty", "QtyInCart"}.All(Function(f) gvw.Columns.ColumnByFieldName(f).Visible))
        Assert.False(gvw.Columns.ColumnByFieldName("MyPrice").Visible)
        ' MyPrice is hidden, and its unbound expression multiplies NetPrice by something.
        Assert.StartsWith("[NetPrice] *", gvw.Columns.ColumnByFieldName("MyPrice").UnboundExpression)
        Dim row = gvw.GetDataRow(1)
        Assert.Equal(3.6D, row("NetPrice"))
        Assert.Contains("<b>SP-4102</b>", row("HtmlDescription").ToString())
        ' The availability text is taken from the translator by the row's flag and embedded in the
        ' HTML description.
        Assert.Contains(Root.Translator.GetString("AvailabilityHtml_" & row("AvailabilityFlag").ToString()), row("HtmlDescription").ToString())
        ' Live stock is merged in the background, then the rows are sorted as set.
        Dim tbl As DataTable = Member(pnl, "grd").DataSource
        ' The sort is set only after the live stock has been merged, so waiting on it waits for
        ' the merge.
        Assert.True(Pump(Function() tbl.DefaultView.Sort = "ItemCode"))
        Assert.True(Pump(Function() thumbs.Count > 0))

        ' The quantity cell goes to the cart, rounded up to the pack of 4.
        gvw.SetRowCellValue(0, "QtyInCart", 3)
        Assert.Equal(4, gvw.GetDataRow(0)("QtyInCart"))
        ' The add-to-cart button asks the quantity.
        _handler = Function(f)
                       If Not TypeOf f Is dlgSetCartQty Then Return False
                       Member(f, "spnQty").EditValue = 5
                       Member(f, "btnOK").PerformClick()
                       Return True
                   End Function
        ' The grid draws through a DataGridView whose columns carry their grid column in Tag.
        ' OnCellMouseDown is invoked on that control as a real click on the code cell of row 1
        ' would be.
        Dim dgv = Find(Of DataGridView)(Member(pnl, "grd"))
        Dim codeCol = dgv.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.Tag Is gvw.Columns.ColumnByFieldName("ItemCode")).Index
        gvw.FocusedRowHandle = 1
        GetType(DataGridView).GetMethod("OnCellMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(dgv,
            {New DataGridViewCellMouseEventArgs(codeCol, 1, 5, 5, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))})
        Assert.True(Pump(Function() 8.Equals(gvw.GetDataRow(1)("QtyInCart"))))
        Assert.Equal(8, Root.DataService.ShoppingCart_GetItem("SP-4102").Rows(0)("Qty"))
        ' A quantity of 0 takes both spark plugs out of the cart again, so the cart is left as it
        ' was.
        Root.DataService.ShoppingCart_SetItem("SP-4101", 0)
        Root.DataService.ShoppingCart_SetItem("SP-4102", 0)

        ' A double click on a row opens that item's detail window.
        Dim cell = dgv.GetCellDisplayRectangle(codeCol + 1, 1, False)
        Cursor.Position = dgv.PointToScreen(New Drawing.Point(cell.X + cell.Width \ 2, cell.Y + cell.Height \ 2))
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(dgv, {EventArgs.Empty})
        ' The detail window is titled with the item's code.
        Assert.True(Pump(Function() Application.OpenForms.Cast(Of Form).Any(Function(f) TypeOf f Is frmItemDetail AndAlso f.Text = "SP-4102")))
    End Sub

    <Fact>
    Public Sub SlideshowLoadsTheActiveSlidesOnceEvenWhenToldAgain()
        Dim pnl = Open(Of pnlSlideshow)("Slideshow")
        Dim slider = Member(pnl, "ImageSlider1")
        ' Three slides are loaded. Sending LoadSlides again must not add them a second time.
        Assert.Equal(3, slider.Images.Count)
        _main.SendCommand("Slideshow", "LoadSlides", "", False)
        Assert.Equal(3, slider.Images.Count)
    End Sub

    <Fact>
    Public Sub WebPagesShowTheirAddressesAndAPageMessageOpensAPanelWithItsArgument()
        Dim portal = Open(Of pnlWebBrowser2)("Portal")
        Dim view As Microsoft.Web.WebView2.WinForms.WebView2 = Member(portal, "ctlWebView")
        ' The WebView's source is set in the background, and it must equal the PortalUrl setting.
        Assert.True(Pump(Function() view.Source IsNot Nothing))
        Assert.Equal(Root.DataService.AppSetting_Get("PortalUrl"), view.Source.ToString())

        Dim url = "http://127.0.0.1:18080/uploads/EPC/html/offers.html"
        ' The page message is JSON with action gotopanel. It opens the named panel and passes
        ' initArg to it, which the WebPage panel keeps in _url.
        Raise(portal, "ctlWebView_WebMessageReceived", view,
              New CoreWebView2WebMessageReceivedEventArgs("{""action"":""gotopanel"",""panelName"":""WebPage"",""initArg"":""" & url & """}"))
        Dim page = Find(Of pnlWebBrowser)(_main)
        Assert.True(page.Visible)
        Assert.Equal(url, Member(page, "_url"))

        ' The ticker of the main window moves its text.
        Dim label As Control = Member(Member(_main, "ctlScrollingText1"), "LabelControl1")
        ' The ticker label must move within 5 seconds, so its timer runs on its own.
        Dim left = label.Left
        Assert.True(Pump(Function() label.Left <> left, 5))
    End Sub
End Class
