''' <summary>
''' Holds ten free-text search arguments and treats their pipe-joined form as the identity for
''' equality, emptiness and counting.
''' </summary>
Public Class GeneralSearchArgs
    Public Property Arg01 As String = ""
    Public Property Arg02 As String = ""
    Public Property Arg03 As String = ""
    Public Property Arg04 As String = ""
    Public Property Arg05 As String = ""
    Public Property Arg06 As String = ""
    Public Property Arg07 As String = ""
    Public Property Arg08 As String = ""
    Public Property Arg09 As String = ""
    Public Property Arg10 As String = ""

    Public Overrides Function ToString() As String
        Dim str As String = String.Format("{0}|{1}|{2}|{3}|{4}|{5}|{6}|{7}|{8}|{9}", Arg01, Arg02, Arg03, Arg04, Arg05, Arg06, Arg07, Arg08, Arg09, Arg10)
        Return str
    End Function
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim otherArg As GeneralSearchArgs = DirectCast(obj, GeneralSearchArgs)

        ' Two instances are equal when all ten args match in order, because their joined strings
        ' are compared.
        Return Me.ToString = otherArg.ToString
    End Function
    Public Function IsEmpty() As Boolean
        If Me.ToString() = "|||||||||" Then Return True
        Return False
    End Function
    Public ReadOnly Property ArgCount As Integer
        Get
            ' The split drops empty args, so Arg01="a" and Arg03="b" give "a||b|||||||" and a
            ' count of 2.
            Return Me.ToString().Split(New String() {"|"}, StringSplitOptions.RemoveEmptyEntries).Count()
        End Get
    End Property
End Class
