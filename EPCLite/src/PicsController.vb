' Supplies thumbnails for the Image column of registered grid views. RegisterGrid switches a view
' to asynchronous image loading and hooks grd_GetThumbnailImage. That handler finds the row's
' picture Guid, answers from the shared thumbnail cache, skips Guids known to fail, and otherwise
' downloads the picture through Root.DataService and caches a thumbnail. GetResizedImage,
' ImageToBytes and GetMD5 are standalone helpers for scaling, compact encoding and content
' hashing.
Imports DevExpress.XtraGrid.Views.Grid

Public Class PicsController
    Private Shared Grids As New List(Of GridView)

    ''' <summary>
    ''' Both caches are shared by all grids, keyed by picture Guid. Release does not clear them.
    ''' Thumbnails load on several threads at once, so the caches are concurrent.
    ''' </summary>
    Shared errorImages As New Collections.Concurrent.ConcurrentDictionary(Of Guid, Boolean)
    Shared loadedThumbs As New Collections.Concurrent.ConcurrentDictionary(Of Guid, Image)


    Public Shared Sub RegisterGrid(ByVal grd As GridView)
        If Grids.Contains(grd) = False Then
            Grids.Add(grd)

            grd.OptionsImageLoad.AsyncLoad = True
            grd.OptionsImageLoad.RandomShow = True
            ' Thumbnails are requested at 86 by 56 pixels.
            grd.OptionsImageLoad.DesiredThumbnailSize = New Size(86, 56)

            AddHandler grd.GetThumbnailImage, AddressOf grd_GetThumbnailImage
        End If
    End Sub
    Private Shared Sub grd_GetLoadingImage(ByVal sender As Object, ByVal e As GetGridViewLoadingImageEventArgs)
    End Sub
    Private Shared Sub grd_GetThumbnailImage(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.GridViewThumbnailImageEventArgs)
        If e.FieldName <> "Image" Then Return
        Dim grd As GridView = DirectCast(sender, GridView)


        ' The column is chosen from the grid's DataSource, which must be a DataTable; with no
        ' recognised Guid column, or with a null Guid, no thumbnail is shown.
        Dim picIdField As String = GetPicGuidField(grd.GridControl.DataSource)
        If String.IsNullOrEmpty(picIdField) Then
            e.ThumbnailImage = Nothing
            Return
        End If

        Dim row As DataRow = grd.GetDataRow(e.RowHandle)

        If row.IsNull(picIdField) Then
            e.ThumbnailImage = Nothing
            Return
        End If

        Dim picId As Guid = row(picIdField)

        If loadedThumbs.ContainsKey(picId) Then
            e.ThumbnailImage = loadedThumbs(picId)
            Return
        End If

        If errorImages.ContainsKey(picId) Then
            e.ThumbnailImage = Nothing
            Return
        End If

        Root.DataService.DownloadImage2(picId)
        Dim imgPath As String = Root.DataService.GetImagePath(picId)
        ' If the file is still missing after the download attempt, nothing is set or cached, so
        ' the next request for this Guid tries again.
        If IO.File.Exists(imgPath) = True Then
            Try
                Dim img As Image = Image.FromFile(imgPath)
                loadedThumbs(picId) = e.CreateThumbnailImage(img)
                ' The full image is released once the thumbnail exists; only the thumbnail is kept
                ' in the cache.
                img.Dispose()

                e.ThumbnailImage = loadedThumbs(picId)
            Catch ex As Exception
                ' A Guid that failed to load is remembered and not attempted again while the
                ' process runs.
                errorImages(picId) = True
                e.ThumbnailImage = Nothing
            End Try
        End If
    End Sub
    Public Shared Sub UnregisterGrid(ByVal grd As GridView)
        If Grids.Contains(grd) Then Grids.Remove(grd)
    End Sub
    Public Shared Sub Release()
        Grids.Clear()
    End Sub
    Public Shared Sub FillGridImages(ByVal grd As GridView)
    End Sub
    Private Shared Function GetPicGuidField(ByVal dt As DataTable) As String
        ' Columns are scanned in table order, and the first one matching any of the three names,
        ' ignoring case, wins.
        For Each dc As DataColumn In dt.Columns
            If dc.ColumnName.ToLowerInvariant() = "firstphotoguid" Then Return dc.ColumnName
            If dc.ColumnName.ToLowerInvariant() = "photoguid" Then Return dc.ColumnName
            If dc.ColumnName.ToLowerInvariant() = "docguid" Then Return dc.ColumnName
        Next
        Return ""
    End Function
    Public Shared Function GetResizedImage(ByVal original As Image, ByVal maxSize As Size) As Image
        ' An image that already fits is returned as the same instance, not as a copy.
        If original.Height <= maxSize.Height AndAlso original.Width <= maxSize.Width Then
            Return original
        End If

        Dim originalWidth As Integer = original.Width
        Dim originalHeight As Integer = original.Height


        ' To preserve the aspect ratio
        Dim ratioX As Single = CSng(maxSize.Width) / CSng(originalWidth)
        Dim ratioY As Single = CSng(maxSize.Height) / CSng(originalHeight)
        ' The smaller ratio keeps both sides inside the box: fitting 400x200 into 86x56 gives
        ' 0.215 and 0.28, so 0.215 is used and the result is 86x43.
        Dim ratio As Single = If(ratioY < ratioX, ratioY, ratioX)

        ' New width and height based on aspect ratio
        Dim newWidth As Integer = CInt(originalWidth * ratio)
        Dim newHeight As Integer = CInt(originalHeight * ratio)

        ' Convert other formats (including CMYK) to RGB.
        Dim newImage As Image = New Bitmap(newWidth, newHeight)

        'Draws the image in the specified size with quality mode set to HighQuality
        Using graphics As Graphics = Graphics.FromImage(newImage)
            graphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            graphics.DrawImage(original, 0, 0, newWidth, newHeight)
        End Using

        ' Return the image
        Return newImage
    End Function
    Public Shared Function ImageToBytes(ByVal img As Image) As Byte()
        Dim arrJpg As Byte(), arrPng As Byte()
        Using ms As New IO.MemoryStream()
            img.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg)
            arrJpg = ms.ToArray()
        End Using
        Using ms As New IO.MemoryStream()
            img.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
            arrPng = ms.ToArray()
        End Using

        ' The image is encoded both ways and the shorter byte array wins; when the lengths are
        ' equal, the PNG is returned.
        If arrJpg.Length < arrPng.Length Then
            Return arrJpg
        Else
            Return arrPng
        End If

    End Function
    Public Shared Function GetMD5(ByVal bytes As Byte()) As Guid
        Using md5Obj As New System.Security.Cryptography.MD5CryptoServiceProvider()
            ' An MD5 hash is exactly 16 bytes, the size of a Guid, so identical bytes always give
            ' the same Guid.
            Return New Guid(md5Obj.ComputeHash(bytes))
        End Using
    End Function
End Class
