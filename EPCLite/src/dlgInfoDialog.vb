''' <summary>
''' A message box in the program's style: ShowInfo for a formatted message, ShowInfoEx for a
''' server message with its own type, back colour ("#RRGGBB" or a colour name) and window size
''' ("width,height" or "widthxheight").
''' </summary>
Public Class dlgInfoDialog

    Public Sub ShowInfo(message As String, args() As Object)
        If args IsNot Nothing AndAlso args.Length > 0 Then message = String.Format(message, args)
        ShowMessage(SystemIcons.Information, message)
    End Sub

    Public Sub ShowInfoEx(messageType As String, messageText As String, backColor As String, windowSize As String)
        If Not String.IsNullOrEmpty(backColor) Then Me.BackColor = ColorTranslator.FromHtml(backColor)
        If Not String.IsNullOrEmpty(windowSize) Then
            Dim wh = windowSize.Split({","c, "x"c, "X"c})
            Me.Size = New Size(CInt(wh(0)), CInt(wh(1)))
        End If
        Dim ic = SystemIcons.Information
        If messageType.ToLowerInvariant = "error" Then ic = SystemIcons.Error
        If messageType.ToLowerInvariant = "warning" Then ic = SystemIcons.Warning
        ShowMessage(ic, messageText)
    End Sub

    Private Sub ShowMessage(ic As Icon, message As String)
        Icon = Utility.GetAppIcon()
        Text = Root.SwName
        picIcon.Image = New Icon(ic, New Size(48, 48)).ToBitmap()
        lblMessage.Text = message
        btnOK.Text = Root.Translator.TryGetString("btnOK.Text", "OK")
        ShowDialog()
    End Sub
End Class
