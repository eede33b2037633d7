' Tracks a 30-day trial and an activation key for the application. It checks the key's internal
' checksums locally and checks the license online through the shared IdWebP object before
' registering or releasing the installation with an elevated helper executable. Callers set
' FirstRun, LastRun and ActivationKey before reading the status properties. PassRegistration
' decides access from the key structure or from the trial window and system clock. PassLicensing
' decides from server license data or, when offline, from a registry counter and date. Every
' failed registration path clears ActivationKey, which turns IsRegistered back to False.
Imports Microsoft.Win32

Public Class Protection
    ' Get calendar date of First run
    Public Property FirstRun() As Date
        Get
            Return mFirstRun
        End Get
        Set(value As Date)
            mFirstRun = value
        End Set
    End Property

    ' Get calendar date of last run
    ' To prevent the date being changed  by turning the cmputer
    ' clock back
    Public Property LastRun() As Date
        Get
            Return mLastRun
        End Get
        Set(value As Date)
            mLastRun = value
        End Set
    End Property

    ''' <summary>
    ''' Counts the days left in the trial as 30 minus the whole days between the dates of FirstRun
    ''' and today; time of day is dropped. A first run 10 days ago gives 20; on day 30 it gives 0,
    ''' and after that it goes negative.
    ''' </summary>
    Public ReadOnly Property VerbleibendeZeit() As Integer
        Get
            VerbleibendeZeit = 30 - ((Today.Date - mFirstRun.Date).Days)
        End Get
    End Property

    ' The activation key
    ' To be entered on activation
    Public Property ActivationKey() As String
        Get
            Return mActivationKey
        End Get
        Set(value As String)
            mActivationKey = value
        End Set
    End Property

    ' gets set to true if trial period is still in effect
    Public Property IsTrialPeriod()
        Get
            ' Recomputes the flag from FirstRun on every read and overwrites it, so a value
            ' assigned through the setter is lost on the next read. Day 30 still counts as trial.
            ' Today is midnight, so a FirstRun with a time of day truncates downward: 9 days 10
            ' hours gives 9.
            If (Today - FirstRun).Days <= 30 Then
                mIsTrialPeriod = True
            Else
                mIsTrialPeriod = False
            End If
            Return mIsTrialPeriod
        End Get
        Set(value As Object)
            mIsTrialPeriod = value
        End Set
    End Property

#Region "Public industry Code"
    ' Get the Validation key
    Private ReadOnly Property CurrentValidation() As Integer
        Get

            ' Day difference from now to the start date, which is negative for any current date
            ' after it, scaled by 3.745. Assigning to Integer rounds half to even, so -100 days
            ' gives -374.5 and then -374. PassLicensing writes this value to the registry.
            CurrentValidation = DateDiff(DateInterval.Day, Date.Now, MyStartDate) * MyValidationFactor

        End Get

    End Property

#End Region

#Region "Main methods"
    ' Complete startup process
    Public Sub Register()
        ' The key structure is checked here before any online step; DoRegistrierung checks it
        ' again itself and handles most of its own errors.
        If RegistrationValid() Then
            Try
                DoRegistrierung()
            Catch ex As Exception
                MsgBox("Fehler beim Start des Registrierungsprozesses.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.MsgLizenz)
            End Try
        Else
            MsgBox("Der Registrierungscode ist ungültig", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.MsgLizenz)
        End If
    End Sub

    Public Sub DeRegister()
        Try
            ' Works only with a connection. GetLicenseData uses whatever key IdWebP already holds,
            ' because none is assigned in this method.
            If IdWebP.Connection Then
                Try
                    IdWebP.GetLicenseData()

                    If IdWebP.XlaUseProxy Then
                        ' Proxy settings follow -d as space-separated positional arguments, and
                        ' Booleans are concatenated as True/False.
                        StartProcessAsAdmin("regXLA.exe", "-d " & IdWebP.XlaUseProxy & " " & IdWebP.XlaProxy & " " & IdWebP.XlaPort & " " & IdWebP.XlaUseProxyRegistration & " " & IdWebP.XlaProxyUserName & " " & IdWebP.XlaProxyPassword)
                    Else
                        StartProcessAsAdmin("regXLA.exe", "-d ")
                    End If

                    ' Runs after the helper exits or the wait times out. StartProcessAsAdmin
                    ' swallows its own errors, so the key is cleared even if the helper never
                    ' started.
                    ActivationKey = ""
                Catch ex As Exception
                    MsgBox("Fehler bei der Lizensierung: " & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.MsgLizenz)
                End Try
            Else
                MsgBox("Stellen Sie bitte eine Verbindung mit dem Internet her und wiederholen Sie den Vorgang", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.MsgLizenz)
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Start des DeRegistrierungsprozesses.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.MsgLizenz)
        End Try
    End Sub

    Public ReadOnly Property TrialInfoTitel() As String
        Get
            Select Case IsRegistered
                Case True
                    Return "Registrierte Version"
                Case Else
                    Return "Testversion"
            End Select
        End Get
    End Property

    ' Get info about trial period
    Public ReadOnly Property TrialInfo() As String
        Get
            Select Case IsRegistered
                Case True
                    ' Every read of this property fetches license data from IdWebP, and exceptions
                    ' from that call are not caught here.
                    IdWebP.ActivationKey = ActivationKey
                    IdWebP.GetLicenseData()
                    ' An expiry equal to either sentinel string is treated as having no end date.
                    ' The match works only when the short date format is day.month.year.
                    If IdWebP.RegExpiration.ToShortDateString = "31.12.2099" Or IdWebP.RegExpiration.ToShortDateString = "01.01.0001" Then
                        Return "Die Software ist ordnungsgemäß registriert."
                    Else
                        Return "Die Software ist ordnungsgemäß registriert. " & vbCrLf &
                    "Die Lizenz ist gültig bis " & IdWebP.RegExpiration.ToShortDateString
                    End If
                Case Else
                    If IsTrialPeriod = False Then
                        Return "Der Testzeitraum von 30 Tagen ist überschritten. Bitte registrieren Sie die Software."
                    Else
                        Return "Der Testzeitraum von 30 Tagen ist in " & VerbleibendeZeit & " Tagen über- schritten. Bitte registrieren Sie die Software."
                    End If
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Mid is 1-based, so the four parts are characters 1–5, 6–10, 11–15 and 16–20, used for
    ''' display as four dash-separated groups. A short key yields shorter or empty parts instead of
    ''' an error.
    ''' </summary>
    Public ReadOnly Property RegCodePart1() As String
        Get
            Return Mid(ActivationKey, 1, 5)
        End Get
    End Property
    Public ReadOnly Property RegCodePart2() As String
        Get
            Return Mid(ActivationKey, 6, 5)
        End Get
    End Property
    Public ReadOnly Property RegCodePart3() As String
        Get
            Return Mid(ActivationKey, 11, 5)
        End Get
    End Property
    Public ReadOnly Property RegCodePart4() As String
        Get
            Return Mid(ActivationKey, 16, 5)
        End Get
    End Property

    Public ReadOnly Property RegistrationValid() As Boolean
        Get
            ' The activation key is in four parts
            ' * That is, it consists of 20 hex digits
            ' * Part 1 times 4.532, hex
            ' * Part 1 plus part 2 divided by 2, hex
            ' * Part 3 times 1.73, hex
            ' ---------------------------------------------------------------
            ' * This is to prevent that changes be made to the activation key

            Dim MyKeyDate As Integer
            Dim MyKeyPart1 As Integer
            Dim MyKeyPart2 As Integer
            Dim MyKeyPart3 As Integer
            Dim MyVaid1 As Boolean = False
            Dim MyValid2 As Boolean = False
            Dim MyValid3 As Boolean = False
            Dim MyValid4 As Boolean = False

            ' Determine part 1 from the activation key (hex)
            Try
                ' The first five characters are read as hex in either case; non-hex text throws
                ' and the key is rejected.
                MyKeyPart1 = Convert.ToInt32(Mid(ActivationKey, 1, 5), 16)
            Catch ex As Exception
                Return False
            End Try
            ' Int floors the product. A part 1 of hex 186A0 (100000) gives 453200, which is hex
            ' 6EA50 and must equal characters 6–10.
            MyKeyPart2 = Int(MyKeyPart1 * 4.532)

            ' The Double average is rounded half to even when stored as Integer. In the example
            ' above, (100000 + 453200) / 2 = 276600, which must equal hex characters 11–15.
            MyKeyPart3 = (MyKeyPart1 + MyKeyPart2) / 2
            MyKeyDate = Int(MyKeyPart3 * 1.73)
            ' Check part 1 ************************************************************
            ' Check the range of part 1
            ' ****************************************************************************
            If MyKeyPart1 >= 100000 And MyKeyPart1 <= 1000000 Then
                MyVaid1 = True
            End If
            ' Checksum 1 ************************************************************
            ' Compare part two to the checksum computed from part one
            ' ****************************************************************************

            If Mid(Hex(MyKeyPart2), 1, 5) = Mid(ActivationKey, 6, 5) Then
                MyValid2 = True
            End If
            ' Checksum 2 ************************************************************
            ' Compare part three to the checksum computed from parts one and two
            ' ****************************************************************************
            If Mid(Hex(MyKeyPart3), 1, 5) = Mid(ActivationKey, 11, 5) Then
                MyValid3 = True
            End If
            If Mid(Hex(MyKeyDate), 1, 5) = Mid(ActivationKey, 16, 5) Then
                MyValid4 = True
            End If

            ' All four checks are computed regardless, and all must hold for the key to be
            ' accepted.
            If MyVaid1 And MyValid2 And MyValid3 And MyValid4 Then
                ' Return True if everything is ok
                RegistrationValid = True
            Else
                ' Return false if registration is not OK
                RegistrationValid = False
            End If

        End Get
    End Property

    ' Register
    Public Sub DoRegistrierung()
        ' A structurally invalid key is cleared without a message.
        If RegistrationValid() Then

            If IdWebP.Connection Then
                Try

                    ' The key is assigned before GetLicenseData so the server data belongs to this
                    ' key. Status, expiry and seat count are then tested in that order.
                    IdWebP.ActivationKey = ActivationKey
                    IdWebP.GetLicenseData()

                    If IdWebP.RegStatus = 0 Then
                        MsgBox("Die Lizenz '" & RegCodePart1 & "-" & RegCodePart2 & "-" & RegCodePart3 & "-" & RegCodePart4 & "' des HOAI-HonorarXLA ist leider ungültig.", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, My.Resources.MsgLizenz)
                        ActivationKey = ""
                        Exit Sub
                    ElseIf IdWebP.RegExpiration < Today Then
                        MsgBox("Die Lizenz '" & RegCodePart1 & "-" & RegCodePart2 & "-" & RegCodePart3 & "-" & RegCodePart4 & "' des HOAI-HonorarXLA ist leider abgelaufen.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.MsgLizenz)
                        ActivationKey = ""
                        Exit Sub
                    ElseIf IdWebP.RegLizCount < IdWebP.RegLizCountMax Then
                        Try
                            IdWebP.SetLicenseData(CShort(IdWebP.RegLizCount + 1), 1)
                            If IdWebP.XlaUseProxy Then
                                StartProcessAsAdmin("regXLA.exe", ActivationKey & " " & IdWebP.XlaUseProxy & " " & IdWebP.XlaProxy & " " & IdWebP.XlaPort & " " & IdWebP.XlaUseProxyRegistration & " " & IdWebP.XlaProxyUserName & " " & IdWebP.XlaProxyPassword)
                            Else
                                StartProcessAsAdmin("regxla.exe", ActivationKey)
                            End If
                        Catch ex As Exception
                            MsgBox("Fehler bei der Lizensierung")
                            ActivationKey = ""
                            Exit Sub
                        End Try
                    Else
                        ' With no free seat, the key is cleared and the user is asked to release
                        ' another installation first.
                        MsgBox("Für diese Lizenz sind bereits alle Installationen registriert " & "(max. = " & IdWebP.RegLizCountMax & " Stk.). Bitte geben Sie zunächst eine Installation frei.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, My.Resources.MsgLizenz)
                        ActivationKey = ""
                    End If
                Catch ex As Exception
                    MsgBox("Fehler beim Start des Registrierungsprozesses. " & ex.ToString, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.MsgLizenz)
                    ActivationKey = ""
                End Try
            Else
                MsgBox("Stellen Sie bitte eine Verbindung mit dem Internet her und wiederholen Sie den Vorgang", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.MsgLizenz)
                ActivationKey = ""
                Exit Sub
            End If
        Else
            ActivationKey = ""
        End If

    End Sub

#Region "Trial check"
    Public ReadOnly Property PassRegistration() As Boolean
        Get
            ' Check trial period
            Try
                ' A registered key is checked only for structure here, without any online lookup.
                If IsRegistered Then
                    If RegistrationValid Then
                        PassRegistration = True
                    Else
                        MsgBox("Der Registrierungscode " & RegCodePart1 & "-" & RegCodePart2 & "-" & RegCodePart3 & "-" & RegCodePart4 & " ist fehlerhaft", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Lizenzüberprüfung")
                        ' Writes the backing field directly to clear the rejected key.
                        mActivationKey = ""
                        PassRegistration = False
                    End If
                Else
                    ' If today is earlier than the stored LastRun, the clock was set back, and
                    ' access is refused before the trial window is checked.
                    If Today < LastRun Then
                        MsgBox("Ungültiges Systemdatum ?!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Lizenzüberprüfung")
                        Return False
                    End If

                    Dim x As Integer
                    ' Same truncated day count as IsTrialPeriod, so days 0 through 30 pass.
                    x = (Today - FirstRun).Days

                    If x <= 30 Then
                        PassRegistration = True
                    Else
                        If IsRegistered() Then
                            PassRegistration = True
                        Else
                            PassRegistration = False
                        End If
                    End If
                End If

            Catch ex As Exception
                ' Any exception refuses access instead of propagating.
                MsgBox("PassRegistration fehlgeschlagen", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Lizenzüberprüfung")
                PassRegistration = False
            End Try

        End Get

    End Property
#End Region

#End Region

    Private mFirstRun As DateTime
    Private mLastRun As DateTime
    Private mIsTrialPeriod As Boolean
    Private mActivationKey As String
    ''' <summary>
    ''' Only one instance exists per Protection. TrialInfo, DoRegistrierung and PassLicensing load
    ''' their key into it, and DeRegister reuses what it holds.
    ''' </summary>
    Private ReadOnly IdWebP As New hoaixla.LicenseManager

    ''' <summary>
    ''' Used only by CurrentValidation.
    ''' </summary>
    Private Const MyValidationFactor As Double = 3.745

#Region "Methods"

    ' Check whether program already registered
    Public ReadOnly Property IsRegistered() As Boolean
        Get
            ' VB string comparison treats Nothing as equal to "", so an unset key also counts as
            ' unregistered.
            If mActivationKey = "" Then
                IsRegistered = False
            Else
                IsRegistered = True
            End If
        End Get
    End Property


    ' Start date for computing the validation key
    Private Const MyStartDate As Date = #5/1/2005#


#End Region


    ''' <summary>
    ''' Reads the helper's folder from the 64-bit HKLM view and concatenates it directly with the
    ''' file name, so the stored path must end with a separator.
    ''' </summary>
    Public Sub StartProcessAsAdmin(fileName As String, arguments As String)
        Try


            Dim key As RegistryKey = RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64).OpenSubKey("SOFTWARE\MelraRo\HOAI-HonorarXLA 4.0", False)
            Dim path As String = ""
            If path = "" Then
                path = CStr(key.GetValue("AddInUserPath"))
                key.Close()
            End If

            Dim processInfo As New ProcessStartInfo
            Dim wait As Integer
            ' 600000 ms is ten minutes. After that the caller continues while the helper may still
            ' be running.
            wait = 600000
            ' Supply the full path and filename of the program.
            Dim execFile = path & fileName

            ' Specify an action verb to use the runas verb instead
            ' of the default verb.
            processInfo.FileName = path & fileName
            ' With UseShellExecute, the runas verb asks Windows for elevation through a UAC
            ' prompt; declining it throws into the catch below.
            processInfo.Verb = "runas"

            ' Supply any command line arguments here.
            processInfo.Arguments = arguments

            processInfo.WindowStyle = ProcessWindowStyle.Normal

            ' Use ShellExecute to execute the process.
            processInfo.UseShellExecute = True

            ' Start the process and wait a maximum time for it to exit.
            Process.Start(processInfo).WaitForExit(wait)

        Catch ex As Exception
            ' A missing registry key or a refused elevation ends here without rethrowing, so
            ' callers cannot tell success from failure.
            MsgBox("Bitte wiederholen Sie den Vorgang als Administrator " & ex.Message, MsgBoxStyle.Exclamation, My.Resources.MsgProgrammDialog)
            Exit Sub
        End Try
    End Sub


    ' Complete startup process
    Public ReadOnly Property PassLicensing() As Boolean
        Get

            ' An empty key fails at once, without contacting the server.
            If ActivationKey = "" Then
                Return False
            End If
            ' test for trial expiration,
            ' test for registration

            If IdWebP.Connection Then
                IdWebP.ActivationKey = ActivationKey
                IdWebP.GetLicenseData()

                ' Warns only in the last days before expiry: with expiry 10 days ahead, today is
                ' later than expiry minus 11 and a warning appears; at 11 days ahead it does not.
                If Today.Date > IdWebP.RegExpiration.Date.AddDays(-11) And Not (IdWebP.RegExpiration < Today) Then
                    If DateDiff("d", Today, IdWebP.RegExpiration) = 0 Then
                        MsgBox("Ihre Lizenz läuft heute ab.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, My.Resources.MsgProgrammDialog)
                    ElseIf DateDiff("d", Today, IdWebP.RegExpiration) = 1 Then
                        MsgBox("Ihre Lizenz läuft morgen ab.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, My.Resources.MsgProgrammDialog)
                    Else
                        MsgBox("Ihre Lizenz läuft in " & DateDiff("d", Today, IdWebP.RegExpiration) & " Tagen ab.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, My.Resources.MsgProgrammDialog)
                    End If
                End If

                ' A zero RegStatus counts as invalid here. The user may release the installation,
                ' but the result is False either way.
                If Not IdWebP.RegStatus Then
                    If MsgBox("Die Lizenz '" & RegCodePart1 & "-" & RegCodePart2 & "-" & RegCodePart3 & "-" & RegCodePart4 & "' des HOAI-HonorarXLA ist leider ungültig. Soll Sie ausgetragen werden?", MsgBoxStyle.Critical + MsgBoxStyle.YesNo, My.Resources.MsgLizenz) = MsgBoxResult.Yes Then
                        DeRegister()
                    End If
                    Return False
                ElseIf IdWebP.RegExpiration < Today Then
                    If MsgBox("Ihre Lizenz '" & RegCodePart1 & "-" & RegCodePart2 & "-" & RegCodePart3 & "-" & RegCodePart4 & "' des HOAI-HonorarXLA ist leider abgelaufen. Soll Sie ausgetragen werden?", MsgBoxStyle.Information + MsgBoxStyle.YesNo, My.Resources.MsgLizenz) = MsgBoxResult.Yes Then
                        DeRegister()
                    End If
                    Return False
                End If

                Dim reg As Microsoft.Win32.RegistryKey
                ' OpenSubKey does not create the key, so the value is written only if the key
                ' already exists.
                reg = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\VB and VBA Program Settings\IdHOAIxlam", True)
                If reg IsNot Nothing Then
                    reg.SetValue("CurrentValidation", CurrentValidation)
                    reg.Close()
                End If
                Return True

            Else
                Dim dateIOSuccess As DateTime
                Dim numIOSuccessStart As Integer

                Dim reg As Microsoft.Win32.RegistryKey
                reg = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\VB and VBA Program Settings\IdHOAIxlam", True)
                If reg IsNot Nothing Then
                    ' A missing or empty IOSuccess value counts as today. This property reads that
                    ' date but never writes it.
                    If reg.GetValue("IOSuccess") = "" Then dateIOSuccess = CDate(Today) Else dateIOSuccess = CDate(reg.GetValue("IOSuccess"))
                    ' The offline start counter only grows here; each offline start adds one.
                    numIOSuccessStart = CInt(reg.GetValue("IOSuccessStart"))
                    numIOSuccessStart += 1
                    reg.SetValue("IOSuccessStart", numIOSuccessStart)
                    reg.SetValue("PreventBulking", 1)
                    reg.Close()
                End If

                ' Offline starts are allowed while the counter is 1 through 10, and the eleventh
                ' is refused. If the registry key is absent, the counter stays 0 but the date
                ' stays at its minimum, so the check below refuses.
                If numIOSuccessStart > 10 Then
                    MsgBox("Bitte stellen Sie zur überprüfung der Lizenz eine Verbindung mit dem Internet her.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.MsgProgrammDialog)
                    Return False
                End If
                ' Exactly 30 days after the stored date still passes; at 31 days the user is asked
                ' to go online.
                If dateIOSuccess.AddDays(30) < CDate(Today) Then
                    MsgBox("Bitte stellen Sie zur überprüfung der Lizenz eine Verbindung mit dem Internet her.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, My.Resources.MsgProgrammDialog)
                    Return False
                End If
                Dim reg2 As Microsoft.Win32.RegistryKey
                reg2 = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\VB and VBA Program Settings\IdHOAIxlam", True)
                If reg2 IsNot Nothing Then
                    reg2.SetValue("CurrentValidation", CurrentValidation)
                    reg2.Close()
                End If
                Return True
            End If
        End Get
    End Property

End Class
