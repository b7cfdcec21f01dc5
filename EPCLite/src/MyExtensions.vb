''' <summary>
''' String extensions. FormatDataRow replaces each [Column] placeholder with that column's index and
''' formats with the row's values, so "{[Name]} x{[Qty]}" becomes "{0} x{1}". IsAnyOf compares
''' case-insensitively.
''' </summary>
Module MyExtensions
    <Runtime.CompilerServices.Extension()>
    Public Function FormatDataRow(ByVal aString As String, ByVal row As DataRow) As String
        Dim fmt As String = aString
        For i As Integer = 0 To row.Table.Columns.Count - 1
            fmt = fmt.Replace("[" + row.Table.Columns(i).ColumnName + "]", i.ToString)
        Next
        Return String.Format(fmt, row.ItemArray)
    End Function

    <Runtime.CompilerServices.Extension()>
    Public Function IsAnyOf(ByVal aString As String, ByVal ParamArray values As String()) As Boolean
        For Each v As String In values
            If v.ToLowerInvariant = aString.ToLowerInvariant Then
                Return True
            End If
        Next
        Return False
    End Function

End Module
