' Decides whether the add-in may run, combining a 30-day trial tracked in the current user's
' registry with a registration key read from the machine's registry. PassRegistration records the
' trial dates and then calls IsRegistered, which loads ActivationKey and the license helper path
' as side effects. RegistrationValid checks that key offline, and PassLicensing asks the
' LicenseManager field online or falls back to counters and a daily value stored in the registry.
' PassLicensing also writes AllowAHO, which PassAHO later reads, so PassAHO reflects the most
' recent online check.
Imports System.Runtime.InteropServices
Public Class XlProtection
    Const MyValidationFactor As Double = 3.745
    Const MyStartDate As Date = #5/1/2005#
    Private mFirstRun As Date
    Private mLastRun As Date
    Private mIsTrialPeriod As Boolean
    Private mActivationKey As String
    ''' <summary>
    ''' Full path of addinliz.exe, set only inside IsRegistered; it is empty until IsRegistered has
    ''' found the machine key.
    ''' </summary>
    Dim AddInLizFile As String

    ''' <summary>
    ''' Days from now to the fixed start date, times the factor, rounded to Integer. The start date
    ''' is in the past, so the result is negative and changes once a day; for example, -10 days
    ''' times 3.745 is -37.45, which rounds to -37.
    ''' </summary>
    Private ReadOnly Property CurrentValidation As Integer
        Get
            Return DateDiff(DateInterval.Day, DateTime.Now, MyStartDate) * MyValidationFactor
        End Get
    End Property

    Public ReadOnly Property PassRegistration() As Boolean
        Get
            Dim regKey As String
            Try
                ' Trial dates are kept per user under this Identities subkey; if the key is
                ' missing, the run counts as the first.
                regKey = "Identities\{7915E848-714F-415f-A3B0-344EEB0ECE37}"

                Dim key As Microsoft.Win32.RegistryKey
                key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(regKey)
                If key Is Nothing Then
                    'key not exist, so is first run
                    key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(regKey)
                    key.SetValue("frkeyxla40", Today)
                    key.SetValue("lrkeyxla40", Today)
                    ' On a first run both dates become today, so the trial starts now and the
                    ' clock-rollback check further down passes.
                    FirstRun = Today
                    LastRun = Today
                Else
                    FirstRun = CType(key.GetValue("frkeyxla40"), Date)
                    LastRun = CType(key.GetValue("lrkeyxla40"), Date)
                    key.Close()
                End If

            Catch ex As System.Exception
                ' A registry failure only shows a message; FirstRun and LastRun keep their earlier
                ' values and the licensing checks below still run.
                MsgBox("Fehler bei der Überprüfung des Testzeitraums. " & ex.ToString, MsgBoxStyle.Exclamation, "Lizenzüberprüfung")
            End Try

            Try
                ' IsRegistered must run here, before the helper is started, because it is what
                ' fills ActivationKey and AddInLizFile.
                If IsRegistered = True Then
                    If RegistrationValid = True Then
                        Return True
                    Else
                        MsgBox("Der Registrierungscode " & RegCodePart1 & "-" & RegCodePart2 & "-" & RegCodePart3 & "-" & RegCodePart4 & " ist fehlerhaft", MsgBoxStyle.Critical, "Lizenzüberprüfung")
                        ' Clearing the key here and in the other failure branches leaves
                        ' RegCodePart1 to RegCodePart4 empty afterwards.
                        mActivationKey = ""
                        Return False
                    End If
                Else


                    ' A current date earlier than the stored last run means the system clock was
                    ' set back, so the trial is refused.
                    If Today < LastRun Then
                        MsgBox("Ungültiges Systemdatum ?!", MsgBoxStyle.Exclamation, "Lizenzüberprüfung")
                        mActivationKey = ""
                        Return False
                    End If

                    ' The limit includes day 30; if FirstRun is 30 days ago the difference is 30
                    ' and the call still passes.
                    If (Today - FirstRun).Days <= 30 Then
                        'innerhalb der Testphase
                        Return True
                    Else
                        Dim HideDialog As Integer = 0
                        'registration key
                        Dim MyRegistryKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\VB and VBA Program Settings\IdHOAIxlam", True)
                        If Not MyRegistryKey Is Nothing Then
                            ' A missing value reads as Nothing, which converts to 0, so the
                            ' license dialog is shown by default.
                            HideDialog = MyRegistryKey.GetValue("HideLicenseDialog")
                        End If
                        'registration key
                        If HideDialog = 0 Then
                            Const ShowDialogProcessTimeout As Integer = 600000
                            Dim lv_ProcessStartInfo As New System.Diagnostics.ProcessStartInfo(AddInLizFile)
                            ' Runs the license helper and waits at most 600000 ms, which is ten
                            ' minutes, before checking the registration again.
                            System.Diagnostics.Process.Start(AddInLizFile).WaitForExit(ShowDialogProcessTimeout)
                        End If
                        'registration key
                        If IsRegistered = True Then
                            If Not MyRegistryKey Is Nothing Then
                                MyRegistryKey.Close()
                            End If
                            Return True
                        Else
                            If Not MyRegistryKey Is Nothing Then
                                ' After a failed registration attempt the flag is set, so later
                                ' calls skip the helper and go straight to False.
                                MyRegistryKey.SetValue("HideLicenseDialog", 1)
                                MyRegistryKey.Close()
                            End If
                            mActivationKey = ""
                            Return False
                        End If

                    End If
                End If

            Catch ex As System.Exception
                ' Any exception, including a malformed key that RegistrationValid cannot parse as
                ' hex, ends here with a message and False.
                MsgBox("PassRegistration fehlgeschlagen. " & ex.Message, MsgBoxStyle.Critical, "Lizenzüberprüfung")
                Return False
            End Try
        End Get
    End Property

    Public ReadOnly Property IsRegistered() As Boolean
        Get

            Try
                Dim MyRegistryKey As Microsoft.Win32.RegistryKey
                ' Opens the 64-bit view of HKLM read-only, so the same key is found whether the
                ' host process is 32- or 64-bit.
                MyRegistryKey = Microsoft.Win32.RegistryKey.OpenBaseKey( _
                    Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64 _
                    ).OpenSubKey("SOFTWARE\MelraRo\HOAI-HonorarXLA 4.0", False)
                If Not MyRegistryKey Is Nothing Then
                    ' Builds the helper path by appending the file name directly, so the stored
                    ' AddInUserPath value needs its own trailing separator.
                    AddInLizFile = MyRegistryKey.GetValue("AddInUserPath") & "addinliz.exe"
                    If MyRegistryKey.GetValue("RegKey") <> "" Or MyRegistryKey.GetValue("RegKey") IsNot Nothing Then
                        ' The key read here is what RegistrationValid, the RegCodePart properties
                        ' and PassLicensing all work on.
                        ActivationKey = CStr(MyRegistryKey.GetValue("RegKey"))
                        MyRegistryKey.Close()
                        Return True
                    End If
                End If
                Return False

            Catch ex As System.Exception
                'manage exception
                MsgBox("Fehler beim Lizensieren. " & ex.Message, MsgBoxStyle.Exclamation, My.Resources.MsgLizenz)
            End Try
        End Get
    End Property
    'Trial

    Public Property FirstRun() As Date
        Get
            Return mFirstRun
        End Get
        Set(ByVal Value As Date)
            mFirstRun = Value
        End Set
    End Property

    Public Property LastRun() As Date
        Get
            Return mLastRun
        End Get
        Set(ByVal Value As Date)
            mLastRun = Value
        End Set
    End Property

    Public ReadOnly Property VerbleibendeZeit() As Integer
        Get
            ' Days left in the trial: 30 when FirstRun is today, 0 on day 30, and negative after
            ' that. The result is only meaningful once FirstRun has been loaded.
            Return 30 - (Today.Date - mFirstRun.Date).Days
        End Get
    End Property

    ' test and registration
    Public Property ActivationKey() As String
        Get
            Return mActivationKey
        End Get
        Set(ByVal Value As String)
            mActivationKey = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter recomputes the flag from FirstRun on every read, so a value written through the
    ''' setter is replaced on the next read.
    ''' </summary>
    Public Property IsTrialPeriod()
        Get
            ' Unless PassRegistration has loaded FirstRun first, FirstRun is the default Date, the
            ' difference is huge and the result is False.
            If (Today - FirstRun).Days <= 30 Then
                mIsTrialPeriod = True
            Else
                mIsTrialPeriod = False
            End If
            Return mIsTrialPeriod
        End Get
        Set(ByVal Value)
            mIsTrialPeriod = Value
        End Set
    End Property

    Public ReadOnly Property TrialInfoTitel() As String
        Get
            If IsRegistered = True Then
                Return "Registrierte Version"
            Else
                Return "Testversion"
            End If
        End Get
    End Property
    ''' <summary>
    ''' A single LicenseManager is shared by TrialInfo and PassLicensing; its ActivationKey is set
    ''' before GetLicenseData is called.
    ''' </summary>
    ReadOnly IdWebP As New LicenseManager

    Public ReadOnly Property TrialInfo() As String
        Get
            If IsRegistered = True Then
                IdWebP.ActivationKey = ActivationKey
                IdWebP.GetLicenseData()
                ' The expiration is compared as short-date text against two fixed strings that
                ' mean no expiry, so the match depends on the culture's date format.
                If IdWebP.RegExpiration.ToShortDateString = "31.12.2099" Or IdWebP.RegExpiration.ToShortDateString = "01.01.0001" Then
                    Return ("Die Software ist ordnungsgemäß registriert.")
                Else
                    Return ("Die Software ist ordnungsgemäß registriert. " & Chr(13) & Chr(10) & "Die Lizenz ist gültig bis " & IdWebP.RegExpiration.ToShortDateString)
                End If
            Else
                If IsTrialPeriod = False Then
                    Return ("Der Testzeitraum von 30 Tagen ist überschritten. Bitte registrieren Sie die Software.")
                Else
                    Return ("Der Testzeitraum von 30 Tagen ist in " & VerbleibendeZeit & " Tagen über- schritten. Bitte registrieren Sie die Software.")
                End If
            End If
        End Get
    End Property

    Public ReadOnly Property RegCodePart1() As String
        Get
            ' The key is split into four 5-character slices; with a shorter key, Mid returns a
            ' shorter or empty string instead of failing.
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
            Dim x As Integer
            Dim testVal As Integer
            Dim checkVal1 As Integer
            Dim avgVal As Integer

            Dim part1Ok As Boolean = False
            Dim part2Ok As Boolean = False
            Dim part3Ok As Boolean = False
            Dim part4Ok As Boolean = False

            'calculate key parts
            'part 1 
            x = Convert.ToInt32(Mid$(ActivationKey, 1, 5), 16)
            'part 2
            testVal = Int(x * 4.532)
            'part 3 
            avgVal = (x + testVal) / 2
            'part 4 
            checkVal1 = Int(avgVal * 1.73)

            ' Part 1 must lie between 100000 and 1000000 inclusive, checked as a decimal value.
            If x >= 100000 And x <= 1000000 Then part1Ok = True
            ' Parts 2 to 4 must equal the first five characters of the uppercase hex text of each
            ' derived value, so the comparison is case-sensitive.
            If Mid(Hex(testVal), 1, 5) = Mid(ActivationKey, 6, 5) Then part2Ok = True
            If Mid(Hex(avgVal), 1, 5) = Mid(ActivationKey, 11, 5) Then part3Ok = True
            If Mid(Hex(checkVal1), 1, 5) = Mid(ActivationKey, 16, 5) Then part4Ok = True

            ' The key is valid only if all four parts pass; no licensing server is contacted here.
            If part1Ok = True And part2Ok = True And part3Ok = True And part4Ok = True Then
                Return True
            Else
                Return False
            End If

        End Get
    End Property
    ' control, if the user must register the product
    Public ReadOnly Property PassLicensing() As Boolean
        Get
            Dim PreventBulking As Integer
            'registration key
            Dim subKey As Microsoft.Win32.RegistryKey
            subKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\" & _
                         "VB and VBA Program Settings\IdHOAIxlam", False)
            If Not subKey Is Nothing Then
                ' PreventBulking decides the path: 0 means a full online or offline check, and any
                ' other value means only the stored daily value is compared.
                PreventBulking = subKey.GetValue("PreventBulking")
                subKey.Close()
            End If
            'is the User registered?
            If IsRegistered = True Then
                IdWebP.ActivationKey = ActivationKey
            Else
                ' Unregistered users get the trial result only; none of the license checks below
                ' apply.
                If IsTrialPeriod = True Then
                    Return True
                Else : Return False
                End If
            End If
            If PreventBulking = 0 Then
                If IdWebP.Connection = True Then
                    IdWebP.GetLicenseData()
                    ' Warns when expiry is 0 to 10 days away. For example, with expiry 3 days
                    ' ahead, expiry minus 11 days is 8 days ago, so the first test holds and the
                    ' message says 3 days.
                    If Today.Date > IdWebP.RegExpiration.Date.AddDays(-11) And IdWebP.RegExpiration >= Today Then
                        If DateDiff("d", Today, IdWebP.RegExpiration) = 0 Then
                            MsgBox("Ihre Lizenz läuft heute ab.", MsgBoxStyle.Information, My.Resources.MsgProgrammDialog)
                        ElseIf DateDiff("d", Today, IdWebP.RegExpiration) = 1 Then
                            MsgBox("Ihre Lizenz läuft morgen ab.", MsgBoxStyle.Information, My.Resources.MsgProgrammDialog)
                        Else
                            MsgBox("Ihre Lizenz läuft in " & CStr(DateDiff("d", Today, IdWebP.RegExpiration)) & " Tagen ab.", MsgBoxStyle.Information, My.Resources.MsgProgrammDialog)
                        End If
                    End If
                    'registration key
                    Dim MyRegistryKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\VB and VBA Program Settings\IdHOAIxlam", True)
                    If Not MyRegistryKey Is Nothing Then
                        ' A successful online contact resets the offline start counter and stores
                        ' the expiration and AHO permission for PassAHO.
                        MyRegistryKey.SetValue("IOSuccessStart", 0)

                        MyRegistryKey.SetValue("Expiration", IdWebP.RegExpiration)
                        ' From here on, later calls take the short branch at the end until
                        ' something sets PreventBulking back to 0.
                        MyRegistryKey.SetValue("PreventBulking", 1)
                        Select Case IdWebP.RegAllowAHO
                            Case 0
                                MyRegistryKey.SetValue("AllowAHO", 0)
                            Case Else
                                MyRegistryKey.SetValue("AllowAHO", 1)
                        End Select
                        MyRegistryKey.Close()
                    End If

                    If IdWebP.RegStatus = False Then
                        MsgBox("Die Lizenz '" & RegCodePart1 & "-" & RegCodePart2 & "-" & RegCodePart3 & "-" & RegCodePart4 & "' des HOAI-HonorarXLA ist leider ungültig.", MsgBoxStyle.Critical, My.Resources.MsgProgrammDialog)
                        Return False

                    ElseIf IdWebP.RegMachineIsValid = vbFalse Then
                        MsgBox("Die Lizenz ist auf diesem PC ungültig.", MsgBoxStyle.Exclamation, My.Resources.MsgProgrammDialog)
                        Return False

                    ElseIf IdWebP.RegExpiration < Today Then
                        MsgBox("Ihre Lizenz '" & RegCodePart1 & "-" & RegCodePart2 & "-" & RegCodePart3 & "-" & RegCodePart4 & "' des HOAI-HonorarXLA ist leider abgelaufen.", MsgBoxStyle.Critical, My.Resources.MsgProgrammDialog)
                        Return False

                    Else
                        'registration key
                        Dim MyRegistryKey1 As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\VB and VBA Program Settings\IdHOAIxlam", True)
                        If Not MyRegistryKey1 Is Nothing Then
                            ' Stores today's CurrentValidation so the short branch on later calls
                            ' passes only on the same calendar day.
                            MyRegistryKey1.SetValue("CurrentValidation", CurrentValidation)
                            MyRegistryKey1.Close()
                        End If
                        'registration key
                        Return True
                    End If
                Else
                    'registration key
                    Dim MyRegistryKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\VB and VBA Program Settings\IdHOAIxlam", True)
                    Dim IoDate As Date
                    Dim IoStart As Integer
                    If Not MyRegistryKey Is Nothing Then
                        ' With no IOSuccess value, the last successful check is taken as today, so
                        ' the 30-day offline limit does not trigger.
                        If MyRegistryKey.GetValue("IOSuccess") = "" Then
                            IoDate = Date.Today
                        Else
                            IoDate = CDate(MyRegistryKey.GetValue("IOSuccess"))
                        End If
                        IoStart = MyRegistryKey.GetValue("IOSuccessStart")
                        ' Counts offline starts; the 11th start without a reset by an online check
                        ' is refused.
                        IoStart = IoStart + 1
                        MyRegistryKey.SetValue("IOSuccessStart", IoStart)
                        MyRegistryKey.SetValue("PreventBulking", 1)
                        MyRegistryKey.Close()
                    End If
                    'registration key
                    If IoStart > 10 Then
                        MsgBox("Bitte stellen Sie zur überprüfung der Lizenz eine Verbindung mit dem Internet her.", MsgBoxStyle.Exclamation, My.Resources.MsgProgrammDialog)
                        Return False
                    ElseIf IoDate.AddDays(30) < Date.Today Then
                        MsgBox("Bitte stellen Sie zur überprüfung der Lizenz eine Verbindung mit dem Internet her.", MsgBoxStyle.Exclamation, My.Resources.MsgProgrammDialog)
                        Return False
                    Else
                        'registration key
                        Dim MyRegistryKey2os As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\VB and VBA Program Settings\IdHOAIxlam", True)
                        If Not MyRegistryKey2os Is Nothing Then
                            MyRegistryKey2os.SetValue("CurrentValidation", CurrentValidation)
                            MyRegistryKey2os.Close()
                        End If
                        'registration key
                        Return True
                    End If
                End If

            Else
                'registration key
                Dim MyRegistryKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\VB and VBA Program Settings\IdHOAIxlam", False)
                Dim UV As Integer = 0
                If Not MyRegistryKey Is Nothing Then
                    UV = MyRegistryKey.GetValue("CurrentValidation")
                    MyRegistryKey.Close()
                End If
                ' Passes only if the stored CurrentValidation was written on the same day, because
                ' the value changes daily; a missing value reads as 0 and does not match.
                If UV = CurrentValidation Then
                    Return True
                Else
                    Return False
                End If
                'registration key

            End If
        End Get
    End Property

    Public ReadOnly Property PassAHO() As Boolean
        Get
            'registration key
            Dim MyRegistryKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\VB and VBA Program Settings\IdHOAIxlam", False)
            Dim LicAHO As Integer = 0
            If Not MyRegistryKey Is Nothing Then
                ' AllowAHO is written only by PassLicensing's online path; if the key or value is
                ' missing, it reads as 0 and the result is False.
                LicAHO = MyRegistryKey.GetValue("AllowAHO")
                MyRegistryKey.Close()
            End If
            If LicAHO = 0 Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

End Class
