''' <summary>
''' Plain data holder with three public string fields and no behaviour of its own.
''' </summary>
Public Class CreateActivationResult
    Public CustomerCode, CustomerName, ActivationCode As String
End Class
