''' <summary>
''' Reads the active implementation name from ImplSpec\Active.txt under the application folder on
''' first use and caches it.
''' </summary>
Public Class ImplSpec
    Private Shared _active As String
    Public Shared ReadOnly Property Active As String
        Get
            If String.IsNullOrEmpty(_active) Then
                _active = My.Computer.FileSystem.ReadAllText(My.Application.Info.DirectoryPath & "\ImplSpec\Active.txt")
            End If
            Return _active
        End Get
    End Property
End Class
