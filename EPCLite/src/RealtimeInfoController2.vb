''' <summary>
''' Fetches realtime stock data for a table on a BackgroundWorker and merges it into that table,
''' doing nothing when the table is Nothing or the ShowRealtimeStock setting is false. The work step
''' sends the source table to Root.DataService.GetItemStockExt and returns the source, the returned
''' table and the HTML key together in an rtInfoArg. When the work succeeds, the completion step
''' adds any result columns the source lacks. It then copies values into every source row whose
''' ItemCode text equals a result row's, so if codes repeat the last matching result row wins. Last,
''' it accepts the changes, formats HTML descriptions when a key was given, and applies the
''' ItemRealtimeSort setting to the default view.
''' </summary>
Public Class RealtimeInfoController2
    Public Shared Sub ShowRealtimeInfoAsync(ByVal dt As DataTable, ByVal HtmlDescriptionKey As String)
        If dt Is Nothing Then Exit Sub

        Dim showRtInfo = Root.Settings.GetSetting(Of Boolean)({"ShowRealtimeStock"}, False)
        If Not showRtInfo Then Exit Sub

        Dim w As New System.ComponentModel.BackgroundWorker

        AddHandler w.DoWork, AddressOf wrk_GetRealtimeInfo
        AddHandler w.RunWorkerCompleted, AddressOf wrk_GetRealtimeInfoCompleted

        Dim arg As New rtInfoArg
        arg.dtSrc = dt
        arg.HtmlDescriptionKey = HtmlDescriptionKey

        w.RunWorkerAsync(arg)
    End Sub
    Private Shared Sub wrk_GetRealtimeInfo(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim dt = DirectCast(e.Argument, rtInfoArg).dtSrc
        Dim rtInfo = Root.DataService.GetItemStockExt(dt)
        Dim finalArg = New rtInfoArg
        finalArg.dtSrc = dt
        finalArg.dtRt = rtInfo
        finalArg.HtmlDescriptionKey = DirectCast(e.Argument, rtInfoArg).HtmlDescriptionKey
        e.Result = finalArg
    End Sub
    Private Shared Sub wrk_GetRealtimeInfoCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        If e.Error Is Nothing AndAlso e.Result IsNot Nothing Then
            Dim args As rtInfoArg = e.Result

            For Each col As DataColumn In args.dtRt.Columns
                If Not args.dtSrc.Columns.Contains(col.ColumnName) Then args.dtSrc.Columns.Add(col.ColumnName, col.DataType)
            Next
            For Each row As DataRow In args.dtSrc.Rows
                For Each rtRow As DataRow In args.dtRt.Rows
                    If row.Item("ItemCode").ToString = rtRow.Item("ItemCode").ToString Then
                        For Each col As DataColumn In args.dtRt.Columns
                            If args.dtSrc.Columns.Contains(col.ColumnName) Then
                                row.Item(col.ColumnName) = rtRow.Item(col)
                            End If
                        Next
                    End If
                Next
            Next
            args.dtSrc.AcceptChanges()
            If args.HtmlDescriptionKey <> "" Then Utility.FormatHtmlDescription(args.dtSrc, args.HtmlDescriptionKey)
            args.dtSrc.DefaultView.Sort = Root.Settings.GetSetting("ItemRealtimeSort", "")
            DirectCast(sender, System.ComponentModel.BackgroundWorker).Dispose()
        End If
    End Sub
    Private Class rtInfoArg
        Public dtSrc As DataTable
        Public dtRt As DataTable
        Public HtmlDescriptionKey As String
    End Class
End Class
