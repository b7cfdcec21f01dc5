' The start-up job: activation of an installation, session, settings and translations.
Public Class StartupTests

    <Fact>
    Public Sub ActivatedInstallationStartsWithSettingsAndTranslations()
        StartAsCustomer()
        Assert.Equal("C100", Root.DataService.CustomerCode)
        Assert.True(Root.Settings.GetSetting("ImageUrlFormat", "").StartsWith("http://127.0.0.1:18080/"))
        Assert.NotEqual("SwName", Root.Translator.TryGetString("SwName", "SwName"))
        ' The next start of the same installation needs no code.
        Assert.True(New ServiceWrapper().StartSession())
    End Sub

    <Fact>
    Public Sub UnknownInstallationIsNotActivatedAndWrongCodeIsRefused()
        Dim ws = NewInstallation()
        Assert.False(ws.StartSession())
        Dim ex = Assert.ThrowsAny(Of Exception)(Function() ws.ActivateUser("NOPE-NOPE-0000"))
        Assert.Contains("Unknown activation code", ex.Message)
        Assert.Equal("", ws.CustomerCode)
    End Sub
End Class
