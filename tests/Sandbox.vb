<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Clears the registry keys and the settings file that the programs use, so that each test starts
''' as on a new machine, and puts back what was there when the test ends.
''' </summary>
Public Class Sandbox
    Implements IDisposable

    Public Const TrialKey As String = "Identities\{7915E848-714F-415f-A3B0-344EEB0ECE37}"
    Public Const SettingsKey As String = "SOFTWARE\VB and VBA Program Settings\IdHOAIxlam"
    Public Const InstallKey As String = "SOFTWARE\MelraRo\HOAI-HonorarXLA 4.0"
    Public Shared ReadOnly SettingsFile As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData).Replace("Local", "LocalLow") & "\MelraRo\hoaihonorarxla\xlasettings.xml"

    Private ReadOnly Keys As New List(Of Tuple(Of RegistryKey, String, Dictionary(Of String, Object)))
    Private ReadOnly SavedFile As Byte()

    Public Sub New(ParamArray MoreKeys As String())
        Keep(Registry.CurrentUser, TrialKey)
        Keep(Registry.CurrentUser, SettingsKey)
        Keep(Registry.LocalMachine, InstallKey)
        For Each Key In MoreKeys
            Keep(Registry.CurrentUser, Key)
        Next
        If IO.File.Exists(SettingsFile) Then SavedFile = IO.File.ReadAllBytes(SettingsFile) : IO.File.Delete(SettingsFile)
    End Sub

    Private Sub Keep(Root As RegistryKey, Path As String)
        Dim Values As Dictionary(Of String, Object) = Nothing
        Using Key = Root.OpenSubKey(Path)
            If Key IsNot Nothing Then
                Values = Key.GetValueNames().ToDictionary(Function(n) n, Function(n) Key.GetValue(n))
            End If
        End Using
        Root.DeleteSubKeyTree(Path, False)
        Keys.Add(Tuple.Create(Root, Path, Values))
    End Sub

    ''' <summary>
    ''' Mono keeps a registry key's values in memory for each path until its last handle is closed,
    ''' and writes changes out later. This writes them out and forgets them, as a program's exit and
    ''' a new process would, so that the next read sees what another program wrote.
    ''' </summary>
    Public Shared Sub NeuerProzess()
        Dim Handler = GetType(Object).Assembly.GetType("Microsoft.Win32.KeyHandler")
        Dim Flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
        Dim Offen = DirectCast(Handler.GetField("dir_to_handler", Flags).GetValue(Nothing), Hashtable)
        For Each Key In Offen.Values
            Handler.GetMethod("Flush").Invoke(Key, Nothing)
        Next
        Offen.Clear()
        DirectCast(Handler.GetField("key_to_handler", Flags).GetValue(Nothing), Hashtable).Clear()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        NeuerProzess()
        For Each Saved In Keys
            Saved.Item1.DeleteSubKeyTree(Saved.Item2, False)
            If Saved.Item3 IsNot Nothing Then
                Using Key = Saved.Item1.CreateSubKey(Saved.Item2)
                    For Each Value In Saved.Item3
                        Key.SetValue(Value.Key, Value.Value)
                    Next
                End Using
            End If
        Next
        If IO.File.Exists(SettingsFile) Then IO.File.Delete(SettingsFile)
        If SavedFile IsNot Nothing Then IO.File.WriteAllBytes(SettingsFile, SavedFile)
    End Sub

End Class

''' <summary>
''' Runs an action and answers every message box it shows with the given button.
''' </summary>
Public Module Boxes

    Public Function Answer(Action As Action, Optional Result As DialogResult = DialogResult.OK) As List(Of String)
        Dim Texts As New List(Of String)
        Using Closer As New Timer With {.Interval = 50}
            AddHandler Closer.Tick,
                Sub()
                    For Each Box As Form In Application.OpenForms.Cast(Of Form).ToList()
                        Dim Text = Box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                        If Text IsNot Nothing AndAlso Box.Visible Then
                            Texts.Add(CStr(Text.GetValue(Box)))
                            Box.DialogResult = Result
                        End If
                    Next
                End Sub
            Closer.Start()
            Action()
        End Using
        Return Texts
    End Function

    ''' <summary>
    ''' Shows a form as its program does and lets its Load and Shown handlers run; returns the texts
    ''' of the message boxes they showed.
    ''' </summary>
    Public Function Zeige(Form As Form) As List(Of String)
        Return Answer(
            Sub()
                Form.Show()
                Dim Ende = Now.AddMilliseconds(500)
                Do While Now < Ende
                    Application.DoEvents()
                Loop
            End Sub)
    End Function

    Public Function Ctl(Of T As Control)(Form As Form, Name As String) As T
        Return DirectCast(Form.Controls.Find(Name, True).Single(), T)
    End Function

    ''' <summary>
    ''' Closing either program's form ends the process, so a test keeps its forms open.
    ''' </summary>
    Public Sub HaltOffen(Form As Form)
        AddHandler Form.FormClosing, Sub(sender, e) e.Cancel = True
    End Sub

End Module
