''' <summary>
''' The licence dialog as addinliz.exe builds it. Closing the dialog ends the process, so the tests
''' only hide it.
''' </summary>
Public Class LicenceDialogTests
    Implements IDisposable

    ''' <summary>
    ''' The dialog needs no Excel options key, so the Sandbox gets no argument.
    ''' </summary>
    Private ReadOnly Box As New Sandbox()
    Private Dialog As addinliz.FrmTrialversion
    Private Texts As List(Of String)

    Private Sub Oeffne(Optional ProxyTab As Boolean = False)
        Dialog = New addinliz.FrmTrialversion With {.StartWithProxyTab = ProxyTab}
        Texts = Zeige(Dialog)
    End Sub

    Private Function Ctl(Of T As Control)(Name As String) As T
        Return Boxes.Ctl(Of T)(Dialog, Name)
    End Function

    Private ReadOnly Property Schluessel As String
        Get
            ' Reads the private instance field MyProtection by name; renaming that field breaks
            ' this property.
            Dim Feld = GetType(addinliz.FrmTrialversion).GetField("MyProtection", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Return DirectCast(Feld.GetValue(Dialog), norsavik.Protection).ActivationKey
        End Get
    End Property

    ''' <summary>
    ''' Fills txtRegCodePart1 to txtRegCodePart4 from the first four arguments.
    ''' </summary>
    Private Sub Tippe(ParamArray Teile As String())
        For i As Integer = 0 To 3
            Ctl(Of TextBox)("txtRegCodePart" & (i + 1)).Text = Teile(i)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dialog?.Hide()
        Box.Dispose()
    End Sub

    <Fact>
    Public Sub Start_ShowsTheTrialAndTheMissingConnection()
        Oeffne()
        Assert.Equal("Testversion", Ctl(Of Label)("lblVersion").Text)
        Assert.Contains("in 30 Tagen", Ctl(Of TextBox)("txtTestzeitraum").Text)
        ' During the trial the cancel button reads "Testen" and OK stays off until a code is
        ' entered.
        Assert.Equal("Testen", Ctl(Of Button)("Cancel_Button").Text)
        Assert.False(Ctl(Of Button)("OK_Button").Enabled)
        ' The licence server cannot be reached, so opening shows one message about the internet
        ' connection.
        Assert.Contains("Verbindung mit dem Internet", Texts.Single())
        Assert.Equal(1, Ctl(Of Button)("BtnProxy").ImageIndex)
    End Sub

    <Fact>
    Public Sub Start_AfterTheTrialOffersCancel()
        Using Key = Registry.CurrentUser.CreateSubKey(Sandbox.TrialKey)
            ' A first run 31 days ago lies beyond the 30-day trial.
            Key.SetValue("frkeyxla40", Today.AddDays(-31))
        End Using
        Oeffne()
        Assert.Contains("überschritten. Bitte", Ctl(Of TextBox)("txtTestzeitraum").Text)
        Assert.Equal("Abbrechen", Ctl(Of Button)("Cancel_Button").Text)
        ' On the proxy tab the cancel button reads "OK"; going back to tab 0 restores "Abbrechen".
        Ctl(Of TabControl)("TabControl1").SelectedIndex = 1
        Assert.Equal("OK", Ctl(Of Button)("Cancel_Button").Text)
        Ctl(Of TabControl)("TabControl1").SelectedIndex = 0
        Assert.Equal("Abbrechen", Ctl(Of Button)("Cancel_Button").Text)
    End Sub

    <Fact>
    Public Sub Code_OKOnlyForACompleteValidCode()
        Oeffne()
        ' A four-character last part leaves the code incomplete.
        Tippe("186A0", "12345", "ABCDE", "1234")
        Assert.False(Ctl(Of Button)("OK_Button").Enabled)
        Assert.Equal("", Schluessel)
        ' All four parts are full but the code is still refused, and no activation key is taken
        ' over.
        Tippe("186A0", "12345", "ABCDE", "12345")
        Assert.False(Ctl(Of Button)("OK_Button").Enabled)
        Assert.Equal("", Schluessel)
    End Sub

    <Fact>
    Public Sub Registered_OffersTheRelease()
        Using Key = Registry.LocalMachine.CreateSubKey(Sandbox.InstallKey)
            ' A stored registration key makes the dialog show the registered state. It offers the
            ' release and shows the parts read-only.
            Key.SetValue("RegKey", "186A012345ABCDE12345")
        End Using
        Oeffne()
        Assert.Equal("Registrierte Version", Ctl(Of Label)("lblVersion").Text)
        Assert.Equal("Lizenz freigeben", Ctl(Of Button)("OK_Button").Text)
        Assert.Equal("ABCDE", Ctl(Of TextBox)("txtRegCodePart3").Text)
        Assert.True(Ctl(Of TextBox)("txtRegCodePart3").ReadOnly)
    End Sub

    <Fact>
    Public Sub Proxy_FieldsFollowTheCheckBoxes_AndTheCheckSavesTheSettings()
        Oeffne(ProxyTab:=True)
        Assert.Equal(1, Ctl(Of TabControl)("TabControl1").SelectedIndex)
        Assert.False(Ctl(Of TextBox)("txtProxyIP").Enabled)
        Ctl(Of CheckBox)("chkProxyserver").Checked = True
        Assert.True(Ctl(Of TextBox)("txtProxyIP").Enabled)
        Assert.False(Ctl(Of TextBox)("txtProxyUserName").Enabled)
        Ctl(Of CheckBox)("ChkProxyAnmeldung").Checked = True
        Assert.True(Ctl(Of TextBox)("txtProxyPassword").Enabled And Ctl(Of Label)("LblUser").Enabled)
        Ctl(Of TextBox)("txtProxyIP").Text = "proxy.intern"
        Ctl(Of TextBox)("txtProxyPort").Text = "3128"
        Ctl(Of TextBox)("txtProxyUserName").Text = "anna"
        Ctl(Of TextBox)("txtProxyPassword").Text = "geheim"
        ' The check runs without a connection, so the button and the tab keep image 1.
        Ctl(Of Button)("BtnProxy").PerformClick()
        Assert.Equal(1, Ctl(Of Button)("BtnProxy").ImageIndex)
        Assert.Equal(1, Ctl(Of TabPage)("TabPage2").ImageIndex)
        ' The file is deleted so the assertion below shows that the Cancel click wrote it again,
        ' and without the password in plain text.
        IO.File.Delete(Sandbox.SettingsFile)
        ' Leaving the proxy tab with its OK button saves the settings.
        HaltOffen(Dialog)
        Ctl(Of Button)("Cancel_Button").PerformClick()
        Assert.DoesNotContain("geheim", IO.File.ReadAllText(Sandbox.SettingsFile))
        ' Unchecking only disables the fields; nothing is saved, so the next opening still shows
        ' both boxes checked.
        Ctl(Of CheckBox)("chkProxyserver").Checked = False
        Assert.False(Ctl(Of TextBox)("txtProxyPassword").Enabled)
        Dialog.Hide()

        Oeffne()
        Assert.True(Ctl(Of CheckBox)("chkProxyserver").Checked And Ctl(Of CheckBox)("ChkProxyAnmeldung").Checked)
        Assert.Equal({"proxy.intern", "3128", "anna", "geheim"}, {"txtProxyIP", "txtProxyPort", "txtProxyUserName", "txtProxyPassword"}.Select(Function(n) Ctl(Of TextBox)(n).Text).ToArray())
        Assert.True(Ctl(Of TextBox)("txtProxyUserName").Enabled)
    End Sub

    <Fact>
    Public Sub Proxy_IncompleteEntriesSwitchTheProxyOff()
        Oeffne(ProxyTab:=True)
        Ctl(Of CheckBox)("chkProxyserver").Checked = True
        Ctl(Of CheckBox)("ChkProxyAnmeldung").Checked = True
        Ctl(Of TextBox)("txtProxyIP").Text = "proxy.intern"
        Ctl(Of TextBox)("txtProxyPort").Text = "3128"
        Ctl(Of TextBox)("txtProxyUserName").Text = "anna"
        ' A user name without a password switches proxy authentication off but keeps the proxy
        ' itself on.
        Ctl(Of Button)("BtnProxy").PerformClick()
        Assert.True(Dialog.IdWebP.XlaUseProxy)
        Assert.False(Dialog.IdWebP.XlaUseProxyRegistration)
        ' A port that is no number saves as 8080, as an empty one does.
        Ctl(Of TextBox)("txtProxyPort").Text = "ab"
        Ctl(Of Button)("BtnProxy").PerformClick()
        Assert.Equal(8080, Dialog.IdWebP.XlaPort)
        ' An empty port switches the proxy off, while a port of "ab" only fell back to 8080.
        Ctl(Of TextBox)("txtProxyPort").Text = ""
        Ctl(Of Button)("BtnProxy").PerformClick()
        Assert.False(Dialog.IdWebP.XlaUseProxy)
        Assert.Equal(8080, Dialog.IdWebP.XlaPort)
        Ctl(Of TextBox)("txtProxyPort").Text = "3128"
        ' An address of only a space also switches the proxy off and is stored as an empty text.
        Ctl(Of TextBox)("txtProxyIP").Text = " "
        Ctl(Of Button)("BtnProxy").PerformClick()
        Assert.False(Dialog.IdWebP.XlaUseProxy)
        Assert.Equal("", Dialog.IdWebP.XlaProxy)
    End Sub

End Class
