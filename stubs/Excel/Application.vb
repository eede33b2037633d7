''' <summary>
''' Stand-in for Excel: Excel is a host program and is not rebuilt. It answers as a plain Excel 16.0
''' installation would, with only the members the add-in manager calls: its program folder with the
''' Library folder for add-ins, the user's start-up folder, and on creation the user's Excel options
''' key, which Excel makes on its first start.
''' </summary>
Public Class Application

    Private Shared ReadOnly ProgramFolder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Microsoft Office", "root", "Office16")

    Public Sub New()
        IO.Directory.CreateDirectory(LibraryPath)
        IO.Directory.CreateDirectory(StartupPath)
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Microsoft\Office\" & Version & "\Excel\Options").Close()
    End Sub

    Public ReadOnly Property Version As String = "16.0"

    Public ReadOnly Property Application As Application
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property Path As String = ProgramFolder

    Public ReadOnly Property PathSeparator As String = IO.Path.DirectorySeparatorChar

    Public ReadOnly Property LibraryPath As String = IO.Path.Combine(ProgramFolder, "Library")

    Public ReadOnly Property StartupPath As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Microsoft", "Excel", "XLSTART")

    Public Sub Quit()
    End Sub

End Class
