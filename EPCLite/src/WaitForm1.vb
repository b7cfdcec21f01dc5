''' <summary>
''' The wait form Utility.ShowWaitForm shows through SplashScreenManager. A message sent with
''' SendCommand replaces the description under the progress animation.
''' </summary>
Public Class WaitForm1

    Public Overrides Sub ProcessCommand(cmd As [Enum], arg As Object)
        MyBase.ProcessCommand(cmd, arg)
        If arg IsNot Nothing AndAlso arg.ToString <> "" Then ProgressPanel1.Description = arg.ToString
    End Sub
End Class
