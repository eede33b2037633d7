Option Explicit On
''' <summary>
''' Fee table for one performance profile, exposed to COM. AusgabeGewaehlt selects the edition's
''' tables: 4 is 1991, 5 is 1996, 6 is 2002, 7 is 2009, and 8 and 9 are 2013. FortschreibungGewaehlt
''' selects the table set within an edition: 0 and 1 default, 2 Rifkind, 3 AHO, 4 AHO Hochbau and 5
''' HIVKom. Results are computed on every read from the stored inputs.
''' </summary>
<ComClass(Honorartafel.ClassId, Honorartafel.InterfaceId, Honorartafel.EventsId)>
Public Class Honorartafel

    ''' <summary>
    ''' These GUIDs identify the class, its interface and its event interface to COM clients.
    ''' Changing them breaks clients registered against the present values.
    ''' </summary>
    Public Const ClassId As String = "ad60f703-6a62-4862-bea4-40eb7055b8bb"
    Public Const InterfaceId As String = "c4a3c868-7516-4586-9021-49a9a4923673"
    Public Const EventsId As String = "fb81379a-3d78-4bf5-b9d9-82ab23cb2a8c"

#Region "Membervariablen der Klasse Honorartafel"
    Private mAllowAHO As Boolean 'Schalter ob AHO verwendet werden kann
    Private mEuroStattDM As Boolean 'Schalter ob HOAI 91 in Euro oder DM angegeben werden soll
    Private mInterPolAufNull As Boolean 'Regelt ob bei Unterschreitung der Untersten zeile der Honorartafel interpoliert wird
    Private mCheckLimits As Short 'Prüfen ob Eingangsangabe außerhalb der Honorartafel liegt
    Private mLeistungsbild As String
    Private mLeistungsbildSub As Boolean 'Für Abwendungen von der normal-Tafel
    Private mLeistungsbildSub1 As String 'Falls es für dieses LB einen Subtext gibt hier mgl. Varianten und Bezeichnungen
    Private mLeistungsbildSub2 As String
    Private mLeistungsphasen As New List(Of Leistungsphase) 'Liste der Leistungsphasen
    Private mHonorarzeilen2013 As New List(Of Honorarzeile) 'Honorarzeilen 2013 als Liste gespeichert
    Private mHonorarzeilen2013RifT As New List(Of Honorarzeile) 'Honorarzeilen 2013 Rifkind-Tabelle als Liste gespeichert
    Private mHonorarzeilen2013AHO As New List(Of Honorarzeile) 'Honorarzeilen 2013 AHO als Liste gespeichert
    Private mHonorarzeilen2013AHOi As New List(Of Honorarzeile) 'Honorarzeilen 2013 AHO Infrastruktur als Liste gespeichert
    Private mHonorarzeilen2013AHOh As New List(Of Honorarzeile) 'Honorarzeilen 2013 AHO Hochbau als Liste gespeichert
    Private mHonorarzeilen2013HIVKom As New List(Of Honorarzeile) 'Honorarzeilen 2013 HIVKom als Liste gespeichert
    Private mHonorarzeilen2009 As New List(Of Honorarzeile) 'Honorarzeilen 2009 als Liste gespeichert
    Private mHonorarzeilen2009RifT As New List(Of Honorarzeile) 'Honorarzeilen 2009 Rifkind-Tabelle als Liste gespeichert
    Private mHonorarzeilen2009AHOi As New List(Of Honorarzeile) 'Honorarzeilen 2009 AHO Infrastruktur als Liste gespeichert
    Private mHonorarzeilen2009AHOh As New List(Of Honorarzeile) 'Honorarzeilen 2009 AHO Hochbau als Liste gespeichert
    Private mHonorarzeilen2009HIVKom As New List(Of Honorarzeile) 'Honorarzeilen 2009 HIVKom als Liste gespeichert
    Private mHonorarzeilen2002 As New List(Of Honorarzeile) 'Honorarzeilen 2002 als Liste gespeichert
    Private mHonorarzeilen1996 As New List(Of Honorarzeile) 'Honorarzeilen 1996 als Liste gespeichert
    Private mHonorarzeilen1991 As New List(Of Honorarzeile) 'Honorarzeilen 1991 als Liste gespeichert
    Private mHonorarzeilenRifT As New List(Of Honorarzeile) 'Honorarzeilen RifT als Liste gespeichert
    Private mHonorarzeilenAHOi As New List(Of Honorarzeile) 'Honorarzeilen AHO als Liste gespeichert
    Private mHonorarzeilenAHOh As New List(Of Honorarzeile) 'Honorarzeilen AHO als Liste gespeichert
    Private mHonorarzeilenHIVKom As New List(Of Honorarzeile) 'Honorarzeilen HIVKom als Liste gespeichert
    Private mHonorarsatz As Double 'Steuert den Satz, der zur Anwendung kommen soll
    Private mHonorarsatzIndex As Short 'Hilfsvariable zur Klärung, welcher von den 7 vordefinierten Sätzen zur Anwendung kommen soll
    Private mEingangswert As String 'Name der Eingangsgröße
    Private mEingangseinheit As String 'Einheit des Eingangswertes
    Private mTafelindex As Short 'Steuert, welche Honorartafel zur Anwendung kommt
    Private mAusgabeGewaehlt As Short 'Hilfsvariable um zu steuern, welche Tafel benötigt wird, 2002, 1996 oder 1991
    Private mFortschreibungGewaehlt As Short 'Hilfsvariable um zu steuern, welche Fortschreibung anzuwenden ist
    Private mEingangsangabe As Double 'Variable zur Aufnahme der Eingangsangabe
    Private mNKvH As Integer 'Variable zum Runden aller Prozentwerte
    Private mUmbau As Boolean 'Variable zur Ermittlung der Mehrkosten des Umbaus
    Private mUmbauUser As Double 'Variable zur Aufnahme des gewünschten Umbauzuschlags
    Private mWiederholungen As Boolean 'Regelt, ob ein Wiederholungshonorar zu ermitteln ist
    Private mWiederholungUser As Double 'Regelt die Prozentuale Angabe des Wiederholungshonorars
    Private mOertlicheBauueberwachungUser As Double 'Steuert die Prozentuale Abweichung der ÖBÜ-Leistung
    Private mShowMessages As Boolean 'Schalter ob Meldungen angezeigt werden sollen
    Private mParagraph As String 'Paragrapheneigenschaft
    Private mZone As Short 'Variable für die Honorarzone
    Private mZoneXLA As String 'Variable für die Honorarzone aus Excel
    Private mZonen As New List(Of Honorarzone)
    Private mDataChanged As Boolean 'Brauchen wir, um zu prüfen, ob der Nutzer Daten geändert hat
#End Region

    ''' <summary>
    ''' COM needs a public parameterless constructor to create the class. The fields keep their
    ''' defaults, so ShowMessages stays False here.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

#Region "Eigenschaften und Methoden für die Klasse Honorartafeln"
    ''' <summary>
    ''' Writes through the properties, so Umbau and Wiederholungen mark DataChanged and a new object
    ''' reports changed data. AusgabeGewaehlt is still 0 at this point, so the Wiederholungen setter
    ''' shows no message.
    ''' </summary>
    Public Sub New(ByVal kParagraph As String, ByVal kLeistungsbild As String, ByVal kEingangswert As String, ByVal kEingangseinheit As String, Optional ByVal kLeistungsbildSub1 As String = "", Optional ByVal kLeistungsbildSub2 As String = "")
        MyBase.New()
        Paragraph = kParagraph
        Leistungsbild = kLeistungsbild
        LeistungsbildSub1 = kLeistungsbildSub1
        LeistungsbildSub2 = kLeistungsbildSub2
        Eingangswert = kEingangswert
        Eingangseinheit = kEingangseinheit
        'Defaultwerte setzen
        Umbau = False
        Wiederholungen = False
        ' The phase list is still empty here, so only the class flag is set.
        ShowMessages = True
    End Sub


#Region "Property Paragraph"

    Public Property Paragraph As String ' HOAI-Paragraph für die Honorartafel
        Get
            Paragraph = mParagraph
        End Get
        Set(value As String)
            mParagraph = value
        End Set
    End Property

#End Region

