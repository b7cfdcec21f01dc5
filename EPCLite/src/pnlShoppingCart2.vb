' Shows the shopping cart in a DevExpress grid, where the user can change quantities, remove
' lines, choose which lines go into the order, and send the cart as an order. OnPanelGotFocus
' calls FillGrid, which loads the cart rows and then calls FillStock. FillStock adds live stock
' figures, splits each quantity into delivery and backorder parts, and installs the row colouring
' the first time it runs. Quantity edits go to the server and then reload the whole grid, while
' deletes and AddToOrder toggles go to the server and then patch the local DataTable. Sending an
' order runs ContainsValidLines, CheckAvailability, PrevalidateOrder and a confirmation dialog
' before SendBasketAsOrder.
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports System.IO
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraGrid

Public Class pnlShoppingCart2
    Implements IMainPanel


    ''' <summary>
    ''' Does nothing, because the cart is reloaded from the server every time the panel gains focus.
    ''' </summary>
    Public Sub InvalidateData() Implements IMainPanel.InvalidateData
    End Sub

    Public ReadOnly Property Control As System.Windows.Forms.UserControl Implements IMainPanel.Control
        Get
            Return Me
        End Get
    End Property

    Public Sub CheckHighContrastMode() Implements IMainPanel.CheckHighContrastMode
        Utility.SetupHighContrast(Me)
    End Sub

    ''' <summary>
    ''' Sets up the footer totals, the integer spin editor for Qty and a pinned delete-button
    ''' column. The AddToOrder click and cursor handlers are attached only when the layout has an
    ''' AddToOrder column; without that column the select-all and unselect-all buttons are hidden.
    ''' </summary>
    Public Sub InitControls() Implements IMainPanel.InitControls

        Root.Translator.TranslateBarManager(Me.BarManager1)
        PicsController.RegisterGrid(gvw)

        Utility.SetUpItemGrid(gvw, "ShoppingCart2")
        ' Row multiselect applies only until the first stock fill, when CheckGridFormatConditions
        ' switches the view to cell selection.
        gvw.OptionsSelection.MultiSelectMode = GridMultiSelectMode.RowSelect
        gvw.OptionsSelection.MultiSelect = True

        Root.Translator.TranslateGridControl(gvw)

        gvw.OptionsView.AllowHtmlDrawHeaders = True
        gvw.OptionsView.ShowFooter = True

        'Sum Lines Values in footer and translates it on base of current language
        Dim col As GridColumn

        ' This line and the Qty lookup below need the layout set up by SetUpItemGrid to contain
        ' LineValue, OrderValue and Qty columns.
        col = gvw.Columns.ColumnByFieldName("LineValue")
        col.SummaryItem.FieldName = "LineValue"
        col.SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
        col.SummaryItem.DisplayFormat = Root.Translator.GetString("ShoppingCartTotalValueFormat") 'Translated each time

        col = gvw.Columns.ColumnByFieldName("OrderValue")
        col.SummaryItem.FieldName = "OrderValue"
        col.SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
        col.SummaryItem.DisplayFormat = Root.Translator.GetString("ShoppingCartOrderValueFormat") 'Translated each time

        'qty col
        col = gvw.Columns.ColumnByFieldName("Qty")
        With col
            .OptionsColumn.AllowEdit = True
            ' Because MinValue is 0 and IsFloatValue is False, a quantity of 0 can be entered.
            ' gvw_CellValueChanged sends 0 to ShoppingCart_SetItem like any other value.
            Dim rs = New RepositoryItemSpinEdit
            rs.MinValue = 0
            rs.IsFloatValue = False

            .ColumnEdit = rs
            .ShowButtonMode = ShowButtonModeEnum.ShowAlways

        End With

        ' add delete button
        Dim btnEditRepository = New RepositoryItemButtonEdit
        btnEditRepository.Buttons.Clear()
        Dim butRemove As New EditorButton(ButtonPredefines.Right)
        ' The "DELETE" tag is what btnRowButtons_ButtonClick checks to recognise this button. If
        ' the resource image is missing, the predefined Right button kind stays in place.
        butRemove.Tag = "DELETE"
        Dim btnImg As System.Drawing.Image = Utility.GetResImage("ShoppingCart_RemoveItem")
        With butRemove
            If (Not btnImg Is Nothing) Then
                .Kind = ButtonPredefines.Glyph
                .Image = btnImg
            End If
        End With
        btnEditRepository.Buttons.Add(butRemove)
        btnEditRepository.TextEditStyle = TextEditStyles.HideTextEditor

        AddHandler btnEditRepository.ButtonClick, AddressOf Me.btnRowButtons_ButtonClick

        ' Adds an unbound column with no field name as the first visible column, pinned left with
        ' a fixed width. The width is the glyph width plus 16, so a 16-pixel image gives 32, and
        ' it is 30 when there is no image.
        Dim col2 = gvw.Columns.Add

        col2.Visible = True
        col2.VisibleIndex = 0
        col2.OptionsColumn.AllowEdit = True
        col2.ColumnEdit = btnEditRepository
        col2.Width = If(btnImg Is Nothing, 30, btnImg.Width + 16)
        col2.OptionsColumn.FixedWidth = True
        col2.Fixed = FixedStyle.Left
        col2.OptionsColumn.AllowMove = False
        col2.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.False
        col2.OptionsColumn.AllowSize = False


        Dim colAddToOrder = gvw.Columns.ColumnByFieldName("AddToOrder")
        If colAddToOrder IsNot Nothing Then
            ' gvw_MouseMove compares against this Name to decide when to show the hand cursor.
            colAddToOrder.Name = "colAddToOrder"
            colAddToOrder.Width = 30
            colAddToOrder.Fixed = FixedStyle.Left
            colAddToOrder.OptionsColumn.FixedWidth = True
            colAddToOrder.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
            colAddToOrder.OptionsColumn.AllowMove = False
            colAddToOrder.OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.False
            colAddToOrder.OptionsColumn.AllowSize = False
            ' These handlers are attached only in this branch, so clicking to toggle a line and
            ' the hand cursor exist only when the AddToOrder column exists.
            AddHandler gvw.MouseMove, AddressOf gvw_MouseMove
            AddHandler gvw.MouseLeave, AddressOf gvw_MouseLeave
            AddHandler gvw.RowCellClick, AddressOf gvw_RowCellClick
        End If

        If (colAddToOrder Is Nothing) Then
            btnSelectAll.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
            btnUnselectAll.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        End If
    End Sub

    ''' <summary>
    ''' Set after the first run so that each later FillStock call does not add the same format
    ''' conditions to the view again.
    ''' </summary>
    Private _gridFmtConditionsCheckd As Boolean = False
    Private Sub CheckGridFormatConditions()

        If (Not _gridFmtConditionsCheckd) Then
            ' Replaces the row multiselect from InitControls with cell selection and turns off
            ' focused-row and focused-cell highlighting. MouseDown makes editors such as the Qty
            ' spin and the delete button open on the first mouse press.
            gvw.OptionsSelection.MultiSelectMode = GridMultiSelectMode.CellSelect
            gvw.OptionsSelection.EnableAppearanceFocusedCell = False
            gvw.OptionsSelection.EnableAppearanceFocusedRow = False

            gvw.OptionsBehavior.EditorShowMode = DevExpress.Utils.EditorShowMode.MouseDown

            ' Colours the whole row light red when BackOrderQty is above 0.
            Dim editCond = New StyleFormatCondition()
            editCond.Appearance.BackColor = Color.FromArgb(255, 180, 180)
            editCond.ApplyToRow = True
            editCond.Column = gvw.Columns.ColumnByFieldName("BackOrderQty")
            editCond.Condition = FormatConditionEnum.Greater
            editCond.Appearance.Options.UseBackColor = True
            editCond.Value1 = 0
            gvw.FormatConditions.Add(editCond)

            ' Applies to the BackOrderQty cell only. Only UseFont is enabled, so this condition
            ' contributes the bold font and not its own back colour.
            Dim editCond1 = New StyleFormatCondition()
            editCond1.Appearance.BackColor = Color.FromArgb(255, 180, 180)
            editCond1.Appearance.Font = New Font(grd.Font, FontStyle.Bold)
            editCond1.ApplyToRow = False
            editCond1.Column = gvw.Columns.ColumnByFieldName("BackOrderQty")
            editCond1.Condition = FormatConditionEnum.Greater
            editCond1.Appearance.Options.UseFont = True
            editCond1.Value1 = 0
            gvw.FormatConditions.Add(editCond1)

            ' Greys the AddToOrder cell of any line that is excluded from the order.
            Dim editCond2 = New StyleFormatCondition()
            editCond2.Appearance.BackColor = Color.FromArgb(127, 127, 127)
            editCond2.Appearance.Options.UseBackColor = True
            editCond2.ApplyToRow = False
            editCond2.Column = gvw.Columns.ColumnByFieldName("AddToOrder")
            editCond2.Condition = FormatConditionEnum.Expression
            editCond2.Expression = "[AddToOrder]=False"
            gvw.FormatConditions.Add(editCond2)


            _gridFmtConditionsCheckd = True
        End If
    End Sub

    Private _isActivated As Boolean = False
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
    ''' If the cart fetch throws, the wait form is hidden before the exception is rethrown, so the
    ''' form is not left open. The wait form is closed before FillStock runs, so the remote stock
    ''' call happens without it.
    ''' </summary>
    Private Sub FillGrid()
        Utility.ShowWaitForm("")
        Dim dt As DataTable
        Try
            dt = Root.DataService.ShoppingCart_GetItems()
        Catch
            Utility.HideWaitForm()
            Throw
        End Try
        Utility.FormatHtmlDescription(dt, "ShoppingCart_HtmlDescription")
        grd.DataSource = dt
        Root.Translator.TranslateGridControl(gvw)
        Utility.SetupDynamicColumns(gvw)
        gvw.BestFitColumns()
        Utility.HideWaitForm()
        Me.FillStock()
        PicsController.FillGridImages(gvw)
    End Sub

    ''' <summary>
    ''' Requires a DataTable as the data source. It first collects every ItemCode and creates any of
    ''' the three integer stock columns that are missing, so the merge and the split below always
    ''' have somewhere to write.
    ''' </summary>
    Private Sub FillStock()
        If (Not grd.DataSource Is Nothing) Then
            Dim dt = DirectCast(grd.DataSource, DataTable)
            Dim lst = New List(Of String)
            For Each row As DataRow In dt.Rows
                lst.Add(row("ItemCode").ToString())
            Next

            Dim s() As String = {"DeliveryQty", "BackOrderQty", "AvailableQty"}
            For Each fld As String In s
                If (Not dt.Columns.Contains(fld)) Then
                    dt.Columns.Add(fld, GetType(Integer))
                End If
            Next

            ' The item codes are joined with ";", for example "A1;B2", and sent with the customer
            ' code and True. Only the first returned table is merged into the cart rows.
            Dim ds = Root.DataService.GetRemoteData("web_GetStockExt", {Root.DataService.CustomerCode, String.Join(";", lst.ToArray()), True})
            Root.DataService.MergeItemRealtimeInfos(dt, ds.Tables(0))

            ' compute delivery qty/backorder
            For Each row As DataRow In dt.Rows
                ' For example, Qty 10 with AvailableQty 4 gives DeliveryQty 4 and BackOrderQty 6,
                ' while Qty 3 with AvailableQty 5 gives DeliveryQty 3 and BackOrderQty 0.
                Dim qty = GetSafeInt(row, "Qty")
                Dim avail = GetSafeInt(row, "AvailableQty")
                If (qty <= avail) Then
                    row("DeliveryQty") = qty
                    row("BackOrderQty") = 0
                Else
                    row("DeliveryQty") = avail
                    row("BackOrderQty") = qty - avail
                End If
            Next

            CheckGridFormatConditions()
        End If
    End Sub
    ''' <summary>
    ''' CInt throws on DBNull or text that is not a number, and any such value is read as 0. A line
    ''' with no stock data therefore counts as 0 available, and its whole quantity becomes
    ''' backorder.
    ''' </summary>
    Private Function GetSafeInt(row As DataRow, fld As String) As Integer
        Try
            Dim i = CInt(row(fld))
            Return i
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Private Sub gvw_CellValueChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles gvw.CellValueChanged
        If e.Column.FieldName = "Qty" Then
            ' set new qty
            Dim itemCode As String = gvw.GetDataRow(e.RowHandle)("ItemCode").ToString
            ' The spin editor allows only whole numbers from 0 upward. A failed or throwing server
            ' call is not reported.
            Dim qty As Integer = CInt(e.Value)
            Dim success = False
            Try
                ' A return of 0 or more counts as accepted. A return below 0, or an exception,
                ' leaves success as False.
                success = (Root.DataService.ShoppingCart_SetItem(itemCode, qty) > -1)
            Catch ex As Exception
            End Try
            If success Then
                ' Reloading fetches the server's line values again and recomputes the delivery and
                ' backorder split for the new quantity.
                Me.FillGrid()
            Else
                ' A refused quantity reloads too, so the grid shows the one the cart holds.
                Me.FillGrid()
            End If
        End If
    End Sub


    Private Sub btnClear_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnClear.ItemClick
        ' Runs only when the grid has rows. Errors from the clear call are swallowed and the grid
        ' reloads anyway, so it shows whatever the cart still holds.
        If (Not grd.DataSource Is Nothing AndAlso gvw.RowCount <> 0) Then
            Try
                Root.DataService.ShoppingCart_Clear()
            Catch ex As Exception
            End Try
            Me.FillGrid()
        End If

    End Sub

    Private Sub btnRefresh_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnRefresh.ItemClick
        FillGrid()
    End Sub

    Private Sub btnPrint_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnPrint.ItemClick
        gvw.ShowRibbonPrintPreview()
    End Sub

    Public Sub OnPanelGotFocus() Implements IMainPanel.OnPanelGotFocus
        ' Every time the panel gains focus, the cart and the remote stock data are fetched again.
        Me.FillGrid()
    End Sub

    Public Sub OnPanelLostFocus() Implements IMainPanel.OnPanelLostFocus
    End Sub

    ''' <summary>
    ''' Refreshes stock before checking, so the backorder test uses current figures. The user is
    ''' asked once, at the first line with backorder. Yes continues and No cancels. A cart with no
    ''' backorders returns True without asking.
    ''' </summary>
    Private Function CheckAvailability() As Boolean
        Me.Cursor = Cursors.WaitCursor
        FillStock()
        Me.Cursor = Cursors.Default
        Dim dt = grd.DataSource
        Dim dt2 = DirectCast(dt, DataTable)
        For Each row As DataRow In dt2.Rows
            If (GetSafeInt(row, "BackOrderQty") > 0) Then
                If (DevExpress.XtraEditors.XtraMessageBox.Show(Root.Translator.TryGetString("OrderContainsBackorders_Message"), "warning", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes) Then
                    Return True
                Else
                    Return False
                End If
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Returns False when there is no table or no rows. Otherwise it returns True as soon as any
    ''' row has AddToOrder set.
    ''' </summary>
    Private Function ContainsValidLines() As Boolean
        Dim dt = CType(gvw.GridControl.DataSource, DataTable)
        If (dt Is Nothing) Then Return False
        If (dt.Rows.Count = 0) Then Return False
        For Each row As DataRow In dt.Rows
            If (CBool(row("AddToOrder"))) Then Return True
        Next
        Return False
    End Function

    Private Sub btnSendOrder_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSendOrder.ItemClick
        ' The order is sent only after four checks pass in turn: at least one line is included,
        ' backorders are accepted, the server prevalidation passes and the dialog is confirmed.
        If Not Me.ContainsValidLines() Then
            Utility.ShowInfo("Message.NoValidLinesInShoppingCart")
            Exit Sub
        End If

        If Not Me.CheckAvailability() Then Exit Sub

        If Me.PrevalidateOrder Then
            Dim frm = New frmValidateSendOrder
            Dim comments As String = ""
            Dim success As Boolean = frm.ShowValidateSendOrder()
            If (success) Then
                comments = frm.GetComments()
                frm.Dispose()
                Dim orderCode As Integer = 0
                Try
                    ' If this call throws, orderCode stays 0 after the error is shown, so the
                    ' success message and the reload are skipped.
                    orderCode = Root.DataService.SendBasketAsOrder(comments)
                Catch ex As Exception
                    Utility.ShowError(ex.Message)
                End Try

                If (orderCode > 0) Then
                    Utility.ShowInfo("msg_OrderSent", orderCode)
                    Me.FillGrid()
                    ' Only the exact setting value "GoToOrderHistory" switches the panel after a
                    ' successful send.
                    If (Root.Settings.GetSetting("ShoppingCart_SendOrderBehaviour") = "GoToOrderHistory") Then
                        Root.MainForm.GoToPanel("OrderHistory")
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sends the customer code, the roles joined with "|", the impersonation flag and the lines XML
    ''' to epc02_PrevalidateOrder. An empty result means there is no objection. Otherwise only the
    ''' first row is shown, and only a MessageType of "error", in any letter case, blocks the order.
    ''' Any other type is shown and the order continues.
    ''' </summary>
    Public Function PrevalidateOrder() As Boolean
        Dim linesXml As String = Me.GetLinesXml()
        Dim params As New List(Of Object)
        params.Add(Root.DataService.CustomerCode)
        params.Add(String.Join("|", Root.DataService.Roles))
        params.Add(Root.DataService.IsImpersonating)
        params.Add(linesXml)

        Dim dt = Root.DataService.GetData("remote", "epc02_PrevalidateOrder", params.ToArray).Tables(0)

        If (dt.Rows.Count = 0) Then
            Return True
        End If

        Dim messageType = dt.Rows(0)("MessageType").ToString().ToLowerInvariant()
        Dim messageText = dt.Rows(0)("MessageText").ToString()
        ' Texts starting with "MSG_" are translation keys. When no translation is found, the key
        ' itself is shown.
        If (messageText.StartsWith("MSG_")) Then messageText = Root.Translator.TryGetString(messageText, messageText)
        Dim backColor = dt.Rows(0)("BackColor").ToString()
        Dim windowSize = dt.Rows(0)("WindowSize").ToString()

        Dim frm = New dlgInfoDialog
        frm.ShowInfoEx(messageType, messageText, backColor, windowSize)
        frm.Dispose()

        Return If(messageType = "error", False, True)
    End Function

    ''' <summary>
    ''' Produces attribute-style XML such as &lt;lines&gt;&lt;line ItemCode="..."
    ''' Qty="..."/&gt;&lt;/lines&gt;, taken from a copy of the grid table. Byte-array columns and
    ''' columns whose name contains "html" are left out.
    ''' </summary>
    Private Function GetLinesXml() As String
        Dim dtx As DataTable = CType(Me.grd.DataSource, DataTable)
        Dim dt = dtx.Copy()
        dt.TableName = "line"
        ' The loop walks the original table's columns while removing columns from the copy, so the
        ' collection being enumerated is never changed.
        For Each col As DataColumn In dtx.Columns
            dt.Columns(col.ColumnName).ColumnMapping = MappingType.Attribute
            If col.DataType.Equals(GetType(Byte())) Then dt.Columns.Remove(col.ColumnName)
            If col.ColumnName.ToLowerInvariant().Contains("html") Then
                dt.Columns.Remove(col.ColumnName)
            End If
        Next
        dt.AcceptChanges()
        Dim ds As New DataSet("lines")
        ds.Tables.Add(dt)

        Dim sw As New StringWriter
        ' IgnoreSchema writes only the rows, with no inline schema.
        ds.WriteXml(sw, XmlWriteMode.IgnoreSchema)
        Dim xml As String = sw.ToString()
        sw.Dispose()
        Return xml
    End Function

    Private Sub btnRowButtons_ButtonClick(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs)
        ' Sets the item's quantity to 0 on the server. The local row is removed only when the
        ' server returns 0 or more, so no reload is needed. Exceptions are shown and leave the row
        ' in place.
        If (Not e.Button.Tag Is Nothing AndAlso e.Button.Tag.ToString = "DELETE") Then
            Dim dr As DataRow = gvw.GetFocusedDataRow
            If (Not dr Is Nothing) Then
                Dim itemCode As String = dr.Item("ItemCode").ToString
                Try
                    If Root.DataService.ShoppingCart_SetItem(itemCode, 0) > -1 Then dr.Table.Rows.Remove(dr)
                Catch ex As Exception
                    Utility.ShowError(ex.Message)
                End Try
            End If
        End If
    End Sub


    ''' <summary>
    ''' Flips AddToOrder on the server first and changes the local row only if that call succeeds.
    ''' AcceptChanges leaves the row without a pending edit.
    ''' </summary>
    Private Sub gvw_RowCellClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowCellClickEventArgs)
        If (Not String.IsNullOrEmpty(e.Column.FieldName)) Then
            If (e.Column.FieldName = "AddToOrder") Then
                Dim dr As DataRow = gvw.GetFocusedDataRow
                If (Not dr Is Nothing) Then
                    Dim itemCode As String = dr.Item("ItemCode").ToString
                    Dim oldValue As Object = dr.Item("AddToOrder")
                    Dim newValue As Boolean = Not CBool(oldValue)
                    Try
                        Dim spName As String = "cat_ShoppingCart_SetAddToOrder"
                        Root.DataService.Execute(spName, itemCode, newValue)
                        dr.Item("AddToOrder") = newValue
                        dr.AcceptChanges()
                    Catch ex As Exception
                        Utility.ShowError(ex.Message)
                    End Try
                End If
            End If
        End If
    End Sub

    Private Sub btnSelectAll_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSelectAll.ItemClick
        Me.SelectAll(True)
    End Sub

    Private Sub btnUnselectAll_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnUnselectAll.ItemClick
        Me.SelectAll(False)
    End Sub

    ''' <summary>
    ''' Makes a server call only when at least one row differs from the wanted value. After the call
    ''' succeeds, every local row is set to the value and the changes are accepted.
    ''' </summary>
    Private Sub SelectAll(value As Boolean)
        If (Not gvw.GridControl.DataSource Is Nothing) Then
            Dim dt = CType(gvw.GridControl.DataSource, DataTable)
            If (dt.Rows.Count <> 0) Then
                ' change field on server
                Dim mustChange As Boolean = False
                For Each row As DataRow In dt.Rows
                    If CBool(row("AddToOrder")) <> value Then mustChange = True
                Next

                If mustChange Then
                    Try
                        Dim spName As String = "cat_ShoppingCart_SetAddToOrder"
                        ' This single call uses an empty item code, unlike the per-line call in
                        ' gvw_RowCellClick.
                        Root.DataService.Execute(spName, "", value)
                        For Each row As DataRow In dt.Rows
                            row("AddToOrder") = value
                        Next
                        dt.AcceptChanges()
                    Catch ex As Exception
                        Utility.ShowError(ex.Message)
                    End Try
                End If
            End If
        End If
    End Sub


    Private Sub gvw_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Shows a hand cursor only over cells of the column named "colAddToOrder". The cursor is
        ' assigned only when it actually changes.
        Dim gvwHInfo As GridHitInfo = gvw.CalcHitInfo(New Point(e.X, e.Y))
        Dim newCurrDef = Cursors.Default

        If (gvwHInfo.InRowCell = True) Then
            If gvwHInfo.Column.Name = "colAddToOrder" Then
                newCurrDef = Cursors.Hand
            End If
        End If

        If grd.Cursor <> newCurrDef Then grd.Cursor = newCurrDef
    End Sub

    Private Sub gvw_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        ' Resets the cursor when the mouse leaves the grid, because MouseMove stops firing outside
        ' it.
        grd.Cursor = Cursors.Default
    End Sub

End Class
