''' <summary>
''' COM-visible fee zone. It holds one string and does not validate it.
''' </summary>
<ComClass(Honorarzone.ClassId, Honorarzone.InterfaceId, Honorarzone.EventsId)> _
Public Class Honorarzone

#Region "COM GUIDs"
    ' Diese GUIDs stellen die COM-Objektklasse, deren Schnittstellen-IDs und Ereignis-Log-IDs eindeutig dar.
    ' Diese Werte dürfen nicht verändert werden, da sie als fest in zwischengespeicherten Code vorausgesetzt.
    Public Const ClassId As String = "1010a12e-705e-4c59-b329-f2b5d93ac3df"
    Public Const InterfaceId As String = "ba14808f-6b06-4c01-8d9b-695690735103"
    Public Const EventsId As String = "dd511bc9-9388-45dc-a103-c658a79cdfe8"
#End Region

#Region "Attribute"
    Dim mZone As String
#End Region

#Region "Constructor"
    'Parameterless
    Public Sub New()
        ' COM clients can only use this constructor. Zone starts as Nothing.
        MyBase.New()

    End Sub

    'Constructor with H
    Public Sub New(ByVal kZone As String)
        ' Goes through the property, so this is the same as setting Zone afterwards.
        Me.Zone = kZone
    End Sub

#End Region

#Region "Properties"

    Public Property Zone() As String
        Get
            Return mZone
        End Get
        Set(ByVal value As String)
            mZone = value
        End Set
    End Property


#End Region

End Class
