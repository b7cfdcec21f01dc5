''' <summary>
''' Shows one customer's row as a two-column Field/Value grid in a modeless window. ShowCustomer
''' shows the window before loading. It then keeps only the GetCustomers rows whose CustomerCode
''' equals the given code exactly and hands each one to ShowRow. A failing call only shows its
''' message.
''' </summary>
Public Class frmCustomerInfo

    ''' <summary>
    ''' Shown modeless, like frmGenericTable: the customer's row of GetCustomers, one field a line.
    ''' </summary>
    Public Sub ShowCustomer(customerCode As String)
        Icon = Utility.GetAppIcon()
        Root.Translator.TranslateControl(Me)
        Me.Text = Root.Translator.TryGetString(Me.Name + ".Text") & " - " & customerCode
        Me.Show()
        Try
            For Each row As DataRow In Root.DataService.GetCustomers(customerCode).Rows
                If row("CustomerCode").ToString = customerCode Then ShowRow(row)
            Next
        Catch ex As Exception
            Utility.ShowError(ex.Message)
        End Try
    End Sub

    Private Sub ShowRow(row As DataRow)
        Dim t As New DataTable
        t.Columns.Add("Field")
        t.Columns.Add("Value")
        For Each col As DataColumn In row.Table.Columns
            ' Each column of the source row becomes one line. Its caption comes from the
            ' translator, with the column name passed as the fallback. The grid source is replaced
            ' on every call, so when several rows match exactly, the last one is shown.
            t.Rows.Add(Root.Translator.TryGetString("GridColumn." & col.ColumnName & ".Caption", col.ColumnName), row(col).ToString)
        Next
        grd.DataSource = t
        Root.Translator.TranslateGridControl(gvw)
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
