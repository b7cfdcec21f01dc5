' Calls a remote HTTP handler with form-posted parameters and reads back a compressed,
' XML-serialized DataSet. GetRemoteData appends storage, method and session fields, then an
' MD5-based digest over all of them. The two stock queries are thin wrappers that pass the
' customer code and item list.
Imports System.Net
Imports System.Collections.Specialized
Imports System.Text
Imports System.Security.Cryptography
Imports SolroRel.Utils
Public Class DataHandler
    Private Shared md5 As MD5CryptoServiceProvider = New MD5CryptoServiceProvider

    Public Shared Function GetRemoteData(method As String, args As NameValueCollection) As DataSet
        ' These fields are added to the caller's collection before hashing, so the digest covers
        ' them together with the caller's arguments.
        args.Add("st", ImplSpec.Active + "_remote")
        args.Add("method", method)
        args.Add("g", Root.DataService.SessionGuid.ToString)
        Dim _digest As String = CreateDigest(args).ToString
        ' Added after hashing, so the digest value is not part of its own hash.
        args.Add("digest", _digest)
        Dim handler As String = Root.Settings.GetSetting("RemoteDataHandler_url")
        Dim response As Byte() = Nothing
        Using client As New WebClient
            response = client.UploadValues(handler, args)
        End Using
        Return ExtractDataSet(response)
    End Function

    Public Shared Function GetStockForOrderValidation(items As String) As DataTable
        Dim method As String = "GetStockForOrderValidation"
        Dim args As New NameValueCollection
        args.Add("@cst", Root.DataService.CustomerCode)
        args.Add("@itms", items)
        ' Only the first table of the returned DataSet is used.
        Dim tb As DataTable = GetRemoteData(method, args).Tables(0)
        Return tb
    End Function

    Public Shared Function GetStockExt(items As String) As DataTable
        Dim method As String = "GetStockExt"
        Dim args As New NameValueCollection
        args.Add("@cst", Root.DataService.CustomerCode)
        args.Add("@itms", items)
        Dim tb As DataTable = GetRemoteData(method, args).Tables(0)
        Return tb
    End Function

    ''' <summary>
    ''' Builds key|dsh|=|value|dsh for each pair in order; a single pair a=1 gives "a|dsh|=|1|dsh".
    ''' The UTF-8 MD5 hash becomes a Guid, whose string form reorders the first eight bytes, so it
    ''' is not the plain hex of the hash.
    ''' </summary>
    Private Shared Function CreateDigest(args As NameValueCollection) As Guid
        Dim sprs As New List(Of String)
        For i As Integer = 0 To args.Count - 1
            sprs.Add(args.Keys(i))
            sprs.Add("dsh")
            sprs.Add("=")
            sprs.Add(args.Item(i))
            sprs.Add("dsh")
        Next
        Dim str As String = String.Join("|", sprs.ToArray)
        Dim byteSource As Byte() = Encoding.UTF8.GetBytes(str)
        Return New Guid(md5.ComputeHash(byteSource))
    End Function

    Private Shared Function ExtractDataSet(src As Byte()) As DataSet
        ' The response must be decompressed before XML deserialization.
        Dim uncompressed As Byte() = Compression.DecompressByte(src)
        Dim rc As DataSet
        Dim serializer As New Xml.Serialization.XmlSerializer(GetType(DataSet))
        Using ms As New IO.MemoryStream(uncompressed)
            rc = DirectCast(serializer.Deserialize(ms), DataSet)
        End Using
        Return rc
    End Function
End Class
