''' <summary>
''' Shows one user's row from admin_GetUsers as a two-column field/value grid in a modeless window;
''' ShowUser loads the data and hands the matching row to ShowRow, which builds the table.
''' </summary>
Public Class frmUserInfo

    ''' <summary>
    ''' Shown modeless, like frmGenericTable: the user's row of admin_GetUsers, one field a line.
    ''' </summary>
    Public Sub ShowUser(userGuid As Guid)
        Icon = Utility.GetAppIcon()
        Root.Translator.TranslateControl(Me)
        Me.Text = Root.Translator.TryGetString(Me.Name + ".Text") & " - " & userGuid.ToString
        Me.Show()
        Try
            For Each row As DataRow In Root.DataService.GetData("admin_GetUsers").Tables(0).Rows
                ' Compares the string forms of the guids. When several rows match, each call
                ' replaces the grid's source and the last one stays; with no match the grid stays
                ' empty.
                If row("ZgUserGuid").ToString = userGuid.ToString Then ShowRow(row)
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
            ' Falls back to the raw column name when no caption is translated.
            t.Rows.Add(Root.Translator.TryGetString("GridColumn." & col.ColumnName & ".Caption", col.ColumnName), row(col).ToString)
        Next
        grd.DataSource = t
        Root.Translator.TranslateGridControl(gvw)
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
