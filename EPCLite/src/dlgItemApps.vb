Public Class dlgItemApps

    ''' <summary>
    ''' Staff edit the item's rows in the grid of setting boGrid.ItemApps, which gets the item code as
    ''' the additional argument ItemCode.
    ''' </summary>
    Public Sub ShowEdit(itemCode As String)
        Icon = Utility.GetAppIcon()
        Root.Translator.TranslateControl(Me)
        Me.Text = Root.Translator.TryGetString(Me.Name + ".Text") & " - " & itemCode
        BoGrid1.InitializeControl("ItemApps")
        BoGrid1.SetAdditionalArg("ItemCode", itemCode)
        BoGrid1.RefreshData()
        Utility.SetupHighContrast(Me)
        Me.ShowDialog()
    End Sub
End Class
