' A Windows Forms dialog that sets up an Excel add-in workbook to load automatically, or stops it
' loading, by editing Excel's OPEN entries in the registry. On load, LoadSettings starts Excel
' through COM to read its version and folders, then reads the source folder and two user options
' from the registry and sets the status flags. ReloadFormTexte copies that state into the controls
' and enables the activate or deactivate button. Install and UnInstall change every user hive
' under HKEY_USERS and build their registry paths from Version, so LoadSettings must run first. OK
' saves the options, and closing the form ends the whole program.
Imports System.IO
Imports Microsoft.Win32

Public Class FrmAddInLinker

    Private Const MyXLAName As String = "HOAI-Funktionen"

    ''' <summary>
    ''' Backing fields filled by LoadSettings and by Install and UnInstall. ReloadFormTexte reads
    ''' them to redraw the dialog.
    ''' </summary>
    Private mVersion As String
    Private mLibraryPath As String
    Private mStartUpPath As String
    Private mProgramLibraryPath As String
    Private mSSourcePath As String
    Private mSSourceFilePath As String
    Private mShowMenuBand As Boolean
    Private mHideMessages As Boolean
    ''' <summary>
    ''' These status flags start False. LoadSettings only ever sets them to True, so a check that
    ''' fails leaves the earlier value in place.
    ''' </summary>
    Private mStatusXLA As Boolean = False
    Private mStatusLIB As Boolean = False
    Private mXLAistAktiviert As Boolean = False

    Public Property Version As String
        Get
            Return mVersion
        End Get
        Set(value As String)
            mVersion = value
        End Set
    End Property
    Public Property LibraryPath As String
        Get
            Return mLibraryPath
        End Get
        Set(value As String)
            mLibraryPath = value
        End Set
    End Property
    Public Property StartUpPath As String
        Get
            Return mStartUpPath
        End Get
        Set(value As String)
            mStartUpPath = value
        End Set
    End Property
    Public Property SSourcePath As String
        Get
            Return mSSourcePath
        End Get
        Set(value As String)
            mSSourcePath = value
        End Set
    End Property
    Public Property SSourceFilePath As String
        Get
            Return mSSourceFilePath
        End Get
        Set(value As String)
            mSSourceFilePath = value
        End Set
    End Property
    Public Property ProgramLibraryPath As String
        Get
            Return mProgramLibraryPath
        End Get
        Set(value As String)
            mProgramLibraryPath = value
        End Set
    End Property
    Public Property StatusXLA As Boolean
        Get
            Return mStatusXLA
        End Get
        Set(value As Boolean)
            mStatusXLA = value
        End Set
    End Property
    Public Property StatusLIB As Boolean
        Get
            Return mStatusLIB
        End Get
        Set(value As Boolean)
            mStatusLIB = value
        End Set
    End Property
    Public ReadOnly Property StatusDLL As String
        Get
            ' Fixed text shown in the DLL status box; nothing in this class checks the DLL file
            ' for it.
            StatusDLL = "selbstreferenzierend"
        End Get
    End Property
    Public Property XLAistAktiviert As Boolean
        Get
            Return mXLAistAktiviert
        End Get
        Set(value As Boolean)
            mXLAistAktiviert = value
        End Set
    End Property

    Public ReadOnly Property Funktionsstatus As String

        Get
            ' Reports the functions as available only when the library file was found and an OPEN
            ' entry points at the workbook.
            If StatusLIB = True And XLAistAktiviert = True Then
                Funktionsstatus = "Die HOAI-Funktionen stehen in Excel zur Verfügung."
            Else
                Funktionsstatus = "Die HOAI-Funktionen stehen in Excel momentan nicht zur Verfügung."
            End If

        End Get
    End Property


    Public ReadOnly Property StatusAddInAktivieren As Boolean
        Get
            ' And binds tighter than Or in VB, so this reads as (StatusXLA And Not StatusLIB) Or
            ' Not XLAistAktiviert. Whenever no OPEN entry exists, the activate button is enabled,
            ' whatever the file flags say.
            If StatusXLA = True And StatusLIB = False Or XLAistAktiviert = False Then
                StatusAddInAktivieren = True
            Else
                StatusAddInAktivieren = False
            End If
        End Get
    End Property

    Public ReadOnly Property StatusAddInDeaktivieren As Boolean
        Get
            ' Uses the same condition as Funktionsstatus, so the deactivate button is enabled
            ' exactly when the functions are reported as available.
            If StatusLIB = True And XLAistAktiviert = True Then
                StatusAddInDeaktivieren = True
            Else
                StatusAddInDeaktivieren = False
            End If
        End Get
    End Property

    Public Property ShowMenuBand As Boolean
        Get
            Return mShowMenuBand
        End Get
        Set(value As Boolean)
            mShowMenuBand = value
        End Set
    End Property
    Public Property HideMessages As Boolean
        Get
            Return mHideMessages
        End Get
        Set(value As Boolean)
            mHideMessages = value
        End Set
    End Property

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        System.Windows.Forms.Application.EnableVisualStyles()
        CenterToScreen()
    End Sub

    ''' <summary>
    ''' LoadSettings must fill the fields before ReloadFormTexte copies them into the controls.
    ''' </summary>
    Private Sub FrmAddInLinker_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        LoadSettings()
        ReloadFormTexte()
    End Sub

    Private Sub CmdAktivieren_Click(sender As Object, e As EventArgs) Handles cmdAktivieren.Click
        ' Flag 1 selects the shorter "activated" confirmation text in Install.
        Install(1)
    End Sub

    Private Sub CmdDeaktivieren_Click(sender As Object, e As EventArgs) Handles cmdDeaktivieren.Click
        UnInstall(1)
    End Sub

    Private Sub CmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        ' LoadSettings reads the ShowRibbon and HideMessages values back from this per-user key.
        Dim regPath As String = "Software\VB and VBA Program Settings\IdHOAIxlam"

        Try
            Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey(regPath, True)
            ' OpenSubKey returns Nothing when the key does not exist yet. The key is then created
            ' writable, and the same two values are written to it.
            If key Is Nothing Then
                Dim key1 As RegistryKey = Registry.CurrentUser.CreateSubKey(regPath, True)
                Select Case chkMenubandOnOff.Checked
                    ' The values are stored as 1 or 0 and read back as Boolean in LoadSettings.
                    Case True
                        key1.SetValue("ShowRibbon", 1)
                    Case Else
                        key1.SetValue("ShowRibbon", 0)
                End Select
                Select Case chkFunktionsmeldungenOff.Checked
                    Case True
                        key1.SetValue("HideMessages", 1)
                    Case Else
                        key1.SetValue("HideMessages", 0)
                End Select
            Else
                Select Case chkMenubandOnOff.Checked
                    Case True
                        key.SetValue("ShowRibbon", 1)
                    Case Else
                        key.SetValue("ShowRibbon", 0)
                End Select
                Select Case chkFunktionsmeldungenOff.Checked
                    Case True
                        key.SetValue("HideMessages", 1)
                    Case Else
                        key.SetValue("HideMessages", 0)
                End Select
            End If
        Catch ex As Exception
            ' A failed write only shows a message. The form still closes below, which ends the
            ' program.
            MsgBox("Fehler beim Speichern der Einstellungen", MsgBoxStyle.Exclamation, My.Resources.MsgAddInLinker)
        End Try
        ' Close raises FormClosed, and that handler calls End, so the OK button also ends the
        ' application.
        Close()

    End Sub

    Private Sub FrmAddInLinker_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        End

    End Sub

    Private Sub ReloadFormTexte()
        ' SSourceFilePath may hold an explanatory sentence instead of a path when the source
        ' folder was not found (see LoadSettings).
        txtSource.Text = SSourceFilePath
        If StatusXLA = True Then
            txtStatusXLA.Text = "OK"
        Else
            txtStatusXLA.Text = "Datei oder Programmverzeichnis nicht vorhanden"
        End If
        If StatusLIB = True Then
            txtStatusLIB.Text = "OK"
        Else
            txtStatusLIB.Text = "Datei oder Excelverzeichnis nicht vorhanden"
        End If
        txtStatusDLL.Text = StatusDLL
        If XLAistAktiviert = True Then
            txtAktiviert.Text = "OK"
        Else
            txtAktiviert.Text = "AddIn ist nicht aktiviert"
        End If
        txtFunktionen.Text = Funktionsstatus
        txtVersion.Text = Version
        txtLibraryPath.Text = LibraryPath
        txtStartUpPath.Text = StartUpPath
        ' The bitness is judged only by a case-sensitive search for "x86" in Excel's library path.
        ' For example, a path under "Program Files (x86)" shows 32, and any other path shows 64.
        If InStr(LibraryPath, "x86", CompareMethod.Binary) <> 0 Then txtBitVersion.Text = "32" Else txtBitVersion.Text = "64"
        If ShowMenuBand = True Then
            chkMenubandOnOff.Checked = True
            chkMenubandOnOff.CheckState = CheckState.Checked
        Else
            chkMenubandOnOff.Checked = False
            chkMenubandOnOff.CheckState = CheckState.Unchecked
        End If
        If mHideMessages = True Then
            chkFunktionsmeldungenOff.Checked = True
            chkFunktionsmeldungenOff.CheckState = CheckState.Checked
        Else
            chkFunktionsmeldungenOff.Checked = False
            chkFunktionsmeldungenOff.CheckState = CheckState.Unchecked
        End If

        ' Button states come from the derived properties, so they follow the flags that Install
        ' and UnInstall have just changed.
        cmdAktivieren.Enabled = StatusAddInAktivieren
        cmdDeaktivieren.Enabled = StatusAddInDeaktivieren
        cmdOK.Select()

        ' Handles pending window messages so the refreshed texts are drawn before the caller shows
        ' its message box.
        Application.DoEvents()

    End Sub

    Public Sub Install(Optional ByVal Flag As Integer = 0)

        Dim regKey As RegistryKey
        Dim regKey1 As RegistryKey
        Dim found As Boolean = False
        Dim subKey As String
        Dim value As String

        Try
            ' SSourcePath is joined to the file name without a separator, so the stored folder
            ' must end with one.
            If File.Exists(SSourcePath & "hoaixla.dll") = False Then
                MsgBox("HOAI-Library nicht gefunden. Wiederholen Sie die Installation oder wenden Sie sich an MelraRo", MsgBoxStyle.Critical, My.Resources.MsgAddInLinker)
                Exit Sub
            End If

            ProgressBar1.Value = 1

            ' The workbook is copied only when it is missing, so an existing copy in the library
            ' folder is never overwritten.
            If File.Exists(mLibraryPath & "\honorarXLA.xlam") = False Then
                If File.Exists(SSourceFilePath) Then
                    FileCopy(SSourceFilePath, mLibraryPath & "\honorarXLA.xlam")
                Else
                    MsgBox("Quelldatei nicht gefunden. Wiederholen Sie die Installation " & vbCrLf & "oder wenden Sie sich an MelraRo", MsgBoxStyle.Critical, My.Resources.MsgAddInLinker)
                    Exit Sub
                End If
            End If

            ProgressBar1.Value = 2

            ' HKEY_USERS holds one subkey per loaded user hive. A hive without this Office
            ' version's Options key makes OpenSubKey return Nothing and is skipped.
            regKey = RegistryKey.OpenBaseKey(RegistryHive.Users, RegistryView.Default)
            found = False

            If regKey IsNot Nothing Then
                Dim AddInValue As Integer = 0  'die aktuelle Anzahl der AddIns holen

                For Each subKey In regKey.GetSubKeyNames()
                    ' The flag is reset for each hive, so each user gets an entry unless that user
                    ' already has one.
                    found = False

                    regKey1 = regKey.OpenSubKey(subKey & "\SOFTWARE\Microsoft\Office\" & Version & "\Excel\Options", True)

                    If regKey1 IsNot Nothing Then
                        'die schon geöffneten AddIns ermitteln
                        For Each value In regKey1.GetValueNames()
                            If InStr(regKey1.GetValue(value).ToString(), "honorarxla.xlam", CompareMethod.Binary) <> 0 Then
                                found = True

                            End If
                        Next
                        'Falls noch kein AddIn aktiviert ist, installieren

                        If found = False Then
                            ' The count starts again for each hive, since each user's OPEN
                            ' numbering is separate.
                            AddInValue = 0
                            ' Excel reads auto-load entries named OPEN, OPEN1, OPEN2, and so on, up
                            ' to the first missing name. The first free name is taken, so another
                            ' add-in's entry is never overwritten: OPEN and OPEN2 present give OPEN1.
                            Do While regKey1.GetValue(OpenName(AddInValue)) IsNot Nothing 'Ermitteln wieviele AddIns bereits eingebunden sind
                                AddInValue = AddInValue + 1
                            Loop
                            If AddInValue = 0 Then  'Key 'OPEN' mit Pfadangabe des XLA-Files setzen
                                ' The path is wrapped in double quotes, so a library path
                                ' containing spaces is stored as one value.
                                regKey1.SetValue("OPEN", """" & LibraryPath & "\honorarxla.xlam""")
                            Else 'Key 'OPEN#' mit Pfadangabe des XLA-Files setzen
                                regKey1.SetValue("OPEN" & AddInValue, """" & LibraryPath & "\honorarxla.xlam""")
                            End If
                        End If
                        regKey1.Close()
                    End If

                Next
                regKey.Close()
            End If

            ' Both flags are set after the loop even if no hive had an Options key, so the dialog
            ' shows the add-in as active.
            StatusLIB = True
            XLAistAktiviert = True
            ProgressBar1.Value = 3
            ReloadFormTexte()
            If Flag = 1 Then
                ' A new TopMost form is passed as owner so the box appears above other windows.
                ' The Flag value only chooses the message text.
                MessageBox.Show(New Form With {.TopMost = True}, "Das Add-In wurde aktiviert. Bitte starten Sie Excel neu.", My.Resources.MsgAddInLinker, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show(New Form With {.TopMost = True}, "Das Add-In wurde erfolgreich eingebunden. Schließen Sie bitte ggf. noch offenen Excel-Instanzen und starten Sie Excel neu.", My.Resources.MsgAddInLinker, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            ' Resetting to 0 empties the progress bar once the user has closed the message box.
            ProgressBar1.Value = 0

        Catch ex As Exception
            MessageBox.Show(New Form With {.TopMost = True}, "Fehler beim aktivieren des Add-In. " & ex.Message, My.Resources.MsgAddInLinker, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' The name of Excel's auto-load entry number Nummer: OPEN, OPEN1, OPEN2, and so on.
    ''' </summary>
    Private Shared Function OpenName(Nummer As Integer) As String
        ' For example, 0 gives OPEN and 3 gives OPEN3. Install and UnInstall use this to build and
        ' walk the entry names.
        Return If(Nummer = 0, "OPEN", "OPEN" & Nummer)
    End Function

    Public Sub UnInstall(Optional ByVal Flag As Integer = 0)

        Dim regKey As RegistryKey
        Dim regKey1 As RegistryKey
        Dim subKey As String
        Dim value As String

        Try

            regKey = RegistryKey.OpenBaseKey(RegistryHive.Users, RegistryView.Default)

            If Not (regKey Is Nothing) Then

                ' Alle entfernen
                For Each subKey In regKey.GetSubKeyNames()
                    ' The same per-user path as in Install, so only the Excel version found by
                    ' LoadSettings is touched.
                    regKey1 = regKey.OpenSubKey(subKey & "\SOFTWARE\Microsoft\Office\" & Version & "\Excel\Options", True)

                    If regKey1 IsNot Nothing Then

                        ' look for all open captions
                        For Each value In regKey1.GetValueNames()
                            ' Every value containing the workbook name is deleted, whatever its
                            ' name, so duplicate entries are removed too.
                            If InStr(regKey1.GetValue(value).ToString(), "honorarxla.xlam", CompareMethod.Binary) <> 0 Then
                                regKey1.DeleteValue(value)
                            End If
                        Next value

                        ' Excel stops at the first missing name, so the entries after a removed one
                        ' move up to close the gap.
                        Dim Frei As Integer = 0
                        ' The upper bound is read once at the start. Frei never passes Nummer, so
                        ' a value is only moved down. With OPEN and OPEN2 left after removing
                        ' OPEN1: OPEN is deleted and written back under the same name, OPEN1 is
                        ' missing, and OPEN2 becomes OPEN1.
                        For Nummer As Integer = 0 To regKey1.ValueCount
                            Dim Eintrag As Object = regKey1.GetValue(OpenName(Nummer))
                            If Eintrag IsNot Nothing Then
                                ' The old name is deleted before the new one is written. When Frei
                                ' equals Nummer the value comes back under the same name; the
                                ' other order would lose it.
                                regKey1.DeleteValue(OpenName(Nummer))
                                regKey1.SetValue(OpenName(Frei), Eintrag)
                                Frei = Frei + 1
                            End If
                        Next
                        regKey1.Close()
                    End If
                Next subKey
                regKey.Close()
            End If
            ' Only the activation flag is cleared. StatusLIB stays True, so the activate button
            ' becomes enabled again through the Or in StatusAddInAktivieren.
            XLAistAktiviert = False
            ReloadFormTexte()
            ' Unlike Install, UnInstall sets the bar to 3 only at the end, then resets it after
            ' the message.
            ProgressBar1.Value = 3
            If Flag = 1 Then
                MessageBox.Show(New Form With {.TopMost = True}, "Das Add-In wurde deaktiviert. Bitte starten Sie Excel neu.", My.Resources.MsgAddInLinker, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show(New Form With {.TopMost = True}, "Das Add-In wurde deaktiviert. Bitte starten Sie Excel neu.", My.Resources.MsgAddInLinker, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            ProgressBar1.Value = 0

        Catch ex As Exception
            MessageBox.Show(New Form With {.TopMost = True}, "Fehler beim deaktivieren des Add-In. " & ex.Message, My.Resources.MsgAddInLinker, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Public Sub LoadSettings()

        Try
            Dim regKey As RegistryKey
            Dim regKey1 As RegistryKey
            Dim value As String

            ' Starts a hidden Excel instance through COM interop only to read its version and
            ' folder paths, then quits it. This step fails if Excel is not installed.
            Dim ExcelApp As New Microsoft.Office.Interop.Excel.Application

            With ExcelApp
                Version = .Version
                LibraryPath = .LibraryPath
                StartUpPath = .StartupPath
                ' The Library folder inside Excel's program directory, used below to set
                ' StatusLIB.
                ProgramLibraryPath = .Application.Path + .PathSeparator + "Library"
            End With
            ExcelApp.Quit()
            'Get Source-Pfad
            If Registry.LocalMachine.OpenSubKey("Software\MelraRo\HOAI-HonorarXLA 4.0", False) IsNot Nothing Then
                SSourcePath = Registry.LocalMachine.OpenSubKey("Software\MelraRo\HOAI-HonorarXLA 4.0", False).GetValue("AddInUserPath")
            ElseIf Registry.LocalMachine.OpenSubKey("Software\WOW6432Node\MelraRo\HOAI-HonorarXLA 4.0", False) IsNot Nothing Then
                SSourcePath = Registry.LocalMachine.OpenSubKey("Software\WOW6432Node\MelraRo\HOAI-HonorarXLA 4.0", False).GetValue("AddInUserPath")
            Else
                SSourcePath = ""
            End If

            If Registry.CurrentUser.OpenSubKey("Software\VB and VBA Program Settings\IdHOAIxlam", False) IsNot Nothing Then
                ' The stored 1 or 0 converts to True or False. A missing value gives Nothing,
                ' which becomes False.
                ShowMenuBand = Registry.CurrentUser.OpenSubKey("Software\VB and VBA Program Settings\IdHOAIxlam", False).GetValue("ShowRibbon")
                HideMessages = Registry.CurrentUser.OpenSubKey("Software\VB and VBA Program Settings\IdHOAIxlam", False).GetValue("HideMessages")
            End If

            If SSourcePath = "" Then
                ' A display sentence replaces the path here. File.Exists then returns False for
                ' it, so StatusXLA stays False.
                SSourceFilePath = "Das Verzeichnis konnte nicht verifiziert werden."
            Else
                SSourceFilePath = SSourcePath & "honorarXLA.xlam"
            End If

            If File.Exists(SSourceFilePath) Then
                StatusXLA = True
            End If
            'Get Library-Pfad + AddIn Status

            If File.Exists(ProgramLibraryPath & "\honorarXLA.xlam") Then
                StatusLIB = True
            End If

            ' Activation is detected only for the current user, while Install and UnInstall change
            ' every hive under HKEY_USERS.
            regKey = RegistryKey.OpenBaseKey(RegistryHive.CurrentUser, RegistryView.Default)

            If Not (regKey Is Nothing) Then

                regKey1 = regKey.OpenSubKey("SOFTWARE\Microsoft\Office\" & Version & "\Excel\Options", True)

                If regKey1 IsNot Nothing Then
                    ' look for all open captions
                    For Each value In regKey1.GetValueNames()
                        ' The first matching entry is enough to mark the add-in as active, so the
                        ' loop stops there.
                        If InStr(regKey1.GetValue(value).ToString(), "honorarxla.xlam", CompareMethod.Binary) <> 0 Then
                            XLAistAktiviert = True
                            Exit For
                        End If
                    Next value
                End If
                regKey.Close()
            End If

        Catch ex As Exception
            ' Any failure, including a failed Excel start, is only reported. The fields read
            ' before the failure keep their values.
            MessageBox.Show(New Form With {.TopMost = True}, "Fehler beim Lesen der Einstellungen. " & ex.Message, My.Resources.MsgAddInLinker, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

End Class
