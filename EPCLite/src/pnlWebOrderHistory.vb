' Lists web orders in a master grid, filtered by a date range, a pending-only checkbox and an
' optional customer text, and shows the lines of the focused order in a detail grid. Changing the
' focused row restarts a 500 ms timer, and each tick loads the detail unless that order is already
' shown. The timer runs only while the panel has focus. For the Dev, Admin and Internal roles,
' right-clicking an order opens a shared popup menu whose button tags are rewritten with that
' order's data. A click on one of those buttons sends the new status and reloads the list.
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars
Imports System.Drawing.Printing
Imports DevExpress.Utils

Public Class pnlWebOrderHistory
    Implements IMainPanel

#Region "Init"
    Public Sub InvalidateData() Implements IMainPanel.InvalidateData

    End Sub
    Public Sub CheckHighContrastMode() Implements IMainPanel.CheckHighContrastMode
        Utility.SetupHighContrast(Me)
    End Sub
    Public ReadOnly Property Control() As UserControl Implements IMainPanel.Control
        Get
            Return Me
        End Get
    End Property
    Public Sub InitControls() Implements IPanel.InitControls
        ' The detail grid is registered here so that FillDetail can later fill its images through
        ' PicsController.FillGridImages.
        PicsController.RegisterGrid(gvwDetail)

        'translations
        Root.Translator.TranslateControl(Me)
        Root.Translator.TranslateBarManager(BarManager1)

        'context menu
        InitPopupMenu()

        'init grid
        Utility.SetUpGrid(Me.gvwMaster, "OrderHistory_Master")
        Me.gvwMaster.OptionsView.ColumnAutoWidth = True
        Me.gvwMaster.OptionsView.ShowColumnHeaders = False
        Me.gvwMaster.OptionsSelection.EnableAppearanceFocusedCell = False

        Utility.SetUpItemGrid(Me.gvwDetail, "OrderHistory_Detail")
        Me.gvwDetail.OptionsSelection.MultiSelect = True
        ' Checkbox row selection lets users tick several order lines at once.
        Me.gvwDetail.OptionsSelection.MultiSelectMode = DevExpress.XtraGrid.Views.Grid.GridMultiSelectMode.CheckBoxRowSelect
        Root.Translator.TranslateGridControl(Me.gvwDetail)

        'init filter
        Me.dtTo.EditValue = Date.Now.Date
        ' The default range covers the last month up to today.
        Me.dtFrom.EditValue = Date.Now.Date.AddMonths(-1)

        ' The customer box stays hidden unless the setting is turned on, because it defaults to
        ' False.
        Me.txtCustomerFilter.Visible = Root.Settings.GetSetting("WebOrderHistory_AllowSelectCustomer", False)
        ' Buffered firing waits for typing to pause, so FillMaster is not called on every
        ' keystroke.
        Me.txtCustomerFilter.Properties.EditValueChangedFiringMode = EditValueChangedFiringMode.Buffered

        AddHandler dtFrom.EditValueChanged, AddressOf editor_EditValueChanged
        AddHandler dtTo.EditValueChanged, AddressOf editor_EditValueChanged
        AddHandler txtCustomerFilter.EditValueChanged, AddressOf editor_EditValueChanged

        Translate()

        'timer
        tmr = New Timers.Timer
        tmr.Interval = 500
        ' Elapsed is raised on this control's UI thread, which matters because FillDetail sets
        ' grid data sources. The timer keeps ticking after each Elapsed, and the _lastId check in
        ' FillDetail stops repeated server calls.
        tmr.SynchronizingObject = Me
        tmr.Enabled = True
    End Sub
    Public Sub Translate()
        lblFrom.Text = Root.Translator.GetString("lblFrom.Text")
        lblUntil.Text = Root.Translator.GetString("lblUntil.Text")
        txtCustomerFilter.Properties.NullText = Root.Translator.GetString("txtCustomerFilter.NullText")
    End Sub
    Public Sub ExecuteCommand(commandName As String, arg As String) Implements IMainPanel.ExecuteCommand

    End Sub
    Public Sub SetInitializationArgs(args As String) Implements IMainPanel.SetInitializationArgs

    End Sub

    Private Sub InitPopupMenu()
        ppm = New PopupMenu
        ppm.Manager = BarManager1
        ppm.AddItem(CreateBarButtonItemStatus(0, "Pending"))
        ppm.AddItem(CreateBarButtonItemStatus(1, "Processed"))
        ppm.AddItem(CreateBarButtonItemStatus(2, "Cancelled"))
    End Sub
    ''' <summary>
    ''' Every button starts with order id 0 and order status 0, so only StatusId is meaningful until
    ''' a right-click rewrites the tags.
    ''' </summary>
    Private Function CreateBarButtonItemStatus(value As Integer, status As String) As BarButtonItem
        Dim btn As New BarButtonItem
        btn.Name = "btn" & status
        btn.Caption = Root.Translator.GetString("OrderStatus." & status)
        btn.Tag = New OrderStatusTag(0, 0, value)
        Return btn
    End Function
