' Shows the shopping cart as a grid panel hosted through IMainPanel, refetching its rows from
' Root.DataService whenever the panel gets focus and after every cart change. FillGrid is the
' single reload path: it fetches the items, rebinds the grid, reapplies translation and dynamic
' columns, then starts the optional stock check and loads images. Quantity edits, removing
' selected rows, clearing and sending an order each call the data service first and then FillGrid.
' The stock check runs on one BackgroundWorker kept in wrk; on completion it merges the returned
' stock into whichever table is bound at that moment and rebuilds the grid's format conditions
' from settings.
Imports Valrevel
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Public Class pnlShoppingCart
    Implements IMainPanel
    ''' <summary>
    ''' Backs IsActivated for the panel host; nothing in this class reads it.
    ''' </summary>
    Private _isActivated As Boolean = False

    Public Sub InvalidateData() Implements IMainPanel.InvalidateData
    End Sub

    Public ReadOnly Property Control As UserControl Implements IMainPanel.Control
        Get
            Return Me
        End Get
    End Property

    Public Sub CheckHighContrastMode() Implements IMainPanel.CheckHighContrastMode
        Utility.SetupHighContrast(Me)
    End Sub

    ''' <summary>
    ''' Looks up the LineValue and Qty columns by field name, so both must already exist in the grid
    ''' when this runs.
    ''' </summary>
    Public Sub InitControls() Implements IMainPanel.InitControls
        Root.Translator.TranslateBarManager(BarManager1)
        PicsController.RegisterGrid(gvw)

        Utility.SetUpItemGrid(gvw, "ShoppingCart")
        gvw.OptionsSelection.MultiSelectMode = GridMultiSelectMode.RowSelect
        gvw.OptionsSelection.MultiSelect = True
        Root.Translator.TranslateGridControl(gvw)

        'ptanel Summary
        gvw.OptionsView.ShowFooter = True
        ' The footer shows the sum of LineValue over all rows, and pinning the column to the right
        ' keeps that total in view when the grid scrolls sideways.
        With gvw.Columns.ColumnByFieldName("LineValue")
            .SummaryItem.FieldName = "LineValue"
            .SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
            .SummaryItem.DisplayFormat = Root.Translator.GetString("ShoppingCartTotalValueFormat")
            .Fixed = DevExpress.XtraGrid.Columns.FixedStyle.Right
        End With

        'Edit Column Qta
        Dim colQta = gvw.Columns.ColumnByFieldName("Qty")
        colQta.OptionsColumn.AllowEdit = True
        ' The spin editor allows only whole numbers of 0 or more, so CInt in gvw_CellValueChanged
        ' gets an integer, and 0 is the same request btnRemoveSelected sends to drop an item.
        Dim rep As New DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit
        rep.MinValue = 0
        rep.IsFloatValue = False
        colQta.ColumnEdit = rep
        ' ShowAlways keeps the spin buttons visible on every row, not only on the focused cell.
        colQta.ShowButtonMode = DevExpress.XtraGrid.Views.Base.ShowButtonModeEnum.ShowAlways

    End Sub

    Public Property IsActivated As Boolean Implements IMainPanel.IsActivated
        Get
            Return _isActivated
        End Get
        Set(value As Boolean)
            _isActivated = value
        End Set
    End Property

    Public Sub ExecuteCommand(commandName As String, arg As String) Implements IMainPanel.ExecuteCommand

    End Sub

    Public Sub SetInitializationArgs(args As String) Implements IMainPanel.SetInitializationArgs

    End Sub

    ''' <summary>
    ''' The wait form is hidden on both paths: the catch hides it before rethrowing, so a failing
    ''' fetch reaches the caller without leaving the form on screen.
    ''' </summary>
    Private Sub FillGrid()
        Utility.ShowWaitForm(String.Empty)

        Dim dt As DataTable
        Try
            dt = Root.DataService.ShoppingCart_GetItems()
        Catch
            Utility.HideWaitForm()
            Throw
        End Try

        ' The HTML description is formatted on the table before binding, so the grid never shows
        ' the raw value.
        Utility.FormatHtmlDescription(dt, "ShoppingCart_HtmlDescription")
        grd.DataSource = dt

        ' Translation and dynamic column setup are redone after every bind because the new
        ' DataSource can bring new columns.
        Root.Translator.TranslateGridControl(gvw)
        Utility.SetupDynamicColumns(gvw)
        gvw.BestFitColumns()

        ' Hidden before the stock check starts, since that check runs in the background and must
        ' not keep the wait form up.
        Utility.HideWaitForm()

        ' ValidateOrderAsync reads grd.DataSource, so it has to run after the bind above.
        ValidateOrderAsync()

        PicsController.FillGridImages(gvw)
    End Sub

    Private Sub gvw_CellValueChanged(sender As Object, e As CellValueChangedEventArgs) Handles gvw.CellValueChanged
        If e.Column.FieldName = "Qty" Then
            'su gvw.CellValueChanging non è aggiornata la cella corrente, solo i raggruppamenti
            Dim itemCode = gvw.GetDataRow(e.RowHandle)("ItemCode").ToString
            ' Entering 3 on item X sends ShoppingCart_SetItem("X", 3), and either outcome ends in
            ' a full reload.
            Dim newQty = CInt(e.Value)
            Dim ok = False
            Try
                ' A result of -1 or less, or an exception, leaves ok False.
                ok = Root.DataService.ShoppingCart_SetItem(itemCode, newQty) > -1
            Catch ex As Exception

            End Try
            If ok Then
                FillGrid()
            Else
                ' A refused quantity reloads too, so the grid shows the one the cart holds.
                FillGrid()
            End If
        End If
    End Sub

    Private Sub btnRemoveSelected_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnRemoveSelected.ItemClick
        Dim toremove As New List(Of String)
        ' GetDataRow gives Nothing for group rows, so a selected group row adds no code.
        For Each rowHandle In gvw.GetSelectedRows
            Dim row = gvw.GetDataRow(rowHandle)
            If row IsNot Nothing Then
                toremove.Add(row("ItemCode").ToString)
            End If
        Next
        ' Each code is set to quantity 0 on its own; a failing item is skipped, the rest still go,
        ' and the single FillGrid afterwards shows what the cart kept.
        For Each item In toremove
            Try
                Root.DataService.ShoppingCart_SetItem(item, 0)
            Catch ex As Exception

            End Try
        Next
        FillGrid()
    End Sub

    Private Sub btnClear_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnClear.ItemClick
        ' RowCount converts to Boolean, so any nonzero count is True; an unbound or empty grid
        ' skips both the clear and the reload.
        If grd.DataSource IsNot Nothing AndAlso gvw.RowCount Then
            Try
                Root.DataService.ShoppingCart_Clear()
            Catch ex As Exception
            End Try
            FillGrid()
        End If
    End Sub

    Private Sub btnRefresh_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnRefresh.ItemClick
        FillGrid()
    End Sub

    Private Sub btnPrint_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnPrint.ItemClick
        gvw.ShowRibbonPrintPreview()
    End Sub

    Private Sub grd_DoubleClick(sender As Object, e As EventArgs) Handles grd.DoubleClick
        ' Group rows and other non-data handles return here before any row is read.
        If Not gvw.IsDataRow(gvw.FocusedRowHandle) Then Return
        Dim r = gvw.GetFocusedDataRow()
        If r Is Nothing Then Return
        Dim cellCode = r("ItemCode").ToString
    End Sub

    ''' <summary>
    ''' Each focus gain refetches the whole cart.
    ''' </summary>
    Public Sub OnPanelGotFocus() Implements IMainPanel.OnPanelGotFocus
        FillGrid()
    End Sub

    Public Sub OnPanelLostFocus() Implements IMainPanel.OnPanelLostFocus
    End Sub

    Private Sub btnSendOrder_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnSendOrder.ItemClick
        Dim dlg = New frmValidateSendOrder
        Dim Comments = ""
        If dlg.ShowValidateSendOrder Then
            Comments = dlg.GetComments
            dlg.Dispose()
            ' Starting at -1 means a failed send, whose message is shown, or any result of 0 or
            ' less skips the success message, the reload and the navigation.
            Dim OrderId As Integer = -1
            Try
                OrderId = Root.DataService.SendBasketAsOrder(Comments)
            Catch ex As Exception
                ShowError(ex.Message)
            End Try
            If OrderId > 0 Then
                ShowInfo("msg_OrderSent", OrderId)
                FillGrid()

                ' Navigation happens only when the setting equals "GoToOrderHistory" exactly.
                If Root.Settings.GetSetting("ShoppingCart_SendOrderBehaviour") = "GoToOrderHistory" Then
                    Root.MainForm.GoToPanel("OrderHistory")
                End If
            End If
        End If
    End Sub

