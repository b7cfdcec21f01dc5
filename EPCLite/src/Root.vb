Imports Microsoft.Win32

''' <summary>
''' Shared, process-wide references that Initialize fills in a fixed order; any member read before
''' its step in Initialize has run still holds Nothing.
''' </summary>
Public Class Root
    Public Shared SplashScreen As splashScreen
    Public Shared DataService As ServiceWrapper
    Public Shared Translator As Translator
    Public Shared Settings As Settings
    Public Shared MainForm As mainForm
    Public Shared DataService2 As ServiceWrapper2

    Public Shared ReadOnly Property SwVersion As String
        Get
            Return "20201223.001"
        End Get
    End Property

    Public Shared Property HighContrastMode As Boolean
        Get
            ' Reads through Settings with False as the default, while the setter writes through
            ' DataService as a user preference and discards any exception, so a failed write is
            ' silent.
            Return Settings.GetSetting("VisuallyImpairedMode", False)
        End Get
        Set(value As Boolean)
            Try
                DataService.SetUserPref("VisuallyImpairedMode", value.ToString)
            Catch ex As Exception
            End Try
        End Set
    End Property

    Public Shared ReadOnly Property SwName As String
        Get
            Return Translator.TryGetString("SwName", "EPCLite")
        End Get
    End Property

    Public Shared Sub NotifySplash(message As String, ParamArray args() As Object)
        ' message is a composite format string filled from args, so any literal braces in it must
        ' be doubled.
        SplashScreen.Notify(String.Format(message, args))
    End Sub

    ''' <summary>
    ''' Initializes objects and checks if the user already has an account.
    ''' This call returns True if the user can continue. If it returns False, then the caller should abort and close.
    ''' </summary>
    Public Shared Function Initialize() As Boolean

        ' Runs before any service exists; a registry error only shows a message box, and startup
        ' goes on.
        CheckRegistry()

        DevExpress.UserSkins.BonusSkins.Register()
        NotifySplash("Initializing..")
        DataService = New ServiceWrapper

        NotifySplash("Checking for new version...")

        Dim NewVersionURL As String = ""
        ' Any failure while asking for a new version shows the exception dialog and aborts startup
        ' by returning False.
        Try
            NewVersionURL = DataService.GetNewVersionUrl
        Catch ex As Exception
            Dim dlg As New dlgUnhandledException
            dlg.ShowException(ex)
            Return False
        End Try

        ' A non-empty URL means a newer version exists: the downloaded file is started if the form
        ' reports success, and False is returned either way so the caller closes.
        If NewVersionURL <> "" Then
            Dim NewVersionForm As New frmNewVersion
            NewVersionForm.ShowDownloadNewVersion(NewVersionURL)
            Dim UpdateDownloaded As Boolean = NewVersionForm.GetResult
            Dim Locatie As String = NewVersionForm.GetFileLocation

            If UpdateDownloaded Then
                Process.Start(Locatie)
            End If
            Return False
        End If

        ' Created here but initialized only after the session is established below.
        Settings = New Settings

        NotifySplash("Authenticating user...")
        ' When no session starts, the user is asked for an activation code; an activation error is
        ' only shown, and success is judged afterward solely by whether CustomerCode became
        ' non-empty.
        If DataService.StartSession() = False Then
            Dim activationCode As String = TryGetActivationCode()
            If String.IsNullOrEmpty(activationCode) = False Then
                Try
                    DataService.ActivateUser(activationCode)
                Catch ex As Exception
                    Utility.ShowError(ex.Message)
                End Try
            End If

            ' Check if the user successfully activated
            If DataService.CustomerCode = "" Then
                ' Exit if no activation information is available
                Return False
            End If
        End If

        ' Second service is for client-server connections
        DataService2 = New ServiceWrapper2(DataService.SessionGuid)

        NotifySplash("Initializing settings...")
        Settings.Initialize()

        NotifySplash("Initializing translator...")
        Translator = New Translator
        Translator.Initialize()

        StyleController.InitializeStyle()

        ' Startup continues only if the disclaimer is already accepted or becomes accepted.
        Return AcceptDisclaimer()

    End Function

    Private Shared Function TryGetActivationCode() As String
        ' TopMost keeps the activation dialog above other windows; the code is read before
        ' Dispose, and the caller treats Nothing or empty as no code given.
        Dim dlg As New dlgActivate With {.TopMost = True}
        dlg.ShowDialog()
        Dim s = dlg.ActivationCode
        dlg.Dispose()
        Return s
    End Function

    ''' <summary>
    ''' Copies the response body to localPath in 4096-byte chunks and reports progress in whole KB
    ''' by integer division, e.g. 10000 bytes gives 10000 \ 1024 = 9 KB; errors surface as
    ''' exceptions, so True is the only value returned.
    ''' </summary>
    Private Shared Function DownloadFromWeb(url As String, localPath As String) As Boolean
        Const BUFFER_SIZE As Integer = 4096
        NotifySplash("downloading new version ( {0:n0} KB received )", 0)
        Dim request As System.Net.HttpWebRequest = System.Net.HttpWebRequest.Create(New Uri(url))
        Using response As System.Net.HttpWebResponse = request.GetResponse()

            Using responseStream As IO.Stream = response.GetResponseStream
                Using localFileStream As New IO.FileStream(localPath, IO.FileMode.Create)
                    Dim buffer As Byte() = New Byte(BUFFER_SIZE - 1) {}
                    Dim bytesRead As Int32 = responseStream.Read(buffer, 0, buffer.Length)
                    Dim totalBytesRead As Int32 = 0
                    While bytesRead > 0
                        localFileStream.Write(buffer, 0, bytesRead)
                        totalBytesRead += bytesRead
                        bytesRead = responseStream.Read(buffer, 0, buffer.Length)
                        NotifySplash("downloading new version  ( {0:#,###} KB received )", totalBytesRead \ 1024)
                    End While
                End Using
                NotifySplash("New version downloaded.")
                responseStream.Close()
                response.Close()
            End Using
        End Using
        Return True
    End Function

    Private Shared Function AcceptDisclaimer() As Boolean
        ' The dialog's own outcome is never read; after it closes, acceptance is asked of
        ' DataService again.
        If DataService.IsDisclaimerAccepted = True Then Return True
        Dim dlg As New dlgDisclaimer
        dlg.ShowDialog()
        dlg.Dispose()
        Return DataService.IsDisclaimerAccepted
    End Function

    Private Shared Sub CheckRegistry()
        Dim KeyPath = "HKEY_CURRENT_USER\SOFTWARE\Microsoft\Internet Explorer\Main\FeatureControl\FEATURE_BROWSER_EMULATION"
        ' Make sure this version of IE is used
        Dim ValueName = IO.Path.GetFileName(Application.ExecutablePath)
        Dim KeyValue = 11000
        Try
            ' A missing value reads as 0 and so gets written; the value is keyed by this
            ' executable's file name under the current user's hive and is written only when it
            ' differs.
            If CInt(Registry.GetValue(KeyPath, ValueName, 0)) <> KeyValue Then
                Registry.SetValue(KeyPath, ValueName, KeyValue)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Public Shared Function CreateSessionValues() As Dictionary(Of String, Object)
        ' Delegates to DataService, so Initialize must have created it first.
        Return DataService.CreateSessionValues()
    End Function
End Class
