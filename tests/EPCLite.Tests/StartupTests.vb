' The start-up job: activation of an installation, session, settings and translations, a new
' version, the error dialog. The start's dialogs are answered by a timer, as a user would.
Public Class StartupTests
    Implements IDisposable

    ''' <summary>
    ''' Each modal form is answered only once: the timer fires every 50 ms, and a form can still be
    ''' open on the next tick, so without this list it would be answered again. The list also
    ''' records the order in which dialogs appeared.
    ''' </summary>
    Private ReadOnly _seen As New List(Of Form)
    ''' <summary>
    ''' By default every dialog is confirmed with OK. Tests replace this before they start the
    ''' program.
    ''' </summary>
    Private _answer As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.OK
    ''' <summary>
    ''' A ShowDialog call runs its own message loop, so this timer keeps ticking while the test
    ''' thread waits inside the dialog.
    ''' </summary>
    Private WithEvents _tmr As New Timer With {.Interval = 50, .Enabled = True}

    Private Sub Tick(sender As Object, e As EventArgs) Handles _tmr.Tick
        ' ToList takes a snapshot first, because answering a form can close it and change
        ' Application.OpenForms during the loop.
        For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso x.Visible AndAlso Not _seen.Contains(x)).ToList()
            _seen.Add(f)
            _answer(f)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposing the timer stops its ticks once the test instance is done.
        _tmr.Dispose()
    End Sub

    <Fact>
    Public Sub ActivatedInstallationStartsWithSettingsAndTranslations()
        StartAsCustomer()
        Assert.Equal("C100", Root.DataService.CustomerCode)
        ' This setting comes from the server started on port 18080, so it shows the settings were
        ' loaded.
        Assert.True(Root.Settings.GetSetting("ImageUrlFormat", "").StartsWith("http://127.0.0.1:18080/"))
        ' A loaded translation returns something other than the key passed as the fallback.
        Assert.NotEqual("SwName", Root.Translator.TryGetString("SwName", "SwName"))
        ' The next start of the same installation needs no code.
        Assert.True(New ServiceWrapper().StartSession())
    End Sub

    <Fact>
    Public Sub UnknownInstallationIsNotActivatedAndWrongCodeIsRefused()
        Dim ws = NewInstallation()
        Assert.False(ws.StartSession())
        ' A refused code throws an exception carrying the server's text and leaves CustomerCode
        ' empty.
        Dim ex = Assert.ThrowsAny(Of Exception)(Function() ws.ActivateUser("NOPE-NOPE-0000"))
        Assert.Contains("Unknown activation code", ex.Message)
        Assert.Equal("", ws.CustomerCode)
    End Sub

    <Fact>
    Public Sub ReadmeCodeActivatesThroughTheDialogsAndTheNextStartAsksNothing()
        NewInstallation()
        _answer = Sub(f)
                      If TypeOf f Is dlgActivate Then
                          ' Member reads the Friend control through reflection, so the dialog gets
                          ' its code as if typed.
                          CType(Member(f, "txtActivationCode"), Control).Text = "DEMO-CUST-0100"
                          f.DialogResult = DialogResult.OK
                      ElseIf TypeOf f Is dlgDisclaimer Then
                          CType(Member(f, "btnAccept"), Button).PerformClick()
                      End If
                  End Sub
        Root.SplashScreen = New SplashScreen()
        Assert.True(Root.Initialize())
        ' The activation dialog comes first and the disclaimer second. An installation that is
        ' already activated would show neither.
        Assert.Equal({GetType(dlgActivate), GetType(dlgDisclaimer)}, _seen.Select(Function(f) f.GetType()).ToArray())
        Assert.Equal("C100", Root.DataService.CustomerCode)
        ' The server remembers the activation and the accepted disclaimer.
        _seen.Clear()
        Assert.True(Root.Initialize())
        Assert.Empty(_seen)
        ' A code that has been used cannot activate a second installation.
        Dim ex = Assert.ThrowsAny(Of Exception)(Function() NewInstallation().ActivateUser("DEMO-CUST-0100"))
        Assert.Contains("already been used", ex.Message)
    End Sub

    <Fact>
    Public Sub WrongCodeShowsTheServersMessageAndNoCodeEndsTheStart()
        NewInstallation()
        Dim message As String = Nothing
        _answer = Sub(f)
                      If TypeOf f Is dlgActivate Then
                          CType(Member(f, "txtActivationCode"), Control).Text = "NOPE-NOPE-0000"
                      Else
                          ' Any other modal form here is the message box carrying the server's
                          ' refusal text.
                          message = CStr(Member(f, "msgbox_text"))
                      End If
                      f.DialogResult = DialogResult.OK
                  End Sub
        Root.SplashScreen = New SplashScreen()
        Assert.False(Root.Initialize())
        Assert.Equal("Unknown activation code.", message)
        ' Cancelling the activation dialog ends the start with False.
        _answer = Sub(f) f.DialogResult = DialogResult.Cancel
        Assert.False(Root.Initialize())
        Assert.Equal("", Root.DataService.CustomerCode)
    End Sub

    <Fact>
    Public Sub NewerVersionIsDownloadedAndStartedAndTheStartEnds()
        StartAsStaff()
        Dim staff = Root.DataService
        Dim setup = Path.Combine(Path.GetTempPath(), "EPCLite-setup.exe")
        ' Deleting an old setup file means the byte comparison can only pass on a fresh download.
        If File.Exists(setup) Then File.Delete(setup)
        ' A version far above the running one makes Initialize take the update path.
        staff.AppSetting_Set("LatestVersion", "20991231.001")
        Try
            _answer = Sub(f)
                      End Sub
            Assert.False(Root.Initialize())
            Assert.Equal(File.ReadAllBytes(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", "files", "downloads", "EPCLite-setup.exe")), File.ReadAllBytes(setup))
        Finally
            ' This puts back the staff service and resets LatestVersion, so later tests do not see
            ' an update.
            Root.DataService = staff
            staff.AppSetting_Set("LatestVersion", Root.SwVersion)
        End Try
    End Sub

    <Fact>
    Public Sub ErrorDialogShowsTheExceptionAndLogsItOnTheServer()
        StartAsCustomer()
        Dim shown As String = Nothing
        _answer = Sub(f)
                      shown = CType(Member(f, "txtMessage"), Control).Text
                      f.Close()
                  End Sub
        Dim ex As Exception = Nothing
        Try
            ' The Guid makes the message unique, so Single finds exactly one log row.
            Throw New InvalidOperationException("Test failure " & Guid.NewGuid().ToString())
        Catch e As Exception
            ex = e
        End Try
        Using dlg As New dlgUnhandledException()
            dlg.ShowException(ex)
        End Using
        Assert.Contains(ex.Message, shown)
        Dim logged = CatalogServer.Store.Table("ExceptionLog").Select("Message = '" & ex.Message & "'").Single()
        Assert.Equal("C100", logged("CustomerCode"))
        ' The exception was thrown in this method, so its name appears in the logged trace.
        Assert.Contains("ErrorDialogShowsTheExceptionAndLogsItOnTheServer", logged("StackTrace").ToString())
    End Sub
End Class
