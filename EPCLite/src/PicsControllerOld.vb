Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid

''' <summary>
''' Shared by all callers. Only grids registered here receive pictures as their downloads finish. A
''' grid is held until it is unregistered or Release is called.
''' </summary>
Public Class PicsControllerOld
    Private Shared Grids As New List(Of GridView)

    Public Shared Sub RegisterGrid(ByVal grd As GridView)
        ' The Contains check keeps each grid in the list once, so a grid is not filled twice for
        ' one picture.
        If Not Grids.Contains(grd) Then Grids.Add(grd)
    End Sub
    Public Shared Sub UnregisterGrid(ByVal grd As GridView)
        If Grids.Contains(grd) Then Grids.Remove(grd)
    End Sub
    Public Shared Sub Release()
        Grids.Clear()
    End Sub

    ''' <summary>
    ''' Starts the background download only when the grid's DataSource is a DataTable that has a
    ''' photo or document guid column and the grid has an "Image" column. If the table has more
    ''' distinct pictures than MaxPicsInGrid (default 50), nothing is downloaded. For example, 60
    ''' distinct guids exceeds 50. In "Hide" mode the column is also hidden; in any other mode its
    ''' visibility is left as it is.
    ''' </summary>
    Public Shared Sub FillGridImages(ByVal grd As GridView)
        Dim tmp = grd.GridControl.DataSource
        If tmp IsNot Nothing AndAlso TypeOf tmp Is DataTable Then
            Dim dt As DataTable = tmp
            Dim PicGuidField = GetPicGuidField(dt)
            If PicGuidField <> "" Then
                ' The table gets its Image column before the grid column is looked up.
                ' NotifyGridsOnImageArrival skips tables that lack this column.
                If Not dt.Columns.Contains("Image") Then dt.Columns.Add("Image", GetType(Byte()))
                Dim imgColumn = grd.Columns.ColumnByFieldName("Image")
                If imgColumn IsNot Nothing Then
                    If GetDistinctPicCount(dt, PicGuidField) > Root.Settings.GetSetting("MaxPicsInGrid", 50) Then
                        If Root.Settings.GetSetting("MaxPicsInGrid_ImageColumnMode", "Hide") = "Hide" Then
                            imgColumn.Visible = False
                            Exit Sub
                        End If
                    Else
                        If Not imgColumn.Visible Then imgColumn.Visible = True
                        Dim guidList As New List(Of Guid)
                        For Each row As DataRow In dt.Rows
                            If Not row.IsNull(PicGuidField) Then
                                ' The guid column must hold Guid values; any other type throws
                                ' here.
                                Dim itemPicGuid As Guid = DirectCast(row(PicGuidField), Guid)
                                ' Each picture is requested once, even when many rows share it.
                                If Not guidList.Contains(itemPicGuid) Then guidList.Add(itemPicGuid)
                            End If
                        Next
                        DownloadPicsAsync(guidList)
                    End If
                End If
            End If
        End If
    End Sub

    Private Shared Function GetDistinctPicCount(ByVal dt As DataTable, ByVal picGuidField As String) As Integer
        Dim guidList As New List(Of Guid)
        For Each row As DataRow In dt.Rows
            If Not row.IsNull(picGuidField) Then
                Dim itemPicGuid As Guid = DirectCast(row(picGuidField), Guid)
                If Not guidList.Contains(itemPicGuid) Then guidList.Add(itemPicGuid)
            End If
        Next
        Return guidList.Count
    End Function

    ''' <summary>
    ''' Returns the name of the first column named 'FirstPhotoGuid', 'PhotoGuid' or 'DocGuid' in the passed DataTable.
    ''' Returns '' if none of them exists in the passed DataTable.
    ''' </summary>
    ''' <param name="dt">DataTable to check</param>
    ''' <remarks>The method views only the first level columns of the datatable</remarks>
    Private Shared Function GetPicGuidField(ByVal dt As DataTable) As String
        ' The comparison ignores case. The table's column order decides the result, not the order
        ' of the names: a table with DocGuid before PhotoGuid yields DocGuid.
        For Each col As DataColumn In dt.Columns
            If col.ColumnName.ToLowerInvariant = "firstphotoguid" Then Return col.ColumnName
            If col.ColumnName.ToLowerInvariant = "photoguid" Then Return col.ColumnName
            If col.ColumnName.ToLowerInvariant = "docguid" Then Return col.ColumnName
        Next
        Return ""
    End Function

    'Requests the download of the pics in the specified lists and then updates the grids accordingly
    Private Shared Sub DownloadPics(ByVal lst As List(Of Guid))
        Debug.Print("----------------")
        For Each guid In lst
            Try
                Debug.Print("------------FETCHING " & guid.ToString)
                Root.DataService.DownloadImage2(guid)
                NotifyGridsOnImageArrival(guid)
            Catch ex As Exception

            End Try
        Next
    End Sub

    Private Shared Sub DownloadPicsAsync(ByVal lst As List(Of Guid))
        Dim w As New System.ComponentModel.BackgroundWorker With {
            .WorkerReportsProgress = True
        }
        ' DoWork runs on a worker thread. ProgressChanged and RunWorkerCompleted are raised on the
        ' starting thread when it has a synchronization context, so table rows bound to grids are
        ' written there.
        AddHandler w.DoWork, AddressOf wrk_DownloadPics
        AddHandler w.ProgressChanged, AddressOf wrk_PicDownloaded
        AddHandler w.RunWorkerCompleted, AddressOf wrk_Completed
        w.RunWorkerAsync(lst)
    End Sub
    Private Shared Sub wrk_DownloadPics(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim w As System.ComponentModel.BackgroundWorker = sender
        Dim lst As List(Of Guid) = e.Argument
        Debug.Print("----------------")
        For Each guid In lst
            Try
                Debug.Print("------------FETCHING " & guid.ToString)
                Root.DataService.DownloadImage2(guid)
                ' The percentage is unused. The guid travels in UserState so the handler knows
                ' which picture arrived. A download that throws sends no report, so its rows keep
                ' a null Image.
                w.ReportProgress(0, guid)
            Catch ex As Exception

            End Try
        Next
    End Sub
    Private Shared Sub wrk_PicDownloaded(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs)
        Dim guid As Guid = e.UserState
        Try
            NotifyGridsOnImageArrival(guid)
        Catch ex As Exception
            MessageBox.Show(guid.ToString)
        End Try
    End Sub
    Private Shared Sub wrk_Completed(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Dim w As System.ComponentModel.BackgroundWorker = sender
        ' The worker is referenced nowhere else, so it is disposed when it completes.
        w.Dispose()
    End Sub

    ''' <summary>
    ''' Fills only rows whose Image is still null and whose guid matches, so filled rows are never
    ''' overwritten. Does nothing if no file exists at the image path.
    ''' </summary>
    Private Shared Sub NotifyGridsOnImageArrival(ByVal g As Guid)
        Dim imgPath = Root.DataService.GetImagePath(g)
        If IO.File.Exists(imgPath) Then
            For Each grd In Grids
                If grd.GridControl.DataSource IsNot Nothing AndAlso grd.RowCount <> 0 Then
                    ' Assumes every registered grid that has a data source is bound to a
                    ' DataTable.
                    Dim tmp = DirectCast(grd.GridControl.DataSource, DataTable)
                    Dim gFieldName = GetPicGuidField(tmp)

                    If gFieldName = "" Then Continue For

                    If Not tmp.Columns.Contains("Image") Then Continue For

                    For Each row As DataRow In tmp.Rows
                        If row.IsNull("Image") Then
                            If Not row.IsNull(gFieldName) Then
                                Dim itemPicGuid = ValToGuid(row(gFieldName))
                                If itemPicGuid.Equals(g) Then
                                    Dim b() As Byte = My.Computer.FileSystem.ReadAllBytes(imgPath)
                                    row.Item("Image") = b
                                    ' Accepting the change keeps the picture assignment from
                                    ' leaving the row in the Modified state.
                                    row.AcceptChanges()
                                End If
                            End If
                        End If
                    Next
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Nothing, DBNull and non-Guid values all become Guid.Empty.
    ''' </summary>
    Private Shared Function ValToGuid(ByVal testVal As Object) As Guid
        If testVal Is Nothing Then
            Return Guid.Empty
        ElseIf testVal.Equals(DBNull.Value) Then
            Return Guid.Empty
        Else
            Try
                Return DirectCast(testVal, Guid)
            Catch ex As Exception
                Return Guid.Empty
            End Try
        End If
    End Function

    Private Shared Function IsNullOrEmpty(testVal As Object) As Boolean
        If testVal Is Nothing Then
            Return True
        ElseIf testVal.Equals(DBNull.Value) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Takes an image and a maximum size bounding box. It then returns
    ''' an image resized to fit within the bounding box while maintaining
    ''' its aspect ratio.
    ''' </summary>
    ''' <param name="original">An Image object to be resized.</param>
    ''' <param name="maxSize">The maximum size of the resized Image object.</param>
    ''' <returns>Returns an Image object resized to fit within the 
    ''' bounding box while maintaining its aspect ratio.</returns>
    Public Shared Function GetResizedImage(ByVal original As Image, ByVal maxSize As Size) As Image
        'Return original if original is already smaller than maxSize.
        If original.Height <= maxSize.Height AndAlso original.Width <= maxSize.Width Then
            ' Returns the same instance, not a copy.
            Return original
        Else
            'The following are required to facilitate resizing.
            Dim originalWidth As Integer = original.Width
            Dim originalHeight As Integer = original.Height

            Dim widthScale As Single = CSng(maxSize.Width) / CSng(originalWidth)
            Dim heightScale As Single = CSng(maxSize.Height) / CSng(originalHeight)

            'Use the smaller scale to keep the aspect ratio.
            Dim scale As Single = If(heightScale < widthScale, heightScale, widthScale)

            ' Example: 2400x1200 into 1200x900 gives scales 0.5 and 0.75. The smaller, 0.5, is
            ' used, so the result is 1200x600.
            Dim newWidth As Integer = CInt(originalWidth * scale)
            Dim newHeight As Integer = CInt(originalHeight * scale)

            'Create a new Bitmap with the correct sizes.
            Dim resizedImage As Image = New Bitmap(newWidth, newHeight)

            'Get graphics of the resizedImage.
            Using g As Graphics = Graphics.FromImage(resizedImage)
                'Set method that will determine how the original image will be resized to fit into
                'the newly sized image.
                g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic

                'Draw the original image in its new size to the resized image.
                g.DrawImage(original, 0, 0, newWidth, newHeight)
            End Using

            'Return new Image.
            Return resizedImage
        End If
    End Function

    ''' <summary>
    ''' Encodes the image as both JPEG and PNG and returns the shorter byte array. On equal lengths
    ''' PNG is returned.
    ''' </summary>
    Public Shared Function ImageToBytes(img As Image) As Byte()
        Dim retJpg() As Byte
        Using ms As New IO.MemoryStream()
            img.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg)
            retJpg = ms.ToArray()
        End Using

        Dim retPng() As Byte
        Using ms As New IO.MemoryStream()
            img.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
            retPng = ms.ToArray()
        End Using

        If retJpg.Length < retPng.Length Then
            Return retJpg
        Else
            Return retPng
        End If
    End Function

    ''' <summary>
    ''' An MD5 hash is 16 bytes, the exact length the Guid constructor takes, so identical bytes
    ''' always give the same Guid.
    ''' </summary>
    Public Shared Function GetMD5(ByVal bytes As Byte()) As Guid
        Using md5 As New System.Security.Cryptography.MD5CryptoServiceProvider
            Dim result As Byte() = md5.ComputeHash(bytes)
            Return New Guid(result)
        End Using
    End Function
End Class
