''' <summary>
''' The fee table as the add-in workbook drives it: edition, tables, zone, rate and input are set
''' through the COM properties, then the fees are read.
''' </summary>
Public Class HonorartafelTests

    ' Input, then the fee columns Spalte1 to Spalte6 (zone n reads n + 1 and n + 2).
    Private Shared Function Zeilen(Optional Faktor As Double = 1) As List(Of Honorarzeile)
        ' With the zone rule above, zone 0 (I) reads Spalte1 and Spalte2, e.g. 3000 and 3500 at
        ' 25000. Zone 1 (II) reads Spalte2 and Spalte3, e.g. 3500 and 4000. Faktor scales only the
        ' fees, never the inputs 25000, 35000 and 50000.
        Return New List(Of Honorarzeile) From {
            New Honorarzeile(25000, 3000 * Faktor, 3500 * Faktor, 4000 * Faktor, 4500 * Faktor, 5000 * Faktor, 5500 * Faktor),
            New Honorarzeile(35000, 4000 * Faktor, 4600 * Faktor, 5200 * Faktor, 5800 * Faktor, 6400 * Faktor, 7000 * Faktor),
            New Honorarzeile(50000, 5500 * Faktor, 6300 * Faktor, 7100 * Faktor, 7900 * Faktor, 8700 * Faktor, 9500 * Faktor)}
    End Function

    Private Shared Function Tafel2013(Optional Zonen As Integer = 5) As Honorartafel
        ' Edition 8 reads Honorarzeilen2013. ShowMessages False keeps setters from showing message
        ' boxes unless a test switches it on.
        Dim Tafel As New Honorartafel("§ 35", "Gebäude", "Anrechenbare Kosten", "Waehrung") With {.AusgabeGewaehlt = 8, .Tafelindex = 8, .ShowMessages = False}
        Tafel.Honorarzeilen2013 = Zeilen()
        For i As Integer = 1 To Zonen
            Tafel.Zonen.Add(New Honorarzone(CStr(i)))
        Next
        Return Tafel
    End Function

    <Fact>
    Public Sub Fee_InterpolatesMinimumAndMaximum_AndAppliesTheRate()
        Dim Tafel = Tafel2013()
        ' "II" becomes Zone 1, so Spalte2 and Spalte3 apply: 3500 and 4000 at 25000, 4600 and 5200
        ' at 35000.
        Tafel.ZoneXLA = "II"
        Tafel.HonorarsatzIndex = 1
        ' 30000 lies halfway between rows. The minimum is 3500 + 0.5 × 1100 = 4050 and the maximum
        ' is 4000 + 0.5 × 1200 = 4600. The fee is the minimum plus the rate times the difference,
        ' 4050 + 0.25 × 550, so index 1 gives rate 0.25.
        Tafel.Eingangsangabe = 30000
        Assert.Equal(4050.0, Tafel.HonorarMindestsatz, 6)
        Assert.Equal(4600.0, Tafel.HonorarHoechstsatz, 6)
        Assert.Equal(4050 + 550 * 0.25, Tafel.Grundhonorar, 6)
        ' The unit text begins with a space, like the currency texts below.
        Assert.Equal(" EUR", Tafel.Eingangseinheit)
    End Sub

    <Fact>
    Public Sub Fee_OnARow_BeyondTheLastRow_AndForNoInput()
        Dim Tafel = Tafel2013()
        ' Zone 0 at 35000 lies on a row and reads Spalte1 directly: 4000.
        Tafel.Zone = 0
        Tafel.Eingangsangabe = 35000
        Assert.Equal(4000.0, Tafel.HonorarMindestsatz, 6)
        ' Beyond the last row the last pair's slope goes on. Minima rise by 1500 from 35000 to
        ' 50000, so 15000 further gives 5500 + 1500 = 7000. Maxima rise by 1700, which gives 8000.
        Tafel.Eingangsangabe = 65000
        Assert.Equal(5500 + 1500 * 15000 / 15000, Tafel.HonorarMindestsatz, 6)
        Assert.Equal(6300 + 1700.0, Tafel.HonorarHoechstsatz, 6)
        Tafel.Eingangsangabe = 0
        ' An input of 0 gives a fee of 0 and no value from the table.
        Assert.Equal(0.0, Tafel.Grundhonorar)
    End Sub

    <Fact>
    Public Sub Rate_IndexCutsThirds_AndValuesOutsideZeroToOneFallToTheMinimum()
        Dim Tafel = Tafel2013()
        Tafel.HonorarsatzIndex = 2
        ' Index 2 gives the rate rounded to four places, 0.3333; index 6 gives the full rate.
        Assert.Equal(0.3333, Tafel.Honorarsatz)
        Tafel.HonorarsatzIndex = 6
        Assert.Equal(1.0, Tafel.Honorarsatz)
        Tafel.ShowMessages = True
        ' 1.5 lies outside 0 to 1 and is reported with a text naming 100 %. The rate then falls to
        ' 0, the minimum.
        Dim Texts = Boxes.Answer(Sub() Tafel.Honorarsatz = 1.5)
        Assert.Equal(0.0, Tafel.Honorarsatz)
        Assert.Contains("100 %", Texts.Single())
        Tafel.ShowMessages = False
        ' Without messages, a negative rate also falls to 0, with no message shown.
        Tafel.Honorarsatz = -0.1
        Assert.Equal(0.0, Tafel.Honorarsatz)
    End Sub

    <Fact>
    Public Sub Zone_IsReadFromWorksheetText()
        Dim Tafel = Tafel2013()
        ' Text is trimmed and case-insensitive, and Roman or Arabic numerals are accepted. The
        ' zone is stored counting from 0, so "iv" gives 3 and "5" gives 4.
        Tafel.ZoneXLA = " iv "
        Assert.Equal(3S, Tafel.Zone)
        Tafel.ZoneXLA = "5"
        Assert.Equal(4S, Tafel.Zone)
        ' Edition 6 reads letters instead: "s" gives 1 and "N" gives 0.
        Dim Alt As New Honorartafel With {.AusgabeGewaehlt = 6}
        Alt.ZoneXLA = "s"
        Assert.Equal(1S, Alt.Zone)
        Alt.ZoneXLA = "N"
        Assert.Equal(0S, Alt.Zone)
    End Sub

    <Fact>
    Public Sub Zone_InvalidOrBeyondTheTable_IsReported()
        ' The zone is cleared after the message.
        Dim Tafel = Tafel2013(3)
        Tafel.ShowMessages = True
        ' Zone III is set first, so the clearing to 0 after the rejected "IV" can be seen.
        Tafel.ZoneXLA = "III"
        Dim Texts = Boxes.Answer(Sub() Tafel.ZoneXLA = "IV")
        Assert.Contains("Honorarzonen 1-3", Texts.Single())
        Assert.Equal(0S, Tafel.Zone)
        Tafel.ZoneXLA = "III"
        Texts = Boxes.Answer(Sub() Tafel.ZoneXLA = "x")
        Assert.Contains("ungültig", Texts.First())
        Assert.Equal(0S, Tafel.Zone)
        ' Edition 5 rejects "II" with a message naming Normalstufe and clears the preset Zone 1.
        Dim Alt As New Honorartafel With {.AusgabeGewaehlt = 5, .ShowMessages = True, .Zone = 1}
        Texts = Boxes.Answer(Sub() Alt.ZoneXLA = "II")
        Assert.Contains("Normalstufe", Texts.Single())
        Assert.Equal(0S, Alt.Zone)
    End Sub

    Private Shared Function Phasen(ParamArray Werte As Double()) As List(Of Leistungsphase)
        ' Each weight is passed twice to Leistungsphase; the names run LP 1, LP 2 and so on.
        Return Werte.Select(Function(w, i) New Leistungsphase("LP " & (i + 1), w, w)).ToList()
    End Function

    ' Nine phases of the building profile, zone I, input on the first row: Grundhonorar 3,000.
    Private Shared Function Tafel2013MitPhasen() As Honorartafel
        Dim Tafel = Tafel2013()
        Tafel.Leistungsphasen = Phasen(2, 7, 15, 3, 25, 10, 4, 32, 2)
        Tafel.Zone = 0
        Tafel.Eingangsangabe = 25000
        Return Tafel
    End Function

    <Fact>
    Public Sub Phases_WeightTheFee()
        Dim Tafel = Tafel2013MitPhasen()
        ' Phase 8 drops from 32 to 20, so the weights sum to 100 − 12 = 88. The weighted fee is
        ' 3000 × 0.88 = 2640, and the change marks the data as changed.
        Tafel.Leistungsphasen(7).Bewertung = 20
        Assert.Equal(88.0, Tafel.Gesamtbewertung)
        Assert.Equal(Tafel.Gesamtbewertung, Tafel.LeistungsphasenGesamtbewertung)
        Assert.Equal(2640.0, Tafel.GrundhonorarBewertet)
        Assert.True(Tafel.DataChanged)
    End Sub

    <Fact>
    Public Sub Phases_VariantsResetTheWeights_AndAddOrDropAPhase()
        Dim Tafel = Tafel2013()
        Tafel.Leistungsphasen = Phasen(2, 7, 15, 3, 25, 10, 4, 32, 2)
        ' The user's 1 is replaced when the variant is switched: on gives the variant's 30, with
        ' the sum back at 100; off gives the 25 the phase was created with.
        Tafel.Leistungsphasen(4).Bewertung = 1
        Tafel.LeistungsbildSub = True
        Assert.Equal(30.0, Tafel.Leistungsphasen(4).Bewertung)
        Assert.Equal(100.0, Tafel.Gesamtbewertung)
        Tafel.LeistungsbildSub = False
        Assert.Equal(25.0, Tafel.Leistungsphasen(4).Bewertung)

        ' Edition 7, table 3 has four phases summing to 3 + 37 + 50 + 10 = 100. The variant adds a
        ' fifth phase and still sums to 100; switching it off drops that phase again.
        Dim Plan As New Honorartafel With {.AusgabeGewaehlt = 7, .Tafelindex = 3, .Leistungsphasen = Phasen(3, 37, 50, 10)}
        Plan.LeistungsbildSub = True
        Assert.Equal(5, Plan.Leistungsphasen.Count)
        Assert.Equal(100.0, Plan.Gesamtbewertung)
        Plan.LeistungsbildSub = False
        Assert.Equal(4, Plan.Leistungsphasen.Count)
        Assert.Equal(100.0, Plan.Gesamtbewertung)
    End Sub

    <Fact>
    Public Sub Phases_NKvHRoundsHalvesToEven_AndAnOverratedPhaseAsksFirst()
        Dim Tafel = Tafel2013()
        Tafel.Leistungsphasen = Phasen(2.5, 3.5, 1.26)
        ' NKvH 0 rounds to whole numbers with halves to the even one: 2.5 gives 2, 3.5 gives 4 and
        ' 1.26 gives 1.
        Tafel.NKvH = 0
        Assert.Equal({2.0, 4.0, 1.0}, Tafel.Leistungsphasen.Select(Function(p) p.Bewertung).ToArray())
        Tafel.ShowMessages = True
        ' Raising phase 1 from 2 to 9 first asks for confirmation. Cancel keeps 2, and OK takes 9.
        Boxes.Answer(Sub() Tafel.Leistungsphasen(0).Bewertung = 9, DialogResult.Cancel)
        Assert.Equal(2.0, Tafel.Leistungsphasen(0).Bewertung)
        Boxes.Answer(Sub() Tafel.Leistungsphasen(0).Bewertung = 9, DialogResult.OK)
        Assert.Equal(9.0, Tafel.Leistungsphasen(0).Bewertung)
    End Sub

    <Fact>
    Public Sub Surcharges_ConversionAndRepetitionChangeTheFee()
        Dim Tafel = Tafel2013MitPhasen()
        Tafel.Umbau = True
        ' 0.2 × the fee of 3000 gives 600 for conversion.
        Tafel.UmbauUser = 0.2
        Tafel.Wiederholungen = True
        Tafel.WiederholungUser = -0.5
        Assert.Equal(600.0, Tafel.UmbauHonorar, 6)
        ' Only phases 1 to 6 (62 %) count for 2013.
        Assert.Equal(-3000 * 0.62 * 0.5, Tafel.WiederholungHonorar, 6)
        Assert.Equal(Tafel.UmbauHonorar + Tafel.WiederholungHonorar, Tafel.Erhoehung, 6)
        ' 3000 + 600 − 930 = 2670.
        Assert.Equal(3000 + 600 - 930.0, Tafel.GrundhonorarGemindert, 6)
    End Sub

    <Fact>
    Public Sub Surcharges_OutOfBoundsAreQuestioned_AndRepetitionIsWarnedWhereNotProvided()
        Dim Tafel = Tafel2013()
        Tafel.Umbau = True
        Tafel.ShowMessages = True
        ' 0.9 is asked about. Cancel leaves the 0.33 the factor held after Umbau was switched on.
        Boxes.Answer(Sub() Tafel.UmbauUser = 0.9, DialogResult.Cancel)
        Assert.Equal(0.33, Tafel.UmbauUser)
        Boxes.Answer(Sub() Tafel.UmbauUser = 0.9, DialogResult.OK)
        Assert.Equal(0.9, Tafel.UmbauUser)
        Tafel.Tafelindex = 1
        ' Table 1 warns with a text naming § 11(3) when repetition is switched on; table 10 shows
        ' nothing.
        Assert.Contains("§ 11(3)", Boxes.Answer(Sub() Tafel.Wiederholungen = True).Single())
        Tafel.Tafelindex = 10
        Assert.Empty(Boxes.Answer(Sub() Tafel.Wiederholungen = True))
    End Sub

    <Fact>
    Public Sub OlderEditions_ComputeInDM_AndShowEuroOnRequest()
        ' The limit flags compare the input in DM too, so an input inside the table in euro
        ' takes no zero point and one beyond the last DM row is reported.
        For Each Ausgabe As Short In {4S, 5S}
            ' Only the fees are scaled by 1.95583 DM per euro, so zone 0 at 30000 lies halfway:
            ' 3500 × 1.95583.
            Dim Tafel As New Honorartafel With {.AusgabeGewaehlt = Ausgabe, .Tafelindex = 1, .Zone = 0, .InterPolAufNull = True}
            Tafel.Honorarzeilen1991 = Zeilen(1.95583)
            Tafel.Honorarzeilen1996 = Zeilen(1.95583)
            Tafel.Eingangsangabe = 30000
            Assert.Equal(" DM", Tafel.Waehrung)
            Assert.Equal(3500 * 1.95583, Tafel.Grundhonorar, 6)
            ' In euro the input shows as 30000 / 1.95583 ≈ 15339 and the fee as 3500. The limits
            ' are still compared in DM, so 15339 is not below 25000.
            Tafel.EuroStattDM = True
            Assert.Equal(30000 / 1.95583, Tafel.Eingangsangabe, 6)
            Assert.Equal(" EUR", Tafel.Waehrung)
            Assert.False(Tafel.HOAIUnterschritten)
            Assert.Equal(3500.0, Tafel.Grundhonorar, 6)
            ' That is 60000 DM, which is beyond the last row of 50000. Switching back gives
            ' exactly 60000 again.
            Tafel.Eingangsangabe = 60000 / 1.95583
            Assert.True(Tafel.HOAIUeberschritten)
            Tafel.EuroStattDM = False
            Assert.Equal(60000.0, Tafel.Eingangsangabe, 6)
        Next

        ' Tables 3 to 9 are not money: the input stays as it is.
        Dim Flaeche As New Honorartafel With {.AusgabeGewaehlt = 5, .Tafelindex = 4, .Honorarzeilen1996 = Zeilen()}
        Flaeche.Eingangsangabe = 30000
        Flaeche.EuroStattDM = True
        Assert.Equal(30000.0, Flaeche.Eingangsangabe)
    End Sub

    <Fact>
    Public Sub OlderEditions_Table3KeepsAColumnPairPerZone()
        Dim Tafel As New Honorartafel With {.AusgabeGewaehlt = 6, .Tafelindex = 3, .Honorarzeilen2002 = Zeilen()}
        ' In table 3 each zone has its own pair: zone 0 reads Spalte1/2 and zone 1 reads
        ' Spalte3/4. Table 2 uses the shared columns, so zone 1 reads Spalte2/3.
        Tafel.Eingangsangabe = 25000
        Tafel.Zone = 0
        Assert.Equal({3000.0, 3500.0}, {Tafel.HonorarMindestsatz, Tafel.HonorarHoechstsatz})
        Tafel.Zone = 1
        Assert.Equal({4000.0, 4500.0}, {Tafel.HonorarMindestsatz, Tafel.HonorarHoechstsatz})
        Tafel.Tafelindex = 2
        Assert.Equal({3500.0, 4000.0}, {Tafel.HonorarMindestsatz, Tafel.HonorarHoechstsatz})
    End Sub

    <Fact>
    Public Sub TableSets_EachChoiceReadsItsOwnTable()
        Dim Tafel = Tafel2013()
        Tafel.Honorarzeilen2013RifT = Zeilen(2)
        Tafel.Honorarzeilen2013AHOi = Zeilen(3)
        Tafel.Honorarzeilen2013AHOh = Zeilen(4)
        Tafel.Honorarzeilen2013HIVKom = Zeilen(5)
        Tafel.Zone = 0
        Tafel.Eingangsangabe = 25000
        Dim Fees As New List(Of Double)
        ' Choices 1 to 5 read HOAI, RifT, AHOi, AHOh and HIVKom. Zone 0 at 25000 therefore gives
        ' 3000 × the factor of each set: 1 to 5.
        For Wahl As Short = 1 To 5
            Tafel.FortschreibungGewaehlt = Wahl
            Fees.Add(Tafel.HonorarMindestsatz)
        Next
        Assert.Equal({3000.0, 6000, 9000, 12000, 15000}, Fees.ToArray())
        Tafel.FortschreibungGewaehlt = 3
        Assert.True(Tafel.AHO And Tafel.AHOisIorH And Tafel.HIV And Tafel.RifT)
        ' Once the single AHO table is set, it replaces the AHOi/AHOh pair for choice 3, which now
        ' reads 6 × 3000.
        Tafel.Honorarzeilen2013AHO = Zeilen(6)
        Assert.False(Tafel.AHOisIorH)
        Assert.Equal(18000.0, Tafel.HonorarMindestsatz)
        Tafel.FortschreibungGewaehlt = 2
        Assert.False(Tafel.AHO)
    End Sub

    <Fact>
    Public Sub TableSets_2002KeepsInfrastructureAndBuildingTablesApart()
        Dim Tafel As New Honorartafel With {.AusgabeGewaehlt = 6, .Tafelindex = 1, .Honorarzeilen2002 = Zeilen(), .Zone = 0}
        ' In edition 6, setting the AHOi table alone already sets AHO.
        Tafel.HonorarzeilenAHOi = Zeilen(3)
        Assert.True(Tafel.AHO)
        Tafel.HonorarzeilenAHOh = Zeilen(4)
        Tafel.HonorarzeilenRifT = Zeilen(2)
        Tafel.HonorarzeilenHIVKom = Zeilen(5)
        Tafel.Eingangsangabe = 25000
        Tafel.FortschreibungGewaehlt = 3
        Assert.Equal(9000.0, Tafel.HonorarMindestsatz)
        Tafel.FortschreibungGewaehlt = 4
        Assert.Equal(12000.0, Tafel.HonorarMindestsatz)
        ' The AHOi and AHOh rows keep their own factors and do not overwrite each other.
        Assert.Equal(3 * 3000.0, Tafel.HonorarzeilenAHOi(0).Spalte1)
        Assert.Equal(4 * 3000.0, Tafel.HonorarzeilenAHOh(0).Spalte1)
    End Sub

    <Fact>
    Public Sub TableSets_ReportInputsBeyondTheirLastRow()
        Dim Tafel = Tafel2013()
        ' The two-row tables end at 35000 while the HOAI table ends at 50000, so 40000 exceeds
        ' only the former.
        Tafel.Honorarzeilen2013RifT = Zeilen().Take(2).ToList()
        Tafel.Honorarzeilen2013AHOi = Zeilen().Take(2).ToList()
        Tafel.Honorarzeilen2013HIVKom = Zeilen().Take(2).ToList()
        Tafel.Eingangsangabe = 40000
        Tafel.FortschreibungGewaehlt = 3
        Assert.True(Tafel.AHOUeberschritten And Tafel.HIVUeberschritten And Tafel.RifTUeberschritten)
        Assert.False(Tafel.HOAIUeberschritten)
        Tafel.Eingangsangabe = 35000
        ' The choice is set again after the new input, in the same order as above. At 35000, on
        ' the last row, no flag is set.
        Tafel.FortschreibungGewaehlt = 3
        Assert.False(Tafel.AHOUeberschritten Or Tafel.HIVUeberschritten Or Tafel.RifTUeberschritten)
    End Sub

    <Fact>
    Public Sub Limits_CheckLimitsRejectsInputsOutsideTheTable()
        Dim Tafel = Tafel2013()
        ' 60000 lies beyond 50000 and 20000 below 25000. Without CheckLimits, both inputs are only
        ' flagged.
        Tafel.Eingangsangabe = 60000
        Assert.True(Tafel.HOAIUeberschritten)
        Tafel.Eingangsangabe = 20000
        Assert.True(Tafel.HOAIUnterschritten)
        ' A rejected input is cleared, and the fee with it.
        Tafel.CheckLimits = 1
        Tafel.ShowMessages = True
        Dim Texts = Boxes.Answer(Sub() Tafel.Eingangsangabe = 60000)
        Assert.Contains("außerhalb", Texts.Single())
        Assert.Equal(0.0, Tafel.Eingangsangabe)
        Assert.Equal(0.0, Tafel.Grundhonorar)
        Tafel.ShowMessages = False
        ' Value 2 rejects only inputs below the table, and value 3 only inputs above it. In both
        ' cases a rejected input becomes 0.
        Tafel.CheckLimits = 2
        Tafel.Eingangsangabe = 60000
        Assert.Equal(60000.0, Tafel.Eingangsangabe)
        Tafel.Eingangsangabe = 20000
        Assert.Equal(0.0, Tafel.Eingangsangabe)
        Tafel.CheckLimits = 3
        Tafel.Eingangsangabe = 20000
        Assert.Equal(20000.0, Tafel.Eingangsangabe)
        Tafel.Eingangsangabe = 60000
        Assert.Equal(0.0, Tafel.Eingangsangabe)
        ' 50000 lies on the last row and does not count as exceeding it.
        Tafel.Eingangsangabe = 50000
        Assert.False(Tafel.HOAIUeberschritten)
    End Sub

    <Fact>
    Public Sub Limits_BelowTheTableInterpolatesToZeroOrExtendsTheFirstPair()
        Dim Tafel = Tafel2013()
        Tafel.Zone = 0
        ' By default the first pair's slope goes on downward: minima rise 1000 over 10000, so 5000
        ' below gives 3000 − 500 = 2500.
        Tafel.Eingangsangabe = 20000
        Assert.Equal(3000 - 1000 * 5000 / 10000.0, Tafel.HonorarMindestsatz, 6)
        ' A straight line to zero instead: 3000 × 20000 / 25000 = 2400 and 3500 × 0.8 = 2800.
        Tafel.InterPolAufNull = True
        Assert.Equal(3000 * 20000 / 25000.0, Tafel.HonorarMindestsatz, 6)
        Assert.Equal(3500 * 20000 / 25000.0, Tafel.HonorarHoechstsatz, 6)
        ' 1 chooses the default table as 0 does.
        Tafel.Honorarzeilen2009 = Zeilen()
        Tafel.Honorarzeilen2002 = Zeilen()
        ' Editions 8, 7 and 6 read the 2013, 2009 and 2002 tables, all with equal rows here, so
        ' each gives 2400.
        For Each Ausgabe As Short In {8S, 7S, 6S}
            Tafel.AusgabeGewaehlt = Ausgabe
            Tafel.FortschreibungGewaehlt = 1
            Assert.Equal(3000 * 20000 / 25000.0, Tafel.HonorarMindestsatz, 6)
        Next
    End Sub

End Class
