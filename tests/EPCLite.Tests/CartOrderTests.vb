Imports System.Reflection
Imports DevExpress.XtraGrid.Views.Grid

' The cart, order and account-statement jobs, through the panels the main window opens by name.
' Modal dialogs the panels show are answered by a timer, as a user would answer them.
Public Class CartOrderTests

    ''' <summary>Clicks a bar button where the panel's toolbar shows it.</summary>
    Private Shared Sub Click(panel As Control, barItem As String)
        Dim caption = CStr(Member(panel, barItem).Caption)
        Dim strips = New List(Of ToolStrip)
        Dim walk As Action(Of Control) = Sub(c)
                                             If TypeOf c Is ToolStrip Then strips.Add(c)
                                             For Each child As Control In c.Controls : walk(child) : Next
                                         End Sub
        walk(panel)
        strips.SelectMany(Function(s) s.Items.Cast(Of ToolStripItem)()).First(Function(i) i.Text = caption).PerformClick()
    End Sub

    Private Shared Sub Pump(until As Func(Of Boolean), Optional seconds As Integer = 10)
        Dim stopAt = Date.Now.AddSeconds(seconds)
        While Not until() AndAlso Date.Now < stopAt
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>
    ''' Answers each modal dialog once: the handler may answer it (returns True); otherwise it is
    ''' closed with Yes (a Yes/No question is accepted, a message is acknowledged). Texts keeps the
    ''' message (or caption) of each dialog seen.
    ''' </summary>
    Private Class Answerer
        Implements IDisposable
        Public ReadOnly Texts As New List(Of String)
        Public Handler As Func(Of Form, Boolean) = Function(f) False
        Private ReadOnly _seen As New HashSet(Of Form)
        Private WithEvents _tmr As New Timer With {.Interval = 50, .Enabled = True}

        Private Sub Tick(sender As Object, e As EventArgs) Handles _tmr.Tick
            For Each f In Application.OpenForms.Cast(Of Form)().ToList()
                If Not f.Modal OrElse Not f.Visible OrElse Not _seen.Add(f) Then Continue For
                Texts.Add(If(TryCast(Member(f, "lblMessage"), Control)?.Text, If(TryCast(Member(f, "msgbox_text"), String), f.Text)))
                If Not Handler(f) Then f.DialogResult = DialogResult.Yes
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _tmr.Dispose()
        End Sub
    End Class

    Private Shared Function OpenMain() As mainForm
        Dim main As New mainForm()
        main.Show()
        Pump(Function() Root.MainForm Is main)
        Return main
    End Function

    Private Shared Function Panel(Of T As Control)(main As mainForm, name As String) As T
        main.GoToPanel(name)
        Return Find(Of T)(main)
    End Function

    Private Shared Function Rows(gvw As GridView) As List(Of DataRow)
        Return Enumerable.Range(0, gvw.DataRowCount).Select(Function(h) gvw.GetDataRow(h)).ToList()
    End Function

    Private Shared Function RowOf(gvw As GridView, field As String, value As Object) As Integer
        Return Enumerable.Range(0, gvw.DataRowCount).First(Function(h) gvw.GetDataRow(h)(field).ToString() = value.ToString())
    End Function

    ''' <summary>The send-order dialog: second address, second method, a comment, OK.</summary>
    Private Shared Function SendOrderDialog(f As Form) As Boolean
        If Not TypeOf f Is frmValidateSendOrder Then Return False
        Member(f, "cboDeliveryAddresses").SelectedIndex = 1
        Member(f, "cboDeliveryMethods").SelectedIndex = 1
        Member(f, "MemoEdit1").Text = "test order"
        Member(f, "btnOK").PerformClick()
        Return True
    End Function

    <Fact>
    Public Sub CartFilledChangedMarkedAndSentShowsInOrderHistoryWithItsLines()
        StartAsCustomer()
        Using ans As New Answerer(), main = OpenMain()
            Dim cart = Panel(Of pnlShoppingCart2)(main, "ShoppingCart2")
            Dim gvw As GridView = Member(cart, "gvw")
            If gvw.DataRowCount > 0 Then Click(cart, "btnClear")
            Assert.Equal(0, gvw.DataRowCount)

            ' An empty cart is not sent.
            Click(cart, "btnSendOrder")
            Assert.Equal(Root.Translator.GetString("Message.NoValidLinesInShoppingCart"), ans.Texts.Last())

            ' Items reach the cart through the add-to-cart dialog (quantities go up to the pack size).
            For Each line In {Tuple.Create("SP-4101", 4), Tuple.Create("SP-4102", 5), Tuple.Create("BP-1001", 1)}
                ans.Handler = Function(f)
                                  If Not TypeOf f Is dlgSetCartQty Then Return False
                                  Member(f, "spnQty").EditValue = line.Item2
                                  f.DialogResult = DialogResult.OK
                                  Return True
                              End Function
                Using dlg As New dlgSetCartQty()
                    Assert.True(dlg.ShowSetQty(line.Item1))
                    Assert.Equal(If(line.Item1 = "SP-4102", 8, line.Item2), dlg.GetQty())
                End Using
            Next
            Click(cart, "btnRefresh")
            Assert.Equal(3, gvw.DataRowCount)
            ' SP-4101 has no stock: all of it is back-ordered.
            Assert.Equal(4, gvw.GetDataRow(RowOf(gvw, "ItemCode", "SP-4101"))("BackOrderQty"))
            Assert.Equal(0, gvw.GetDataRow(RowOf(gvw, "ItemCode", "SP-4102"))("BackOrderQty"))

            ' A changed quantity is stored (rounded to the pack of 4) and the cart reloads.
            gvw.SetRowCellValue(RowOf(gvw, "ItemCode", "SP-4102"), "Qty", 10)
            Dim sp = gvw.GetDataRow(RowOf(gvw, "ItemCode", "SP-4102"))
            Assert.Equal(12, sp("Qty"))
            Assert.Equal(12 * CDec(sp("NetPrice")), CDec(sp("LineValue")))

            ' The delete button of the focused line removes it.
            gvw.FocusedRowHandle = RowOf(gvw, "ItemCode", "BP-1001")
            Dim del = DirectCast(gvw.Columns.First(Function(c) TypeOf c.ColumnEdit Is DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit AndAlso c.FieldName = "").ColumnEdit.CreateEditor(), DevExpress.XtraEditors.ButtonEdit)
            del.PerformClick(del.Properties.Buttons(0))
            Assert.Equal(2, gvw.DataRowCount)
            Assert.Equal(2, Root.DataService.ShoppingCart_GetItems().Rows.Count)

            ' A line taken out of the order counts in the cart's value but not in the order's.
            Dim colAdd = gvw.Columns.ColumnByFieldName("AddToOrder")
            gvw.FocusedRowHandle = RowOf(gvw, "ItemCode", "SP-4102")
            Raise(cart, "gvw_RowCellClick", gvw, New RowCellClickEventArgs(New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0), gvw.FocusedRowHandle, colAdd))
            Dim table = DirectCast(Member(cart, "grd").DataSource, DataTable)
            Assert.Equal(CDec(table.Compute("Sum(LineValue)", "ItemCode='SP-4101'")), CDec(table.Compute("Sum(OrderValue)", "")))
            Assert.False(Root.DataService.ShoppingCart_GetItem("SP-4102").Rows(0)("AddToOrder"))
            Click(cart, "btnSelectAll")
            Assert.True(Rows(gvw).All(Function(r) CBool(r("AddToOrder"))))

            ' Sending: the back-order question (Yes), the server's prevalidation warning, the
            ' delivery dialog, then "order sent" and the order history.
            ans.Handler = AddressOf SendOrderDialog
            ans.Texts.Clear()
            Click(cart, "btnSendOrder")
            Assert.Equal(Root.Translator.GetString("OrderContainsBackorders_Message"), ans.Texts(0))
            Assert.Equal(Root.Translator.GetString("MSG_OrderHasBackorders"), ans.Texts(1))
            Dim orderId = CInt(Text.RegularExpressions.Regex.Match(ans.Texts.Last(), "\d+").Value)
            Assert.Equal(Root.Translator.GetString("msg_OrderSent", orderId), ans.Texts.Last())
            Assert.Equal(0, gvw.DataRowCount)

            Dim history = Find(Of pnlWebOrderHistory)(main)
            Assert.True(history.Visible)
            Dim master As GridView = Member(history, "gvwMaster")
            Dim order = master.GetDataRow(RowOf(master, "OrderId", orderId))
            Assert.Equal("Courier Warehouse, 4 Sample Ave, Piraeus test order", order("Comments"))
            master.FocusedRowHandle = RowOf(master, "OrderId", orderId)
            Dim detail As GridView = Member(history, "gvwDetail")
            Pump(Function() detail.DataRowCount = 2)
            Assert.Equal({"SP-4101:4", "SP-4102:12"}, Rows(detail).Select(Function(r) r("ItemCode") & ":" & r("Qty")).OrderBy(Function(s) s))
        End Using
    End Sub

    <Fact>
    Public Sub RefusedRemovalKeepsTheLine()
        StartAsCustomer()
        ' An item the test adds, then withdraws on the server while it is in the cart (the server's
        ' commands hold the store's lock while they run).
        Dim item As DataRow
        SyncLock CatalogServer.Store.Data
            item = CatalogServer.Store.Table("Items").Rows.Add("ZZ-CART-1", "Withdrawn item", 1, 11, DBNull.Value, 10D, 1, False, Date.Now)
        End SyncLock
        Using ans As New Answerer(), main = OpenMain()
            Root.DataService.ShoppingCart_Clear()
            Root.DataService.ShoppingCart_SetItem("ZZ-CART-1", 2)
            Dim cart = Panel(Of pnlShoppingCart2)(main, "ShoppingCart2")
            Dim gvw As GridView = Member(cart, "gvw")
            Assert.Equal(1, gvw.DataRowCount)
            SyncLock CatalogServer.Store.Data
                item.Delete()
            End SyncLock
            Dim del = DirectCast(gvw.Columns.First(Function(c) c.FieldName = "" AndAlso c.ColumnEdit IsNot Nothing).ColumnEdit.CreateEditor(), DevExpress.XtraEditors.ButtonEdit)
            gvw.FocusedRowHandle = 0
            del.PerformClick(del.Properties.Buttons(0))
            Assert.Equal(1, gvw.DataRowCount)
            ' A refused quantity is not left in the grid: the cart reloads, and the server no
            ' longer lists the item.
            gvw.SetRowCellValue(0, "Qty", 5)
            Assert.Equal(0, gvw.DataRowCount)
            Root.DataService.ShoppingCart_Clear()
        End Using
    End Sub

    <Fact>
    Public Sub OldCartValidatesStockThroughTheRemoteHandlerAndSends()
        StartAsCustomer()
        ' On Mono, WebClient.UploadValues (the RemoteDataHandler post) swaps in System.Web's
        ' configuration system, after which no new service client finds its endpoint: put it back.
        Dim configSystem = GetType(System.Configuration.ConfigurationManager).GetField("configSystem", BindingFlags.Static Or BindingFlags.NonPublic)
        Dim clientConfig = configSystem.GetValue(Nothing)
        Try
            Using ans As New Answerer(), main = OpenMain()
                Root.DataService.ShoppingCart_Clear()
                Root.DataService.ShoppingCart_SetItem("SP-4101", 4)
                Root.DataService.ShoppingCart_SetItem("BP-1001", 3)
                Dim cart = Panel(Of pnlShoppingCart)(main, "ShoppingCart")
                Dim gvw As GridView = Member(cart, "gvw")
                ' Reloads while the stock check still runs.
                Click(cart, "btnRefresh")
                Click(cart, "btnRefresh")
                Dim table = DirectCast(Member(cart, "grd").DataSource, DataTable)
                Pump(Function() table.Columns.Contains("BackOrderQty"))
                Assert.Equal(4, table.Select("ItemCode='SP-4101'")(0)("BackOrderQty"))
                Assert.Equal(20, table.Select("ItemCode='BP-1001'")(0)("AvailableQty"))
                Assert.Equal(0, table.Select("ItemCode='BP-1001'")(0)("BackOrderQty"))
                Assert.NotEmpty(gvw.FormatConditions)
                Assert.Equal(20, DataHandler.GetStockExt("BP-1001").Rows(0)("AvailableQty"))

                gvw.FocusedRowHandle = RowOf(gvw, "ItemCode", "BP-1001")
                Click(cart, "btnRemoveSelected")
                Assert.Equal({"SP-4101"}, Rows(gvw).Select(Function(r) r("ItemCode").ToString()))

                ans.Handler = AddressOf SendOrderDialog
                Click(cart, "btnSendOrder")
                Dim orderId = CInt(Text.RegularExpressions.Regex.Match(ans.Texts.Last(), "\d+").Value)
                Assert.Equal(0, gvw.DataRowCount)
                Dim lines = Root.DataService.GetOrder(orderId)
                Assert.Equal("SP-4101", lines.Rows.Cast(Of DataRow)().Single()("ItemCode"))
                Assert.True(Find(Of pnlWebOrderHistory)(main).Visible)
            End Using
        Finally
            configSystem.SetValue(Nothing, clientConfig)
        End Try
    End Sub

    <Fact>
    Public Sub StaffFiltersOrdersByCustomerChangesAStatusAndPrints()
        StartAsStaff()
        Root.DataService.ShoppingCart_Clear()
        Root.DataService.ShoppingCart_SetItem("BP-1002", 2)
        Dim orderId = Root.DataService.SendBasketAsOrder("status test")
        Using ans As New Answerer(), main = OpenMain()
            Dim history = Panel(Of pnlWebOrderHistory)(main, "OrderHistory")
            Dim master As GridView = Member(history, "gvwMaster")
            Member(history, "txtCustomerFilter").EditValue = "Demo Parts"
            Assert.True(Rows(master).All(Function(r) r("CustomerCode").ToString() = "C000"))
            Dim h = RowOf(master, "OrderId", orderId)
            Assert.Equal(0, master.GetDataRow(h)("OrderStatusId"))

            ' Right click: the status menu, with the current status checked; choose Processed.
            Raise(history, "gvwMaster_RowClick", master, New RowClickEventArgs(New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0), h))
            Dim menu As ContextMenuStrip = Member(Member(history, "ppm"), "menu")
            Assert.True(DirectCast(menu.Items(0), ToolStripMenuItem).Checked)
            ans.Texts.Clear()
            menu.Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = Root.Translator.GetString("OrderStatus.Processed")).PerformClick()
            menu.Close()

            ' Stored; gone from the pending list; the main window's admin message was checked.
            Assert.DoesNotContain(Rows(master), Function(r) CInt(r("OrderId")) = orderId)
            Dim all = Root.DataService.GetOrderHistory(False, Date.Today.AddDays(-1), Date.Today.AddDays(1), "")
            Assert.Equal(1, all.Select("OrderId=" & orderId)(0)("OrderStatusId"))
            Assert.Equal(Root.DataService.GetAdminMessage(), ans.Texts.Single())

            ' Print: the lines of the focused order in a preview.
            Member(history, "chkOnlyPendingOrders").Checked = False
            master.FocusedRowHandle = RowOf(master, "OrderId", orderId)
            Pump(Function() CType(Member(history, "gvwDetail"), GridView).DataRowCount = 1)
            Click(history, "btnPrint")
            Assert.Equal("Print preview", ans.Texts.Last())

            ' A filter that matches no order: the lines of the order shown before go, with no error.
            ans.Texts.Clear()
            Member(history, "txtCustomerFilter").EditValue = "ZZZ"
            Assert.Equal(0, master.DataRowCount)
            Pump(Function() CType(Member(history, "gvwDetail"), GridView).DataRowCount = 0, 3)
            Pump(Function() False, 1)
            Assert.Equal(0, CType(Member(history, "gvwDetail"), GridView).DataRowCount)
            Assert.Empty(ans.Texts)
        End Using
    End Sub

    <Fact>
    Public Sub StatementListsTheCustomersDocumentsAndTheirLines()
        StartAsCustomer()
        Using ans As New Answerer(), main = OpenMain()
            Dim sheet = Panel(Of pnlCustomerBalanceSheet)(main, "CustomerBalanceSheet")
            Dim master As GridView = Member(sheet, "gvwMaster")
            ' The last 60 days (the data are dated so that their last day is today).
            Assert.Equal({"PAY-24-0101", "INV-24-0388", "CRN-24-0021", "INV-24-0415"}, Rows(master).Select(Function(r) r("DocumentCode").ToString()))
            Assert.Contains("[Balance:n2]", CStr(Member(sheet, "_htmlFormat")))

            ' A payment has no lines: the list stays.
            Dim docCol = master.Columns.ColumnByFieldName("DocumentCode")
            Dim clickDoc = Sub(code As String)
                               master.FocusedRowHandle = RowOf(master, "DocumentCode", code)
                               Raise(sheet, "gvwMaster_RowCellClick", master, New RowCellClickEventArgs(New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0), master.FocusedRowHandle, docCol))
                           End Sub
            clickDoc("PAY-24-0101")
            Assert.True(Member(sheet, "grdMaster").Visible)

            clickDoc("INV-24-0388")
            Assert.True(Member(sheet, "pnlDocumentLines").Visible)
            Dim detail As GridView = Member(sheet, "gvwDetail")
            Assert.Equal({"BP-1001", "OF-3001"}, Rows(detail).Select(Function(r) r("ItemCode").ToString()))
            Assert.Contains("INV-24-0388", CStr(Member(sheet, "lblDocumentHeader").Text))

            ' Print: the order report's layout over the document.
            Member(sheet, "btnPrint").PerformClick()
            Assert.Equal("Document", ans.Texts.Last())
            Raise(sheet, "btnBack_Click", Nothing, EventArgs.Empty)
            Assert.True(Member(sheet, "grdMaster").Visible)
        End Using
    End Sub
End Class
