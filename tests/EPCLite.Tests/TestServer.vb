' Starts the server stand-in in this process (port 18080, as App.config says) and starts the
' program's session the way Root.Initialize does, for an installation activated with a code.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module TestServer
    Private _started As Boolean

    Public Sub EnsureStarted()
        If _started Then Return
        CatalogServer.Server.Start(18080, AppDomain.CurrentDomain.BaseDirectory)
        ' On Mono the test host gives My.Settings no applicationSettings: the server URLs of App.config are set here.
        Dim settings = CType(GetType(Utility).Assembly.GetType("EPCLite.My.MySettings").GetProperty("Default").GetValue(Nothing), Configuration.ApplicationSettingsBase)
        settings("RootUrl") = "http://127.0.0.1:18080/"
        settings("AppServerUrl") = "http://127.0.0.1:18080/AppServer02/EpcLite2.ashx"
        _started = True
    End Sub

    ''' <summary>A new installation: a new ZgUserGuid, nothing activated yet.</summary>
    Public Function NewInstallation() As ServiceWrapper
        EnsureStarted()
        ZgUserIdentity.SetIdentity(Guid.NewGuid())
        Root.Settings = New Settings()
        Return New ServiceWrapper()
    End Function

    ''' <summary>Activates a new installation with the code, accepts the disclaimer, then runs Root.Initialize.</summary>
    Public Sub StartAs(activationCode As String)
        Dim ws = NewInstallation()
        Assert.False(ws.StartSession())
        Assert.True(ws.ActivateUser(activationCode))
        Assert.True(ws.AcceptDislaimer())
        Root.SplashScreen = New SplashScreen()
        Assert.True(Root.Initialize())
    End Sub

    ''' <summary>A staff user (Admin, Dev) on a code an admin creates for the test.</summary>
    Public Sub StartAsStaff()
        StartAs(NewCode("C000", "Admin|Dev"))
    End Sub

    Public Sub StartAsCustomer()
        StartAs(NewCode("C100", "Customer"))
    End Sub

    Private _admin As ServiceWrapper

    ''' <summary>A fresh activation code made by the seeded staff installation.</summary>
    Public Function NewCode(customerCode As String, roles As String) As String
        If _admin Is Nothing Then
            _admin = NewInstallation()
            _admin.ActivateUser("DEMO-STAF-0001")
        End If
        Return _admin.CreateActivationCode(customerCode, roles).ActivationCode
    End Function
End Module