#Region "Property Zonen"

    ''' <summary>
    ''' Generic List(Of T) cannot cross COM, so the table and zone lists are hidden from COM
    ''' callers.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Property Zonen As List(Of Honorarzone) 'Variable für die Honorarzonen
        Set(value As List(Of Honorarzone))
            mZonen = value
        End Set
        Get
            Return mZonen
        End Get
    End Property

#End Region

#Region "Property Leistungsbild"
    Public Property Leistungsbild As String 'Leistungsbild aus Textdatei
        Get
            Return mLeistungsbild
        End Get
        Set(value As String)
            mLeistungsbild = value
        End Set
    End Property
#End Region

#Region "Property LeistungsbildSub"
    ''' <summary>
    ''' Switches the phases to the variant of the performance profile. It acts only on a real
    ''' change, and then overwrites both Bewertung and BewertungMax of the affected phases, so
    ''' weights adjusted by the user are lost. The list must already hold the phases these branches
    ''' index: nine for the nine-phase profiles, and four or five for the others. In every variant
    ''' the weights add up to 100.
    ''' </summary>
    Public Property LeistungsbildSub As Boolean

        Get
            Return mLeistungsbildSub
        End Get
        Set(value As Boolean)
            ' Without this guard, writing the same value again would reset the user's weights and
            ' mark the data as changed.
            If Not value = mLeistungsbildSub Then
                mLeistungsbildSub = value
                Select Case AusgabeGewaehlt
                    Case 8, 9
                        If Tafelindex = 8 Then
                            Select Case LeistungsbildSub
                                Case False
                                    ' The weights are 2 + 7 + 15 + 3 + 25 + 10 + 4 + 32 + 2 = 100.
                                    ' The other variant below moves weight into index 4 and keeps
                                    ' the total at 100.
                                    Leistungsphasen(0).BewertungMax = 2.0
                                    Leistungsphasen(1).BewertungMax = 7.0
                                    Leistungsphasen(2).BewertungMax = 15.0
                                    Leistungsphasen(3).BewertungMax = 3.0
                                    Leistungsphasen(4).BewertungMax = 25.0
                                    Leistungsphasen(5).BewertungMax = 10.0
                                    Leistungsphasen(6).BewertungMax = 4.0
                                    Leistungsphasen(7).BewertungMax = 32.0
                                    Leistungsphasen(8).BewertungMax = 2.0
                                    Leistungsphasen(0).Bewertung = 2.0
                                    Leistungsphasen(1).Bewertung = 7.0
                                    Leistungsphasen(2).Bewertung = 15.0
                                    Leistungsphasen(3).Bewertung = 3.0
                                    Leistungsphasen(4).Bewertung = 25.0
                                    Leistungsphasen(5).Bewertung = 10.0
                                    Leistungsphasen(6).Bewertung = 4.0
                                    Leistungsphasen(7).Bewertung = 32.0
                                    Leistungsphasen(8).Bewertung = 2.0
                                Case True
                                    Leistungsphasen(0).BewertungMax = 2.0
                                    Leistungsphasen(1).BewertungMax = 7.0
                                    Leistungsphasen(2).BewertungMax = 15.0
                                    Leistungsphasen(3).BewertungMax = 2.0
                                    Leistungsphasen(4).BewertungMax = 30.0
                                    Leistungsphasen(5).BewertungMax = 7.0
                                    Leistungsphasen(6).BewertungMax = 3.0
                                    Leistungsphasen(7).BewertungMax = 32.0
                                    Leistungsphasen(8).BewertungMax = 2.0
                                    Leistungsphasen(0).Bewertung = 2.0
                                    Leistungsphasen(1).Bewertung = 7.0
                                    Leistungsphasen(2).Bewertung = 15.0
                                    Leistungsphasen(3).Bewertung = 2.0
                                    Leistungsphasen(4).Bewertung = 30.0
                                    Leistungsphasen(5).Bewertung = 7.0
                                    Leistungsphasen(6).Bewertung = 3.0
                                    Leistungsphasen(7).Bewertung = 32.0
                                    Leistungsphasen(8).Bewertung = 2.0
                            End Select

                        End If
                    Case 7
                        If Tafelindex = 3 Then
                            Select Case LeistungsbildSub
                                Case False
                                    Leistungsphasen(0).Bezeichnung = "Klären der Aufgabenstellung (...)"
                                    Leistungsphasen(1).Bezeichnung = "Ermitteln der Planungsgrundlagen"
                                    Leistungsphasen(2).Bezeichnung = "Vorläufige Planfassung (Vorentwurf)"
                                    Leistungsphasen(3).Bezeichnung = "Entwurf"
                                    ' Shrinks a five-phase list to four. The four weights below
                                    ' sum to 3 + 37 + 50 + 10 = 100.
                                    If Leistungsphasen.Count > 4 Then
                                        Leistungsphasen.Remove(Leistungsphasen(4))
                                    End If
                                    Leistungsphasen(0).BewertungMax = 3.0
                                    Leistungsphasen(1).BewertungMax = 37.0
                                    Leistungsphasen(2).BewertungMax = 50.0
                                    Leistungsphasen(3).BewertungMax = 10.0
                                    Leistungsphasen(0).Bewertung = 3.0
                                    Leistungsphasen(1).Bewertung = 37.0
                                    Leistungsphasen(2).Bewertung = 50.0
                                    Leistungsphasen(3).Bewertung = 10.0
                                Case True
                                    Leistungsphasen(0).Bezeichnung = "Klären der Aufgabenstellung (...)"
                                    Leistungsphasen(1).Bezeichnung = "Ermitteln und Bewerten der Planungsgrundlagen"
                                    Leistungsphasen(2).Bezeichnung = "Ermitteln und Bewerten des Eingriffs"
                                    Leistungsphasen(3).Bezeichnung = "Vorläufige Planfassung"
                                    ' The fifth phase exists only in this variant and is added
                                    ' once. With 10 for it and 3 + 22 + 25 + 40 for the others,
                                    ' the total is 100.
                                    If Leistungsphasen.Count < 5 Then
                                        Leistungsphasen.Add(New Leistungsphase("Endgültige Planfassung", 10, 10))
                                    End If

                                    Leistungsphasen(0).BewertungMax = 3.0
                                    Leistungsphasen(1).BewertungMax = 22.0
                                    Leistungsphasen(2).BewertungMax = 25.0
                                    Leistungsphasen(3).BewertungMax = 40.0
                                    Leistungsphasen(4).BewertungMax = 10.0
                                    Leistungsphasen(0).Bewertung = 3.0
                                    Leistungsphasen(1).Bewertung = 22.0
                                    Leistungsphasen(2).Bewertung = 25.0
                                    Leistungsphasen(3).Bewertung = 40.0
                                    Leistungsphasen(4).Bewertung = 10.0
                            End Select

                        End If

                        If Tafelindex = 4 Then
                            Select Case LeistungsbildSub
                                Case False
                                    Leistungsphasen(0).Bezeichnung = "Klären der Aufgabenstellung (...)"
                                    Leistungsphasen(1).Bezeichnung = "Ermitteln der Planungsgrundlage"
                                    Leistungsphasen(2).Bezeichnung = "Vorläufige Planfassung (Vorentwurf)"
                                    Leistungsphasen(3).Bezeichnung = "Entwurf"
                                    If Leistungsphasen.Count > 4 Then
                                        Leistungsphasen.Remove(Leistungsphasen(4))
                                    End If
                                    Leistungsphasen(0).BewertungMax = 3.0
                                    Leistungsphasen(1).BewertungMax = 37.0
                                    Leistungsphasen(2).BewertungMax = 50.0
                                    Leistungsphasen(3).BewertungMax = 10.0
                                    Leistungsphasen(0).Bewertung = 3.0
                                    Leistungsphasen(1).Bewertung = 37.0
                                    Leistungsphasen(2).Bewertung = 50.0
                                    Leistungsphasen(3).Bewertung = 10.0
                                Case True
                                    Leistungsphasen(0).Bezeichnung = "Klären der Aufgabenstellung (...)"
                                    Leistungsphasen(1).Bezeichnung = "Ermitteln und Bewerten der Planungsgrundlagen"
                                    Leistungsphasen(2).Bezeichnung = "Ermitteln und Bewerten des Eingriffs"
                                    Leistungsphasen(3).Bezeichnung = "Vorläufige Planfassung"
                                    If Leistungsphasen.Count < 5 Then
                                        Leistungsphasen.Add(New Leistungsphase("Endgültige Planfassung", 10, 10))
                                    End If

                                    Leistungsphasen(0).BewertungMax = 3.0
                                    Leistungsphasen(1).BewertungMax = 22.0
                                    Leistungsphasen(2).BewertungMax = 25.0
                                    Leistungsphasen(3).BewertungMax = 40.0
                                    Leistungsphasen(4).BewertungMax = 10.0
                                    Leistungsphasen(0).Bewertung = 3.0
                                    Leistungsphasen(1).Bewertung = 22.0
                                    Leistungsphasen(2).Bewertung = 25.0
                                    Leistungsphasen(3).Bewertung = 40.0
                                    Leistungsphasen(4).Bewertung = 10.0
                            End Select

                        End If

                        If Tafelindex = 7 Then
                            Select Case LeistungsbildSub
                                Case False
                                    Leistungsphasen(0).BewertungMax = 3.0
                                    Leistungsphasen(1).BewertungMax = 7.0
                                    Leistungsphasen(2).BewertungMax = 11.0
                                    Leistungsphasen(3).BewertungMax = 6.0
                                    Leistungsphasen(4).BewertungMax = 25.0
                                    Leistungsphasen(5).BewertungMax = 10.0
                                    Leistungsphasen(6).BewertungMax = 4.0
                                    Leistungsphasen(7).BewertungMax = 31.0
                                    Leistungsphasen(8).BewertungMax = 3.0
                                    Leistungsphasen(0).Bewertung = 3.0
                                    Leistungsphasen(1).Bewertung = 7.0
                                    Leistungsphasen(2).Bewertung = 11.0
                                    Leistungsphasen(3).Bewertung = 6.0
                                    Leistungsphasen(4).Bewertung = 25.0
                                    Leistungsphasen(5).Bewertung = 10.0
                                    Leistungsphasen(6).Bewertung = 4.0
                                    Leistungsphasen(7).Bewertung = 31.0
                                    Leistungsphasen(8).Bewertung = 3.0
                                Case True
                                    Leistungsphasen(0).BewertungMax = 3.0
                                    Leistungsphasen(1).BewertungMax = 7.0
                                    Leistungsphasen(2).BewertungMax = 14.0
                                    Leistungsphasen(3).BewertungMax = 2.0
                                    Leistungsphasen(4).BewertungMax = 30.0
                                    Leistungsphasen(5).BewertungMax = 7.0
                                    Leistungsphasen(6).BewertungMax = 3.0
                                    Leistungsphasen(7).BewertungMax = 31.0
                                    Leistungsphasen(8).BewertungMax = 3.0
                                    Leistungsphasen(0).Bewertung = 3.0
                                    Leistungsphasen(1).Bewertung = 7.0
                                    Leistungsphasen(2).Bewertung = 14.0
                                    Leistungsphasen(3).Bewertung = 2.0
                                    Leistungsphasen(4).Bewertung = 30.0
                                    Leistungsphasen(5).Bewertung = 7.0
                                    Leistungsphasen(6).Bewertung = 3.0
                                    Leistungsphasen(7).Bewertung = 31.0
                                    Leistungsphasen(8).Bewertung = 3.0
                            End Select

                        End If

                        If Tafelindex = 18 Then
                            Select Case LeistungsbildSub
                                Case False
                                    Leistungsphasen(0).Bezeichnung = "Grundlagenermittlung"
                                    Leistungsphasen(1).Bezeichnung = "Geodätisches Festpunktfeld"
                                    Leistungsphasen(2).Bezeichnung = "Vermessungstechnische Lage- und Höhenpläne"
                                    Leistungsphasen(3).Bezeichnung = "Absteckungsunterlagen"
                                    ' Adds two phases after the four set below. Those four sum to
                                    ' 85, and the new phases are constructed with 5 and 10.
                                    If Leistungsphasen.Count < 6 Then
                                        Leistungsphasen.Add(New Leistungsphase("Absteckung für Entwurf", 5, 5))
                                        Leistungsphasen.Add(New Leistungsphase("Geländeschnitte", 10, 10))
                                    End If
                                    Leistungsphasen(0).BewertungMax = 3.0
                                    Leistungsphasen(1).BewertungMax = 15.0
                                    Leistungsphasen(2).BewertungMax = 52.0
                                    Leistungsphasen(3).BewertungMax = 15.0
                                    Leistungsphasen(0).Bewertung = 3.0
                                    Leistungsphasen(1).Bewertung = 15.0
                                    Leistungsphasen(2).Bewertung = 52.0
                                    Leistungsphasen(3).Bewertung = 15.0
                                Case True
                                    Leistungsphasen(0).Bezeichnung = "Baugeometrische Beratung"
                                    Leistungsphasen(1).Bezeichnung = "Absteckung für die Bauausführung"
                                    Leistungsphasen(2).Bezeichnung = "Bauausführungsvermessung"
                                    Leistungsphasen(3).Bezeichnung = "Vermessungstechn. Überwachung der Bauausf."
                                    If Leistungsphasen.Count > 4 Then

                                        ' After the first Remove, the former index 5 moves to
                                        ' index 4, so removing index 4 twice drops the last two
                                        ' phases.
                                        Leistungsphasen.Remove(Leistungsphasen(4))
                                        Leistungsphasen.Remove(Leistungsphasen(4))
                                    End If

                                    Leistungsphasen(0).BewertungMax = 2.0
                                    Leistungsphasen(1).BewertungMax = 14.0
                                    Leistungsphasen(2).BewertungMax = 66.0
                                    Leistungsphasen(3).BewertungMax = 18.0
                                    Leistungsphasen(0).Bewertung = 2.0
                                    Leistungsphasen(1).Bewertung = 14.0
                                    Leistungsphasen(2).Bewertung = 66.0
                                    Leistungsphasen(3).Bewertung = 18.0
                            End Select

                        End If
                    Case 4, 5, 6
                        ' Only indexes 2 to 6 differ between the variants, and both sets sum to 56
                        ' (11 + 6 + 25 + 10 + 4 and 14 + 2 + 30 + 7 + 3). The weights of the
                        ' untouched phases therefore keep the total unchanged.
                        If Tafelindex = 1 Then
                            Select Case LeistungsbildSub
                                Case False
                                    Leistungsphasen(2).BewertungMax = 11.0
                                    Leistungsphasen(3).BewertungMax = 6.0
                                    Leistungsphasen(4).BewertungMax = 25.0
                                    Leistungsphasen(5).BewertungMax = 10.0
                                    Leistungsphasen(6).BewertungMax = 4.0
                                    Leistungsphasen(2).Bewertung = 11.0
                                    Leistungsphasen(3).Bewertung = 6.0
                                    Leistungsphasen(4).Bewertung = 25.0
                                    Leistungsphasen(5).Bewertung = 10.0
                                    Leistungsphasen(6).Bewertung = 4.0
                                Case True
                                    Leistungsphasen(2).BewertungMax = 14.0
                                    Leistungsphasen(3).BewertungMax = 2.0
                                    Leistungsphasen(4).BewertungMax = 30.0
                                    Leistungsphasen(5).BewertungMax = 7.0
                                    Leistungsphasen(6).BewertungMax = 3.0
                                    Leistungsphasen(2).Bewertung = 14.0
                                    Leistungsphasen(3).Bewertung = 2.0
                                    Leistungsphasen(4).Bewertung = 30.0
                                    Leistungsphasen(5).Bewertung = 7.0
                                    Leistungsphasen(6).Bewertung = 3.0
                            End Select

                        End If

                        If Tafelindex = 6 Then
                            Select Case LeistungsbildSub

                                Case False
                                    Leistungsphasen(0).Bezeichnung = "Klären der Aufgabenstellung"
                                    Leistungsphasen(1).Bezeichnung = "Ermitteln der Planungsvorgaben"
                                    Leistungsphasen(2).Bezeichnung = "Vorläufige Planfassung (Vorentwurf)"
                                    Leistungsphasen(3).Bezeichnung = "Entwurf"
                                    Leistungsphasen(4).Bezeichnung = "Genehmigungsfähige Planfassung"

                                    Leistungsphasen(0).BewertungMax = 3.0
                                    Leistungsphasen(1).BewertungMax = 37.0
                                    Leistungsphasen(2).BewertungMax = 50.0
                                    Leistungsphasen(3).BewertungMax = 10.0
                                    ' This variant keeps five entries and gives the fifth a weight
                                    ' of 0 instead of removing it, so the list stays at five; 3 +
                                    ' 37 + 50 + 10 = 100.
                                    Leistungsphasen(4).BewertungMax = 0.0

                                    Leistungsphasen(0).Bewertung = 3.0
                                    Leistungsphasen(1).Bewertung = 37.0
                                    Leistungsphasen(2).Bewertung = 50.0
                                    Leistungsphasen(3).Bewertung = 10.0
                                    Leistungsphasen(4).Bewertung = 0.0

                                Case True
                                    Leistungsphasen(0).Bezeichnung = "Klären der Aufgabenstellung"
                                    Leistungsphasen(1).Bezeichnung = "Ermitteln und Bewerten der Planungsgrundlagen"
                                    Leistungsphasen(2).Bezeichnung = "Ermitteln und Bewerten des Eingriffs"
                                    Leistungsphasen(3).Bezeichnung = "Vorläufige Planfassung"
                                    Leistungsphasen(4).Bezeichnung = "Endgültige Planfassung"

                                    Leistungsphasen(0).BewertungMax = 3.0
                                    Leistungsphasen(1).BewertungMax = 22.0
                                    Leistungsphasen(2).BewertungMax = 25.0
                                    Leistungsphasen(3).BewertungMax = 40.0
                                    Leistungsphasen(4).BewertungMax = 10.0

                                    Leistungsphasen(0).Bewertung = 3.0
                                    Leistungsphasen(1).Bewertung = 22.0
                                    Leistungsphasen(2).Bewertung = 25.0
                                    Leistungsphasen(3).Bewertung = 40.0
                                    Leistungsphasen(4).Bewertung = 10.0

                            End Select
                        End If

                        If Tafelindex = 7 Then
                            Select Case LeistungsbildSub
                                Case False
                                    Leistungsphasen(0).Bezeichnung = "Klären der Aufgabenstellung"
                                    Leistungsphasen(1).Bezeichnung = "Ermitteln der Planungsvorgaben"
                                    Leistungsphasen(2).Bezeichnung = "Vorentwurf"
                                    Leistungsphasen(3).Bezeichnung = "Entwurf"
                                    Leistungsphasen(4).Bezeichnung = "Planfassung für die Anzeige oder Genehmigung"

                                    Leistungsphasen(0).BewertungMax = 3.0
                                    Leistungsphasen(1).BewertungMax = 20.0
                                    Leistungsphasen(2).BewertungMax = 40.0
                                    Leistungsphasen(3).BewertungMax = 30.0
                                    Leistungsphasen(4).BewertungMax = 7.0

                                    Leistungsphasen(0).Bewertung = 3.0
                                    Leistungsphasen(1).Bewertung = 20.0
                                    Leistungsphasen(2).Bewertung = 40.0
                                    Leistungsphasen(3).Bewertung = 30.0
                                    Leistungsphasen(4).Bewertung = 7.0

                                Case True
                                    Leistungsphasen(0).Bezeichnung = "Klären der Aufgabenstellung"
                                    Leistungsphasen(1).Bezeichnung = "Ermitteln und Bewerten der Planungsgrundlagen"
                                    Leistungsphasen(2).Bezeichnung = "Ermitteln und Bewerten des Eingriffs"
                                    Leistungsphasen(3).Bezeichnung = "Vorläufige Planfassung"
                                    Leistungsphasen(4).Bezeichnung = "Endgültige Planfassung"

                                    Leistungsphasen(0).BewertungMax = 3.0
                                    Leistungsphasen(1).BewertungMax = 22.0
                                    Leistungsphasen(2).BewertungMax = 25.0
                                    Leistungsphasen(3).BewertungMax = 40.0
                                    Leistungsphasen(4).BewertungMax = 10.0

                                    Leistungsphasen(0).Bewertung = 3.0
                                    Leistungsphasen(1).Bewertung = 22.0
                                    Leistungsphasen(2).Bewertung = 25.0
                                    Leistungsphasen(3).Bewertung = 40.0
                                    Leistungsphasen(4).Bewertung = 10.0
                            End Select
                        End If

                        If Tafelindex = 19 Then 'Stellt Leistungsphasen um auf 2013 und die alte Rifkind-Tabelle
                            Select Case LeistungsbildSub
                                Case False
                                    Leistungsphasen(0).Bezeichnung = "Grundlagenermittlung"
                                    Leistungsphasen(1).Bezeichnung = "Geodätisches Festpunktfeld"
                                    Leistungsphasen(2).Bezeichnung = "Vermessungstechnische Lage- und Höhenpläne"
                                    Leistungsphasen(3).Bezeichnung = "Absteckungsunterlagen"
                                    If Leistungsphasen.Count < 6 Then
                                        Leistungsphasen.Add(New Leistungsphase("Absteckung für Entwurf", 5, 5))
                                        Leistungsphasen.Add(New Leistungsphase("Geländeschnitte", 10, 10))
                                    End If
                                    Leistungsphasen(0).BewertungMax = 3.0
                                    Leistungsphasen(1).BewertungMax = 15.0
                                    Leistungsphasen(2).BewertungMax = 52.0
                                    Leistungsphasen(3).BewertungMax = 15.0
                                    Leistungsphasen(0).Bewertung = 3.0
                                    Leistungsphasen(1).Bewertung = 15.0
                                    Leistungsphasen(2).Bewertung = 52.0
                                    Leistungsphasen(3).Bewertung = 15.0

                                Case True
                                    Leistungsphasen(0).Bezeichnung = "Baugeometrische Beratung"
                                    Leistungsphasen(1).Bezeichnung = "Absteckung für die Bauausführung"
                                    Leistungsphasen(2).Bezeichnung = "Bauausführungsvermessung"
                                    Leistungsphasen(3).Bezeichnung = "Vermessungstechn. Überwachung der Bauausf."
                                    If Leistungsphasen.Count > 4 Then
                                        Leistungsphasen.Remove(Leistungsphasen(4))
                                        Leistungsphasen.Remove(Leistungsphasen(4))
                                    End If

                                    Leistungsphasen(0).BewertungMax = 2.0
                                    Leistungsphasen(1).BewertungMax = 14.0
                                    Leistungsphasen(2).BewertungMax = 66.0
                                    Leistungsphasen(3).BewertungMax = 18.0
                                    Leistungsphasen(0).Bewertung = 2.0
                                    Leistungsphasen(1).Bewertung = 14.0
                                    Leistungsphasen(2).Bewertung = 66.0
                                    Leistungsphasen(3).Bewertung = 18.0
                            End Select

                        End If
                End Select

                ' Set only inside the change guard, so repeated writes of the same value do not
                ' flag the data.
                DataChanged = True
            End If
        End Set
    End Property
#End Region

#Region "Property LeistungsbildSub1"
    Public Property LeistungsbildSub1 As String
        Get
            Return mLeistungsbildSub1
        End Get
        Set(value As String)
            mLeistungsbildSub1 = value
        End Set
    End Property
#End Region

#Region "Property LeistungsbildSub2"
    Public Property LeistungsbildSub2 As String
        Get
            Return mLeistungsbildSub2
        End Get
        Set(value As String)
            mLeistungsbildSub2 = value
        End Set
    End Property
#End Region

#Region "Property Leistungsphasen"
    <System.Runtime.InteropServices.ComVisible(False)>
    Public Property Leistungsphasen As List(Of Leistungsphase) 'Liste der Leistungsphasen
        Get
            Return mLeistungsphasen
        End Get
        Set(value As List(Of Leistungsphase))
            mLeistungsphasen = value
        End Set
    End Property
#End Region

#Region "ReadOnlyProperty LeistungsphasenGesamtbewertung"
    ''' <summary>
    ''' Sum of the weights in percent. It is 100 after LeistungsbildSub has reset the weights of a
    ''' complete profile.
    ''' </summary>
    Public ReadOnly Property LeistungsphasenGesamtbewertung As Double
        Get
            LeistungsphasenGesamtbewertung = 0
            For Each Phase As Leistungsphase In Leistungsphasen
                LeistungsphasenGesamtbewertung += Phase.Bewertung
            Next
        End Get

    End Property
#End Region
#End Region

#Region "Eigenschaften und Methoden für die Klasse Honorarzeile"

#Region "Property Honorarzeilen2013"
    ''' <summary>
    ''' Each table must be sorted ascending by Spalte0 with distinct values and hold at least two
    ''' rows, because ObererZeilenIndex and the interpolation rely on it. The setter keeps the
    ''' caller's list itself, so later changes to that list show up here.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisible(False)>
    Public Property Honorarzeilen2013 As List(Of Honorarzeile) 'Honorarzeilen 2013
        Set(value As List(Of Honorarzeile))

            mHonorarzeilen2013 = value

        End Set
        Get
            Return mHonorarzeilen2013
        End Get
    End Property
#End Region

#Region "Property Honorarzeilen2013RifT"
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Property Honorarzeilen2013RifT As List(Of Honorarzeile) 'Honorarzeilen 2013
        Set(value As List(Of Honorarzeile))

            mHonorarzeilen2013RifT = value

        End Set
        Get
            Return mHonorarzeilen2013RifT
        End Get
    End Property
#End Region

#Region "Property Honorarzeilen2013AHO"
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Property Honorarzeilen2013AHO As List(Of Honorarzeile) 'Honorarzeilen 2013
        Set(value As List(Of Honorarzeile))

            mHonorarzeilen2013AHO = value

        End Set
        Get
            Return mHonorarzeilen2013AHO
        End Get
    End Property
#End Region

#Region "Property Honorarzeilen2013AHOi"
    <System.Runtime.InteropServices.ComVisible(False)>
    Public Property Honorarzeilen2013AHOi As List(Of Honorarzeile) 'Honorarzeilen 2013
        Set(value As List(Of Honorarzeile))

            mHonorarzeilen2013AHOi = value

        End Set
        Get
            Return mHonorarzeilen2013AHOi
        End Get
    End Property
#End Region

#Region "Property Honorarzeilen2013AHOh"
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Property Honorarzeilen2013AHOh As List(Of Honorarzeile) 'Honorarzeilen 2013
        Set(value As List(Of Honorarzeile))

            mHonorarzeilen2013AHOh = value

        End Set
        Get
            Return mHonorarzeilen2013AHOh
        End Get
    End Property
#End Region

#Region "Property Honorarzeilen2013HIVKom"
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Property Honorarzeilen2013HIVKom As List(Of Honorarzeile) 'Honorarzeilen 2013
        Set(value As List(Of Honorarzeile))

            mHonorarzeilen2013HIVKom = value

        End Set
        Get
            Return mHonorarzeilen2013HIVKom
        End Get
    End Property
#End Region

#Region "Property Honorarzeilen2009"
    <System.Runtime.InteropServices.ComVisible(False)>
    Public Property Honorarzeilen2009 As List(Of Honorarzeile) 'Honorarzeilen 2009
        Set(value As List(Of Honorarzeile))

            mHonorarzeilen2009 = value

        End Set
        Get
            Return mHonorarzeilen2009
        End Get
    End Property
#End Region

#Region "Property Honorarzeilen2009RifT"
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Property Honorarzeilen2009RifT As List(Of Honorarzeile) 'Honorarzeilen 2009 aus der Rifkind-Tabelle
        Set(value As List(Of Honorarzeile))

            mHonorarzeilen2009RifT = value

        End Set
        Get
            Return mHonorarzeilen2009RifT
        End Get
    End Property
#End Region

#Region "Property Honorarzeilen2009AHOi"
    <System.Runtime.InteropServices.ComVisible(False)>
    Public Property Honorarzeilen2009AHOi As List(Of Honorarzeile) 'Honorarzeilen 2009
        Set(value As List(Of Honorarzeile))

            mHonorarzeilen2009AHOi = value

        End Set
        Get
            Return mHonorarzeilen2009AHOi
        End Get
    End Property
