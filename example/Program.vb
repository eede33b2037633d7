''' <summary>
''' Does the add-in workbook's part: the licence gate, then one fee from a 2013 fee table.
''' Usage: example TABLEFILE ZONE HONORARSATZINDEX EINGANGSANGABE
''' TABLEFILE holds one row per line, Spalte0 to Spalte6 separated by semicolons.
''' </summary>
Module Program

    Function Main(ByVal args As String()) As Integer
        If args.Length <> 4 Then
            Console.Error.WriteLine("Usage: example TABLEFILE ZONE HONORARSATZINDEX EINGANGSANGABE")
            Return 2
        End If

        Dim Protection As New XlProtection
        If Not (Protection.PassRegistration AndAlso Protection.PassLicensing) Then
            Console.WriteLine(Protection.TrialInfo)
            Return 1
        End If

        Dim Tafel As New Honorartafel With {.AusgabeGewaehlt = 8}
        Dim Spalten As Integer = 0
        For Each Zeile As String In IO.File.ReadAllLines(args(0))
            If Trim(Zeile) = "" Then Continue For
            Dim Werte() As String = Zeile.Split(";"c)
            Dim v(6) As Double
            For i As Integer = 0 To Math.Min(Werte.Length, 7) - 1
                v(i) = Val(Werte(i))
            Next
            Spalten = Math.Max(Spalten, Werte.Length)
            Tafel.Honorarzeilen2013.Add(New Honorarzeile(v(0), v(1), v(2), v(3), v(4), v(5), v(6)))
        Next
        ' Each zone reads its minimum and maximum from two neighbouring fee columns.
        For i As Integer = 1 To Spalten - 2
            Tafel.Zonen.Add(New Honorarzone(CStr(i)))
        Next

        Tafel.ZoneXLA = args(1)
        Tafel.HonorarsatzIndex = CShort(args(2))
        Tafel.Eingangsangabe = Val(args(3))

        Console.WriteLine("HonorarMindestsatz: " & Format(Tafel.HonorarMindestsatz, "0.00"))
        Console.WriteLine("HonorarHoechstsatz: " & Format(Tafel.HonorarHoechstsatz, "0.00"))
        Console.WriteLine("Grundhonorar: " & Format(Tafel.Grundhonorar, "0.00"))
        Return 0
    End Function

End Module
