' Runs named commands on the app server through a DataRequestProxy and returns DataSets, adding
' the session and user GUIDs to every request. GetData resolves the storage name, builds the
' request and picks GET or POST from an estimated payload size. SetItemImage builds on GetData to
' upload an item photo, shrinking large images first. The default and remote storage names both
' come from ImplSpec.Active, read once in the constructor.
Imports SolroRel.AppServer.Client

Public Class ServiceWrapper2
    Private dProxy As New DataRequestProxy(My.Settings.AppServerUrl)
    Private _storage As String = ""
    Private _remoteStorage As String = ""
    Private _zgUserGuid As Guid
    Private _sessionGuid As Guid

    Public Sub New(sessionGuid As Guid)
        _storage = ImplSpec.Active
        _remoteStorage = _storage & "_remote"
        _zgUserGuid = ZgUserIdentity.GetIdentity()
        _sessionGuid = sessionGuid
    End Sub

    Public Function GetData(storage As String, commandName As String, args As Dictionary(Of String, Object)) As DataSet
        If String.IsNullOrEmpty(storage) Then
            storage = _storage
        End If
        ' An empty storage first falls back to the active storage; "remote" in any letter case
        ' becomes the active name plus "_remote".
        If storage.ToLowerInvariant = "remote" Then
            storage = _remoteStorage
        End If

        Dim req As New DataRequest
        req.Storage = storage
        req.MethodType = DataMethodType.DataSet
        req.Method = commandName
        req.Parameters.Add("SessionGuid", _sessionGuid)
        req.Parameters.Add("ZgUserGuid", _zgUserGuid)

        For Each key As String In args.Keys
            ' Caller entries whose value is Nothing, or whose key Parameters already contains, are
            ' skipped, so SessionGuid and ZgUserGuid added above are kept.
            If args(key) IsNot Nothing AndAlso Not req.Parameters.Contains(key) Then
                req.Parameters.Add(key, args(key))
            End If
        Next

        Dim verb = HttpVerb.GET
        ' The dictionary overload counts keys and values: "ItemCode" (8) with "ABC" (3) gives 11
        ' and stays GET, while a 300-byte ImageData array gives 309 and switches to POST.
        If ShouldUsePostRequest(args) Then verb = HttpVerb.POST

        Try
            Return dProxy.GetDataSet(req, verb)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sums the text length of each non-null value, or its length for byte arrays, and asks for
    ''' POST only above 200.
    ''' </summary>
    Private Function ShouldUsePostRequest(arguments As IEnumerable(Of Object)) As Boolean
        If arguments Is Nothing Then Return False
        Dim sizeCount = 0
        For Each obj In arguments
            If obj IsNot Nothing AndAlso Not obj.Equals(DBNull.Value) Then
                If TypeOf obj Is Byte() Then
                    sizeCount += CType(obj, Byte()).Length
                Else
                    sizeCount += obj.ToString.Length
                End If
            End If
        Next
        Return sizeCount > 200
    End Function
    ''' <summary>
    ''' Unlike the sequence overload, key lengths count too; an empty or Nothing dictionary means
    ''' GET.
    ''' </summary>
    Private Function ShouldUsePostRequest(arguments As Dictionary(Of String, Object)) As Boolean
        If arguments Is Nothing Then Return False
        If arguments.Count = 0 Then Return False
        Dim sizeCount = 0
        For Each key In arguments.Keys
            sizeCount += key.Length
            Dim val = arguments(key)
            If val IsNot Nothing AndAlso Not val.Equals(DBNull.Value) Then
                If TypeOf val Is Byte() Then
                    sizeCount += CType(val, Byte()).Length
                Else
                    sizeCount += val.ToString.Length
                End If
            End If
        Next
        Return sizeCount > 200
    End Function

    ''' <summary>
    ''' The returned GUID comes from PicsController.GetMD5 over the original bytes, before any
    ''' resize, so re-encoding does not change it.
    ''' </summary>
    Public Function SetItemImage(itemCode As String, imageBytes As Byte()) As Guid
        Dim photoGuid As Guid
        photoGuid = PicsController.GetMD5(imageBytes)
        Dim b = New Byte() {}
        ' Inputs above 100000 bytes are decoded, bounded to 1200x900 by
        ' PicsController.GetResizedImage and re-encoded by ImageToBytes; smaller inputs are sent
        ' unchanged.
        If imageBytes.Length > 100000 Then
            Using ms As New IO.MemoryStream(imageBytes)
                Using img As Drawing.Image = Drawing.Image.FromStream(ms)
                    Using resized As Drawing.Image = PicsController.GetResizedImage(img, New Size(1200, 900))
                        b = PicsController.ImageToBytes(resized)
                    End Using
                End Using
            End Using
        Else
            b = imageBytes
        End If
        Dim args As New Dictionary(Of String, Object)
        args.Item("ItemCode") = itemCode
        args.Item("PhotoGuid") = photoGuid
        args.Item("ImageData") = b
        Dim ds = GetData("", "admin_SetItemPhoto", args)
        ' Success means the first cell of the first table reads exactly "SUCCESS"; any other value
        ' raises an exception.
        If ds.Tables(0).Rows(0).Item(0).ToString = "SUCCESS" Then
            Return photoGuid
        Else
            Throw New Exception("An error occured while saving the image")
        End If
    End Function

End Class