#End Region

#Region "Activation"
    Public Property IsActivated As Boolean Implements IMainPanel.IsActivated
    Public Sub OnPanelGotFocus() Implements IMainPanel.OnPanelGotFocus
        ' Each time the panel regains focus, the timer restarts and the order list is fetched
        ' again.
        tmr.Enabled = True
        FillMaster()
    End Sub
    Public Sub OnPanelLostFocus() Implements IMainPanel.OnPanelLostFocus
        tmr.Enabled = False
    End Sub
#End Region

#Region "Data"
    Private Sub FillMaster()
        Utility.ShowWaitForm("")
        Dim dateFrom As Date = dtFrom.DateTime
        ' One day is added so the whole "until" day is included. Choosing the 10th passes midnight
        ' at the start of the 11th as the upper bound.
        Dim dateTo As Date = dtTo.DateTime.Date.AddDays(1)

        Dim customerFilter As String = txtCustomerFilter.Text.Trim

        Dim dt As DataTable
        Try
            dt = Root.DataService.GetOrderHistory(Me.chkOnlyPendingOrders.Checked, dateFrom, dateTo, customerFilter)
        Catch
            ' The wait form is hidden before the exception is rethrown, so a failed query does not
            ' leave it on screen.
            Utility.HideWaitForm()
            Throw
        End Try
        Me.grdMaster.DataSource = dt
        Utility.HideWaitForm()
    End Sub
    Private Sub FillDetail()
        Dim orderId As Integer = 0
        Try
            ' If no row is focused or the row has no usable OrderId, the exception is swallowed
            ' and orderId stays 0. That equals the initial _lastId, so nothing loads before a row
            ' is focused.
            orderId = CType(gvwMaster.GetFocusedDataRow("OrderId"), Integer)
        Catch ex As Exception
        End Try
        ' Repeated ticks for the same order stop here, so the server is contacted only when the
        ' focused order changes.
        If orderId = _lastId Then Exit Sub
        Utility.ShowWaitForm("contacting server...")
        Try
            Dim dt As DataTable = Root.DataService.GetOrder(orderId)
            Utility.FormatHtmlDescription(dt, "OrderDetail_HtmlDescription")
            Me.grdDetail.DataSource = dt
            Utility.SetupDynamicColumns(Me.gvwDetail)
            Root.Translator.TranslateGridControl(Me.gvwDetail)
            Me.gvwDetail.BestFitColumns()
            ' _lastId is set only after a successful load, so an order that failed to load is
            ' tried again on the next tick.
            _lastId = orderId
            RealtimeInfoController.ShowRealtimeInfoAsync(dt)
            PicsController.FillGridImages(gvwDetail)
        Catch ex As Exception
            ' The timer waits while the message is open, so failing ticks do not stack messages.
            tmr.Enabled = False
            Utility.ShowError(ex.Message)
            tmr.Enabled = True
        Finally
            Utility.HideWaitForm()
        End Try
    End Sub
    ''' <summary>
    ''' Holds the id of the order whose lines are in the detail grid. It starts at 0, the same value
    ''' FillDetail uses when no order is focused.
    ''' </summary>
    Private _lastId As Integer = 0
    Private WithEvents tmr As Timers.Timer
    Private Sub tmr_Elapsed(sender As Object, e As Timers.ElapsedEventArgs) Handles tmr.Elapsed
        FillDetail()
    End Sub
#End Region

#Region "Events"

    Private WithEvents ppm As PopupMenu

    Private Class OrderStatusTag
        Public OrderId As Integer
        Public OrderStatusId As Integer
        Public StatusId As Integer

        Public Sub New()

        End Sub

        Public Sub New(orderId As Integer, orderStatusId As Integer, statusId As Integer)
            Me.OrderId = orderId
            Me.OrderStatusId = orderStatusId
            Me.StatusId = statusId
        End Sub
    End Class

    Private Sub btnRefresh_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnRefresh.ItemClick
        FillMaster()
    End Sub

