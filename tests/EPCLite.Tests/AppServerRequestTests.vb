' The AppServer job rests on SolroRel.AppServer.Client's request encodings: a DataRequest travels
' as a URL token (GET) or as gzipped protobuf (POST), its DataTable as ProtoBuf.Data, and its
' digest signs the values.
Public Class AppServerRequestTests

    ''' <summary>
    ''' NewRequest puts one parameter of each kind the encodings must carry in a fixed order: a
    ''' Guid, a string, a decimal, a DateTime and DBNull. The tests below read them by position 0 to
    ''' 4. Each call draws a new Guid, so two requests differ in parameter 0 until it is copied.
    ''' </summary>
    Private Shared Function NewRequest() As DataRequest
        Dim req As New DataRequest() With {.Storage = "EPC", .Method = "cat_GetItemPics", .MethodType = DataMethodType.DataSet}
        req.Parameters.Add("SessionGuid", Guid.NewGuid())
        req.Parameters.Add("ItemCode", "AB-100")
        req.Parameters.Add("Qty", 2.5D)
        req.Parameters.Add("When", New DateTime(2026, 1, 2, 3, 4, 5))
        req.Parameters.Add("Nothing", DBNull.Value)
        Return req
    End Function

    <Fact>
    Public Sub RequestSurvivesUrlTokenAndGzipStream()
        Dim req = NewRequest()
        ' The URL-token round trip must keep the method, all five parameters and their typed
        ' values. The lookup by "itemcode" in lower case expects parameter names to match whatever
        ' their case.
        Dim back = DataRequest.FromQueryStringValue(req.ToQueryStringValue())
        Assert.Equal("cat_GetItemPics", back.Method)
        Assert.Equal(5, back.Parameters.Count)
        Assert.True(back.Parameters.Contains("itemcode"))
        Assert.Equal(2.5D, back.Parameters(2).GetTypedValue())
        Assert.Equal(New DateTime(2026, 1, 2, 3, 4, 5), back.Parameters(3).GetTypedValue())
        Assert.Equal(DBNull.Value, back.Parameters(4).GetTypedValue())

        Dim ms As New MemoryStream()
        ' leaveOpen is True, so disposing the compressing stream flushes the gzip trailer without
        ' closing ms. ms is then rewound and read back as a POST body.
        Using gz As New IO.Compression.GZipStream(ms, IO.Compression.CompressionMode.Compress, True)
            req.WriteToStream(gz)
        End Using
        ms.Position = 0
        Dim fromPost As New DataRequest()
        Using gz As New IO.Compression.GZipStream(ms, IO.Compression.CompressionMode.Decompress)
            fromPost.ReadFromStream(gz)
        End Using
        Assert.Equal("AB-100", fromPost.Parameters(1).GetTypedValue())
    End Sub

    <Fact>
    Public Sub DigestDependsOnValuesAndSalt()
        Dim salt = Enumerable.Range(0, 32).Select(Function(i) CByte(i)).ToArray()
        Dim r1 = NewRequest()
        Dim r2 = NewRequest()
        ' Copying the Guid makes the two requests equal, so their digests must match. After that,
        ' the item code is the only difference, and it must change the digest.
        r2.Parameters(0).Value = r1.Parameters(0).Value
        Assert.Equal(r1.GenerateDigest(salt), r2.GenerateDigest(salt))
        r2.Parameters(1).Value = "AB-101"
        Assert.NotEqual(r1.GenerateDigest(salt), r2.GenerateDigest(salt))
        ' The same request signed with the salt's bytes reversed (31 down to 0) must give another
        ' digest.
        Assert.NotEqual(r1.GenerateDigest(salt), r1.GenerateDigest(salt.Reverse().ToArray()))
    End Sub

    <Fact>
    Public Sub TableDataKeepsNamesTypesAndNulls()
        ' The columns cover a string, an integer, a decimal, a Guid and a byte array. In the
        ' second row every column but Code is DBNull, so a null of each type has to survive the
        ' encoding.
        Dim t As New DataTable("Lines")
        t.Columns.Add("Code", GetType(String))
        t.Columns.Add("Qty", GetType(Integer))
        t.Columns.Add("Price", GetType(Decimal))
        t.Columns.Add("Id", GetType(Guid))
        t.Columns.Add("Pic", GetType(Byte()))
        t.Rows.Add("X1", 3, 1.25D, Guid.NewGuid(), New Byte() {1, 2})
        t.Rows.Add("X2", DBNull.Value, DBNull.Value, DBNull.Value, DBNull.Value)
        Dim req As New DataRequest()
        req.SetData(t)
        Dim back = DataRequest.FromQueryStringValue(req.ToQueryStringValue()).GetData()
        Assert.Equal("Lines", back.TableName)
        Assert.Equal(GetType(Decimal), back.Columns("Price").DataType)
        Assert.Equal(t.Rows(0)("Id"), back.Rows(0)("Id"))
        Assert.Equal(New Byte() {1, 2}, back.Rows(0)("Pic"))
        Assert.True(back.Rows(1).IsNull("Qty"))
    End Sub
End Class