#End Region

#Region "Property Honorarzeilen2009AHOh"
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Property Honorarzeilen2009AHOh As List(Of Honorarzeile) 'Honorarzeilen 2009
        Set(value As List(Of Honorarzeile))

            mHonorarzeilen2009AHOh = value

        End Set
        Get
            Return mHonorarzeilen2009AHOh
        End Get
    End Property
#End Region

#Region "Property Honorarzeilen2009HIVKom"
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Property Honorarzeilen2009HIVKom As List(Of Honorarzeile) 'Honorarzeilen 2009 HIVKom
        Set(value As List(Of Honorarzeile))

            mHonorarzeilen2009HIVKom = value

        End Set
        Get
            Return mHonorarzeilen2009HIVKom
        End Get
    End Property
#End Region

#Region "Property Honorarzeilen2002"
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Property Honorarzeilen2002 As List(Of Honorarzeile) 'Honorarzeilen 2002
        Set(value As List(Of Honorarzeile))

            mHonorarzeilen2002 = value

        End Set
        Get
            Return mHonorarzeilen2002
        End Get
    End Property
#End Region

#Region "Property Honorarzeilen1996"
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Property Honorarzeilen1996 As List(Of Honorarzeile) 'Honorarzeilen 1996
        Set(value As List(Of Honorarzeile))

            mHonorarzeilen1996 = value

        End Set
        Get
            Return mHonorarzeilen1996
        End Get
    End Property
#End Region

#Region "Property Honorarzeilen1991"
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Property Honorarzeilen1991 As List(Of Honorarzeile) 'Honorarzeilen 1991
        Set(value As List(Of Honorarzeile))

            mHonorarzeilen1991 = value

        End Set
        Get
            Return mHonorarzeilen1991
        End Get
    End Property
#End Region

#Region "Property HonorarzeilenRifT"
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Property HonorarzeilenRifT As List(Of Honorarzeile) 'HonorarzeilenRifTabelle aus Dienstvertrag
        Set(value As List(Of Honorarzeile))

            mHonorarzeilenRifT = value

        End Set
        Get
            Return mHonorarzeilenRifT
        End Get
    End Property
#End Region

#Region "Property HonorarzeilenAHOi"
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Property HonorarzeilenAHOi As List(Of Honorarzeile) 'Honorarzeilen AHO aus Dienstvertrag
        Set(value As List(Of Honorarzeile))

            mHonorarzeilenAHOi = value

        End Set
        Get
            Return mHonorarzeilenAHOi
        End Get
    End Property
#End Region

#Region "Property HonorarzeilenAHOh"
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Property HonorarzeilenAHOh As List(Of Honorarzeile) 'Honorarzeilen AHO aus Dienstvertrag
        Set(value As List(Of Honorarzeile))

            mHonorarzeilenAHOh = value

        End Set
        Get
            Return mHonorarzeilenAHOh
        End Get
    End Property
#End Region

#Region "Property HonorarzeilenHIVKom"
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Property HonorarzeilenHIVKom As List(Of Honorarzeile) 'Honorarzeilen HIVKom aus Dienstvertrag
        Set(value As List(Of Honorarzeile))

            mHonorarzeilenHIVKom = value

        End Set
        Get
            Return mHonorarzeilenHIVKom
        End Get
    End Property
#End Region

#End Region

#Region "Eigenschaften und Methoden für die Klasse Honorarsätze"

#Region "Property Honorarsatz"
    ''' <summary>
    ''' The accepted range is 0 to 1: 0 is the minimum fee, 1 the maximum and 0.5 midway between
    ''' them. A value outside the range is reported when ShowMessages is on and replaced by 0.
    ''' </summary>
    Public Property Honorarsatz As Double
        Set(value As Double)
            If value > 1.0 Then
                If ShowMessages Then
                    MsgBox("Der Höchstsatz entspricht 100 %", MsgBoxStyle.Critical, "HOAI-HonorarXLAM")
                End If
                value = 0
            End If
            If value < 0 Then
                If ShowMessages Then
                    MsgBox("Der Mindestsatz entspricht 0 %", MsgBoxStyle.Critical, "HOAI-HonorarXLAM")
                End If
                value = 0
            End If
            mHonorarsatz = value
            DataChanged = True
        End Set

        Get
            Return mHonorarsatz
        End Get
    End Property
#End Region

#Region "Property HonorarsatzIndex"

    'Methode HonorarsatzIndex
    Public Property HonorarsatzIndex As Short
        Get
            Return mHonorarsatzIndex
        End Get

        Set(value As Short)
            mHonorarsatzIndex = value

            ' The fractions 0.3333 and 0.6666 are cut, not rounded. Between 9,000 and 12,000,
            ' index 2 yields 9,999.90 rather than 10,000. Index 7 also gives 0, while the stored
            ' index stays 7. Values beyond 7 change only the index.
            Select Case value
                Case 0
                    Honorarsatz = 0
                Case 1
                    Honorarsatz = 0.25
                Case 2
                    Honorarsatz = 0.3333
                Case 3
                    Honorarsatz = 0.5
                Case 4
                    Honorarsatz = 0.6666
                Case 5
                    Honorarsatz = 0.75
                Case 6
                    Honorarsatz = 1.0
                Case 7
                    Honorarsatz = 0
            End Select
            DataChanged = True
        End Set
    End Property
#End Region

#End Region

#Region "Eigenschaften für das Handling der Eingangsangabe"

#Region "Property Eingangswert"
    Public Property Eingangswert As String
        Get
            Return mEingangswert
        End Get
        Set(value As String)
            mEingangswert = value
        End Set
    End Property
#End Region

#Region "Property Eingangseinheit"
    ''' <summary>
    ''' The stored text "Waehrung" is a placeholder, resolved on each read to the current currency
    ''' label, so the unit follows a later EUR/DM switch. Any other text is returned as stored.
    ''' </summary>
    Public Property Eingangseinheit As String
        Get
            Select Case mEingangseinheit
                Case "Waehrung"
                    Eingangseinheit = Waehrung
                Case Else
                    Eingangseinheit = mEingangseinheit
            End Select
        End Get
        Set(value As String)

            mEingangseinheit = value

        End Set
    End Property
#End Region

#End Region

#Region "Eigenschaften für die Ausgabe"

#Region "Property Grundhonorar"
    Public ReadOnly Property Grundhonorar As Double
        Get
            ' An input of 0 counts as empty. The table lookups are skipped and the fee is 0 rather
            ' than a value extended from the first row pair.
            If mEingangsangabe = 0 Then
                Grundhonorar = 0
                Exit Property
            End If

            ' Interpolates linearly between minimum and maximum by Honorarsatz. Example: minimum
            ' 10,000, maximum 14,000 and Honorarsatz 0.25 give 10,000 + 4,000 * 0.25 = 11,000.
            Grundhonorar = HonorarMindestsatz + (HonorarHoechstsatz - HonorarMindestsatz) * Honorarsatz
            ' Editions below 6 compute in DM. 1.95583 is the fixed number of DM per euro, so
            ' 19,558.30 DM become 10,000.00 EUR.
            If AusgabeGewaehlt < 6 And EuroStattDM = True Then
                Grundhonorar = Grundhonorar / 1.95583
            End If


        End Get
    End Property
#End Region

#Region "Property NKvH"
    ''' <summary>
    ''' Sets the number of decimal places for phase weights. The setter rounds the weights of the
    ''' phases present now, and phases added later keep their own precision.
    ''' </summary>
    Public Property NKvH As Integer
        Get
            NKvH = mNKvH
        End Get
        Set(value As Integer)
            mNKvH = value
            For Each Leistungsphase As Leistungsphase In Leistungsphasen
                ' Math.Round rounds halves to the even digit, so with 0 places 2.5 gives 2 and 3.5
                ' gives 4.
                Leistungsphase.Bewertung = Math.Round(Leistungsphase.Bewertung, mNKvH)
            Next
        End Set
    End Property
#End Region

#Region "ReadOnlyProperty Gesamtbewertung"
    ''' <summary>
    ''' Sum of the phase weights in percent, 100 for a complete profile. It is the same sum as
    ''' LeistungsphasenGesamtbewertung, read from the field instead of the property.
    ''' </summary>
    Public ReadOnly Property Gesamtbewertung As Double
        Get
            Gesamtbewertung = 0
            For Each Leistungsphase As Leistungsphase In mLeistungsphasen
                Gesamtbewertung += Leistungsphase.Bewertung
            Next
        End Get
    End Property
#End Region

#Region "ReadOnlyProperty GrundhonorarBewertet"
    ''' <summary>
    ''' The fee weighted by the phases that are actually commissioned.
    ''' </summary>
    Public ReadOnly Property GrundhonorarBewertet As Double
        Get
            ' Gesamtbewertung is in percent, hence the division by 100. Example: 85 % of 10,000.00
            ' gives 8,500.00. The result is rounded to cents, while Grundhonorar itself is not
            ' rounded.
            GrundhonorarBewertet = Math.Round((Gesamtbewertung / 100 * Grundhonorar), 2)
        End Get
    End Property
#End Region

#Region "ReadOnlyProperty HonorarMindestsatz"
    ''' <summary>
    ''' Minimum fee for the current input and Zone. It is a straight line through the fee of row
    ''' ObererZeilenIndex and the fee of the next row, both read in the zone's minimum column.
    ''' AusgabeGewaehlt must be 4 to 9, since only these editions have tables here; for other values
    ''' every lookup returns 0.
    ''' </summary>
    Public ReadOnly Property HonorarMindestsatz As Double
        Get
            Select Case AusgabeGewaehlt
                Case 9, 8, 7
                    ' Computed as slope times distance from the left row, plus the left row's fee.
                    ' Example: rows 25,000 → 3,000 and 30,000 → 3,500 with an input of 27,000 give
                    ' (3,500 - 3,000) / (30,000 - 25,000) * (27,000 - 25,000) + 3,000 = 3,200. Two
                    ' adjacent rows with the same Spalte0 make the divisor 0. Double division then
                    ' yields Infinity or NaN instead of throwing.
                    HonorarMindestsatz = (UntererTafelwert(Zone) - ObererTafelwert(Zone)) / (UntererEingangswert - ObererEingangswert) * (Eingangsangabe - ObererEingangswert) + ObererTafelwert(Zone)
                Case 6
                    ' In the editions up to 6, Tafelindex 3 keeps a separate column pair per zone.
                    ' Zone 0 reads Spalte1 and Spalte2, and zone 1 reads Spalte3 and Spalte4,
                    ' hence the extra + 1 for every zone but the first.
                    If Tafelindex = 3 And Zone <> 0 Then
                        HonorarMindestsatz = (UntererTafelwert(Zone + 1) - ObererTafelwert(Zone + 1)) / (UntererEingangswert - ObererEingangswert) * (Eingangsangabe - ObererEingangswert) + ObererTafelwert(Zone + 1)
                    Else
                        HonorarMindestsatz = (UntererTafelwert(Zone) - ObererTafelwert(Zone)) / (UntererEingangswert - ObererEingangswert) * (Eingangsangabe - ObererEingangswert) + ObererTafelwert(Zone)
                    End If
                ' Covers every edition below 6. With EuroStattDM the input enters in DM through
                ' EingangsAngabeWaehrung because these tables are in DM. Grundhonorar then divides
                ' the DM result by 1.95583.
                Case Is < 6
                    If EuroStattDM Then
                        If Tafelindex = 3 And Zone <> 0 Then
                            HonorarMindestsatz = (UntererTafelwert(Zone + 1) - ObererTafelwert(Zone + 1)) / (UntererEingangswert - ObererEingangswert) * (EingangsAngabeWaehrung - ObererEingangswert) + ObererTafelwert(Zone + 1)
                        Else
                            HonorarMindestsatz = (UntererTafelwert(Zone) - ObererTafelwert(Zone)) / (UntererEingangswert - ObererEingangswert) * (EingangsAngabeWaehrung - ObererEingangswert) + ObererTafelwert(Zone)
                        End If
                    ElseIf Tafelindex = 3 And Zone <> 0 Then
                        HonorarMindestsatz = (UntererTafelwert(Zone + 1) - ObererTafelwert(Zone + 1)) / (UntererEingangswert - ObererEingangswert) * (Eingangsangabe - ObererEingangswert) + ObererTafelwert(Zone + 1)
                    Else
                        HonorarMindestsatz = (UntererTafelwert(Zone) - ObererTafelwert(Zone)) / (UntererEingangswert - ObererEingangswert) * (Eingangsangabe - ObererEingangswert) + ObererTafelwert(Zone)
                    End If
            End Select
        End Get
    End Property
#End Region

#Region "ReadOnlyProperty EingangsAngabeWaehrung"
    ''' <summary>
    ''' The input expressed in DM for the DM tables of the older editions. Only a Tafelindex below 3
    ''' or above 9 is converted; tables 3 to 9 pass the input unchanged. Example: 100,000 EUR
    ''' becomes 195,583 DM.
    ''' </summary>
    Private ReadOnly Property EingangsAngabeWaehrung As Double
        Get
            ' The same index test appears in EuroStattDM, and the two must stay in step. Otherwise
            ' a stored input is rescaled in one place and read unconverted in the other.
            If Tafelindex < 3 Or Tafelindex > 9 Then
                EingangsAngabeWaehrung = Eingangsangabe * 1.95583
            Else
                EingangsAngabeWaehrung = Eingangsangabe
            End If
        End Get
    End Property
#End Region

