''' <summary>
''' A named tree node whose children are further Composite nodes; following the ShouldSerialize
''' naming convention, SubItems is serialized only when it holds at least one child.
''' </summary>
Public Class Composite
    Public Property Name As String
    Public Property SubItems As New List(Of Composite)
    Public Function ShouldSerializeSubItems() As Boolean
        Return HasChildren()
    End Function
    Public Function HasChildren() As Boolean
        If SubItems Is Nothing Then
            Return False
        End If
        If SubItems.Count = 0 Then
            Return False
        End If
        Return True
    End Function
End Class