#Region "Validazione ordine"
    Private wrk As ComponentModel.BackgroundWorker
    Private Sub ValidateOrderAsync()

        ' With validation off the grid keeps the RowSelect mode set in InitControls.
        If Root.Settings.GetSetting("ShoppingCart_UseOrderValidation", False) = False Then Exit Sub

        gvw.OptionsSelection.MultiSelectMode = GridMultiSelectMode.CellSelect
        gvw.OptionsSelection.MultiSelect = True

        ' The worker and its handlers are created once; adding the handlers again would run them
        ' twice per job.
        If wrk Is Nothing Then
            wrk = New ComponentModel.BackgroundWorker
            AddHandler wrk.DoWork, AddressOf wrk_DoWork
            AddHandler wrk.RunWorkerCompleted, AddressOf wrk_RunWorkerCompleted
        End If


        Dim dt As DataTable = grd.DataSource
        If dt Is Nothing OrElse dt.Rows.Count = 0 Then Exit Sub

        Dim lstrows As New List(Of String)

        ' Rows A with Qty 2 and B with Qty 5 give the argument "A:2|B:5".
        For Each r As DataRow In dt.Rows
            lstrows.Add($"{r("ItemCode").ToString}:{r("Qty")}")
        Next

        Dim args = String.Join("|", lstrows.ToArray)
        ' A check still running merges its stock into the table bound when it completes.
        If wrk.IsBusy Then Exit Sub
        wrk.RunWorkerAsync(args)
    End Sub
    ''' <summary>
    ''' Runs on the worker thread and uses only the argument string; the table it returns reaches
    ''' wrk_RunWorkerCompleted as e.Result.
    ''' </summary>
    Private Sub wrk_DoWork(sender As Object, e As ComponentModel.DoWorkEventArgs)
        Dim dt = DataHandler.GetStockForOrderValidation(e.Argument.ToString)
        e.Result = dt
    End Sub

    Private Sub wrk_RunWorkerCompleted(sender As Object, e As ComponentModel.RunWorkerCompletedEventArgs)
        ' A failed check leaves the grid data and its format conditions as they were.
        If e.Error IsNot Nothing Then
            Return
        End If

        Dim dt_messages As DataTable = e.Result
        ' This is the table bound now, which can be newer than the one the argument string was
        ' built from.
        Dim dt_data As DataTable = grd.DataSource

        If dt_data IsNot Nothing Then
            Root.DataService.MergeItemRealtimeInfos(dt_data, dt_messages)
            CheckFormatConditions()

            gvw.BestFitColumns()
        End If
    End Sub

    Private Sub CheckFormatConditions()
        ' Cleared first because this runs after every check; without it the conditions would pile
        ' up.
        Me.gvw.FormatConditions.Clear() 'resetta dal designer
        For Each col As DevExpress.XtraGrid.Columns.GridColumn In gvw.Columns
            CheckFormatCondition(col)
        Next
    End Sub
    Private Sub CheckFormatCondition(col As DevExpress.XtraGrid.Columns.GridColumn)
        Dim fieldName = col.FieldName
        If String.IsNullOrEmpty(fieldName) Then Return

        ' For field Qty and style Warning the setting read is
        ' "ShoppingCart_Qty_WarningExpression", plus
        ' "ShoppingCart_Qty_WarningExpression_ApplyToRow" for the row flag; an empty expression
        ' adds no condition for that style.
        Dim stylesFormat = Root.Settings.GetList("StyleFormats")
        For Each StyleFormat In stylesFormat
            Dim ConfigName = "ShoppingCart_" & fieldName & "_" & StyleFormat & "Expression"
            Dim Expr = Root.Settings.GetSetting(ConfigName, "")
            If Expr <> "" Then
                Dim cnd As New DevExpress.XtraGrid.StyleFormatCondition
                cnd.Name = "cnd_" & fieldName & "_" & StyleFormat
                cnd.Column = col
                cnd.Condition = DevExpress.XtraGrid.FormatConditionEnum.Expression
                cnd.Expression = Expr
                SetAppearence(cnd.Appearance, StyleFormat)
                cnd.ApplyToRow = Root.Settings.GetSetting(ConfigName & "_ApplyToRow", False)

                gvw.FormatConditions.Add(cnd)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Colors are parsed as HTML color strings; an empty setting leaves that color and its Use flag
    ''' untouched.
    ''' </summary>
    Private Sub SetAppearence(appObject As DevExpress.Utils.AppearanceObjectEx, StyleFormat As String)
        Dim backColor = Root.Settings.GetSetting("StyleFormat_" & StyleFormat & "_BackColor", "")
        Dim foreColor = Root.Settings.GetSetting("StyleFormat_" & StyleFormat & "_ForeColor", "")

        If backColor <> "" Then
            appObject.BackColor = Drawing.ColorTranslator.FromHtml(backColor)
            appObject.Options.UseBackColor = True
        End If

        If foreColor <> "" Then
            appObject.ForeColor = Drawing.ColorTranslator.FromHtml(foreColor)
            appObject.Options.UseForeColor = True
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Opens the expression editor on the AvailableQty column.
    ''' </summary>
    Private Sub BarButtonItem1_ItemClick_1(sender As Object, e As ItemClickEventArgs)
        gvw.ShowUnboundExpressionEditor(gvw.Columns.ColumnByFieldName("AvailableQty"))
    End Sub
End Class
