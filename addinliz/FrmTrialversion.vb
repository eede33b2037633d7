' Shows the license dialog. It records first and last run dates for the current user and reads a
' stored activation key from the local machine registry. The user can then enter a 20-character
' key split over four five-character boxes, or release an existing registration. Load fills the
' form from MyProtection and from the proxy settings held by IdWebP, and the key boxes feed
' EnableOK, which enables OK only for a key MyProtection accepts. OK_Button.Tag carries the mode
' chosen at load into the click handler, and ProxyUebernehmen writes the proxy tab back through
' IdWebP before a connection check or on Cancel. Closing the form ends the whole application.
Imports System.Runtime.InteropServices
Imports norsavik
Imports Microsoft.VisualBasic.ApplicationServices.BuiltInRole
Imports Microsoft.Win32
Public Class FrmTrialversion
    ''' <summary>
    ''' Shared state of the dialog: Load sets its dates and stored key, EnableOK replaces the key
    ''' with the typed one, and the OK and Cancel handlers register, release or clear it.
    ''' </summary>
    Private ReadOnly MyProtection As New Protection()
    ''' <summary>
    ''' Holds the proxy settings and the connection state. Load reads them through GetSettings, and
    ''' ProxyUebernehmen writes them back through SaveSettings.
    ''' </summary>
    Public IdWebP As New hoaixla.LicenseManager
    ''' <summary>
    ''' When True, Load opens tab index 1, which TabControl1_SelectedIndexChanged treats as the
    ''' proxy tab.
    ''' </summary>
    Public StartWithProxyTab As Boolean = False

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        CenterToScreen()
        ' Only the first argument is checked, and only an exact "-p" matches. The count test keeps
        ' Item(0) from running on an empty argument list.
        If My.Application.CommandLineArgs.Count <> 0 Then
            If My.Application.CommandLineArgs.Item(0) = "-p" Then StartWithProxyTab = True
        End If
    End Sub

    ''' <summary>
    ''' MyBase.OnLoad raises Load, so FrmTrialversion_Load has already filled the key boxes when
    ''' EnableOK runs here. EnableOK then sets OK's enabled state from those boxes and overrides
    ''' what Load set.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        ' Users without the Administrator role see the Windows shield icon on the OK button.
        If (IsAdmin() = False) Then
            AddShield(OK_Button)
        End If
        Call EnableOK()
    End Sub


    Private Sub FrmTrialversion_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim regpath As String
        regpath = "Identities\{7915E848-714F-415f-A3B0-344EEB0ECE37}"
        ' The first-run and last-run values live under the current user. A missing key is created
        ' with both values set to today.
        Dim WinReg As RegistryKey = Registry.CurrentUser.OpenSubKey(regpath, True)
        If IsNothing(WinReg) Then
            WinReg = Registry.CurrentUser.CreateSubKey(regpath)
            WinReg.SetValue("frkeyxla40", Today())
            WinReg.SetValue("lrkeyxla40", Today())
        Else
            ' An existing key keeps its first-run date; today is written only when that value is
            ' empty.
            If WinReg.GetValue("frkeyxla40") = "" Then
                WinReg.SetValue("frkeyxla40", Today())
            End If
        End If
        ' The last-run value is rewritten on every load. An old key therefore keeps its earlier
        ' FirstRun while LastRun moves to today.
        WinReg.SetValue("lrkeyxla40", Today())
        MyProtection.FirstRun = CDate(WinReg.GetValue("frkeyxla40"))
        MyProtection.LastRun = CDate(WinReg.GetValue("lrkeyxla40"))
        WinReg.Close()
        'specific to this activation
        Dim MyKey As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\MelraRo\HOAI-HonorarXLA 4.0")
        ' The WOW6432Node key is read second, so when both keys exist its RegKey is the one kept.
        ' A missing key leaves ActivationKey unchanged.
        Dim MyKey2 As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\WOW6432Node\MelraRo\HOAI-HonorarXLA 4.0")
        If Not MyKey Is Nothing Then
            MyProtection.ActivationKey = CStr(MyKey.GetValue("RegKey"))
            MyKey.Close()
        End If
        If Not MyKey2 Is Nothing Then
            MyProtection.ActivationKey = CStr(MyKey2.GetValue("RegKey"))
            MyKey2.Close()
        End If
        ' Title and info text are read after the dates and key are set, so they reflect this run.
        lblVersion.Text = MyProtection.TrialInfoTitel
        txtTestzeitraum.Text = MyProtection.TrialInfo
        ' Registered: OK becomes the release button (Tag 1), and the boxes show the stored key
        ' read-only. Otherwise OK becomes the register button (Tag 0), and the boxes start empty
        ' and editable. In that case Cancel reads Testen during the trial period and Abbrechen
        ' after it.
        If MyProtection.IsRegistered = True Then
            OK_Button.Tag = 1
            OK_Button.Text = "Lizenz freigeben"
            OK_Button.Enabled = True
            txtRegCodePart1.ReadOnly = True
            txtRegCodePart2.ReadOnly = True
            txtRegCodePart3.ReadOnly = True
            txtRegCodePart4.ReadOnly = True
            txtRegCodePart1.Text = MyProtection.RegCodePart1
            txtRegCodePart2.Text = MyProtection.RegCodePart2
            txtRegCodePart3.Text = MyProtection.RegCodePart3
            txtRegCodePart4.Text = MyProtection.RegCodePart4
        Else
            OK_Button.Tag = 0
            OK_Button.Text = "Lizenz registrieren"
            txtRegCodePart1.ReadOnly = False
            txtRegCodePart2.ReadOnly = False
            txtRegCodePart3.ReadOnly = False
            txtRegCodePart4.ReadOnly = False
            txtRegCodePart1.Text = ""
            txtRegCodePart2.Text = ""
            txtRegCodePart3.Text = ""
            txtRegCodePart4.Text = ""
            OK_Button.Enabled = False
            Select Case MyProtection.IsTrialPeriod
                Case True
                    Cancel_Button.Text = "Testen"
                Case False
                    Cancel_Button.Text = "Abbrechen"
            End Select

        End If

        ' Setting Checked raises CheckedChanged only when the value changes. The block below
        ' therefore sets the enabled states itself, which also covers a value that stays the same.
        IdWebP.GetSettings()
        chkProxyserver.Checked = IdWebP.XlaUseProxy
        txtProxyIP.Text = IdWebP.XlaProxy
        txtProxyPort.Text = CStr(IdWebP.XlaPort)
        ChkProxyAnmeldung.Checked = IdWebP.XlaUseProxyRegistration
        txtProxyUserName.Text = IdWebP.XlaProxyUserName
        txtProxyPassword.Text = IdWebP.XlaProxyPassword

        Select Case chkProxyserver.Checked
            Case False
                txtProxyIP.Enabled = False
                txtProxyPort.Enabled = False
                ChkProxyAnmeldung.Enabled = False
                txtProxyUserName.Enabled = False
                txtProxyPassword.Enabled = False
            Case True
                txtProxyIP.Enabled = True
                txtProxyPort.Enabled = True
                ChkProxyAnmeldung.Enabled = True
                Select Case ChkProxyAnmeldung.Checked
                    Case False
                        txtProxyUserName.Enabled = False
                        txtProxyPassword.Enabled = False
                        LblUser.Enabled = False
                        LblPasswort.Enabled = False
                    Case True
                        txtProxyUserName.Enabled = True
                        txtProxyPassword.Enabled = True
                        LblUser.Enabled = True
                        LblPasswort.Enabled = True
                End Select

        End Select
        ' Without a connection the key boxes are locked even for an unregistered user.
        ' BtnProxy_Click unlocks them once Connection reports True.
        If IdWebP.Connection = False Then
            txtRegCodePart1.ReadOnly = True
            txtRegCodePart2.ReadOnly = True
            txtRegCodePart3.ReadOnly = True
            txtRegCodePart4.ReadOnly = True
        End If

        If (StartWithProxyTab = True) Then TabControl1.SelectedIndex = 1
    End Sub


    ''' <summary>
    ''' DoEvents lets pending messages, such as painting, run before Connection is read. Image index
    ''' 0 marks a connection and index 1 marks none, on both the proxy tab and its button.
    ''' </summary>
    Private Sub FrmTrialversion_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Application.DoEvents()
        If IdWebP.Connection = True Then
            TabPage2.ImageIndex = 0
            BtnProxy.ImageIndex = 0
        Else

            TabPage2.ImageIndex = 1
            BtnProxy.ImageIndex = 1
            ' No connection disables OK in both modes. Only unregistered users also get the
            ' message box.
            OK_Button.Enabled = False
            If MyProtection.IsRegistered = False Then MsgBox("Stellen Sie bitte eine Verbindung mit dem Internet her und wiederholen Sie den Vorgang", vbExclamation, My.Resources.MsgLizenz)
        End If
        If (MyProtection.IsTrialPeriod = False Or MyProtection.IsRegistered = True) AndAlso MyProtection.PassRegistration = True Then
            If MyProtection.PassLicensing = True Then
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each box moves focus on at five characters and then rechecks the key. For a registered user
    ''' the boxes are read-only, and all four handlers skip their work.
    ''' </summary>
    Private Sub TxtRegCodePart1_TextChanged(sender As Object, e As EventArgs) Handles txtRegCodePart1.TextChanged
        If MyProtection.IsRegistered = False Then
            If Len(txtRegCodePart1.Text) = 5 Then txtRegCodePart2.Focus()
            Call EnableOK()
        End If
    End Sub
    Private Sub TxtRegCodePart2_TextChanged(sender As Object, e As EventArgs) Handles txtRegCodePart2.TextChanged
        If MyProtection.IsRegistered = False Then
            If Len(txtRegCodePart2.Text) = 5 Then txtRegCodePart3.Focus()
            Call EnableOK()
        End If
    End Sub
    Private Sub TxtRegCodePart3_TextChanged(sender As Object, e As EventArgs) Handles txtRegCodePart3.TextChanged
        If MyProtection.IsRegistered = False Then
            If Len(txtRegCodePart3.Text) = 5 Then txtRegCodePart4.Focus()
            Call EnableOK()
        End If
    End Sub
    Private Sub TxtRegCodePart4_TextChanged(sender As Object, e As EventArgs) Handles txtRegCodePart4.TextChanged
        If MyProtection.IsRegistered = False Then
            ' The last box hands focus to OK rather than to another box.
            If Len(txtRegCodePart4.Text) = 5 Then OK_Button.Focus()
            Call EnableOK()
        End If
    End Sub
    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        ' The dialog is hidden before any message box appears. The value Load stored in Tag then
        ' picks release or register.
        Me.Hide()
        If (OK_Button.Tag = 1) Then
            IdWebP.ActivationKey = MyProtection.ActivationKey
            IdWebP.GetLicenseData()
            Try
                If MsgBox("Wollen Sie die Lizenz freigeben? Sie können sie dann auf einem anderen PC einsetzten. " &
                          "Bitte notieren Sie sich ggf. zuvor den Produktcode.", vbYesNo + vbQuestion, My.Resources.MsgLizenz) = MsgBoxResult.Yes Then
                    ' Releasing lowers the count from GetLicenseData by one and writes it back, so
                    ' a RegLizCount of 3 is sent as 2. The local registration is then removed. An
                    ' exception in either call shows one generic error.
                    IdWebP.SetLicenseData(IdWebP.RegLizCount - 1, 0)
                    MyProtection.DeRegister()
                End If
            Catch
                MsgBox("Fehler bei der Deregistrierung", vbExclamation, My.Resources.MsgLizenz)
            End Try
        Else
            Try
                ' Register works on the key EnableOK left in MyProtection.ActivationKey, and any
                ' exception's message is appended to the error box.
                MyProtection.Register()
            Catch ex As Exception
                MsgBox("Fehler bei der Registrierung " & ex.Message, vbExclamation, "HOAI-HonorarXLA")
            End Try
        End If
        ' Closing raises FormClosed and then Closed, whose End stops the application.
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        ' The proxy fields are saved even on Cancel. For an unregistered user a partly typed key
        ' is dropped.
        Call ProxyUebernehmen()
        If MyProtection.IsRegistered = False Then MyProtection.ActivationKey = ""
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
        txtRegCodePart1.Text = ""
        txtRegCodePart2.Text = ""
        txtRegCodePart3.Text = ""
        txtRegCodePart4.Text = ""
    End Sub

    Public Sub EnableOK()
        ' Only the total length is checked, so 6+4+5+5 characters also reaches validation. The
        ' joined text becomes ActivationKey, and OK is enabled only if RegistrationValid accepts
        ' it. Any other total, or a rejected key, clears ActivationKey so no stale key is left
        ' behind.
        If Len(txtRegCodePart1.Text) + Len(txtRegCodePart2.Text) + Len(txtRegCodePart3.Text) + Len(txtRegCodePart4.Text) = 20 Then
            MyProtection.ActivationKey = txtRegCodePart1.Text & txtRegCodePart2.Text & txtRegCodePart3.Text & txtRegCodePart4.Text
            If MyProtection.RegistrationValid = True Then
                OK_Button.Enabled = True
            Else
                OK_Button.Enabled = False
                MyProtection.ActivationKey = ""
            End If
        Else
            OK_Button.Enabled = False
            MyProtection.ActivationKey = ""
        End If
    End Sub

    Private Shared Sub AddShield(ByVal button As Button)
        ' The shield is drawn by the system button control, so FlatStyle.System must be set first.
        ' An lParam of 1 turns the shield on.
        button.FlatStyle = FlatStyle.System
        Win32.SendMessage(button.Handle, Win32.BCM_SETSHIELD, 0, 1)
    End Sub
    Public Class Win32
        <DllImport("user32.dll", EntryPoint:="SendMessage", CharSet:=CharSet.Auto, SetLastError:=True)>
        Friend Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As UInteger, ByVal sparam As UInteger, ByVal lparam As UInteger) As UInteger
        End Function
        ''' <summary>
        ''' Button message that shows or hides the elevation shield icon.
        ''' </summary>
        Friend Const BCM_SETSHIELD As Integer = &H160C
    End Class

    Public Function IsAdmin() As Boolean
        ' Compares the current Windows user against the built-in Administrator role imported from
        ' BuiltInRole.
        Return My.User.IsInRole(Administrator)
    End Function


    Private Sub ChkProxyserver_CheckedChanged(sender As Object, e As EventArgs) Handles chkProxyserver.CheckedChanged
        ' Turning the proxy on enables the address, port and login checkbox, and the credential
        ' boxes follow the login checkbox. Turning it off disables all of them.
        Select Case chkProxyserver.Checked
            Case False
                txtProxyIP.Enabled = False
                txtProxyPort.Enabled = False
                ChkProxyAnmeldung.Enabled = False
                txtProxyUserName.Enabled = False
                txtProxyPassword.Enabled = False
            Case True
                txtProxyIP.Enabled = True
                txtProxyPort.Enabled = True
                ChkProxyAnmeldung.Enabled = True
                Select Case ChkProxyAnmeldung.Checked
                    Case False
                        txtProxyUserName.Enabled = False
                        txtProxyPassword.Enabled = False
                    Case True
                        txtProxyUserName.Enabled = True
                        txtProxyPassword.Enabled = True
                End Select

        End Select
    End Sub

    Private Sub ChkProxyAnmeldung_CheckedChanged(sender As Object, e As EventArgs) Handles ChkProxyAnmeldung.CheckedChanged
        ' Enables or disables the user name and password boxes together with their labels.
        Select Case ChkProxyAnmeldung.Checked
            Case False
                txtProxyUserName.Enabled = False
                txtProxyPassword.Enabled = False
                LblUser.Enabled = False
                LblPasswort.Enabled = False
            Case True
                txtProxyUserName.Enabled = True
                txtProxyPassword.Enabled = True
                LblUser.Enabled = True
                LblPasswort.Enabled = True
        End Select
    End Sub

    Private Sub LinkLabel1_Click(sender As Object, e As EventArgs) Handles LinkLabel1.Click
        Try
            ' Opens the product website in the default browser. Any failure shows a short message
            ' instead of an exception.
            Process.Start("https://www.melraro.de/tools/hoai-honorarxla/")
        Catch ex As Exception
            MessageBox.Show("Fehler beim öffnen der Website")
        End Try

    End Sub

    Private Sub BtnProxy_Click(sender As Object, e As EventArgs) Handles BtnProxy.Click
        ' The proxy fields are saved before Connection is read. The key boxes are then locked or
        ' unlocked to match the result.
        Me.Cursor = Cursors.WaitCursor
        Call ProxyUebernehmen()
        If IdWebP.Connection = True Then
            BtnProxy.ImageIndex = 0
            TabPage2.ImageIndex = 0
            txtRegCodePart1.ReadOnly = False
            txtRegCodePart2.ReadOnly = False
            txtRegCodePart3.ReadOnly = False
            txtRegCodePart4.ReadOnly = False
        Else
            BtnProxy.ImageIndex = 1
            TabPage2.ImageIndex = 1
            txtRegCodePart1.ReadOnly = True
            txtRegCodePart2.ReadOnly = True
            txtRegCodePart3.ReadOnly = True
            txtRegCodePart4.ReadOnly = True
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ProxyUebernehmen()
        ' Proxy use is kept only when both address and port are non-blank; otherwise every proxy
        ' value is cleared. With login checked, the login flag stays on only if both user name and
        ' password are non-blank.
        Select Case chkProxyserver.Checked
            Case True
                IdWebP.XlaProxy = Trim(txtProxyIP.Text)
                If Trim(txtProxyIP.Text) <> "" And Trim(txtProxyPort.Text) <> "" Then
                    IdWebP.XlaUseProxy = chkProxyserver.Checked
                    Select Case ChkProxyAnmeldung.Checked
                        Case True
                            If Trim(txtProxyUserName.Text) <> "" And Trim(txtProxyPassword.Text) <> "" Then
                                IdWebP.XlaUseProxyRegistration = ChkProxyAnmeldung.Checked
                            Else
                                IdWebP.XlaUseProxyRegistration = False
                                IdWebP.XlaProxyUserName = ""
                                IdWebP.XlaProxyPassword = ""
                            End If
                        Case Else
                            IdWebP.XlaUseProxyRegistration = ChkProxyAnmeldung.Checked
                            IdWebP.XlaProxyUserName = ""
                            IdWebP.XlaProxyPassword = ""
                    End Select
                    IdWebP.XlaProxyUserName = Trim(txtProxyUserName.Text)
                    IdWebP.XlaProxyPassword = Trim(txtProxyPassword.Text)
                Else
                    IdWebP.XlaUseProxy = False
                    IdWebP.XlaUseProxyRegistration = False
                    IdWebP.XlaProxy = ""
                    IdWebP.XlaProxyUserName = ""
                    IdWebP.XlaProxyPassword = ""
                End If
            Case False
                IdWebP.XlaProxy = ""
                IdWebP.XlaUseProxy = chkProxyserver.Checked
                IdWebP.XlaUseProxyRegistration = False
                IdWebP.XlaProxyUserName = ""
                IdWebP.XlaProxyPassword = ""
        End Select
        Dim Port As Short
        ' The port is parsed whether or not the proxy is on. Short.TryParse takes only -32768 to
        ' 32767, so a port such as 65000 also falls back.
        If Short.TryParse(Trim(txtProxyPort.Text), Port) Then
            IdWebP.XlaPort = Port
        Else
            ' An empty port field, or one that holds no number, saves as 8080.
            IdWebP.XlaPort = 8080
        End If
        ' Everything copied above is persisted in one SaveSettings call.
        IdWebP.SaveSettings()
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        ' On the proxy tab, OK is hidden, BtnProxy is shown, and Cancel, which also saves the
        ' proxy fields, reads OK. Back on the first tab, Cancel's text follows the trial state as
        ' it does in Load.
        If TabControl1.SelectedIndex = 1 Then
            BtnProxy.Visible = True
            OK_Button.Visible = False
            Cancel_Button.Text = "OK"
        Else
            BtnProxy.Visible = False
            OK_Button.Visible = True

            Select Case MyProtection.IsTrialPeriod
                Case True
                    Cancel_Button.Text = "Testen"
                Case False
                    Cancel_Button.Text = "Abbrechen"
            End Select

        End If
    End Sub

    Private Sub FrmTrialversion_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Clears the key boxes whenever the form closes, by any route.
        txtRegCodePart1.Text = ""
        txtRegCodePart2.Text = ""
        txtRegCodePart3.Text = ""
        txtRegCodePart4.Text = ""
    End Sub

    ''' <summary>
    ''' The End statement stops the whole application as soon as this dialog has closed, however it
    ''' was closed.
    ''' </summary>
    Private Sub FrmTrialversion_Closed(sender As Object, e As EventArgs) Handles MyBase.Closed
        End
    End Sub
End Class
