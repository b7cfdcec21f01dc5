''' <summary>
''' The wait form Utility.ShowWaitForm shows through SplashScreenManager. The message sent with
''' SendCommand is shown under the progress animation.
''' </summary>
Public Class WaitForm1

    Public Overrides Sub ProcessCommand(cmd As [Enum], arg As Object)
        MyBase.ProcessCommand(cmd, arg)
        lblMessage.Text = If(arg Is Nothing, "", arg.ToString)
    End Sub
End Class
