''' <summary>
''' Adds realtime stock data to an item table without blocking the caller. When ShowRealtimeStock is
''' on, a BackgroundWorker fetches stock rows for the table through Root.DataService. On completion
''' the source table gains any missing columns, its HtmlDescription markup is updated, matching rows
''' receive the stock values by ItemCode, and the table's view is re-sorted.
''' </summary>
Public Class RealtimeInfoController
    Public Shared Sub ShowRealtimeInfoAsync(ByVal dt As DataTable)
        If dt Is Nothing Then Return
        ' Reading with a default also stores False for the key when it is missing.
        If Root.Settings.GetSetting("ShowRealtimeStock", False) = False Then Return

        Dim wrk As New System.ComponentModel.BackgroundWorker
        AddHandler wrk.DoWork, AddressOf wrk_GetRealtimeInfo
        AddHandler wrk.RunWorkerCompleted, AddressOf wrk_GetRealtimeInfoCompleted
        wrk.RunWorkerAsync(dt)
    End Sub
    Private Shared Sub wrk_GetRealtimeInfo(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim dtSrc As DataTable = DirectCast(e.Argument, DataTable)
        Dim dtRt As DataTable = Root.DataService.GetItemStockExt(dtSrc)

        Dim rtArg As New rtInfoArg
        rtArg.dtSrc = dtSrc
        rtArg.dtRt = dtRt
        e.Result = rtArg
    End Sub
    Private Shared Sub wrk_GetRealtimeInfoCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        ' A failed lookup leaves the source table untouched.
        If e.Error IsNot Nothing Then Return
        If e.Result Is Nothing Then Return

        Dim rtArg As rtInfoArg = DirectCast(e.Result, rtInfoArg)

        For Each dcReal As DataColumn In rtArg.dtRt.Columns
            If rtArg.dtSrc.Columns.Contains(dcReal.ColumnName) = False Then
                ' Columns are added before any values are copied, so the assignment loop below
                ' finds every stock column in the source table.
                rtArg.dtSrc.Columns.Add(dcReal.ColumnName, dcReal.DataType)
            End If
        Next


        If rtArg.dtSrc.Columns.Contains("HtmlDescription") Then
            For Each rowSrc As DataRow In rtArg.dtSrc.Rows
                For Each rowRt As DataRow In rtArg.dtRt.Rows
                    If rowSrc("ItemCode").ToString() = rowRt("ItemCode").ToString() Then
                        For Each dcReal As DataColumn In rtArg.dtRt.Columns
                            Dim htmlStock As String = String.Format("id=""{0}"" style=""display:none", dcReal.ColumnName)
                            Dim htmlStockNew As String = String.Format("id=""{0}"" style=""display:inline", dcReal.ColumnName)
                            Dim htmlDescr As String = rowSrc("HtmlDescription").ToString()

                            ' For a stock column Stock with value 5, id="Stock"
                            ' style="display:none becomes display:inline, and each [Stock] in the
                            ' description becomes 5.
                            If htmlDescr.Contains(htmlStock) Then
                                htmlDescr = htmlDescr.Replace(htmlStock, htmlStockNew)
                                htmlDescr = htmlDescr.Replace("[" & dcReal.ColumnName & "]", rowRt(dcReal).ToString())
                                rowSrc("HtmlDescription") = htmlDescr
                            End If
                        Next
                    End If
                Next
            Next
        End If

        For Each rowSrc As DataRow In rtArg.dtSrc.Rows
            For Each rowRt As DataRow In rtArg.dtRt.Rows
                If rowSrc("ItemCode").ToString() = rowRt("ItemCode").ToString() Then
                    For Each dc As DataColumn In rtArg.dtRt.Columns
                        If rtArg.dtSrc.Columns.Contains(dc.ColumnName) Then
                            rowSrc(dc.ColumnName) = rowRt(dc)
                        End If
                    Next
                End If
            Next
        Next

        ' Merged values are accepted so that they do not show as pending edits.
        rtArg.dtSrc.AcceptChanges()
        ' The sort expression is read from the ItemRealtimeSort setting.
        rtArg.dtSrc.DefaultView.Sort = Root.Settings.GetSetting("ItemRealtimeSort", "")

        DirectCast(sender, System.ComponentModel.BackgroundWorker).Dispose()
    End Sub
    ''' <summary>
    ''' Carries both tables from DoWork to the completion handler, because Result holds a single
    ''' object.
    ''' </summary>
    Private Class rtInfoArg
        Public dtSrc As DataTable
        Public dtRt As DataTable
    End Class
End Class