#Region "ReadOnlyProperty HonorarHoechstsatz"
    ''' <summary>
    ''' Uses the same interpolation as HonorarMindestsatz, one column further right. Zone 4 reads
    ''' Spalte6, the last column, so zones run from 0 to 4; for Zone 5 no column matches and the
    ''' lookups return 0.
    ''' </summary>
    Public ReadOnly Property HonorarHoechstsatz As Double
        Get
            Select Case AusgabeGewaehlt
                Case 9, 8, 7
                    ' Zone + 1 makes the maximum of zone n the same column as the minimum of zone
                    ' n + 1. The two zones therefore meet at one value for any input.
                    HonorarHoechstsatz = (UntererTafelwert(Zone + 1) - ObererTafelwert(Zone + 1)) / (UntererEingangswert - ObererEingangswert) * (Eingangsangabe - ObererEingangswert) + ObererTafelwert(Zone + 1)
                Case 6
                    If Tafelindex = 3 And Zone <> 0 Then
                        HonorarHoechstsatz = (UntererTafelwert(Zone + 2) - ObererTafelwert(Zone + 2)) / (UntererEingangswert - ObererEingangswert) * (Eingangsangabe - ObererEingangswert) + ObererTafelwert(Zone + 2)
                    Else
                        HonorarHoechstsatz = (UntererTafelwert(Zone + 1) - ObererTafelwert(Zone + 1)) / (UntererEingangswert - ObererEingangswert) * (Eingangsangabe - ObererEingangswert) + ObererTafelwert(Zone + 1)
                    End If
                ' Mirrors the DM handling of HonorarMindestsatz. The minimum and maximum must be
                ' read with the same input value, or Honorarsatz would interpolate between fees
                ' for two different amounts.
                Case Is < 6
                    If EuroStattDM Then
                        If Tafelindex = 3 And Zone <> 0 Then
                            HonorarHoechstsatz = (UntererTafelwert(Zone + 2) - ObererTafelwert(Zone + 2)) / (UntererEingangswert - ObererEingangswert) * (EingangsAngabeWaehrung - ObererEingangswert) + ObererTafelwert(Zone + 2)
                        Else
                            HonorarHoechstsatz = (UntererTafelwert(Zone + 1) - ObererTafelwert(Zone + 1)) / (UntererEingangswert - ObererEingangswert) * (EingangsAngabeWaehrung - ObererEingangswert) + ObererTafelwert(Zone + 1)
                        End If
                    ElseIf Tafelindex = 3 And Zone <> 0 Then
                        HonorarHoechstsatz = (UntererTafelwert(Zone + 2) - ObererTafelwert(Zone + 2)) / (UntererEingangswert - ObererEingangswert) * (Eingangsangabe - ObererEingangswert) + ObererTafelwert(Zone + 2)
                    Else
                        HonorarHoechstsatz = (UntererTafelwert(Zone + 1) - ObererTafelwert(Zone + 1)) / (UntererEingangswert - ObererEingangswert) * (Eingangsangabe - ObererEingangswert) + ObererTafelwert(Zone + 1)
                    End If
            End Select
        End Get
    End Property
#End Region

#End Region

#Region "Eigenschaften für das Handling der Eingangsangabe"
#Region "Property Tafelindex"
    ''' <summary>
    ''' The value is stored as Short, and CShort throws OverflowException above 32,767. Tafelindex
    ''' also decides which inputs count as money (below 3 or above 9) and which Umbau bounds apply.
    ''' </summary>
    Public Property Tafelindex As Integer
        Get
            Return mTafelindex
        End Get

        Set(value As Integer)
            mTafelindex = CShort(value)
            DataChanged = True
        End Set

    End Property
#End Region

#Region "Property Zone Dim mZone As Short"

    Public Property Zone As Short
        Get
            Return mZone
        End Get

        Set(value As Short)
            mZone = value
            DataChanged = True
        End Set

    End Property

#End Region

#Region "Property Zone aus Excel Dim mZoneXLA As Short"

    Public Property ZoneXLA As String
        Get
            Return mZoneXLA
        End Get
        Set(value As String)
            ' Leading and trailing blanks are removed so that " II " matches.
            value = Trim(value)
            mZoneXLA = value
            If AusgabeGewaehlt < 7 And Zonen.Count < 3 Then
                ' Select Case compares strings case-sensitively under the default Option Compare
                ' Binary, hence the separate upper and lower case entries. Mixed forms such as
                ' "Ii" are rejected.
                Select Case value
                    Case "N"
                        Zone = 0
                    Case "n"
                        Zone = 0
                    Case "S"
                        Zone = 1
                    Case "s"
                        Zone = 1
                    Case Else
                        If ShowMessages Then
                            MsgBox("Die Angegebene Honorarzone ist ungültig." & vbCrLf & "Geben Sie bitte N für Normalstufe oder S für Schwierigkeitsstufe an", MsgBoxStyle.Exclamation, "HOAI-HonorarXLAM")
                        End If
                        Zone = Nothing
                End Select
            Else ' Für HOAI 2009 die Zonen 1 bis x abfragen

                Select Case value
                    Case "I", "i", "1"
                        Zone = 0
                    Case "II", "ii", "2"
                        Zone = 1
                    Case "III", "iii", "3"
                        Zone = 2
                    Case "IV", "iv", "4"
                        Zone = 3
                    Case "V", "v", "5"
                        Zone = 4
                    Case Else
                        If ShowMessages Then
                            MsgBox("Die Angegebene Honorarzone ist ungültig." & vbCrLf & "Für die angegebene Honorartafel sind die Honorarzonen 1-" & Zonen.Count & " möglich", MsgBoxStyle.Exclamation, "HOAI-HonorarXLAM")
                        End If
                        Zone = Nothing
                End Select
                ' Catches zones the parser accepts but the table lacks. For example, "V" gives
                ' zone 4, while a table with three zones ends at index 2.
                If Zone > Zonen.Count - 1 Then
                    If ShowMessages Then
                        MsgBox("Die Angegebene Honorarzone ist ungültig." & vbCrLf & "Für die angegebene Honorartafel sind die Honorarzonen 1-" & Zonen.Count & " möglich", MsgBoxStyle.Exclamation, "HOAI-HonorarXLAM")
                    End If
                    Zone = Nothing
                End If
            End If

        End Set
    End Property
#End Region

#Region "Property get UntererTafelwert Zone 0 bis 5, 0 = 1, 1 = 2 etc"
    ''' <summary>
    ''' Returns the fee at the row after ObererZeilenIndex, using the same column mapping as
    ''' ObererTafelwert. Under InterPolAufNull below the table it is row 0 itself, paired with the
    ''' zero point from ObererTafelwert.
    ''' </summary>
    Public ReadOnly Property UntererTafelwert(ZoneX As Short) As Double
        Get
            Select Case AusgabeGewaehlt
                Case 8, 9
                    Select Case FortschreibungGewaehlt
                        Case 0, 1 'Default
                            ' The zero-based interpolation applies only to the default tables. The
                            ' Rifkind, AHO and HIVKom branches always use the row pair and so
                            ' extend their first pair downwards.
                            If HOAIUnterschritten And InterPolAufNull Then
                                Select Case ZoneX
                                    Case 0
                                        Return Honorarzeilen2013(0).Spalte1
                                    Case 1
                                        Return Honorarzeilen2013(0).Spalte2
                                    Case 2
                                        Return Honorarzeilen2013(0).Spalte3
                                    Case 3
                                        Return Honorarzeilen2013(0).Spalte4
                                    Case 4
                                        Return Honorarzeilen2013(0).Spalte5
                                    Case 5
                                        Return Honorarzeilen2013(0).Spalte6
                                End Select
                            Else
                                Select Case ZoneX
                                    Case 0
                                        Return Honorarzeilen2013(ObererZeilenIndex + 1).Spalte1
                                    Case 1
                                        Return Honorarzeilen2013(ObererZeilenIndex + 1).Spalte2
                                    Case 2
                                        Return Honorarzeilen2013(ObererZeilenIndex + 1).Spalte3
                                    Case 3
                                        Return Honorarzeilen2013(ObererZeilenIndex + 1).Spalte4
                                    Case 4
                                        Return Honorarzeilen2013(ObererZeilenIndex + 1).Spalte5
                                    Case 5
                                        Return Honorarzeilen2013(ObererZeilenIndex + 1).Spalte6
                                End Select
                            End If

                        Case 2 'Rifkind-Tabelle
                            Select Case ZoneX
                                Case 0
                                    Return Honorarzeilen2013RifT(ObererZeilenIndex + 1).Spalte1
                                Case 1
                                    Return Honorarzeilen2013RifT(ObererZeilenIndex + 1).Spalte2
                                Case 2
                                    Return Honorarzeilen2013RifT(ObererZeilenIndex + 1).Spalte3
                                Case 3
                                    Return Honorarzeilen2013RifT(ObererZeilenIndex + 1).Spalte4
                                Case 4
                                    Return Honorarzeilen2013RifT(ObererZeilenIndex + 1).Spalte5
                                Case 5
                                    Return Honorarzeilen2013RifT(ObererZeilenIndex + 1).Spalte6
                            End Select

                        Case 3
                            ' When no general 2013 AHO rows are loaded, the infrastructure table
                            ' is read instead. ObererTafelwert, the two Eingangswert properties
                            ' and ObererZeilenIndex make the same switch, so row index and fees
                            ' always come from one list.
                            If AHOisIorH Then
                                Select Case ZoneX
                                    Case 0
                                        Return Honorarzeilen2013AHOi(ObererZeilenIndex + 1).Spalte1
                                    Case 1
                                        Return Honorarzeilen2013AHOi(ObererZeilenIndex + 1).Spalte2
                                    Case 2
                                        Return Honorarzeilen2013AHOi(ObererZeilenIndex + 1).Spalte3
                                    Case 3
                                        Return Honorarzeilen2013AHOi(ObererZeilenIndex + 1).Spalte4
                                    Case 4
                                        Return Honorarzeilen2013AHOi(ObererZeilenIndex + 1).Spalte5
                                    Case 5
                                        Return Honorarzeilen2013AHOi(ObererZeilenIndex + 1).Spalte6
                                End Select
                            Else
                                Select Case ZoneX
                                    Case 0
                                        Return Honorarzeilen2013AHO(ObererZeilenIndex + 1).Spalte1
                                    Case 1
                                        Return Honorarzeilen2013AHO(ObererZeilenIndex + 1).Spalte2
                                    Case 2
                                        Return Honorarzeilen2013AHO(ObererZeilenIndex + 1).Spalte3
                                    Case 3
                                        Return Honorarzeilen2013AHO(ObererZeilenIndex + 1).Spalte4
                                    Case 4
                                        Return Honorarzeilen2013AHO(ObererZeilenIndex + 1).Spalte5
                                    Case 5
                                        Return Honorarzeilen2013AHO(ObererZeilenIndex + 1).Spalte6
                                End Select
                            End If

                        Case 4
                            Select Case ZoneX
                                Case 0
                                    Return Honorarzeilen2013AHOh(ObererZeilenIndex + 1).Spalte1
                                Case 1
                                    Return Honorarzeilen2013AHOh(ObererZeilenIndex + 1).Spalte2
                                Case 2
                                    Return Honorarzeilen2013AHOh(ObererZeilenIndex + 1).Spalte3
                                Case 3
                                    Return Honorarzeilen2013AHOh(ObererZeilenIndex + 1).Spalte4
                                Case 4
                                    Return Honorarzeilen2013AHOh(ObererZeilenIndex + 1).Spalte5
                                Case 5
                                    Return Honorarzeilen2013AHOh(ObererZeilenIndex + 1).Spalte6
                            End Select

                        Case 5
                            Select Case ZoneX
                                Case 0
                                    Return Honorarzeilen2013HIVKom(ObererZeilenIndex + 1).Spalte1
                                Case 1
                                    Return Honorarzeilen2013HIVKom(ObererZeilenIndex + 1).Spalte2
                                Case 2
                                    Return Honorarzeilen2013HIVKom(ObererZeilenIndex + 1).Spalte3
                                Case 3
                                    Return Honorarzeilen2013HIVKom(ObererZeilenIndex + 1).Spalte4
                                Case 4
                                    Return Honorarzeilen2013HIVKom(ObererZeilenIndex + 1).Spalte5
                                Case 5
                                    Return Honorarzeilen2013HIVKom(ObererZeilenIndex + 1).Spalte6
                            End Select

                    End Select

                Case 7
                    Select Case FortschreibungGewaehlt
                        Case 0, 1 'Default
                            If HOAIUnterschritten And InterPolAufNull Then
                                Select Case ZoneX
                                    Case 0
                                        Return Honorarzeilen2009(0).Spalte1
                                    Case 1
                                        Return Honorarzeilen2009(0).Spalte2
                                    Case 2
                                        Return Honorarzeilen2009(0).Spalte3
                                    Case 3
                                        Return Honorarzeilen2009(0).Spalte4
                                    Case 4
                                        Return Honorarzeilen2009(0).Spalte5
                                    Case 5
                                        Return Honorarzeilen2009(0).Spalte6
                                End Select
                            Else
                                Select Case ZoneX
                                    Case 0
                                        Return Honorarzeilen2009(ObererZeilenIndex + 1).Spalte1
                                    Case 1
                                        Return Honorarzeilen2009(ObererZeilenIndex + 1).Spalte2
                                    Case 2
                                        Return Honorarzeilen2009(ObererZeilenIndex + 1).Spalte3
                                    Case 3
                                        Return Honorarzeilen2009(ObererZeilenIndex + 1).Spalte4
                                    Case 4
                                        Return Honorarzeilen2009(ObererZeilenIndex + 1).Spalte5
                                    Case 5
                                        Return Honorarzeilen2009(ObererZeilenIndex + 1).Spalte6
                                End Select
                            End If

                        Case 2 'Rifkind-Tabelle
                            Select Case ZoneX
                                Case 0
                                    Return Honorarzeilen2009RifT(ObererZeilenIndex + 1).Spalte1
                                Case 1
                                    Return Honorarzeilen2009RifT(ObererZeilenIndex + 1).Spalte2
                                Case 2
                                    Return Honorarzeilen2009RifT(ObererZeilenIndex + 1).Spalte3
                                Case 3
                                    Return Honorarzeilen2009RifT(ObererZeilenIndex + 1).Spalte4
                                Case 4
                                    Return Honorarzeilen2009RifT(ObererZeilenIndex + 1).Spalte5
                                Case 5
                                    Return Honorarzeilen2009RifT(ObererZeilenIndex + 1).Spalte6
                            End Select

                        Case 3
                            Select Case ZoneX
                                Case 0
                                    Return Honorarzeilen2009AHOi(ObererZeilenIndex + 1).Spalte1
                                Case 1
                                    Return Honorarzeilen2009AHOi(ObererZeilenIndex + 1).Spalte2
                                Case 2
                                    Return Honorarzeilen2009AHOi(ObererZeilenIndex + 1).Spalte3
                                Case 3
                                    Return Honorarzeilen2009AHOi(ObererZeilenIndex + 1).Spalte4
                                Case 4
                                    Return Honorarzeilen2009AHOi(ObererZeilenIndex + 1).Spalte5
                                Case 5
                                    Return Honorarzeilen2009AHOi(ObererZeilenIndex + 1).Spalte6
                            End Select

                        Case 4
                            Select Case ZoneX
                                Case 0
                                    Return Honorarzeilen2009AHOh(ObererZeilenIndex + 1).Spalte1
                                Case 1
                                    Return Honorarzeilen2009AHOh(ObererZeilenIndex + 1).Spalte2
                                Case 2
                                    Return Honorarzeilen2009AHOh(ObererZeilenIndex + 1).Spalte3
                                Case 3
                                    Return Honorarzeilen2009AHOh(ObererZeilenIndex + 1).Spalte4
                                Case 4
                                    Return Honorarzeilen2009AHOh(ObererZeilenIndex + 1).Spalte5
                                Case 5
                                    Return Honorarzeilen2009AHOh(ObererZeilenIndex + 1).Spalte6
                            End Select

                        Case 5
                            Select Case ZoneX
                                Case 0
                                    Return Honorarzeilen2009HIVKom(ObererZeilenIndex + 1).Spalte1
                                Case 1
                                    Return Honorarzeilen2009HIVKom(ObererZeilenIndex + 1).Spalte2
                                Case 2
                                    Return Honorarzeilen2009HIVKom(ObererZeilenIndex + 1).Spalte3
                                Case 3
                                    Return Honorarzeilen2009HIVKom(ObererZeilenIndex + 1).Spalte4
                                Case 4
                                    Return Honorarzeilen2009HIVKom(ObererZeilenIndex + 1).Spalte5
                                Case 5
                                    Return Honorarzeilen2009HIVKom(ObererZeilenIndex + 1).Spalte6
                            End Select

                    End Select
                Case 6

                    Select Case FortschreibungGewaehlt
                        Case 0, 1 'Default
                            If HOAIUnterschritten And InterPolAufNull Then
                                Select Case ZoneX
                                    Case 0
                                        Return Honorarzeilen2002(0).Spalte1
                                    Case 1
                                        Return Honorarzeilen2002(0).Spalte2
                                    Case 2
                                        Return Honorarzeilen2002(0).Spalte3
                                    Case 3
                                        Return Honorarzeilen2002(0).Spalte4
                                    Case 4
                                        Return Honorarzeilen2002(0).Spalte5
                                    Case 5
                                        Return Honorarzeilen2002(0).Spalte6
                                End Select
                            Else
                                Select Case ZoneX
                                    Case 0
                                        Return Honorarzeilen2002(ObererZeilenIndex + 1).Spalte1
                                    Case 1
                                        Return Honorarzeilen2002(ObererZeilenIndex + 1).Spalte2
                                    Case 2
                                        Return Honorarzeilen2002(ObererZeilenIndex + 1).Spalte3
                                    Case 3
                                        Return Honorarzeilen2002(ObererZeilenIndex + 1).Spalte4
                                    Case 4
                                        Return Honorarzeilen2002(ObererZeilenIndex + 1).Spalte5
                                    Case 5
                                        Return Honorarzeilen2002(ObererZeilenIndex + 1).Spalte6
                                End Select
                            End If

                        Case 2
                            Select Case ZoneX
                                Case 0
                                    Return HonorarzeilenRifT(ObererZeilenIndex + 1).Spalte1
                                Case 1
                                    Return HonorarzeilenRifT(ObererZeilenIndex + 1).Spalte2
                                Case 2
                                    Return HonorarzeilenRifT(ObererZeilenIndex + 1).Spalte3
                                Case 3
                                    Return HonorarzeilenRifT(ObererZeilenIndex + 1).Spalte4
                                Case 4
                                    Return HonorarzeilenRifT(ObererZeilenIndex + 1).Spalte5
                                Case 5
                                    Return HonorarzeilenRifT(ObererZeilenIndex + 1).Spalte6
                            End Select

                        Case 3
                            Select Case ZoneX
                                Case 0
                                    Return HonorarzeilenAHOi(ObererZeilenIndex + 1).Spalte1
                                Case 1
                                    Return HonorarzeilenAHOi(ObererZeilenIndex + 1).Spalte2
                                Case 2
                                    Return HonorarzeilenAHOi(ObererZeilenIndex + 1).Spalte3
                                Case 3
                                    Return HonorarzeilenAHOi(ObererZeilenIndex + 1).Spalte4
                                Case 4
                                    Return HonorarzeilenAHOi(ObererZeilenIndex + 1).Spalte5
                                Case 5
                                    Return HonorarzeilenAHOi(ObererZeilenIndex + 1).Spalte6
                            End Select

                        Case 4
                            Select Case ZoneX
                                Case 0
                                    Return HonorarzeilenAHOh(ObererZeilenIndex + 1).Spalte1
                                Case 1
                                    Return HonorarzeilenAHOh(ObererZeilenIndex + 1).Spalte2
                                Case 2
                                    Return HonorarzeilenAHOh(ObererZeilenIndex + 1).Spalte3
                                Case 3
                                    Return HonorarzeilenAHOh(ObererZeilenIndex + 1).Spalte4
                                Case 4
                                    Return HonorarzeilenAHOh(ObererZeilenIndex + 1).Spalte5
                                Case 5
                                    Return HonorarzeilenAHOh(ObererZeilenIndex + 1).Spalte6
                            End Select

                        Case 5
                            Select Case ZoneX
                                Case 0
                                    Return HonorarzeilenHIVKom(ObererZeilenIndex + 1).Spalte1
                                Case 1
                                    Return HonorarzeilenHIVKom(ObererZeilenIndex + 1).Spalte2
                                Case 2
                                    Return HonorarzeilenHIVKom(ObererZeilenIndex + 1).Spalte3
                                Case 3
                                    Return HonorarzeilenHIVKom(ObererZeilenIndex + 1).Spalte4
                                Case 4
                                    Return HonorarzeilenHIVKom(ObererZeilenIndex + 1).Spalte5
                                Case 5
                                    Return HonorarzeilenHIVKom(ObererZeilenIndex + 1).Spalte6
                            End Select

                    End Select

                ' The 1991 and 1996 editions have one table each, and FortschreibungGewaehlt is
                ' not consulted for them.
                Case 5
                    If HOAIUnterschritten And InterPolAufNull Then
                        Select Case ZoneX
                            Case 0
                                Return Honorarzeilen1996(0).Spalte1
                            Case 1
                                Return Honorarzeilen1996(0).Spalte2
                            Case 2
                                Return Honorarzeilen1996(0).Spalte3
                            Case 3
                                Return Honorarzeilen1996(0).Spalte4
                            Case 4
                                Return Honorarzeilen1996(0).Spalte5
                            Case 5
                                Return Honorarzeilen1996(0).Spalte6
                        End Select
                    Else
                        Select Case ZoneX
                            Case 0
                                Return Honorarzeilen1996(ObererZeilenIndex + 1).Spalte1
                            Case 1
                                Return Honorarzeilen1996(ObererZeilenIndex + 1).Spalte2
                            Case 2
                                Return Honorarzeilen1996(ObererZeilenIndex + 1).Spalte3
                            Case 3
                                Return Honorarzeilen1996(ObererZeilenIndex + 1).Spalte4
                            Case 4
                                Return Honorarzeilen1996(ObererZeilenIndex + 1).Spalte5
                            Case 5
                                Return Honorarzeilen1996(ObererZeilenIndex + 1).Spalte6
                        End Select
                    End If

                Case 4
                    If HOAIUnterschritten And InterPolAufNull Then
                        Select Case ZoneX
                            Case 0
                                Return Honorarzeilen1991(0).Spalte1
                            Case 1
                                Return Honorarzeilen1991(0).Spalte2
                            Case 2
                                Return Honorarzeilen1991(0).Spalte3
                            Case 3
                                Return Honorarzeilen1991(0).Spalte4
                            Case 4
                                Return Honorarzeilen1991(0).Spalte5
                            Case 5
                                Return Honorarzeilen1991(0).Spalte6
                        End Select

                    Else
                        Select Case ZoneX
                            Case 0
                                Return Honorarzeilen1991(ObererZeilenIndex + 1).Spalte1
                            Case 1
                                Return Honorarzeilen1991(ObererZeilenIndex + 1).Spalte2
                            Case 2
                                Return Honorarzeilen1991(ObererZeilenIndex + 1).Spalte3
                            Case 3
                                Return Honorarzeilen1991(ObererZeilenIndex + 1).Spalte4
                            Case 4
                                Return Honorarzeilen1991(ObererZeilenIndex + 1).Spalte5
                            Case 5
                                Return Honorarzeilen1991(ObererZeilenIndex + 1).Spalte6
                        End Select
                    End If
            End Select
        End Get

    End Property
