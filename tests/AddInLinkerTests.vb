''' <summary>
''' The add-in manager as addinlinker.exe builds it, with the Excel stand-in. Each test makes its own
''' install folder, its own profiles under HKEY_USERS, and removes them afterwards.
''' </summary>
Public Class AddInLinkerTests
    Implements IDisposable

    ''' <summary>
    ''' Excel 16.0 options path, relative to a user hive. It is opened under HKEY_CURRENT_USER for
    ''' the current user and under HKEY_USERS\&lt;profile&gt; for the test profiles, and it is
    ''' handed to the Sandbox.
    ''' </summary>
    Private Const Optionen As String = "Software\Microsoft\Office\16.0\Excel\Options"
    Private ReadOnly Box As New Sandbox(Optionen)
    ''' <summary>
    ''' A new folder for each test instance, named from a GUID without hyphens. It ends with the
    ''' separator so that file names can be joined by plain concatenation, as in Quelle &amp;
    ''' "hoaixla.dll".
    ''' </summary>
    Private ReadOnly Quelle As String = IO.Path.Combine(IO.Path.GetTempPath(), "hoai-" & Guid.NewGuid().ToString("N")) & IO.Path.DirectorySeparatorChar
    Private ReadOnly Excel As New Microsoft.Office.Interop.Excel.Application
    Private ReadOnly Bibliothek As String = IO.Path.Combine(Excel.LibraryPath, "honorarXLA.xlam")
    ''' <summary>
    ''' Holds a workbook that was already in the Library folder before the test. The constructor
    ''' deletes it and Dispose writes it back, so every test starts without one.
    ''' </summary>
    Private ReadOnly BibliothekVorher As Byte()
    ''' <summary>
    ''' HKEY_USERS, where the profiles hoai-test-a and hoai-test-b are created and removed again.
    ''' </summary>
    Private ReadOnly Profile As RegistryKey = RegistryKey.OpenBaseKey(RegistryHive.Users, RegistryView.Default)
    ''' <summary>
    ''' The current user's profile folder in Mono's file-based registry, below the folder that backs
    ''' HKEY_USERS.
    ''' </summary>
    Private ReadOnly Benutzer As String = "/etc/mono/registry/Users/" & Environment.UserName
    ''' <summary>
    ''' True only when this constructor made the link, so Dispose removes nothing it did not create.
    ''' </summary>
    Private ReadOnly BenutzerAngelegt As Boolean
    ''' <summary>
    ''' The window that is open now; Starte replaces it, and each replaced window is hidden first.
    ''' </summary>
    Private Linker As addinlinker.FrmAddInLinker

    Public Sub New()
        IO.Directory.CreateDirectory(Quelle)
        IO.File.WriteAllText(Quelle & "hoaixla.dll", "")
        IO.File.WriteAllText(Quelle & "honorarXLA.xlam", "Arbeitsmappe")
        Using Key = Registry.LocalMachine.CreateSubKey(Sandbox.InstallKey)
            Key.SetValue("AddInUserPath", Quelle)
        End Using
        ' The activation test needs an empty Library folder, or txtStatusLIB and the copy check
        ' would see the old file.
        If IO.File.Exists(Bibliothek) Then BibliothekVorher = IO.File.ReadAllBytes(Bibliothek) : IO.File.Delete(Bibliothek)
        ' The current user's profile under HKEY_USERS, as Windows has it (the installation stand-in makes it too).
        If Not IO.Directory.Exists(Benutzer) Then
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(Benutzer))
            ' Links the user's own Mono registry folder into the Users hive so the current user
            ' also shows up as a profile under HKEY_USERS. The test waits for the link to exist
            ' before any registry access.
            Process.Start("ln", "-s """ & Environment.GetFolderPath(Environment.SpecialFolder.Personal) & "/.mono/registry/CurrentUser"" """ & Benutzer & """").WaitForExit()
            BenutzerAngelegt = True
        End If
        Using Key = Profile.CreateSubKey("hoai-test-a\" & Optionen)
            Key.SetValue("OPEN", "/anderes/addin.xlam")
            Key.SetValue("OPEN2", "/noch/eins.xlam")
        End Using
        Profile.CreateSubKey("hoai-test-b\Software").Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Linker?.Hide()
        ' With False, a profile that is already gone raises no error, so Dispose also works after
        ' a failed constructor step.
        Profile.DeleteSubKeyTree("hoai-test-a", False)
        Profile.DeleteSubKeyTree("hoai-test-b", False)
        If BenutzerAngelegt Then IO.File.Delete(Benutzer)
        ' File.Delete raises no error for a missing file, so this also holds when nothing was
        ' copied.
        IO.File.Delete(Bibliothek)
        If BibliothekVorher IsNot Nothing Then IO.File.WriteAllBytes(Bibliothek, BibliothekVorher)
        IO.Directory.Delete(Quelle, True)
        Box.Dispose()
    End Sub

    ''' <summary>
    ''' Each call builds a new window after Sandbox.NeuerProzess, so the window reads the registry
    ''' and files as a fresh start would. It returns the texts Zeige collects, which a plain start
    ''' must leave empty.
    ''' </summary>
    Private Function Starte() As List(Of String)
        Linker?.Hide()
        Sandbox.NeuerProzess()
        Linker = New addinlinker.FrmAddInLinker
        HaltOffen(Linker)
        Return Zeige(Linker)
    End Function

    Private Function Text(Name As String) As String
        Return Ctl(Of Control)(Linker, Name).Text
    End Function

    ''' <summary>
    ''' Returns the texts collected while the click runs; each activation or deactivation is
    ''' expected to yield exactly one.
    ''' </summary>
    Private Function Klicke(Name As String) As List(Of String)
        Return Answer(Sub() Ctl(Of Button)(Linker, Name).PerformClick())
    End Function

    ' The auto-load entries of a test profile, or of the current user.
    Private Function Eintraege(Optional Profil As String = Nothing) As Dictionary(Of String, String)
        ' Called before each read, as Starte does, so the values the window wrote are read back as
        ' a new process sees them.
        Sandbox.NeuerProzess()
        Using Key = If(Profil Is Nothing, Registry.CurrentUser.OpenSubKey(Optionen), Profile.OpenSubKey(Profil & "\" & Optionen))
            ' Maps each value name to its value as a string, e.g. "OPEN" to the quoted library
            ' path.
            Return Key.GetValueNames().ToDictionary(Function(n) n, Function(n) CStr(Key.GetValue(n)))
        End Using
    End Function

    <Fact>
    Public Sub Start_ShowsExcelAndTheAddInStatus()
        Assert.Empty(Starte())
        Assert.Equal("16.0", Text("txtVersion"))
        Assert.Equal(Excel.LibraryPath, Text("txtLibraryPath"))
        Assert.Equal(Excel.StartupPath, Text("txtStartUpPath"))
        ' The window reports the bitness as the text "64".
        Assert.Equal("64", Text("txtBitVersion"))
        Assert.Equal(Quelle & "honorarXLA.xlam", Text("txtSource"))
        Assert.Equal("OK", Text("txtStatusXLA"))
        ' The Library copy was removed in the constructor, so the library status reports it as
        ' missing.
        Assert.Equal("Datei oder Excelverzeichnis nicht vorhanden", Text("txtStatusLIB"))
        Assert.Equal("AddIn ist nicht aktiviert", Text("txtAktiviert"))
        Assert.Contains("momentan nicht", Text("txtFunktionen"))
        Assert.True(Ctl(Of Button)(Linker, "cmdAktivieren").Enabled)
        Assert.False(Ctl(Of Button)(Linker, "cmdDeaktivieren").Enabled)
    End Sub

    <Fact>
    Public Sub Start_WithoutInstallationShowsNotFound()
        ' Without the install key, the window cannot find the source folder and reports both texts
        ' below.
        Registry.LocalMachine.DeleteSubKeyTree(Sandbox.InstallKey)
        Assert.Empty(Starte())
        Assert.Equal("Das Verzeichnis konnte nicht verifiziert werden.", Text("txtSource"))
        Assert.Equal("Datei oder Programmverzeichnis nicht vorhanden", Text("txtStatusXLA"))
    End Sub

    <Fact>
    Public Sub Activate_CopiesTheWorkbookAndWritesTheFirstFreeOpenEntry_ThenDeactivateRemovesThem()
        Starte()
        Assert.Contains("aktiviert", Klicke("cmdAktivieren").Single())
        Assert.Equal("Arbeitsmappe", IO.File.ReadAllText(Bibliothek))
        ' The expected entry is quoted and uses a backslash and the lower-case file name. The
        ' match is exact, so case and quotes matter.
        Dim Eintrag = """" & Excel.LibraryPath & "\honorarxla.xlam"""
        ' The current user had no entries, so the first free name is OPEN.
        Assert.Equal(Eintrag, Eintraege()("OPEN"))
        ' A gap in the numbering is filled; the other add-ins' entries stay.
        Assert.Equal(Eintrag, Eintraege("hoai-test-a")("OPEN1"))
        Assert.Equal("/noch/eins.xlam", Eintraege("hoai-test-a")("OPEN2"))
        Assert.Null(Profile.OpenSubKey("hoai-test-b\" & Optionen))
        Assert.Equal("OK", Text("txtAktiviert"))
        Assert.Contains("stehen in Excel zur Verfügung", Text("txtFunktionen"))
        Assert.True(Ctl(Of Button)(Linker, "cmdDeaktivieren").Enabled)
        ' Activating again adds no second entry.
        Klicke("cmdAktivieren")
        ' OPEN, OPEN1 and OPEN2 are still the only three entries after the second click.
        Assert.Equal(3, Eintraege("hoai-test-a").Count)

        ' A new start must show the activated state from what was stored, and then disable the
        ' activate button.
        Starte()
        Assert.Equal("OK", Text("txtAktiviert"))
        Assert.Equal("OK", Text("txtStatusLIB"))
        Assert.False(Ctl(Of Button)(Linker, "cmdAktivieren").Enabled)

        Assert.Contains("deaktiviert", Klicke("cmdDeaktivieren").Single())
        ' Deactivation removes the current user's only entry, which leaves the key empty.
        Assert.Empty(Eintraege())
        ' The entries after the removed one move up, so that Excel still reaches them.
        Assert.Equal({"OPEN", "OPEN1"}, Eintraege("hoai-test-a").Keys.OrderBy(Function(n) n).ToArray())
        Assert.Equal("/noch/eins.xlam", Eintraege("hoai-test-a")("OPEN1"))
        Starte()
        Assert.Equal("AddIn ist nicht aktiviert", Text("txtAktiviert"))
        Assert.True(Ctl(Of Button)(Linker, "cmdAktivieren").Enabled)
    End Sub

    <Fact>
    Public Sub Activate_StopsWithoutTheLibraryOrTheWorkbook()
        IO.File.Delete(Quelle & "hoaixla.dll")
        Starte()
        ' The library is checked before the workbook: each missing file gives its own single
        ' message.
        Assert.Contains("HOAI-Library nicht gefunden", Klicke("cmdAktivieren").Single())
        IO.File.WriteAllText(Quelle & "hoaixla.dll", "")
        IO.File.Delete(Quelle & "honorarXLA.xlam")
        Starte()
        Assert.Contains("Quelldatei nicht gefunden", Klicke("cmdAktivieren").Single())
        ' Neither failed activation copied the workbook or wrote an entry.
        Assert.False(IO.File.Exists(Bibliothek))
        Assert.Empty(Eintraege())
        Assert.Equal("AddIn ist nicht aktiviert", Text("txtAktiviert"))
    End Sub

    <Fact>
    Public Sub OK_SavesTheOptionsForTheNextStart()
        Starte()
        Ctl(Of CheckBox)(Linker, "chkMenubandOnOff").Checked = True
        Ctl(Of CheckBox)(Linker, "chkFunktionsmeldungenOff").Checked = False
        ' The OK click stores the two check boxes; the next start must read them back.
        Klicke("cmdOK")
        Starte()
        Assert.True(Ctl(Of CheckBox)(Linker, "chkMenubandOnOff").Checked)
        Assert.False(Ctl(Of CheckBox)(Linker, "chkFunktionsmeldungenOff").Checked)
        Ctl(Of CheckBox)(Linker, "chkMenubandOnOff").Checked = False
        Ctl(Of CheckBox)(Linker, "chkFunktionsmeldungenOff").Checked = True
        Klicke("cmdOK")
        Using Key = Registry.CurrentUser.OpenSubKey(Sandbox.SettingsKey)
            ' The second OK stores unchecked as 0 and checked as 1 under the names ShowRibbon and
            ' HideMessages.
            Assert.Equal({0, 1}, {CInt(Key.GetValue("ShowRibbon")), CInt(Key.GetValue("HideMessages"))})
        End Using
        Starte()
        Assert.Equal(CheckState.Unchecked, Ctl(Of CheckBox)(Linker, "chkMenubandOnOff").CheckState)
        Assert.Equal(CheckState.Checked, Ctl(Of CheckBox)(Linker, "chkFunktionsmeldungenOff").CheckState)
    End Sub

End Class
