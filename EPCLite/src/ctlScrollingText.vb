' Scrolls a one-line label from right to left across the control on a timer, wrapping back to the
' right edge once it has fully left the left edge. The movement per tick comes from the real
' elapsed time, so the speed does not depend on how regularly the timer fires. The timer interval
' and speed are read from settings whenever a new message is set. HTTP links in the label open
' through the shell.
Imports DevExpress.Utils

Public Class ctlScrollingText

    Private _message As String = ""

    Private offset As Integer 'start offset for the drawing of the string
    Private len As Integer 'actual lenght of the string, in pixels
    Private offsetInterval As Integer = 10 ' time interval between timer ticks
    Private pixelsPerSecond As Integer = 100
    Private offsetStep As Integer = 3
    Private lastDrawTime As Date

    Public Sub SetMessage(ByVal message As String)
        ' Resetting only when the text changes keeps a repeated call from restarting the scroll.
        If message <> _message Then
            Me.DoubleBuffered = True

            offsetInterval = Root.Settings.GetSetting("ScrollingText.OffsetInteval", 30)
            pixelsPerSecond = Root.Settings.GetSetting("ScrollingText.PixelsPerSecond", 50)
            lastDrawTime = Date.Now
            _message = message

            ' A blank or whitespace-only message stops the timer.
            Me.Timer1.Enabled = message.Trim <> ""
            Me.Timer1.Interval = Me.offsetInterval
            Me.LabelControl1.Text = message
            ' Starting at the control width places the text just beyond the right edge.
            offset = Me.Width
            len = Me.LabelControl1.Width
            Me.LabelControl1.Refresh()

            Me.Height = Me.LabelControl1.Height + 4
        End If

    End Sub

    Private ReadOnly Property CurrentMessage() As String
        Get
            Return _message
        End Get
    End Property

    Private Sub DrawString()

        Dim myTime = Date.Now

        ' Convert.ToInt32 rounds half to even, so 30 ms at 50 pixels per second gives 1.5, which
        ' moves the label 2 pixels.
        Dim pixels As Integer = Convert.ToInt32(CDec((myTime - lastDrawTime).TotalMilliseconds) / 1000 * pixelsPerSecond)
        offset -= pixels
        ' The label is fully off the left edge once its right end passes zero, so it restarts at
        ' the right edge.
        If offset <= len * -1 Then offset = Me.Width

        If pixels > 0 Then
            Me.LabelControl1.Left = offset
        End If

        lastDrawTime = myTime
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        DrawString()
    End Sub

    Private Sub ctlScrollingText_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SizeChanged
        Me.LabelControl1.Top = 1
    End Sub

    Private Sub LabelControl1_HyperlinkClick(sender As Object, e As HyperlinkClickEventArgs) Handles LabelControl1.HyperlinkClick
        ' Only links starting with "http", compared case-insensitively, are opened.
        If e.Link.ToLower().StartsWith("http") Then
            System.Diagnostics.Process.Start(e.Link)
        End If
    End Sub
End Class
