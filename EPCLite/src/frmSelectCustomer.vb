''' <summary>
''' Modal customer picker. ShowSelectCustomer fills the grid from GetCustomers using the given
''' pattern, and Search reloads it with the edited pattern. OK or a double click copies the focused
''' row's CustomerCode and sets DialogResult OK, which closes the dialog. Only that path returns a
''' code; any other close returns "".
''' </summary>
Public Class frmSelectCustomer

    Private _customerCode As String = ""

    ''' <summary>
    ''' Lists the customers matching the pattern; returns the chosen CustomerCode, or "" when
    ''' cancelled.
    ''' </summary>
    Public Function ShowSelectCustomer(Optional pattern As String = "") As String
        Icon = Utility.GetAppIcon()
        Root.Translator.TranslateControl(Me)
        Me.Text = Root.Translator.TryGetString(Me.Name + ".Text")
        txtPattern.Text = pattern
        FillCustomers()
        Utility.SetupHighContrast(Me)

        If Me.ShowDialog() <> DialogResult.OK Then Return ""
        Return _customerCode
    End Function

    Private Sub FillCustomers()
        Try
            grd.DataSource = Root.DataService.GetCustomers(txtPattern.Text)
        Catch ex As Exception
            Utility.ShowError(ex.Message)
            ' On failure the grid keeps its previous data, and translation and column fitting are
            ' skipped.
            Return
        End Try
        Root.Translator.TranslateGridControl(gvw)
        gvw.BestFitColumns()
    End Sub

    Private Sub SelectFocused()
        Dim row = gvw.GetFocusedDataRow
        ' With no focused row the dialog stays open and no code is stored.
        If row Is Nothing Then Return
        _customerCode = row("CustomerCode").ToString
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        FillCustomers()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        SelectFocused()
    End Sub

    Private Sub gvw_DoubleClick(sender As Object, e As EventArgs) Handles gvw.DoubleClick
        SelectFocused()
    End Sub
End Class