#End Region

#Region "Property AusgabeGewaehlt"
    ''' <summary>
    ''' Eingangsangabe, ZoneXLA, EuroStattDM and every lookup branch on this value, so it must be
    ''' set first. Unlike the other selectors, it does not set DataChanged.
    ''' </summary>
    Public Property AusgabeGewaehlt As Short
        Get

            Return mAusgabeGewaehlt
        End Get

        Set(ByVal value As Short)
            mAusgabeGewaehlt = value

        End Set

    End Property
#End Region

#Region "Property FortschreibungGewaehlt"
    ''' <summary>
    ''' 0 and 1 use the edition's default table, 2 the Rifkind table, 3 AHO (general or
    ''' infrastructure), 4 AHO Hochbau and 5 HIVKom. Editions 4 and 5 ignore it, and Eingangsangabe
    ''' overwrites it with 0.
    ''' </summary>
    Public Property FortschreibungGewaehlt As Short
        Get
            Return mFortschreibungGewaehlt
        End Get

        Set(value As Short)
            mFortschreibungGewaehlt = value
            DataChanged = True
        End Set
    End Property
#End Region

#Region "Property Oberer Zeilenindex"
    ''' <summary>
    ''' Returns the index of the last row whose Spalte0 is at or below the input, and the
    ''' interpolation pairs that row with the row after it (index + 1). This only works if each
    ''' table is sorted ascending by Spalte0 and holds at least two rows; otherwise index + 1 or
    ''' Count - 2 falls outside the list. Example with rows at 25,000, 30,000 and 35,000: an input
    ''' of 27,000 gives index 0, and 30,000 gives index 1. An input of 40,000 also gives index 1, so
    ''' the last row pair is extended beyond the table.
    ''' </summary>
    Public ReadOnly Property ObererZeilenIndex As Short
        '@Value Oberer Zeilenindex nach erfolgter Suche '@Description Der Index des errechneten oberen Index der Honorartafel
        Get
            ' Stays 0 when the loop stops at the first row. Inputs below the table therefore use
            ' the first row pair, which extends that pair downwards unless the zero-based
            ' interpolation of InterPolAufNull applies.
            Dim Oberer_Zeilenindex As Short = 0
            Select Case AusgabeGewaehlt
                Case 8, 9
                    ' Each FortschreibungGewaehlt branch must search the same list that
                    ' ObererTafelwert, UntererTafelwert and the two Eingangswert properties read
                    ' for that choice. Otherwise the index points into a different table than the
                    ' fees and input values taken from it.
                    Select Case FortschreibungGewaehlt
                        Case 0, 1
                            'Prüfen ob Eingangsangabe größer ist als der
                            'oberste Eingangswert - dann oberste Tafelzeile genügt schon
                            If Eingangsangabe >= Honorarzeilen2013(Honorarzeilen2013.Count - 1).Spalte0 Then
                                ' The index is Count - 2, not Count - 1, because the pair still
                                ' needs a row after it. An input equal to the last Spalte0 lands
                                ' at the right end of the last pair and yields the last row's fee
                                ' exactly.
                                Oberer_Zeilenindex = CShort(Honorarzeilen2013.Count - 2)
                            Else
                                For Each Honorar As Honorarzeile In Honorarzeilen2013
                                    ' The test is strictly greater. A row whose Spalte0 equals the
                                    ' input stays the left end of the pair, so the interpolation
                                    ' returns that row's fee unchanged.
                                    If Honorar.Spalte0 > Eingangsangabe Then

                                        Exit For
                                    End If
                                    ' IndexOf searches from the start of the list for every row
                                    ' passed, so the cost of the search grows with the square of
                                    ' the row count.
                                    Oberer_Zeilenindex = CShort(Honorarzeilen2013.IndexOf(Honorar))
                                Next
                            End If

                        Case 2
                            'Prüfen ob Eingangsangabe größer ist als der
                            'oberste Eingangswert - dann oberste Tafelzeile genügt schon
                            If Eingangsangabe >= Honorarzeilen2013RifT(Honorarzeilen2013RifT.Count - 1).Spalte0 Then
                                Oberer_Zeilenindex = CShort(Honorarzeilen2013RifT.Count - 2)
                            Else
                                For Each Honorar As Honorarzeile In Honorarzeilen2013RifT
                                    If Honorar.Spalte0 > Eingangsangabe Then

                                        Exit For
                                    End If
                                    Oberer_Zeilenindex = CShort(Honorarzeilen2013RifT.IndexOf(Honorar))
                                Next
                            End If

                        Case 3
                            If AHOisIorH Then
                                'Prüfen ob Eingangsangabe größer ist als der
                                'oberste Eingangswert - dann oberste Tafelzeile genügt schon
                                If Eingangsangabe >= Honorarzeilen2013AHOi(Honorarzeilen2013AHOi.Count - 1).Spalte0 Then
                                    Oberer_Zeilenindex = CShort(Honorarzeilen2013AHOi.Count - 2)
                                Else
                                    For Each Honorar As Honorarzeile In Honorarzeilen2013AHOi
                                        If Honorar.Spalte0 > Eingangsangabe Then

                                            Exit For
                                        End If
                                        Oberer_Zeilenindex = CShort(Honorarzeilen2013AHOi.IndexOf(Honorar))
                                    Next
                                End If
                            Else
                                'Prüfen ob Eingangsangabe größer ist als der
                                'oberste Eingangswert - dann oberste Tafelzeile genügt schon
                                If Eingangsangabe >= Honorarzeilen2013AHO(Honorarzeilen2013AHO.Count - 1).Spalte0 Then
                                    Oberer_Zeilenindex = CShort(Honorarzeilen2013AHO.Count - 2)
                                Else
                                    For Each Honorar As Honorarzeile In Honorarzeilen2013AHO
                                        If Honorar.Spalte0 > Eingangsangabe Then

                                            Exit For
                                        End If
                                        Oberer_Zeilenindex = CShort(Honorarzeilen2013AHO.IndexOf(Honorar))
                                    Next
                                End If
                            End If

                        Case 4
                            'Prüfen ob Eingangsangabe größer ist als der
                            'oberste Eingangswert - dann oberste Tafelzeile genügt schon
                            If Eingangsangabe >= Honorarzeilen2013AHOh(Honorarzeilen2013AHOh.Count - 1).Spalte0 Then
                                Oberer_Zeilenindex = CShort(Honorarzeilen2013AHOh.Count - 2)
                            Else
                                For Each Honorar As Honorarzeile In Honorarzeilen2013AHOh
                                    If Honorar.Spalte0 > Eingangsangabe Then

                                        Exit For
                                    End If
                                    Oberer_Zeilenindex = CShort(Honorarzeilen2013AHOh.IndexOf(Honorar))
                                Next
                            End If

                        Case 5
                            'Prüfen ob Eingangsangabe größer ist als der
                            'oberste Eingangswert - dann oberste Tafelzeile genügt schon
                            If Eingangsangabe >= Honorarzeilen2013HIVKom(Honorarzeilen2013HIVKom.Count - 1).Spalte0 Then
                                Oberer_Zeilenindex = CShort(Honorarzeilen2013HIVKom.Count - 2)
                            Else
                                For Each Honorar As Honorarzeile In Honorarzeilen2013HIVKom
                                    If Honorar.Spalte0 > Eingangsangabe Then

                                        Exit For
                                    End If
                                    Oberer_Zeilenindex = CShort(Honorarzeilen2013HIVKom.IndexOf(Honorar))
                                Next
                            End If

                    End Select
                Case 7
                    Select Case FortschreibungGewaehlt
                        Case 0, 1
                            'Prüfen ob Eingangsangabe größer ist als der
                            'oberste Eingangswert - dann oberste Tafelzeile genügt schon
                            If Eingangsangabe >= Honorarzeilen2009(Honorarzeilen2009.Count - 1).Spalte0 Then
                                Oberer_Zeilenindex = CShort(Honorarzeilen2009.Count - 2)
                            Else
                                For Each Honorar As Honorarzeile In Honorarzeilen2009
                                    If Honorar.Spalte0 > Eingangsangabe Then

                                        Exit For
                                    End If
                                    Oberer_Zeilenindex = CShort(Honorarzeilen2009.IndexOf(Honorar))
                                Next
                            End If

                        Case 2
                            'Prüfen ob Eingangsangabe größer ist als der
                            'oberste Eingangswert - dann oberste Tafelzeile genügt schon
                            If Eingangsangabe >= Honorarzeilen2009RifT(Honorarzeilen2009RifT.Count - 1).Spalte0 Then
                                Oberer_Zeilenindex = CShort(Honorarzeilen2009RifT.Count - 2)
                            Else
                                For Each Honorar As Honorarzeile In Honorarzeilen2009RifT
                                    If Honorar.Spalte0 > Eingangsangabe Then

                                        Exit For
                                    End If
                                    Oberer_Zeilenindex = CShort(Honorarzeilen2009RifT.IndexOf(Honorar))
                                Next
                            End If

                        Case 3
                            'Prüfen ob Eingangsangabe größer ist als der
                            'oberste Eingangswert - dann oberste Tafelzeile genügt schon
                            If Eingangsangabe >= Honorarzeilen2009AHOi(Honorarzeilen2009AHOi.Count - 1).Spalte0 Then
                                Oberer_Zeilenindex = CShort(Honorarzeilen2009AHOi.Count - 2)
                            Else
                                For Each Honorar As Honorarzeile In Honorarzeilen2009AHOi
                                    If Honorar.Spalte0 > Eingangsangabe Then

                                        Exit For
                                    End If
                                    Oberer_Zeilenindex = CShort(Honorarzeilen2009AHOi.IndexOf(Honorar))
                                Next
                            End If

                        Case 4
                            'Prüfen ob Eingangsangabe größer ist als der
                            'oberste Eingangswert - dann oberste Tafelzeile genügt schon
                            If Eingangsangabe >= Honorarzeilen2009AHOh(Honorarzeilen2009AHOh.Count - 1).Spalte0 Then
                                Oberer_Zeilenindex = CShort(Honorarzeilen2009AHOh.Count - 2)
                            Else
                                For Each Honorar As Honorarzeile In Honorarzeilen2009AHOh
                                    If Honorar.Spalte0 > Eingangsangabe Then

                                        Exit For
                                    End If
                                    Oberer_Zeilenindex = CShort(Honorarzeilen2009AHOh.IndexOf(Honorar))
                                Next
                            End If

                        Case 5
                            'Prüfen ob Eingangsangabe größer ist als der
                            'oberste Eingangswert - dann oberste Tafelzeile genügt schon
                            If Eingangsangabe >= Honorarzeilen2009HIVKom(Honorarzeilen2009HIVKom.Count - 1).Spalte0 Then
                                Oberer_Zeilenindex = CShort(Honorarzeilen2009HIVKom.Count - 2)
                            Else
                                For Each Honorar As Honorarzeile In Honorarzeilen2009HIVKom
                                    If Honorar.Spalte0 > Eingangsangabe Then

                                        Exit For
                                    End If
                                    Oberer_Zeilenindex = CShort(Honorarzeilen2009HIVKom.IndexOf(Honorar))
                                Next
                            End If

                    End Select
                Case 6
                    Select Case FortschreibungGewaehlt
                        Case 0, 1
                            'Prüfen ob Eingangsangabe größer ist als der
                            'oberste Eingangswert - dann oberste Tafelzeile genügt schon
                            If Eingangsangabe >= Honorarzeilen2002(Honorarzeilen2002.Count - 1).Spalte0 Then
                                Oberer_Zeilenindex = CShort(Honorarzeilen2002.Count - 2)
                            Else
                                For Each Honorar As Honorarzeile In Honorarzeilen2002
                                    If Honorar.Spalte0 > Eingangsangabe Then

                                        Exit For
                                    End If
                                    Oberer_Zeilenindex = CShort(Honorarzeilen2002.IndexOf(Honorar))
                                Next
                            End If

                        Case 2
                            'Prüfen ob Eingangsangabe größer ist als der
                            'oberste Eingangswert - dann oberste Tafelzeile genügt schon
                            If Eingangsangabe >= HonorarzeilenRifT(HonorarzeilenRifT.Count - 1).Spalte0 Then
                                Oberer_Zeilenindex = CShort(HonorarzeilenRifT.Count - 2)
                            Else
                                For Each Honorar As Honorarzeile In HonorarzeilenRifT
                                    If Honorar.Spalte0 > Eingangsangabe Then

                                        Exit For
                                    End If
                                    Oberer_Zeilenindex = CShort(HonorarzeilenRifT.IndexOf(Honorar))
                                Next
                            End If

                        Case 3
                            'Prüfen ob Eingangsangabe größer ist als der
                            'oberste Eingangswert - dann oberste Tafelzeile genügt schon
                            If Eingangsangabe >= HonorarzeilenAHOi(HonorarzeilenAHOi.Count - 1).Spalte0 Then
                                Oberer_Zeilenindex = CShort(HonorarzeilenAHOi.Count - 2)
                            Else
                                For Each Honorar As Honorarzeile In HonorarzeilenAHOi
                                    If Honorar.Spalte0 > Eingangsangabe Then

                                        Exit For
                                    End If
                                    Oberer_Zeilenindex = CShort(HonorarzeilenAHOi.IndexOf(Honorar))
                                Next
                            End If

                        Case 4
                            'Prüfen ob Eingangsangabe größer ist als der
                            'oberste Eingangswert - dann oberste Tafelzeile genügt schon
                            If Eingangsangabe >= HonorarzeilenAHOh(HonorarzeilenAHOh.Count - 1).Spalte0 Then
                                Oberer_Zeilenindex = CShort(HonorarzeilenAHOh.Count - 2)
                            Else
                                For Each Honorar As Honorarzeile In HonorarzeilenAHOh
                                    If Honorar.Spalte0 > Eingangsangabe Then

                                        Exit For
                                    End If
                                    Oberer_Zeilenindex = CShort(HonorarzeilenAHOh.IndexOf(Honorar))
                                Next
                            End If

                        Case 5
                            'Prüfen ob Eingangsangabe größer ist als der
                            'oberste Eingangswert - dann oberste Tafelzeile genügt schon
                            If Eingangsangabe >= HonorarzeilenHIVKom(HonorarzeilenHIVKom.Count - 1).Spalte0 Then
                                Oberer_Zeilenindex = CShort(HonorarzeilenHIVKom.Count - 2)
                            Else
                                For Each Honorar As Honorarzeile In HonorarzeilenHIVKom
                                    If Honorar.Spalte0 > Eingangsangabe Then

                                        Exit For
                                    End If
                                    Oberer_Zeilenindex = CShort(HonorarzeilenHIVKom.IndexOf(Honorar))
                                Next
                            End If

                    End Select
                Case 5
                    ' The tables of editions below 6 hold DM. When the input is held in euro, the
                    ' row search runs on the value converted back to DM. HonorarMindestsatz and
                    ' HonorarHoechstsatz use the same converted value, so the row and the
                    ' interpolated point stay in one currency.
                    If AusgabeGewaehlt < 6 And EuroStattDM = True Then
                        'Prüfen ob Eingangsangabe größer ist als der
                        'oberste Eingangswert - dann oberste Tafelzeile genügt schon
                        If EingangsAngabeWaehrung >= Honorarzeilen1996(Honorarzeilen1996.Count - 1).Spalte0 Then
                            Oberer_Zeilenindex = CShort(Honorarzeilen1996.Count - 2)
                        Else
                            For Each Honorar As Honorarzeile In Honorarzeilen1996
                                If Honorar.Spalte0 > EingangsAngabeWaehrung Then

                                    Exit For
                                End If
                                Oberer_Zeilenindex = CShort(Honorarzeilen1996.IndexOf(Honorar))
                            Next
                        End If
                    Else
                        'Prüfen ob Eingangsangabe größer ist als der
                        'oberste Eingangswert - dann oberste Tafelzeile genügt schon
                        If Eingangsangabe >= Honorarzeilen1996(Honorarzeilen1996.Count - 1).Spalte0 Then
                            Oberer_Zeilenindex = CShort(Honorarzeilen1996.Count - 2)
                        Else
                            For Each Honorar As Honorarzeile In Honorarzeilen1996
                                If Honorar.Spalte0 > Eingangsangabe Then

                                    Exit For
                                End If
                                Oberer_Zeilenindex = CShort(Honorarzeilen1996.IndexOf(Honorar))
                            Next
                        End If
                    End If

                Case 4 ' Für HOAI91
                    If AusgabeGewaehlt < 6 And EuroStattDM = True Then
                        'Prüfen ob Eingangsangabe größer ist als der
                        'oberste Eingangswert - dann oberste Tafelzeile genügt schon
                        If EingangsAngabeWaehrung >= Honorarzeilen1991(Honorarzeilen1991.Count - 1).Spalte0 Then
                            Oberer_Zeilenindex = CShort(Honorarzeilen1991.Count - 2)
                        Else
                            For Each Honorar As Honorarzeile In Honorarzeilen1991
                                If Honorar.Spalte0 > EingangsAngabeWaehrung Then

                                    Exit For
                                End If
                                Oberer_Zeilenindex = CShort(Honorarzeilen1991.IndexOf(Honorar))
                            Next
                        End If
                    Else
                        'Prüfen ob Eingangsangabe größer ist als der
                        'oberste Eingangswert - dann oberste Tafelzeile genügt schon
                        If Eingangsangabe >= Honorarzeilen1991(Honorarzeilen1991.Count - 1).Spalte0 Then
                            Oberer_Zeilenindex = CShort(Honorarzeilen1991.Count - 2)
                        Else
                            For Each Honorar As Honorarzeile In Honorarzeilen1991
                                If Honorar.Spalte0 > Eingangsangabe Then

                                    Exit For
                                End If
                                Oberer_Zeilenindex = CShort(Honorarzeilen1991.IndexOf(Honorar))
                            Next
                        End If
                    End If
            End Select
            Return Oberer_Zeilenindex
        End Get
    End Property
#End Region

#Region "Property Eingangsangabe"
    Public Property Eingangsangabe As Double
        Get
            Return mEingangsangabe
        End Get

        Set(ByVal value As Double)
            Dim MsgText As String
            ' The value is stored before the checks run because HOAIUnterschritten and
            ' HOAIUeberschritten read the stored value, not the argument.
            mEingangsangabe = value
            ' Every new input resets the table choice to the default tables, so
            ' FortschreibungGewaehlt must be set after Eingangsangabe. EuroStattDM writes through
            ' this setter too and resets the choice the same way.
            FortschreibungGewaehlt = 0 'Default

            Select Case AusgabeGewaehlt
                Case 8, 9
                    ' For CheckLimits, 1 tests both ends of the table, 2 only the first row and 3
                    ' only the last row. Any other value skips the test and leaves inputs outside
                    ' the table to the lookups. The bounds always come from the edition's default
                    ' table, even when a Rifkind, AHO or HIVKom table is chosen afterwards.
                    Select Case CheckLimits
                        Case 1
                            If HOAIUnterschritten Or HOAIUeberschritten Then
                                ' Eingangseinheit turns the placeholder "Waehrung" into the
                                ' current currency label, so the message shows the unit actually
                                ' in use.
                                MsgText = "Der Eingangswert liegt außerhalb der Honorartafel. Der Wert muss zwischen " & Format(Honorarzeilen2013(0).Spalte0, "#,##0.00") & Eingangseinheit & " und " & Format(Honorarzeilen2013(Honorarzeilen2013.Count - 1).Spalte0, "#,##0.00") & Eingangseinheit & " liegen."
                                If ShowMessages Then
                                    MsgBox(MsgText, MsgBoxStyle.Critical, My.Resources.MsgProgrammDialog)
                                End If
                                mEingangsangabe = 0
                            End If
                        Case 2
                            If HOAIUnterschritten Then
                                MsgText = "Der Eingangswert liegt unterhalb der Honorartafel. Der Wert muss größer oder gleich " & Format(Honorarzeilen2013(0).Spalte0, "#,##0.00") & Eingangseinheit & " sein."
                                If ShowMessages Then
                                    MsgBox(MsgText, MsgBoxStyle.Critical, My.Resources.MsgProgrammDialog)
                                End If
                                mEingangsangabe = 0
                            End If
                        Case 3
                            If HOAIUeberschritten Then
                                MsgText = "Der Eingangswert liegt oberhalb der Honorartafel. Der Wert muss kleiner oder gleich " & Format(Honorarzeilen2013(Honorarzeilen2013.Count - 1).Spalte0, "#,##0.00") & " sein."
                                If ShowMessages Then
                                    MsgBox(MsgText, MsgBoxStyle.Critical, My.Resources.MsgProgrammDialog)
                                End If
                                mEingangsangabe = 0
                            End If

                    End Select

                Case 7
                    Select Case CheckLimits
                        Case 1
                            If HOAIUnterschritten Or HOAIUeberschritten Then
                                MsgText = "Der Eingangswert liegt außerhalb der Honorartafel. Der Wert muss zwischen " & Format(Honorarzeilen2009(0).Spalte0, "#,##0.00") & Eingangseinheit & " und " & Format(Honorarzeilen2009(Honorarzeilen2009.Count - 1).Spalte0, "#,##0.00") & Eingangseinheit & " liegen."
                                If ShowMessages Then
                                    MsgBox(MsgText, MsgBoxStyle.Critical, My.Resources.MsgProgrammDialog)
                                End If
                                mEingangsangabe = 0
                            End If
                        Case 2
                            If HOAIUnterschritten Then
                                MsgText = "Der Eingangswert liegt unterhalb der Honorartafel. Der Wert muss größer oder gleich " & Format(Honorarzeilen2009(0).Spalte0, "#,##0.00") & Eingangseinheit & " sein."
                                If ShowMessages Then
                                    MsgBox(MsgText, MsgBoxStyle.Critical, My.Resources.MsgProgrammDialog)
                                End If
                                mEingangsangabe = 0
                            End If
                        Case 3
                            If HOAIUeberschritten Then
                                MsgText = "Der Eingangswert liegt oberhalb der Honorartafel. Der Wert muss kleiner oder gleich " & Format(Honorarzeilen2009(Honorarzeilen2009.Count - 1).Spalte0, "#,##0.00") & Eingangseinheit & " sein."
                                If ShowMessages Then
                                    MsgBox(MsgText, MsgBoxStyle.Critical, My.Resources.MsgProgrammDialog)
                                End If
                                mEingangsangabe = 0
                            End If

                    End Select
                Case 6
                    Select Case CheckLimits
                        Case 1
                            If HOAIUnterschritten Or HOAIUeberschritten Then
                                MsgText = "Der Eingangswert liegt außerhalb der Honorartafel. Der Wert muss zwischen " & Format(Honorarzeilen2002(0).Spalte0, "#,##0.00") & Eingangseinheit & " und " & Format(Honorarzeilen2002(Honorarzeilen2002.Count - 1).Spalte0, "#,##0.00") & Eingangseinheit & " liegen."
                                If ShowMessages Then
                                    MsgBox(MsgText, MsgBoxStyle.Critical, My.Resources.MsgProgrammDialog)
                                End If
                                mEingangsangabe = 0
                            End If
                        Case 2
                            If HOAIUnterschritten Then
                                MsgText = "Der Eingangswert liegt unterhalb der Honorartafel. Der Wert muss größer oder gleich " & Format(Honorarzeilen2002(0).Spalte0, "#,##0.00") & Eingangseinheit & " sein."
                                If ShowMessages Then
                                    MsgBox(MsgText, MsgBoxStyle.Critical, My.Resources.MsgProgrammDialog)
                                End If
                                mEingangsangabe = 0
                            End If
                        Case 3
                            If HOAIUeberschritten Then
                                MsgText = "Der Eingangswert liegt oberhalb der Honorartafel. Der Wert muss kleiner oder gleich " & Format(Honorarzeilen2002(Honorarzeilen2002.Count - 1).Spalte0, "#,##0.00") & Eingangseinheit & " sein."
                                If ShowMessages Then
                                    MsgBox(MsgText, MsgBoxStyle.Critical, My.Resources.MsgProgrammDialog)
                                End If
                                mEingangsangabe = 0
                            End If

                    End Select

                Case 5
                    Select Case CheckLimits
                        Case 1
                            If HOAIUnterschritten Or HOAIUeberschritten Then
                                MsgText = "Der Eingangswert liegt außerhalb der Honorartafel. Der Wert muss zwischen " & Format(Honorarzeilen1996(0).Spalte0, "#,##0.00") & Eingangseinheit & " und " & Format(Honorarzeilen1996(Honorarzeilen1996.Count - 1).Spalte0, "#,##0.00") & Eingangseinheit & " liegen."
                                If ShowMessages Then
                                    MsgBox(MsgText, MsgBoxStyle.Critical, My.Resources.MsgProgrammDialog)
                                End If
                                mEingangsangabe = 0
                            End If
                        Case 2
                            If HOAIUnterschritten Then
                                MsgText = "Der Eingangswert liegt unterhalb der Honorartafel. Der Wert muss größer oder gleich " & Format(Honorarzeilen1996(0).Spalte0, "#,##0.00") & Eingangseinheit & " sein."
                                If ShowMessages Then
                                    MsgBox(MsgText, MsgBoxStyle.Critical, My.Resources.MsgProgrammDialog)
                                End If
                                mEingangsangabe = 0
                            End If
                        Case 3
                            If HOAIUeberschritten Then
                                MsgText = "Der Eingangswert liegt oberhalb der Honorartafel. Der Wert muss kleiner oder gleich " & Format(Honorarzeilen1996(Honorarzeilen1996.Count - 1).Spalte0, "#,##0.00") & Eingangseinheit & " sein."
                                If ShowMessages Then
                                    MsgBox(MsgText, MsgBoxStyle.Critical, My.Resources.MsgProgrammDialog)
                                End If
                                mEingangsangabe = 0
                            End If
                    End Select
                Case 4 ' Für HOAI91
                    Select Case CheckLimits
                        Case 1
                            If HOAIUnterschritten Or HOAIUeberschritten Then
                                MsgText = "Der Eingangswert liegt außerhalb der Honorartafel. Der Wert muss zwischen " & Format(Honorarzeilen1991(0).Spalte0, "#,##0.00") & Eingangseinheit & " und " & Format(Honorarzeilen1991(Honorarzeilen1991.Count - 1).Spalte0, "#,##0.00") & Eingangseinheit & " liegen."
                                If ShowMessages Then
                                    MsgBox(MsgText, MsgBoxStyle.Critical, My.Resources.MsgProgrammDialog)
                                End If
                                mEingangsangabe = 0
                            End If
                        Case 2
                            If HOAIUnterschritten Then
                                MsgText = "Der Eingangswert liegt unterhalb der Honorartafel. Der Wert muss größer oder gleich " & Format(Honorarzeilen1991(0).Spalte0, "#,##0.00") & Eingangseinheit & " sein."
                                If ShowMessages Then
                                    MsgBox(MsgText, MsgBoxStyle.Critical, My.Resources.MsgProgrammDialog)
                                End If
                                mEingangsangabe = 0
                            End If
                        Case 3
                            If HOAIUeberschritten Then
                                MsgText = "Der Eingangswert liegt oberhalb der Honorartafel. Der Wert muss kleiner oder gleich " & Format(Honorarzeilen1991(Honorarzeilen1991.Count - 1).Spalte0, "#,##0.00") & Eingangseinheit & " sein."
                                If ShowMessages Then
                                    MsgBox(MsgText, MsgBoxStyle.Critical, My.Resources.MsgProgrammDialog)
                                End If
                                mEingangsangabe = 0
                            End If

                    End Select
            End Select

        End Set
    End Property
#End Region

#Region "Eigenschaft ObererTafelwert Funktion nutzen"
    ''' <summary>
    ''' Returns the fee at row ObererZeilenIndex in the column for ZoneX, where 0 maps to Spalte1
    ''' and 5 to Spalte6. A ZoneX outside 0 to 5, or an edition or FortschreibungGewaehlt without a
    ''' branch, returns 0, the default of Double.
    ''' </summary>
    Public ReadOnly Property ObererTafelwert(ByVal ZoneX As Short) As Double
        Get

            Select Case AusgabeGewaehlt
                Case 8, 9
                    Select Case FortschreibungGewaehlt
                        Case 0, 1
                            ' With InterPolAufNull and an input below the first row, the left
                            ' point becomes 0 and the right point is row 0, so the fee grows in
                            ' proportion to the input. Example: row 0 at 25,000 → 3,000 and an
                            ' input of 10,000 give 3,000 * 10,000 / 25,000 = 1,200.
                            If (HOAIUnterschritten And InterPolAufNull) Then
                                Return 0
                            Else
                                Select Case ZoneX
                                    Case 0
                                        Return Honorarzeilen2013(ObererZeilenIndex).Spalte1
                                    Case 1
                                        Return Honorarzeilen2013(ObererZeilenIndex).Spalte2
                                    Case 2
                                        Return Honorarzeilen2013(ObererZeilenIndex).Spalte3
                                    Case 3
                                        Return Honorarzeilen2013(ObererZeilenIndex).Spalte4
                                    Case 4
                                        Return Honorarzeilen2013(ObererZeilenIndex).Spalte5
                                    Case 5
                                        Return Honorarzeilen2013(ObererZeilenIndex).Spalte6
                                End Select
                            End If
                        Case 2
                            Select Case ZoneX
                                Case 0
                                    Return Honorarzeilen2013RifT(ObererZeilenIndex).Spalte1
                                Case 1
                                    Return Honorarzeilen2013RifT(ObererZeilenIndex).Spalte2
                                Case 2
                                    Return Honorarzeilen2013RifT(ObererZeilenIndex).Spalte3
                                Case 3
                                    Return Honorarzeilen2013RifT(ObererZeilenIndex).Spalte4
                                Case 4
                                    Return Honorarzeilen2013RifT(ObererZeilenIndex).Spalte5
                                Case 5
                                    Return Honorarzeilen2013RifT(ObererZeilenIndex).Spalte6
                            End Select
                        Case 3
                            If AHOisIorH Then
                                Select Case ZoneX
                                    Case 0
                                        Return Honorarzeilen2013AHOi(ObererZeilenIndex).Spalte1
                                    Case 1
                                        Return Honorarzeilen2013AHOi(ObererZeilenIndex).Spalte2
                                    Case 2
                                        Return Honorarzeilen2013AHOi(ObererZeilenIndex).Spalte3
                                    Case 3
                                        Return Honorarzeilen2013AHOi(ObererZeilenIndex).Spalte4
                                    Case 4
                                        Return Honorarzeilen2013AHOi(ObererZeilenIndex).Spalte5
                                    Case 5
                                        Return Honorarzeilen2013AHOi(ObererZeilenIndex).Spalte6
                                End Select
                            Else
                                Select Case ZoneX
                                    Case 0
                                        Return Honorarzeilen2013AHO(ObererZeilenIndex).Spalte1
                                    Case 1
                                        Return Honorarzeilen2013AHO(ObererZeilenIndex).Spalte2
                                    Case 2
                                        Return Honorarzeilen2013AHO(ObererZeilenIndex).Spalte3
                                    Case 3
                                        Return Honorarzeilen2013AHO(ObererZeilenIndex).Spalte4
                                    Case 4
                                        Return Honorarzeilen2013AHO(ObererZeilenIndex).Spalte5
                                    Case 5
                                        Return Honorarzeilen2013AHO(ObererZeilenIndex).Spalte6
                                End Select
                            End If

                        Case 4
                            Select Case ZoneX
                                Case 0
                                    Return Honorarzeilen2013AHOh(ObererZeilenIndex).Spalte1
                                Case 1
                                    Return Honorarzeilen2013AHOh(ObererZeilenIndex).Spalte2
                                Case 2
                                    Return Honorarzeilen2013AHOh(ObererZeilenIndex).Spalte3
                                Case 3
                                    Return Honorarzeilen2013AHOh(ObererZeilenIndex).Spalte4
                                Case 4
                                    Return Honorarzeilen2013AHOh(ObererZeilenIndex).Spalte5
                                Case 5
                                    Return Honorarzeilen2013AHOh(ObererZeilenIndex).Spalte6
                            End Select

                        Case 5
                            Select Case ZoneX
                                Case 0
                                    Return Honorarzeilen2013HIVKom(ObererZeilenIndex).Spalte1
                                Case 1
                                    Return Honorarzeilen2013HIVKom(ObererZeilenIndex).Spalte2
                                Case 2
                                    Return Honorarzeilen2013HIVKom(ObererZeilenIndex).Spalte3
                                Case 3
                                    Return Honorarzeilen2013HIVKom(ObererZeilenIndex).Spalte4
                                Case 4
                                    Return Honorarzeilen2013HIVKom(ObererZeilenIndex).Spalte5
                                Case 5
                                    Return Honorarzeilen2013HIVKom(ObererZeilenIndex).Spalte6
                            End Select

                    End Select


                Case 7

                    Select Case FortschreibungGewaehlt
                        Case 0, 1
                            If (HOAIUnterschritten And InterPolAufNull) Then
                                Return 0
                            Else
                                Select Case ZoneX
                                    Case 0
                                        Return Honorarzeilen2009(ObererZeilenIndex).Spalte1
                                    Case 1
                                        Return Honorarzeilen2009(ObererZeilenIndex).Spalte2
                                    Case 2
                                        Return Honorarzeilen2009(ObererZeilenIndex).Spalte3
                                    Case 3
                                        Return Honorarzeilen2009(ObererZeilenIndex).Spalte4
                                    Case 4
                                        Return Honorarzeilen2009(ObererZeilenIndex).Spalte5
                                    Case 5
                                        Return Honorarzeilen2009(ObererZeilenIndex).Spalte6
                                End Select
                            End If
                        Case 2
                            Select Case ZoneX
                                Case 0
                                    Return Honorarzeilen2009RifT(ObererZeilenIndex).Spalte1
                                Case 1
                                    Return Honorarzeilen2009RifT(ObererZeilenIndex).Spalte2
                                Case 2
                                    Return Honorarzeilen2009RifT(ObererZeilenIndex).Spalte3
                                Case 3
                                    Return Honorarzeilen2009RifT(ObererZeilenIndex).Spalte4
                                Case 4
                                    Return Honorarzeilen2009RifT(ObererZeilenIndex).Spalte5
                                Case 5
                                    Return Honorarzeilen2009RifT(ObererZeilenIndex).Spalte6
                            End Select
                        Case 3
                            Select Case ZoneX
                                Case 0
                                    Return Honorarzeilen2009AHOi(ObererZeilenIndex).Spalte1
                                Case 1
                                    Return Honorarzeilen2009AHOi(ObererZeilenIndex).Spalte2
                                Case 2
                                    Return Honorarzeilen2009AHOi(ObererZeilenIndex).Spalte3
                                Case 3
                                    Return Honorarzeilen2009AHOi(ObererZeilenIndex).Spalte4
                                Case 4
                                    Return Honorarzeilen2009AHOi(ObererZeilenIndex).Spalte5
                                Case 5
                                    Return Honorarzeilen2009AHOi(ObererZeilenIndex).Spalte6
                            End Select

                        Case 4
                            Select Case ZoneX
                                Case 0
                                    Return Honorarzeilen2009AHOh(ObererZeilenIndex).Spalte1
                                Case 1
                                    Return Honorarzeilen2009AHOh(ObererZeilenIndex).Spalte2
                                Case 2
                                    Return Honorarzeilen2009AHOh(ObererZeilenIndex).Spalte3
                                Case 3
                                    Return Honorarzeilen2009AHOh(ObererZeilenIndex).Spalte4
                                Case 4
                                    Return Honorarzeilen2009AHOh(ObererZeilenIndex).Spalte5
                                Case 5
                                    Return Honorarzeilen2009AHOh(ObererZeilenIndex).Spalte6
                            End Select

                        Case 5
                            Select Case ZoneX
                                Case 0
                                    Return Honorarzeilen2009HIVKom(ObererZeilenIndex).Spalte1
                                Case 1
                                    Return Honorarzeilen2009HIVKom(ObererZeilenIndex).Spalte2
                                Case 2
                                    Return Honorarzeilen2009HIVKom(ObererZeilenIndex).Spalte3
                                Case 3
                                    Return Honorarzeilen2009HIVKom(ObererZeilenIndex).Spalte4
                                Case 4
                                    Return Honorarzeilen2009HIVKom(ObererZeilenIndex).Spalte5
                                Case 5
                                    Return Honorarzeilen2009HIVKom(ObererZeilenIndex).Spalte6
                            End Select

                    End Select
                Case 6
                    Select Case FortschreibungGewaehlt
                        Case 0, 1
                            If (HOAIUnterschritten And InterPolAufNull) Then
                                Return 0
                            Else
                                Select Case ZoneX
                                    Case 0
                                        Return Honorarzeilen2002(ObererZeilenIndex).Spalte1
                                    Case 1
                                        Return Honorarzeilen2002(ObererZeilenIndex).Spalte2
                                    Case 2
                                        Return Honorarzeilen2002(ObererZeilenIndex).Spalte3
                                    Case 3
                                        Return Honorarzeilen2002(ObererZeilenIndex).Spalte4
                                    Case 4
                                        Return Honorarzeilen2002(ObererZeilenIndex).Spalte5
                                    Case 5
                                        Return Honorarzeilen2002(ObererZeilenIndex).Spalte6
                                End Select
                            End If

                        Case 2
                            Select Case ZoneX
                                Case 0
                                    Return HonorarzeilenRifT(ObererZeilenIndex).Spalte1
                                Case 1
                                    Return HonorarzeilenRifT(ObererZeilenIndex).Spalte2
                                Case 2
                                    Return HonorarzeilenRifT(ObererZeilenIndex).Spalte3
                                Case 3
                                    Return HonorarzeilenRifT(ObererZeilenIndex).Spalte4
                                Case 4
                                    Return HonorarzeilenRifT(ObererZeilenIndex).Spalte5
                                Case 5
                                    Return HonorarzeilenRifT(ObererZeilenIndex).Spalte6
                            End Select

                        Case 3
                            Select Case ZoneX
                                Case 0
                                    Return HonorarzeilenAHOi(ObererZeilenIndex).Spalte1
                                Case 1
                                    Return HonorarzeilenAHOi(ObererZeilenIndex).Spalte2
                                Case 2
                                    Return HonorarzeilenAHOi(ObererZeilenIndex).Spalte3
                                Case 3
                                    Return HonorarzeilenAHOi(ObererZeilenIndex).Spalte4
                                Case 4
                                    Return HonorarzeilenAHOi(ObererZeilenIndex).Spalte5
                                Case 5
                                    Return HonorarzeilenAHOi(ObererZeilenIndex).Spalte6
                            End Select

                        Case 4
                            Select Case ZoneX
                                Case 0
                                    Return HonorarzeilenAHOh(ObererZeilenIndex).Spalte1
                                Case 1
                                    Return HonorarzeilenAHOh(ObererZeilenIndex).Spalte2
                                Case 2
                                    Return HonorarzeilenAHOh(ObererZeilenIndex).Spalte3
                                Case 3
                                    Return HonorarzeilenAHOh(ObererZeilenIndex).Spalte4
                                Case 4
                                    Return HonorarzeilenAHOh(ObererZeilenIndex).Spalte5
                                Case 5
                                    Return HonorarzeilenAHOh(ObererZeilenIndex).Spalte6
                            End Select

                        Case 5
                            Select Case ZoneX
                                Case 0
                                    Return HonorarzeilenHIVKom(ObererZeilenIndex).Spalte1
                                Case 1
                                    Return HonorarzeilenHIVKom(ObererZeilenIndex).Spalte2
                                Case 2
                                    Return HonorarzeilenHIVKom(ObererZeilenIndex).Spalte3
                                Case 3
                                    Return HonorarzeilenHIVKom(ObererZeilenIndex).Spalte4
                                Case 4
                                    Return HonorarzeilenHIVKom(ObererZeilenIndex).Spalte5
                                Case 5
                                    Return HonorarzeilenHIVKom(ObererZeilenIndex).Spalte6
                            End Select

                    End Select

                Case 5
                    If (HOAIUnterschritten And InterPolAufNull) Then
                        Return 0
                    Else
                        Select Case ZoneX
                            Case 0
                                Return Honorarzeilen1996(ObererZeilenIndex).Spalte1
                            Case 1
                                Return Honorarzeilen1996(ObererZeilenIndex).Spalte2
                            Case 2
                                Return Honorarzeilen1996(ObererZeilenIndex).Spalte3
                            Case 3
                                Return Honorarzeilen1996(ObererZeilenIndex).Spalte4
                            Case 4
                                Return Honorarzeilen1996(ObererZeilenIndex).Spalte5
                            Case 5
                                Return Honorarzeilen1996(ObererZeilenIndex).Spalte6

                        End Select
                    End If

                Case 4
                    If (HOAIUnterschritten And InterPolAufNull) Then
                        Return 0
                    Else
                        Select Case ZoneX
                            Case 0
                                Return Honorarzeilen1991(ObererZeilenIndex).Spalte1
                            Case 1
                                Return Honorarzeilen1991(ObererZeilenIndex).Spalte2
                            Case 2
                                Return Honorarzeilen1991(ObererZeilenIndex).Spalte3
                            Case 3
                                Return Honorarzeilen1991(ObererZeilenIndex).Spalte4
                            Case 4
                                Return Honorarzeilen1991(ObererZeilenIndex).Spalte5
                            Case 5
                                Return Honorarzeilen1991(ObererZeilenIndex).Spalte6
                        End Select
                    End If


            End Select

        End Get

    End Property
