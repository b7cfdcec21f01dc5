''' <summary>
''' Generic key-value pair class containing a code/description combination
''' </summary>
Public Class LookupObject
    Public Code, Description As String
    Public Overrides Function ToString() As String
        Return Description
    End Function
    Public Sub New()
    End Sub

    Public Sub New(row As DataRow)
        Me.Code = row(0).ToString
        Me.Description = row(1).ToString
    End Sub
End Class
