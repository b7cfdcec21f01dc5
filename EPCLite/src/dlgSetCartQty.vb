Public Class dlgSetCartQty

    Private _qty As Integer = 0

    ''' <summary>
    ''' Shows the item's current cart line, asks the new quantity and stores it. True only when the
    ''' server took the quantity; GetQty then gives the stored value.
    ''' </summary>
    Public Function ShowSetQty(itemCode As String) As Boolean
        Icon = Utility.GetAppIcon()
        Root.Translator.TranslateControl(Me)
        Me.Text = Root.Translator.TryGetString(Me.Name + ".Text")

        Dim t = Root.DataService.ShoppingCart_GetItem(itemCode)
        lblItem.Text = itemCode
        spnQty.EditValue = 1
        If t.Rows.Count > 0 Then
            Utility.FormatHtmlDescription(t, "ShoppingCart_HtmlDescription")
            If t.Rows(0)("HtmlDescription").ToString <> "" Then lblItem.Text = t.Rows(0)("HtmlDescription").ToString
            If t.Columns.Contains("Qty") Then spnQty.EditValue = CInt(t.Rows(0)("Qty"))
        End If
        Utility.SetupHighContrast(Me)

        If Me.ShowDialog() <> DialogResult.OK Then Return False
        Dim res = Root.DataService.ShoppingCart_SetItem(itemCode, CInt(spnQty.EditValue))
        ' ShoppingCart_SetItem gives -1 when the server refused the line.
        If res < 0 Then
            Utility.ShowError(Root.Translator.GetString("ERR_ShoppingCart_SetItem"))
            Return False
        End If
        _qty = res
        Return True
    End Function

    Public Function GetQty() As Integer
        Return _qty
    End Function
End Class
