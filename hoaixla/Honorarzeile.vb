''' <summary>
''' Holds one row of up to seven Double values and exposes it to COM through the ComClass attribute,
''' using the fixed class, interface and events GUIDs declared below. Values are set either by the
''' column constructor or through the Spalte0 to Spalte6 properties. Each property reads and writes
''' its matching private field without any check.
''' </summary>
<ComClass(Honorarzeile.ClassId, Honorarzeile.InterfaceId, Honorarzeile.EventsId)> _
Public Class Honorarzeile

#Region "COM GUIDs"
    ' Diese GUIDs stellen die COM-Objektklasse, deren Schnittstellen-IDs und Ereignis-Log-IDs eindeutig dar.
    ' Diese Werte dürfen nicht verändert werden, da sie als fest in zwischengespeicherten Code vorausgesetzt.
    Public Const ClassId As String = "91d6204a-501f-4a0e-8ad5-7be812fcad7d"
    Public Const InterfaceId As String = "9bd19f18-2810-4610-b883-005db217afb2"
    Public Const EventsId As String = "a459b55e-9774-4bb0-ace3-1936a5f7caab"
#End Region

#Region "Attribute"
    ''' <summary>
    ''' Backing fields for the seven columns. Each starts at 0.0 until set, so a row built with the
    ''' parameterless constructor reads zero in every column.
    ''' </summary>
    Dim mSpalte0 As Double
    Dim mSpalte1 As Double
    Dim mSpalte2 As Double
    Dim mSpalte3 As Double
    Dim mSpalte4 As Double
    Dim mSpalte5 As Double
    Dim mSpalte6 As Double
#End Region

#Region "Constructor"

    'Parameterless
    Public Sub New()
        ' A public parameterless constructor is needed so COM clients can create the class.
        MyBase.New()
    End Sub

    'Constructor with Spalten
    Public Sub New(ByVal kSpalte0 As Double, ByVal kSpalte1 As Double, ByVal kSpalte2 As Double, Optional ByVal kSpalte3 As Double = 0.0, Optional ByVal kSpalte4 As Double = 0.0, Optional ByVal kSpalte5 As Double = 0.0, Optional ByVal kSpalte6 As Double = 0.0)
        ' Goes through the property setters. The first three columns are required and columns
        ' three to six default to 0.0, so New(1, 2, 3) leaves Spalte3 through Spalte6 at zero.
        Me.Spalte0 = kSpalte0
        Me.Spalte1 = kSpalte1
        Me.Spalte2 = kSpalte2
        Me.Spalte3 = kSpalte3
        Me.Spalte4 = kSpalte4
        Me.Spalte5 = kSpalte5
        Me.Spalte6 = kSpalte6
    End Sub

#End Region

#Region "Properties"


    ''' <summary>
    ''' Plain pass-through properties with no range checks, so negative or NaN values are stored
    ''' exactly as given.
    ''' </summary>
    Public Property Spalte0() As Double
        Get
            Return Me.mSpalte0
        End Get
        Set(ByVal kSpalte0 As Double)
            Me.mSpalte0 = kSpalte0
        End Set
    End Property

    Public Property Spalte1() As Double
        Get
            Return Me.mSpalte1
        End Get
        Set(ByVal kSpalte1 As Double)
            Me.mSpalte1 = kSpalte1
        End Set
    End Property

    Public Property Spalte2() As Double
        Get
            Return Me.mSpalte2
        End Get
        Set(ByVal kSpalte2 As Double)
            Me.mSpalte2 = kSpalte2
        End Set
    End Property

    Public Property Spalte3() As Double
        Get
            Return Me.mSpalte3
        End Get
        Set(ByVal kSpalte3 As Double)
            Me.mSpalte3 = kSpalte3
        End Set
    End Property

    Public Property Spalte4() As Double
        Get
            Return Me.mSpalte4
        End Get
        Set(ByVal kSpalte4 As Double)
            Me.mSpalte4 = kSpalte4
        End Set
    End Property

    Public Property Spalte5() As Double
        Get
            Return Me.mSpalte5
        End Get
        Set(ByVal kSpalte5 As Double)
            Me.mSpalte5 = kSpalte5
        End Set
    End Property

    Public Property Spalte6() As Double
        Get
            Return Me.mSpalte6
        End Get
        Set(ByVal kSpalte6 As Double)
            Me.mSpalte6 = kSpalte6
        End Set
    End Property


#End Region

End Class
