Imports DevExpress.XtraBars.Ribbon

Public Class dlgItemPics

    ''' <summary>
    ''' ShowEdit sets this before FillPics or btnAdd_Click read it, and both use it as the item
    ''' being shown.
    ''' </summary>
    Private _itemCode As String = ""

    ''' <summary>
    ''' Lists the item's photos and lets staff upload more with SetItemImage.
    ''' </summary>
    Public Sub ShowEdit(itemCode As String)
        _itemCode = itemCode
        Icon = Utility.GetAppIcon()
        Root.Translator.TranslateControl(Me)
        Me.Text = Root.Translator.TryGetString(Me.Name + ".Text") & " - " & itemCode
        FillPics()
        Utility.SetupHighContrast(Me)
        Me.ShowDialog()
    End Sub

    ' The same list as pnlItemPhotoGallery: cat_GetItemPics gives one photo Guid per row.
    Private Sub FillPics()
        ' Only the first gallery group is used, and it is emptied before refilling, so calling
        ' FillPics again after an upload shows the full list without duplicates.
        Dim group = GalleryControl1.Gallery.Groups(0)
        group.Items.Clear()
        group.Caption = _itemCode
        For Each r As DataRow In Root.DataService.GetData("cat_GetItemPics", _itemCode).Tables(0).Rows
            Dim data() As Byte = Root.DataService.GetImageBytes(CType(r.Item(0), Guid))
            ' Rows whose image bytes come back as Nothing are skipped, so the gallery can hold
            ' fewer photos than the query returned rows.
            If data IsNot Nothing Then
                Dim itm As New GalleryItem
                itm.Image = Image.FromStream(New IO.MemoryStream(data))
                group.Items.Add(itm)
            End If
        Next
    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        Using dlg As New OpenFileDialog
            dlg.Filter = "Images|*.jpg;*.jpeg;*.png;*.bmp;*.gif"
            ' Cancelling the file dialog returns without uploading or refreshing.
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Return
            Try
                Root.DataService.SetItemImage(_itemCode, IO.File.ReadAllBytes(dlg.FileName))
            Catch ex As Exception
                ' On failure the message is shown and the method returns before FillPics, so the
                ' gallery stays as it was.
                Utility.ShowError(ex.Message)
                Return
            End Try
        End Using
        ' The gallery is reloaded from the server, so the new photo appears only if the server
        ' lists it.
        FillPics()
    End Sub
End Class
