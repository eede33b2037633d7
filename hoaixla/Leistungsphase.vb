''' <summary>
''' Holds one performance phase: a label, the entered rating, the maximum rating and two flags.
''' Setting Bewertung compares the value with BewertungMax. When ShowMessages is on and the value
''' exceeds the maximum, a message box asks for confirmation, and only OK stores the value. Every
''' assignment to Bewertung sets DataChanged, whichever branch ran, and callers can read and reset
''' that flag.
''' </summary>
<ComClass(Leistungsphase.ClassId, Leistungsphase.InterfaceId, Leistungsphase.EventsId)>
Public Class Leistungsphase

#Region "COM GUIDs"
    ' Diese GUIDs stellen die COM-Objektklasse, deren Schnittstellen-IDs und Ereignis-Log-IDs eindeutig dar.
    ' Diese Werte dürfen nicht verändert werden, da sie als fest in zwischengespeicherten Code vorausgesetzt.
    Public Const ClassId As String = "a1c90076-97ad-4795-a237-13b256579d1b"
    Public Const InterfaceId As String = "a74d07ce-b92a-4eec-9446-9140ac876a2b"
    Public Const EventsId As String = "269b2f87-f1dc-4663-8107-48e37e517880"
#End Region

    Dim mBezeichnung As String
    Dim mBewertung As Double
    Dim mBewertungMax As Double
    Dim mShowMessages As Boolean
    Dim mDataChanged As Boolean

#Region "Constructor"

    'Parameterless
    Public Sub New()
        MyBase.New()
    End Sub

    'Constructor with LP Data
    Public Sub New(ByVal kBezeichnung As String, ByVal kBewertungMax As Double, ByVal kBewertung As Double)
        ' Writes the fields directly, so the maximum check and DataChanged are bypassed and a
        ' rating above kBewertungMax is kept silently. The maximum comes before the rating in the
        ' argument list.
        Me.mBezeichnung = kBezeichnung
        Me.mBewertung = kBewertung
        Me.mBewertungMax = kBewertungMax
    End Sub

#End Region


#Region "Properties"

    Public Property Bezeichnung As String
        Get
            Return mBezeichnung
        End Get
        Set(ByVal value As String)
            mBezeichnung = value
        End Set
    End Property

    Public Property Bewertung As Double
        Get
            Return mBewertung
        End Get
        Set(ByVal value As Double)
            Dim Meldung As String
            Meldung = "Ihre Angabe ist größer als nach HOAI vorgesehen!"

            ' Example: with BewertungMax 3, assigning 5 stores 5 at once if ShowMessages is False.
            ' If ShowMessages is True, the dialog decides, and Cancel keeps the old value.
            If value > Me.BewertungMax And Me.ShowMessages = True Then
                Select Case MsgBox(Meldung, vbOKCancel + vbExclamation, "HOAI-Honorarrechner")
                    Case vbOK
                        mBewertung = value
                    Case vbCancel

                End Select
            Else
                mBewertung = value
            End If
            Me.DataChanged = True
        End Set
    End Property

    Public Property BewertungMax As Double
        Get
            Return mBewertungMax
        End Get
        Set(ByVal value As Double)
            mBewertungMax = value
        End Set
    End Property

    Public Property ShowMessages As Boolean
        Get
            Return mShowMessages
        End Get
        Set(ByVal value As Boolean)
            mShowMessages = value
        End Set
    End Property

    Public Property DataChanged As Boolean
        Get
            Return mDataChanged
        End Get
        Set(ByVal value As Boolean)
            mDataChanged = value
        End Set
    End Property

#End Region

End Class
