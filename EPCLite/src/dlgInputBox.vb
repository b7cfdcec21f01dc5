''' <summary>
''' Shows a translated, high-contrast-aware modal prompt pre-filled with the default value; OK
''' returns the text untrimmed, so an empty entry and a cancel both yield an empty string.
''' </summary>
Public Class dlgInputBox

    ''' <summary>
    ''' Caption and prompt are translation keys. Returns "" when cancelled.
    ''' </summary>
    Public Function ShowGetString(captionKey As String, promptKey As String, defaultValue As String) As String
        Icon = Utility.GetAppIcon()
        Root.Translator.TranslateControl(Me)
        Me.Text = Root.Translator.GetString(captionKey)
        lblPrompt.Text = Root.Translator.GetString(promptKey)
        txtValue.Text = defaultValue
        Utility.SetupHighContrast(Me)

        If Me.ShowDialog() <> DialogResult.OK Then Return ""
        Return txtValue.Text
    End Function
End Class
