''' <summary>
''' Shows the disclaimer (translation entry "MSG_DISCLAIMER"). Accepting records it on the server;
''' Root then reads DataService.IsDisclaimerAccepted.
''' </summary>
Public Class dlgDisclaimer

    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        Icon = Utility.GetAppIcon()
        Root.Translator.TranslateControl(Me)
        Me.Text = Root.SwName
        txtDisclaimer.Text = Root.Translator.GetString("MSG_DISCLAIMER")
    End Sub

    Private Sub btnAccept_Click(sender As Object, e As EventArgs) Handles btnAccept.Click
        Root.DataService.AcceptDislaimer()
        Me.Close()
    End Sub

    Private Sub btnDecline_Click(sender As Object, e As EventArgs) Handles btnDecline.Click
        Me.Close()
    End Sub
End Class