#End Region

#Region "Eigenschaft UntererEingangswert"
    ''' <summary>
    ''' The input value of the row after ObererZeilenIndex, which is the right end of the
    ''' interpolation interval. It must come from the same list as UntererTafelwert for the slope to
    ''' be right.
    ''' </summary>
    Public ReadOnly Property UntererEingangswert As Double
        'Eigenschaft UntererEingangswert
        '@Value Untere Eingangsangabe nach Bezugswert
        '@Description Die untere Eingangsangabe an dem durch die Eingangsangabe ObererEingangswert einer Honorartafel zugeordnet wurden
        Get
            Select Case AusgabeGewaehlt
                Case 8, 9
                    Select Case FortschreibungGewaehlt
                        Case 0, 1
                            If (HOAIUnterschritten And InterPolAufNull) Then
                                Return Honorarzeilen2013(0).Spalte0
                            Else
                                Return Honorarzeilen2013(ObererZeilenIndex + 1).Spalte0
                            End If

                        Case 2 'RifTabelle
                            Return Honorarzeilen2013RifT(ObererZeilenIndex + 1).Spalte0
                        Case 3
                            If AHOisIorH Then
                                Return Honorarzeilen2013AHOi(ObererZeilenIndex + 1).Spalte0
                            Else
                                Return Honorarzeilen2013AHO(ObererZeilenIndex + 1).Spalte0
                            End If
                        Case 4 'AHO Hochbau
                            Return Honorarzeilen2013AHOh(ObererZeilenIndex + 1).Spalte0
                        Case 5 'HIVKom 2013
                            Return Honorarzeilen2013HIVKom(ObererZeilenIndex + 1).Spalte0

                    End Select

                Case 7
                    Select Case FortschreibungGewaehlt
                        Case 0, 1
                            If (HOAIUnterschritten And InterPolAufNull) Then
                                Return Honorarzeilen2009(0).Spalte0
                            Else
                                Return Honorarzeilen2009(ObererZeilenIndex + 1).Spalte0
                            End If
                        Case 2 'RifTabelle
                            Return Honorarzeilen2009RifT(ObererZeilenIndex + 1).Spalte0
                        Case 3
                            Return Honorarzeilen2009AHOi(ObererZeilenIndex + 1).Spalte0
                        Case 4 'AHO Hochbau
                            Return Honorarzeilen2009AHOh(ObererZeilenIndex + 1).Spalte0
                        Case 5 'HIVKom 2009
                            Return Honorarzeilen2009HIVKom(ObererZeilenIndex + 1).Spalte0

                    End Select

                Case 6
                    Select Case FortschreibungGewaehlt
                        Case 0, 1
                            If (HOAIUnterschritten And InterPolAufNull) Then
                                Return Honorarzeilen2002(0).Spalte0
                            Else
                                Return Honorarzeilen2002(ObererZeilenIndex + 1).Spalte0
                            End If
                        Case 2 'RifTabelle
                            Return HonorarzeilenRifT(ObererZeilenIndex + 1).Spalte0
                        Case 3
                            Return HonorarzeilenAHOi(ObererZeilenIndex + 1).Spalte0
                        Case 4 'AHO Hochbau
                            Return HonorarzeilenAHOh(ObererZeilenIndex + 1).Spalte0
                        Case 5 'HIVKom 2002
                            Return HonorarzeilenHIVKom(ObererZeilenIndex + 1).Spalte0

                    End Select
                Case 5
                    If (HOAIUnterschritten And InterPolAufNull) Then
                        Return Honorarzeilen1996(0).Spalte0
                    Else
                        Return Honorarzeilen1996(ObererZeilenIndex + 1).Spalte0
                    End If

                Case 4
                    If (HOAIUnterschritten And InterPolAufNull) Then
                        Return Honorarzeilen1991(0).Spalte0
                    Else
                        Return Honorarzeilen1991(ObererZeilenIndex + 1).Spalte0
                    End If
            End Select

        End Get
    End Property
#End Region

#Region "Eigenschaft ObererEingangswert"
    ''' <summary>
    ''' The input value of row ObererZeilenIndex, which is the left end of the interpolation
    ''' interval. It is 0 for the zero-based interpolation below the table.
    ''' </summary>
    Public ReadOnly Property ObererEingangswert As Double
        'Eigenschaft ObererEingangswert
        Get
            Select Case AusgabeGewaehlt
                Case 8, 9
                    Select Case FortschreibungGewaehlt
                        ' Eingangsangabe resets FortschreibungGewaehlt to 0, so this branch is the
                        ' one reached after a new input unless a table set is chosen afterwards.
                        Case 0, 1
                            If (HOAIUnterschritten And InterPolAufNull) Then
                                Return 0
                            Else
                                Return Honorarzeilen2013(ObererZeilenIndex).Spalte0
                            End If
                        Case 2
                            Return Honorarzeilen2013RifT(ObererZeilenIndex).Spalte0
                        Case 3
                            If AHOisIorH Then 'Spalte 1 und 2 unterscheiden sich
                                Return Honorarzeilen2013AHOi(ObererZeilenIndex).Spalte0
                            Else
                                Return Honorarzeilen2013AHO(ObererZeilenIndex).Spalte0
                            End If
                        Case 4
                            Return Honorarzeilen2013AHOh(ObererZeilenIndex).Spalte0
                        Case 5
                            Return Honorarzeilen2013HIVKom(ObererZeilenIndex).Spalte0

                    End Select


                Case 7
                    Select Case FortschreibungGewaehlt
                        Case 0, 1
                            If (HOAIUnterschritten And InterPolAufNull) Then
                                Return 0
                            Else
                                Return Honorarzeilen2009(ObererZeilenIndex).Spalte0
                            End If
                        Case 2
                            Return Honorarzeilen2009RifT(ObererZeilenIndex).Spalte0
                        Case 3
                            Return Honorarzeilen2009AHOi(ObererZeilenIndex).Spalte0
                        Case 4
                            Return Honorarzeilen2009AHOh(ObererZeilenIndex).Spalte0
                        Case 5
                            Return Honorarzeilen2009HIVKom(ObererZeilenIndex).Spalte0

                    End Select

                Case 6
                    Select Case FortschreibungGewaehlt
                        Case 0, 1

                            If (HOAIUnterschritten And InterPolAufNull) Then
                                Return 0
                            Else
                                Return Honorarzeilen2002(ObererZeilenIndex).Spalte0
                            End If

                        Case 2

                            Return HonorarzeilenRifT(ObererZeilenIndex).Spalte0

                        Case 3

                            Return HonorarzeilenAHOi(ObererZeilenIndex).Spalte0

                        Case 4

                            Return HonorarzeilenAHOh(ObererZeilenIndex).Spalte0

                        Case 5

                            Return HonorarzeilenHIVKom(ObererZeilenIndex).Spalte0

                    End Select
                Case 5
                    If (HOAIUnterschritten And InterPolAufNull) Then
                        Return 0
                    Else
                        Return Honorarzeilen1996(ObererZeilenIndex).Spalte0
                    End If

                Case 4
                    If (HOAIUnterschritten And InterPolAufNull) Then
                        Return 0
                    Else
                        Return Honorarzeilen1991(ObererZeilenIndex).Spalte0
                    End If

            End Select

        End Get

    End Property
#End Region

#End Region

#Region "Eigenschaften für ggf. Umbauzuschlag"
#Region "Property Umbau"
    ''' <summary>
    ''' Turns on the range check in UmbauUser.
    ''' </summary>
    Public Property Umbau As Boolean
        Get
            Return mUmbau
        End Get
        Set(value As Boolean)
            mUmbau = value
            DataChanged = True
        End Set
    End Property
