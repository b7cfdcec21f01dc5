''' <summary>
''' Plain data holder pairing a panel name with its initialization parameter string.
''' </summary>
Public Class PanelInfo
    Public Property Name As String
    Public Property InitParam As String
End Class
