Namespace Global.SolroRel.Utils
    ''' <summary>
    ''' GZip; a DataSet travels as the XML that XmlSerializer(GetType(DataSet)) writes, schema included.
    ''' </summary>
    Public Class Compression
        ''' <summary>
        ''' Inflates the whole GZip payload into memory; input that is not GZip, or is truncated,
        ''' throws from CopyTo.
        ''' </summary>
        Public Shared Function DecompressByte(data As Byte()) As Byte()
            ' Disposing the GZipStream also disposes the inner MemoryStream, because it is not
            ' opened with leaveOpen.
            Using src As New System.IO.Compression.GZipStream(New System.IO.MemoryStream(data), System.IO.Compression.CompressionMode.Decompress), dst As New System.IO.MemoryStream
                src.CopyTo(dst)
                Return dst.ToArray
            End Using
        End Function

        Public Shared Function DecompressDataSet(data As Byte()) As DataSet
            Using ms As New System.IO.MemoryStream(DecompressByte(data))
                ' Deserialize throws InvalidOperationException when the inflated bytes are not
                ' DataSet XML.
                Return DirectCast(New System.Xml.Serialization.XmlSerializer(GetType(DataSet)).Deserialize(ms), DataSet)
            End Using
        End Function
    End Class
End Namespace