#End Region

#Region "Property UmbauUser"
    ''' <summary>
    ''' Values outside UmbausatzMin to UmbausatzMax are questioned only when both Umbau and
    ''' ShowMessages are on. OK keeps the value, and Cancel replaces it with the bound that was
    ''' crossed. In every other case the value is stored unchecked.
    ''' </summary>
    Public Property UmbauUser As Double
        Get
            UmbauUser = mUmbauUser

        End Get
        Set(value As Double)
            Dim MsgTextMax As String = "Ihr Angabe ist größer als nach HOAI vorgesehen!"
            Dim MsgTextMin As String = "Ihr Angabe ist kleiner als nach HOAI vorgesehen!"

            If (Umbau) And ShowMessages Then
                mUmbauUser = value
                If value > UmbausatzMax Then

                    Select Case MsgBox(MsgTextMax, MsgBoxStyle.Critical + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "HOAI-Honorarrechner")
                        Case MsgBoxResult.Ok
                            mUmbauUser = value
                        Case MsgBoxResult.Cancel
                            mUmbauUser = UmbausatzMax
                    End Select
                End If
                ' Both tests read the incoming value rather than the stored one.
                If value < UmbausatzMin Then

                    Select Case MsgBox(MsgTextMin, MsgBoxStyle.Critical + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, "HOAI-Honorarrechner")
                        Case MsgBoxResult.Ok
                            mUmbauUser = value
                        Case MsgBoxResult.Cancel
                            mUmbauUser = UmbausatzMin
                    End Select
                End If
            Else
                mUmbauUser = value
            End If
            DataChanged = True
        End Set
    End Property
#End Region

#Region "ReadOnlyProperty UmbausatzMin"
    ''' <summary>
    ''' Given as a fraction, not a percentage: 0.2 means 20 %. The property is declared without a
    ''' type, so it returns Object and comparisons with it are late-bound.
    ''' </summary>
    Public ReadOnly Property UmbausatzMin
        Get
            Select Case AusgabeGewaehlt
                Case 8, 9
                    Return 0
                Case 7
                    Return 0
                Case Else
                    Select Case Tafelindex
                        Case 1
                            If LeistungsbildSub Then
                                Return 0.25
                            Else
                                Return 0.2
                            End If
                        Case 11, 12, 13, 14
                            Return 0.2
                        Case Else
                            Return 0
                    End Select
            End Select

        End Get
    End Property
#End Region

#Region "ReadOnlyProperty UmbausatzMax"
    ''' <summary>
    ''' Upper surcharge bound per edition and table. In the editions below 7, Tafelindex 1 allows
    ''' 0.33, or 0.5 in the LeistungsbildSub variant.
    ''' </summary>
    Public ReadOnly Property UmbausatzMax
        Get
            Select Case AusgabeGewaehlt
                Case 8, 9
                    UmbausatzMax = 0.8
                    Select Case Tafelindex
                        Case 8
                            If LeistungsbildSub Then
                                Return 0.5
                            Else
                                Return 0.33
                            End If
                        Case 10, 11
                            Return 0.33
                        Case 12, 13
                            Return 0.5
                        Case Else
                            Return 100
                    End Select
                Case 7
                    Return 0.8
                Case Else
                    Select Case Tafelindex
                        Case 1
                            If LeistungsbildSub Then
                                Return 0.5
                            Else
                                Return 0.33
                            End If
                        Case 11, 12
                            Return 0.33
                        Case 13, 14
                            Return 0.5
                        Case Else
                            Return 100
                    End Select
            End Select

        End Get
    End Property
#End Region

#Region "ReadOnlyProperty UmbauHonorar"
    ''' <summary>
    ''' UmbauUser is a fraction: 0.2 on 8,500.00 gives a surcharge of 1,700.00. It is based on the
    ''' weighted and rounded fee.
    ''' </summary>
    Public ReadOnly Property UmbauHonorar As Double
        Get
            UmbauHonorar = GrundhonorarBewertet * UmbauUser

        End Get
    End Property
#End Region
#End Region

#Region "Eigenschaften für ggf. Wiederholungshonorar"
#Region "Property Wiederholungen"
    Public Property Wiederholungen As Boolean
        Get
            Return mWiederholungen
        End Get
        Set(value As Boolean)
            mWiederholungen = value

            ' The messages only warn, and the flag is stored either way. For 2013 the warning
            ' covers every Tafelindex except 8, 10, 11 and 12; for 2009 it covers 1 to 6.
            Select Case AusgabeGewaehlt
                Case 7
                    If value Then
                        Select Case Tafelindex
                            Case 1 To 6 ' Hier gibt es die Paragraphen 1 bis 6
                                MsgBox("Abminderungen bei Wiederholungen sind gem. § 11(4) HOAI 2009 für Flächenplanungen nicht vorgesehen.", MsgBoxStyle.Exclamation,
                               "HOAI-Honorarrechner")
                        End Select
                    End If
                Case 8, 9
                    If value Then
                        Select Case Tafelindex
                            Case Is < 8, 9, Is > 12
                                MsgBox("Abminderungen bei Wiederholungen sind gem. § 11(3) HOAI 2013 nicht vorgesehen.", MsgBoxStyle.Exclamation, "HOAI-Honorarrechner")
                        End Select
                    End If
            End Select
            DataChanged = True
        End Set

    End Property
#End Region

#Region "Property WiederholungUser"
    ''' <summary>
    ''' A fraction that is negative for a reduction, e.g. -0.5 for 50 % less. The setter accepts any
    ''' value.
    ''' </summary>
    Public Property WiederholungUser As Double
        Get
            Return mWiederholungUser
        End Get
        Set(value As Double)
            mWiederholungUser = value

            DataChanged = True
        End Set
    End Property
#End Region

#Region "ReadOnlyProperty WiederholungSatzMin"
    ''' <summary>
    ''' The reduction bound as a fraction, up to 50 %. A reduction is a negative WiederholungUser,
    ''' which WiederholungHonorar then adds.
    ''' </summary>
    Public ReadOnly Property WiederholungSatzMin
        Get
            WiederholungSatzMin = -0.5
        End Get
    End Property
#End Region

#Region "ReadOnlyProperty WiederholungSatzMax"
    Public ReadOnly Property WiederholungSatzMax
        Get
            WiederholungSatzMax = 0
        End Get
    End Property
#End Region

#Region "ReadOnlyProperty WiederholungHonorar"
    ''' <summary>
    ''' Amount for repeated work, phase by phase: Grundhonorar × weight in percent / 100 ×
    ''' WiederholungUser. For 2013 only indexes 0 to 5 count; otherwise indexes 0 to 6. Example:
    ''' Grundhonorar 10,000, a phase weight of 25 and WiederholungUser -0.5 give -1,250. Unlike
    ''' UmbauHonorar, it starts from the unweighted, unrounded Grundhonorar.
    ''' </summary>
    Public ReadOnly Property WiederholungHonorar As Double
        Get


            Select Case AusgabeGewaehlt
                Case 8, 9

                    ' The loop exits by index rather than by a fixed bound, so shorter phase lists
                    ' are summed in full.
                    For j As Integer = 0 To mLeistungsphasen.Count - 1
                        If j = 6 Then Exit For
                        WiederholungHonorar += Grundhonorar * mLeistungsphasen(j).Bewertung * WiederholungUser / 100
                    Next
                Case Else

                    For j As Integer = 0 To mLeistungsphasen.Count - 1
                        If j = 7 Then Exit For
                        WiederholungHonorar += Grundhonorar * mLeistungsphasen(j).Bewertung * WiederholungUser / 100
                    Next
            End Select

        End Get

    End Property
#End Region
#End Region

#Region "Eigenschaften für Erhöhungen"
    ''' <summary>
    ''' Net change: the surcharge plus the repetition amount, which is negative for a reduction.
    ''' </summary>
    Public ReadOnly Property Erhoehung As Double
        Get
            Erhoehung = UmbauHonorar + WiederholungHonorar
        End Get
    End Property

    ''' <summary>
    ''' Example: 8,500 + 1,700 + (-1,250) = 8,950. Reductions come in through the negative
    ''' WiederholungHonorar.
    ''' </summary>
    Public ReadOnly Property GrundhonorarGemindert As Double
        Get
            GrundhonorarGemindert = GrundhonorarBewertet + UmbauHonorar + WiederholungHonorar
        End Get
    End Property
