''' <summary>
''' The licence gate of the add-in (XlProtection), its proxy settings (LicenseManager) and the
''' licence logic of the licence dialog (norsavik.Protection). The licence server is not reachable
''' here, so every online check takes the no-connection branch.
''' </summary>
Public Class LicenceTests
    Implements IDisposable

    ''' <summary>
    ''' No Excel options key is needed, so the Sandbox gets no argument.
    ''' </summary>
    Private ReadOnly Box As New Sandbox()

    Public Sub Dispose() Implements IDisposable.Dispose
        Box.Dispose()
    End Sub

    ''' <summary>
    ''' Werte holds names and values in turn, e.g. "frkeyxla40", date, "lrkeyxla40", date.
    ''' </summary>
    Private Shared Sub Setze(Root As RegistryKey, Path As String, ParamArray Werte As Object())
        Using Key = Root.CreateSubKey(Path)
            For i As Integer = 0 To Werte.Length - 1 Step 2
                Key.SetValue(CStr(Werte(i)), Werte(i + 1))
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Returns Nothing when the key does not exist, through the ?. operator.
    ''' </summary>
    Private Shared Function Wert(Path As String, Name As String) As Object
        Using Key = Registry.CurrentUser.OpenSubKey(Path)
            Return Key?.GetValue(Name)
        End Using
    End Function

    <Fact>
    Public Sub AddIn_FirstRunStartsTheTrial()
        ' A first start without stored dates passes and records today as the first run. The AHO
        ' module stays off without its flag.
        Dim Gate As New XlProtection
        Assert.True(Gate.PassRegistration)
        Assert.True(Gate.PassLicensing)
        Assert.Equal(Today, CDate(Wert(Sandbox.TrialKey, "frkeyxla40")))
        Assert.Equal("Testversion", Gate.TrialInfoTitel)
        Assert.Contains("in 30 Tagen", Gate.TrialInfo)
        Assert.False(Gate.PassAHO)
    End Sub

    <Fact>
    Public Sub AddIn_TrialEndsAfter30Days_AndStopsAskingForTheDialog()
        ' 30 days after the first run still passes. At 31 days it fails. The last run stays today
        ' from the first Setze, and HideLicenseDialog keeps its value 1.
        Setze(Registry.CurrentUser, Sandbox.TrialKey, "frkeyxla40", Today.AddDays(-30), "lrkeyxla40", Today)
        Assert.True(New XlProtection().PassRegistration)
        Setze(Registry.CurrentUser, Sandbox.TrialKey, "frkeyxla40", Today.AddDays(-31))
        Setze(Registry.CurrentUser, Sandbox.SettingsKey, "HideLicenseDialog", 1)
        Dim Gate As New XlProtection
        Assert.False(Gate.PassRegistration)
        Assert.False(Gate.PassLicensing)
        Assert.Contains("überschritten. Bitte", Gate.TrialInfo)
        Assert.Equal(1, CInt(Wert(Sandbox.SettingsKey, "HideLicenseDialog")))
    End Sub

    <Fact>
    Public Sub AddIn_ClockTurnedBackFails()
        ' A last run after today means the clock went back, and that start fails with a message
        ' naming the system date.
        Setze(Registry.CurrentUser, Sandbox.TrialKey, "frkeyxla40", Today, "lrkeyxla40", Today.AddDays(1))
        Dim Pass As Boolean = True
        Dim Texts = Boxes.Answer(Sub() Pass = New XlProtection().PassRegistration)
        Assert.False(Pass)
        Assert.Contains("Systemdatum", Texts.Single())
    End Sub

    <Fact>
    Public Sub AddIn_MalformedRegisteredCodeFails()
        ' The 21-character code is refused. The message shows it as four groups of five joined by
        ' dashes, and the title still reads registered.
        Setze(Registry.LocalMachine, Sandbox.InstallKey, "AddInUserPath", "/opt/x/", "RegKey", "186A00000000000000000")
        Dim Gate As New XlProtection
        Dim Pass As Boolean = True
        Dim Texts = Boxes.Answer(Sub() Pass = Gate.PassRegistration)
        Assert.False(Pass)
        Assert.Contains("186A0-00000-00000-00000 ist fehlerhaft", Texts.Single())
        Assert.Equal("Registrierte Version", Gate.TrialInfoTitel)
    End Sub

    <Fact>
    Public Sub AddIn_RegisteredOffline_PassesTenStartsWithin30Days()
        ' The code passes no online check. The last success 5 days ago with 9 starts counted still
        ' lets this start pass, and PreventBulking is set to 1.
        Setze(Registry.LocalMachine, Sandbox.InstallKey, "AddInUserPath", "/opt/x/", "RegKey", "kein gültiger Code")
        Setze(Registry.CurrentUser, Sandbox.SettingsKey, "IOSuccess", Today.AddDays(-5).ToString(), "IOSuccessStart", 9)
        Assert.True(New XlProtection().PassLicensing)
        Assert.Equal(1, CInt(Wert(Sandbox.SettingsKey, "PreventBulking")))
        ' The same day, a stored validation lets the next start pass without a check.
        Assert.True(New XlProtection().PassLicensing)
        ' With PreventBulking back at 0 the check runs again and fails without a connection. The
        ' counter, which began at 9, stands at 11.
        Setze(Registry.CurrentUser, Sandbox.SettingsKey, "PreventBulking", 0)
        Dim Pass As Boolean = True
        Dim Texts = Boxes.Answer(Sub() Pass = New XlProtection().PassLicensing)
        Assert.False(Pass)
        Assert.Contains("Verbindung mit dem Internet", Texts.Single())
        Assert.Equal(11, CInt(Wert(Sandbox.SettingsKey, "IOSuccessStart")))
    End Sub

    <Fact>
    Public Sub AddIn_OfflineWindowAndValidationOfAnotherDay()
        Setze(Registry.LocalMachine, Sandbox.InstallKey, "AddInUserPath", "/opt/x/", "RegKey", "kein gültiger Code")
        ' A last success 31 days ago lies outside the offline window, so the start fails.
        Setze(Registry.CurrentUser, Sandbox.SettingsKey, "IOSuccess", Today.AddDays(-31).ToString())
        Dim Pass As Boolean = True
        Boxes.Answer(Sub() Pass = New XlProtection().PassLicensing)
        Assert.False(Pass)
        ' A stored validation marked with PreventBulking 1 does not help here either.
        Setze(Registry.CurrentUser, Sandbox.SettingsKey, "PreventBulking", 1, "CurrentValidation", 12)
        Assert.False(New XlProtection().PassLicensing)
    End Sub

    <Fact>
    Public Sub AddIn_AHOModuleFollowsTheStoredFlag()
        ' PassAHO reads the AllowAHO value: 1 gives True and 0 gives False.
        Setze(Registry.CurrentUser, Sandbox.SettingsKey, "AllowAHO", 1)
        Assert.True(New XlProtection().PassAHO)
        Setze(Registry.CurrentUser, Sandbox.SettingsKey, "AllowAHO", 0)
        Assert.False(New XlProtection().PassAHO)
    End Sub

    <Fact>
    Public Sub Proxy_SettingsAreKeptPerUserWithThePasswordEncrypted()
        Dim Manager As New LicenseManager With {.XlaUseProxy = True, .XlaProxy = "proxy.intern", .XlaPort = 3128,
            .XlaUseProxyRegistration = True, .XlaProxyUserName = "anna", .XlaProxyPassword = "geheim"}
        ' The stored password is neither the plain text in the file nor in Settings, yet a new
        ' manager reads it back as "geheim".
        Manager.SaveSettings()
        Assert.DoesNotContain("geheim", IO.File.ReadAllText(Sandbox.SettingsFile))
        Assert.NotEqual("geheim", Manager.Settings.XlaProxyPassword)
        Dim Wieder As New LicenseManager
        Assert.Equal({"True", "proxy.intern", "3128", "True", "anna", "geheim"},
                     {CStr(Wieder.XlaUseProxy), Wieder.XlaProxy, CStr(Wieder.XlaPort), CStr(Wieder.XlaUseProxyRegistration), Wieder.XlaProxyUserName, Wieder.XlaProxyPassword})
        ' Connection is False because no online check succeeds.
        Assert.False(Wieder.Connection)
    End Sub

    <Fact>
    Public Sub Proxy_OffOrWithoutRegistrationDropsTheDetails()
        ' Defaults with nothing stored: proxy off, empty address and port 8080.
        Dim Neu As New LicenseManager
        Assert.Equal({"False", "", "8080"}, {CStr(Neu.XlaUseProxy), Neu.XlaProxy, CStr(Neu.XlaPort)})
        Dim Manager As New LicenseManager With {.XlaUseProxy = False, .XlaProxy = "proxy.intern", .XlaPort = 3128, .XlaProxyUserName = "anna", .XlaProxyPassword = "geheim"}
        ' Saved with the proxy off, address, user name and password come back empty and the port
        ' comes back as 8080.
        Manager.SaveSettings()
        Dim Wieder As New LicenseManager
        Assert.Equal({"", "8080", "", ""}, {Wieder.XlaProxy, CStr(Wieder.XlaPort), Wieder.XlaProxyUserName, Wieder.XlaProxyPassword})
    End Sub

    <Fact>
    Public Sub Dialog_RegistrationValidRejectsMalformedCodes()
        ' Codes of 0, 5, 20, 22 and 20 characters are all refused. The second argument labels a
        ' failing case with its code.
        For Each Code In {"", "186A0", "ZZZZZ000000000000000", "0000100000000000000000", "186A0000000000000000"}
            Assert.False(New norsavik.Protection With {.ActivationKey = Code}.RegistrationValid, Code)
        Next
        ' The key is cut into parts of five characters; parts beyond its length stay empty.
        ' Register reports it as invalid.
        Dim Dialog As New norsavik.Protection With {.ActivationKey = "186A0FFFFF"}
        Assert.Equal({"186A0", "FFFFF", "", ""}, {Dialog.RegCodePart1, Dialog.RegCodePart2, Dialog.RegCodePart3, Dialog.RegCodePart4})
        Assert.Contains("ungültig", Boxes.Answer(Sub() Dialog.Register()).Single())
    End Sub

    <Fact>
    Public Sub Dialog_TrialRules()
        ' On day 30 the trial still runs with 0 days left; on day 31 it is over. A last run
        ' tomorrow fails with the system-date message.
        Dim Dialog As New norsavik.Protection With {.FirstRun = Today.AddDays(-30), .LastRun = Today}
        Assert.True(Dialog.IsTrialPeriod)
        Assert.Equal(0, Dialog.VerbleibendeZeit)
        Assert.True(Dialog.PassRegistration)
        Assert.Equal("Testversion", Dialog.TrialInfoTitel)
        Dialog.FirstRun = Today.AddDays(-31)
        Assert.False(Dialog.IsTrialPeriod)
        Assert.False(Dialog.PassRegistration)
        Assert.StartsWith("Der Testzeitraum von 30 Tagen ist überschritten", Dialog.TrialInfo)
        Dialog.LastRun = Today.AddDays(1)
        Dim Pass As Boolean = True
        Assert.Contains("Systemdatum", Boxes.Answer(Sub() Pass = Dialog.PassRegistration).Single())
        Assert.False(Pass)
    End Sub

    <Fact>
    Public Sub Dialog_PassLicensingOffline()
        ' Without a key and without a connection, licensing fails.
        Assert.False(New norsavik.Protection().PassLicensing)
        Setze(Registry.CurrentUser, Sandbox.SettingsKey, "IOSuccessStart", 0)
        Dim Dialog As New norsavik.Protection With {.ActivationKey = "kein gültiger Code"}
        ' From 0 counted starts and an invalid key, the start passes offline and the counter rises
        ' to 1.
        Assert.True(Dialog.PassLicensing)
        Assert.Equal(1, CInt(Wert(Sandbox.SettingsKey, "IOSuccessStart")))
        ' With the last success 31 days back, the start fails with a message about the connection.
        Setze(Registry.CurrentUser, Sandbox.SettingsKey, "IOSuccess", Today.AddDays(-31).ToString())
        Dim Pass As Boolean = True
        Assert.Contains("Verbindung", Boxes.Answer(Sub() Pass = Dialog.PassLicensing).Single())
        Assert.False(Pass)
        ' An empty last-success date with 10 starts counted also fails.
        Setze(Registry.CurrentUser, Sandbox.SettingsKey, "IOSuccess", "", "IOSuccessStart", 10)
        Boxes.Answer(Sub() Pass = Dialog.PassLicensing)
        Assert.False(Pass)
    End Sub

End Class