#Region "Master"

    Private Sub gvwMaster_RowClick(sender As Object, e As RowClickEventArgs) Handles gvwMaster.RowClick
        ' Only these roles and only a right-click open the status menu. Left clicks just move the
        ' focus.
        If Root.DataService.IsInAnyRole({"Dev", "Admin", "Internal"}) AndAlso e.Button = Windows.Forms.MouseButtons.Right Then
            If Not gvwMaster.IsDataRow(e.RowHandle) Then Exit Sub

            Dim dr As DataRow = gvwMaster.GetDataRow(e.RowHandle)
            Dim orderId As Integer = dr.Item("OrderId")
            Dim currentStatusId As Integer = dr.Item("OrderStatusId")

            ' All three buttons share one menu, so each right-click rewrites every tag with this
            ' order's id, its current status and the button's own target status. It also checks
            ' the button that matches the current status.
            For Each link As BarItemLink In ppm.ItemLinks
                Dim btn As BarButtonItem = DirectCast(link.Item, BarButtonItem)
                btn.ButtonStyle = BarButtonStyle.Check
                Dim statusId As Integer = DirectCast(btn.Tag, OrderStatusTag).StatusId
                btn.Down = (statusId = currentStatusId)
                btn.Tag = New OrderStatusTag(orderId, currentStatusId, statusId)
            Next
            ppm.ShowPopup(Me.grdMaster.PointToScreen(e.Location))
        End If
    End Sub

    Private Sub BarManager1_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BarManager1.ItemClick
        ' This handler receives clicks from every item of BarManager1, so only items tagged with
        ' an OrderStatusTag are treated as status changes.
        If e.Item.Tag IsNot Nothing AndAlso TypeOf (e.Item.Tag) Is OrderStatusTag Then
            Dim info As OrderStatusTag = DirectCast(e.Item.Tag, OrderStatusTag)
            ' Picking the status the order already has does nothing.
            If info.OrderStatusId = info.StatusId Then Exit Sub
            ' Both the new and the previous status are passed to SetOrderStatus, and the list is
            ' then reloaded to show the change.
            Root.DataService.SetOrderStatus(info.OrderId, info.StatusId, info.OrderStatusId)
            FillMaster()
            Root.MainForm.CheckAdminMessage()
        End If
    End Sub

    Private Sub chkOnlyPendingOrders_CheckedChanged(sender As Object, e As EventArgs) Handles chkOnlyPendingOrders.CheckedChanged
        FillMaster()
    End Sub

    Private Sub btnPrint_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnPrint.ItemClick
        If gvwDetail.DataSource Is Nothing Then Exit Sub
        Dim row As DataRow = gvwMaster.GetFocusedDataRow
        If row Is Nothing Then Exit Sub
        Dim info As New List(Of String)
        ' The header has four lines. An order id of 42 prints as 000042, then "Name, [Code]", then
        ' the creation time in general format, then the comments.
        info.Add(String.Format("{0:000000}", row.Item("OrderId")))
        info.Add(String.Format("{0}, [{1}]", row.Item("CustomerName"), row.Item("CustomerCode")))
        info.Add(String.Format("{0:G}", row.Item("Created")))
        info.Add(row.Item("Comments").ToString)
        PrintGrid(Me.grdDetail, String.Join(ControlChars.NewLine, info.ToArray))
    End Sub

    Private Sub gvwMaster_FocusedRowChanged(sender As Object, e As Base.FocusedRowChangedEventArgs) Handles gvwMaster.FocusedRowChanged
        ' Stopping and starting resets the 500 ms interval, so quickly moving through rows loads
        ' only the row where the user stops.
        tmr.Stop()
        tmr.Start()
    End Sub

#End Region

#Region "utilities"

    Private Shared Sub PrintGrid(grd As DevExpress.XtraGrid.GridControl, header As String)
        Dim ps As New DevExpress.XtraPrinting.PrintingSystem
        Dim link As New DevExpress.XtraPrinting.PrintableComponentLink
        ps.Links.Add(link)
        link.Component = grd
        If Not String.IsNullOrEmpty(header) Then
            Dim ph As DevExpress.XtraPrinting.PageHeaderFooter = link.PageHeaderFooter
            ph.Header.Content.Clear()
            ' The header has three slots (left, centre, right), and all the text goes into the
            ' first one.
            ph.Header.Content.AddRange(New String() {header, String.Empty, String.Empty})
        End If
        link.CreateDocument()
        link.ShowRibbonPreviewDialog(Root.MainForm.DefaultLookAndFeel1.LookAndFeel)
        ' The preview dialog is shown before this line, and the printing system is disposed only
        ' after that call returns.
        ps.Dispose()
    End Sub

#End Region

    Private Sub txtCustomerFilter_ButtonClick(sender As Object, e As ButtonPressedEventArgs) Handles txtCustomerFilter.ButtonClick
        ' Clearing the text raises EditValueChanged, which reloads the order list without the
        ' customer filter.
        txtCustomerFilter.Text = ""
    End Sub

    ''' <summary>
    ''' Shared by both date editors and the customer box, so changing any filter reloads the order
    ''' list.
    ''' </summary>
    Private Sub editor_EditValueChanged(sender As Object, e As EventArgs)
        Me.FillMaster()
    End Sub

#End Region

End Class