#End Region

#Region "ReadOnlyProperty Waehrung"
    ''' <summary>
    ''' The label starts with a space so it can follow a number directly, as in the Eingangsangabe
    ''' messages. Editions from 6 on are always EUR.
    ''' </summary>
    Public ReadOnly Property Waehrung As String
        Get
            If AusgabeGewaehlt >= 6 Then
                Waehrung = " EUR"
            Else
                If EuroStattDM Then
                    Waehrung = " EUR"
                Else
                    Waehrung = " DM"
                End If
            End If

        End Get
    End Property

#End Region

#Region "Eigenschaften für Prüfungen der Eingangsangabe gegen die Tafelwerte"

#Region "ReadOnlyProperty HOAIUnterschritten"
    ''' <summary>
    ''' An input of 0 counts as empty and is never below the table. Editions outside 4 to 9 return
    ''' False.
    ''' </summary>
    Public ReadOnly Property HOAIUnterschritten As Boolean
        Get
            'Prüfen ob Eingangeangabe unterhalb der HOAI-Tabellen liegt

            If Not Eingangsangabe = 0 Then
                Select Case AusgabeGewaehlt
                    Case 8, 9
                        If Eingangsangabe < Honorarzeilen2013(0).Spalte0 Then
                            Return True
                        Else
                            Return False
                        End If
                    Case 7
                        If Eingangsangabe < Honorarzeilen2009(0).Spalte0 Then
                            Return True
                        Else
                            Return False
                        End If
                    Case 6
                        If Eingangsangabe < Honorarzeilen2002(0).Spalte0 Then
                            Return True
                        Else
                            Return False
                        End If
                    Case 5
                        If If(EuroStattDM, EingangsAngabeWaehrung, Eingangsangabe) < Honorarzeilen1996(0).Spalte0 Then
                            Return True
                        Else
                            Return False
                        End If
                    Case 4
                        If If(EuroStattDM, EingangsAngabeWaehrung, Eingangsangabe) < Honorarzeilen1991(0).Spalte0 Then
                            Return True
                        Else
                            Return False
                        End If
                End Select
            End If

        End Get
    End Property
#End Region

#Region "ReadOnlyProperty HOAIUeberschritten"
    ''' <summary>
    ''' Only a value above the last row counts; a value equal to it does not.
    ''' </summary>
    Public ReadOnly Property HOAIUeberschritten As Boolean
        Get
            'Prüfen ob Eingangeangabe oberhalb der HOAI-Tabellen liegt

            If Not Eingangsangabe = 0 Then
                Select Case AusgabeGewaehlt
                    Case 8, 9
                        If Eingangsangabe > Honorarzeilen2013(Honorarzeilen2013.Count - 1).Spalte0 Then
                            Return True
                        Else
                            Return False
                        End If
                    Case 7
                        If Eingangsangabe > Honorarzeilen2009(Honorarzeilen2009.Count - 1).Spalte0 Then
                            Return True
                        Else
                            Return False
                        End If
                    Case 6
                        If Eingangsangabe > Honorarzeilen2002(Honorarzeilen2002.Count - 1).Spalte0 Then
                            Return True
                        Else
                            Return False
                        End If
                    Case 5
                        If If(EuroStattDM, EingangsAngabeWaehrung, Eingangsangabe) > Honorarzeilen1996(Honorarzeilen1996.Count - 1).Spalte0 Then
                            Return True
                        Else
                            Return False
                        End If
                    Case 4
                        If If(EuroStattDM, EingangsAngabeWaehrung, Eingangsangabe) > Honorarzeilen1991(Honorarzeilen1991.Count - 1).Spalte0 Then
                            Return True
                        Else
                            Return False
                        End If
                End Select
            End If

        End Get
    End Property
#End Region

#Region "ReadOnlyProperty AHOUeberschritten"
    ''' <summary>
    ''' Returns False unless AHO rows exist for the edition. For 2013, the general AHO table is used
    ''' when it has rows, and otherwise the infrastructure table.
    ''' </summary>
    Public ReadOnly Property AHOUeberschritten As Boolean
        Get
            'Prüfen ob Eingangeangabe oberhalb der HOAI-Tabellen liegt
            If AHO Then
                Select Case AusgabeGewaehlt
                    Case 8, 9
                        If Honorarzeilen2013AHO.Count > 0 Then
                            If Eingangsangabe > Honorarzeilen2013AHO(Honorarzeilen2013AHO.Count - 1).Spalte0 Then
                                Return True
                            Else
                                Return False
                            End If
                        Else
                            If Eingangsangabe > Honorarzeilen2013AHOi(Honorarzeilen2013AHOi.Count - 1).Spalte0 Then
                                Return True
                            Else
                                Return False
                            End If
                        End If
                    Case 7
                        If Eingangsangabe > Honorarzeilen2009AHOi(Honorarzeilen2009AHOi.Count - 1).Spalte0 Then
                            Return True
                        Else
                            Return False
                        End If
                    Case 6
                        If Eingangsangabe > HonorarzeilenAHOi(HonorarzeilenAHOi.Count - 1).Spalte0 Then
                            Return True
                        Else
                            Return False
                        End If

                End Select
            End If
        End Get

    End Property
#End Region

#Region "ReadOnlyProperty HIVUeberschritten"
    Public ReadOnly Property HIVUeberschritten As Boolean
        Get
            'Prüfen ob Eingangeangabe oberhalb der HOAI-Tabellen liegt
            If HIV Then
                Select Case AusgabeGewaehlt
                    Case 8, 9
                        If Eingangsangabe > Honorarzeilen2013HIVKom(Honorarzeilen2013HIVKom.Count - 1).Spalte0 Then
                            Return True
                        Else
                            Return False
                        End If

                    Case 7
                        If Eingangsangabe > Honorarzeilen2009HIVKom(Honorarzeilen2009HIVKom.Count - 1).Spalte0 Then
                            Return True
                        Else
                            Return False
                        End If
                    Case 6
                        If Eingangsangabe > HonorarzeilenHIVKom(HonorarzeilenHIVKom.Count - 1).Spalte0 Then
                            Return True
                        Else
                            Return False
                        End If

                End Select
            End If
        End Get

    End Property
#End Region

#Region "ReadOnlyProperty RifTUeberschritten"
    Public ReadOnly Property RifTUeberschritten As Boolean
        Get
            'Prüfen ob Eingangeangabe oberhalb der HOAI-Tabellen liegt
            If RifT Then
                Select Case AusgabeGewaehlt
                    Case 8, 9
                        If Eingangsangabe > Honorarzeilen2013RifT(Honorarzeilen2013RifT.Count - 1).Spalte0 Then
                            Return True
                        Else
                            Return False
                        End If
                    Case 7
                        If Eingangsangabe > Honorarzeilen2009RifT(Honorarzeilen2009RifT.Count - 1).Spalte0 Then
                            Return True
                        Else
                            Return False
                        End If
                    Case 6
                        If Eingangsangabe > HonorarzeilenRifT(HonorarzeilenRifT.Count - 1).Spalte0 Then
                            Return True
                        Else
                            Return False
                        End If

                End Select
            End If

        End Get

    End Property
#End Region

#End Region

#Region "Eigenschaft AHO"
    ''' <summary>
    ''' True when AHO rows exist for the edition. For 2013 it also needs FortschreibungGewaehlt 3
    ''' (general or infrastructure rows) or 4 (Hochbau rows), and any other choice gives False.
    ''' </summary>
    Public ReadOnly Property AHO As Boolean
        Get
            Select Case AusgabeGewaehlt
                Case 8, 9
                    If FortschreibungGewaehlt = 3 Then
                        If Honorarzeilen2013AHO.Count > 0 Or Honorarzeilen2013AHOi.Count > 0 Then
                            Return True
                        Else
                            Return False
                        End If
                    ElseIf FortschreibungGewaehlt = 4 Then
                        If Honorarzeilen2013AHOh.Count > 0 Then
                            Return True
                        Else
                            Return False
                        End If
                    End If

                Case 7
                    If Honorarzeilen2009AHOi.Count > 0 Then
                        Return True
                    Else
                        Return False
                    End If
                Case 6
                    If HonorarzeilenAHOi.Count > 0 Then
                        Return True
                    Else
                        Return False
                    End If

                Case Else
                    Return False
            End Select

        End Get
    End Property
#End Region

#Region "Eigenschaft AHOisIorH"
    ''' <summary>
    ''' For 2013 this is False only when general AHO rows are loaded, which makes
    ''' FortschreibungGewaehlt 3 read Honorarzeilen2013AHO; otherwise it reads the infrastructure
    ''' table. Older editions always answer True.
    ''' </summary>
    Public ReadOnly Property AHOisIorH As Boolean
        Get
            Select Case AusgabeGewaehlt
                Case 8, 9
                    If Honorarzeilen2013AHO.Count > 0 Then
                        Return False
                    Else
                        Return True
                    End If


                Case Else

                    Return True


            End Select

        End Get

    End Property
#End Region

#Region "Eigenschaft HIV"
    ''' <summary>
    ''' True when the edition's HIVKom table has rows. Editions 8 and 9 share the 2013 table.
    ''' </summary>
    Public ReadOnly Property HIV As Boolean
        Get
            Select Case AusgabeGewaehlt
                Case 9
                    If Honorarzeilen2013HIVKom.Count > 0 Then
                        Return True
                    Else
                        Return False
                    End If

                Case 8
                    If Honorarzeilen2013HIVKom.Count > 0 Then
                        Return True
                    Else
                        Return False
                    End If

                Case 7
                    If Honorarzeilen2009HIVKom.Count > 0 Then
                        Return True
                    Else
                        Return False
                    End If

                Case 6
                    If HonorarzeilenHIVKom.Count > 0 Then
                        Return True
                    Else
                        Return False
                    End If

                Case Else
                    Return False
            End Select

        End Get
    End Property
#End Region

#Region "Eigenschaft RifT"
    ''' <summary>
    ''' True when the edition's Rifkind table has rows. Editions 8 and 9 share the 2013 table.
    ''' </summary>
    Public ReadOnly Property RifT As Boolean
        Get
            Select Case AusgabeGewaehlt
                Case 9
                    If Honorarzeilen2013RifT.Count > 0 Then
                        Return True
                    Else
                        Return False
                    End If

                Case 8
                    If Honorarzeilen2013RifT.Count > 0 Then
                        Return True
                    Else
                        Return False
                    End If

                Case 7
                    If Honorarzeilen2009RifT.Count > 0 Then
                        Return True
                    Else
                        Return False
                    End If

                Case 6
                    If HonorarzeilenRifT.Count > 0 Then
                        Return True
                    Else
                        Return False
                    End If

                Case Else
                    Return False
            End Select

        End Get
    End Property
#End Region

#Region "Eigenschaft AllowAHO"
    Public Property AllowAHO As Boolean
        Get
            Return mAllowAHO
        End Get
        Set(value As Boolean)
            mAllowAHO = value

        End Set
    End Property
#End Region

#Region "Eigenschaft ShowMessages"
    ''' <summary>
    ''' The value is passed only to phases in the list at this moment. Phases created later, such as
    ''' those added by LeistungsbildSub, are not updated.
    ''' </summary>
    Public Property ShowMessages As Boolean
        Get
            Return mShowMessages
        End Get
        Set(value As Boolean)
            mShowMessages = value
            For Each Leistungsphase As Leistungsphase In Leistungsphasen
                Leistungsphase.ShowMessages = value
            Next
        End Set
    End Property
#End Region

#Region "Eigenschaft EuroStattDM"
    ''' <summary>
    ''' For editions below 6 and monetary tables (Tafelindex below 3 or above 9), the stored input
    ''' is rescaled so it keeps the same amount: 195,583 DM become 100,000 EUR. Set AusgabeGewaehlt
    ''' and Tafelindex first; otherwise the rescaling is skipped or applied to the wrong kind of
    ''' input.
    ''' </summary>
    Public Property EuroStattDM As Boolean
        Get
            Return mEuroStattDM
        End Get
        Set(value As Boolean)

            ' Returning on an unchanged value keeps the input from being converted twice.
            If value = mEuroStattDM Then Exit Property
            mEuroStattDM = value
            If AusgabeGewaehlt < 6 Then
                Select Case value
                    Case False
                        ' The write goes through Eingangsangabe, so it also resets
                        ' FortschreibungGewaehlt to 0 and runs the limit checks.
                        If Tafelindex < 3 Or Tafelindex > 9 Then
                            Eingangsangabe = Eingangsangabe * 1.95583
                        End If
                    Case True
                        If Tafelindex < 3 Or Tafelindex > 9 Then
                            Eingangsangabe = Eingangsangabe / 1.95583
                        End If
                End Select

            End If
            DataChanged = True
        End Set
    End Property
#End Region


#Region "Eigenschaft InterPolAufNull"
    ''' <summary>
    ''' Applies below the first row of a default table. True interpolates between 0 and row 0; False
    ''' extends the first row pair downwards.
    ''' </summary>
    Public Property InterPolAufNull As Boolean
        Get
            Return mInterPolAufNull
        End Get
        Set(value As Boolean)
            mInterPolAufNull = value
        End Set
    End Property
#End Region

#Region "Eigenschaft CheckLimits"
    ''' <summary>
    ''' Must be set before Eingangsangabe, which reads it. Any value other than 1 to 3 turns the
    ''' limit check off.
    ''' </summary>
    Public Property CheckLimits As Short
        Get
            Return mCheckLimits
        End Get
        Set(value As Short)
            mCheckLimits = value
        End Set
    End Property
#End Region

#Region "Eigenschaft DataChanged"
    ''' <summary>
    ''' Reading latches the flag: once a phase reports a change, mDataChanged stays True until it is
    ''' set to False.
    ''' </summary>
    Public Property DataChanged As Boolean '@Description Prüft, ob die Daten im Rechner verändert wurden, ermöglicht es andererseits den gesamten Datenkreis
        Get
            If mDataChanged = False Then
                For Each Leistungsphase As Leistungsphase In Leistungsphasen
                    If Leistungsphase.DataChanged Then
                        mDataChanged = True
                        Exit For
                    End If
                Next
            End If
            Return mDataChanged
        End Get
        Set(value As Boolean)
            ' The value is passed on to every phase, so False clears their flags as well.
            mDataChanged = value
            For Each Leistungsphase As Leistungsphase In Leistungsphasen
                Leistungsphase.DataChanged = value
            Next
        End Set
    End Property
#End Region


End Class
