''' <summary>
''' Wraps an Eu.Teltaza.X1V1Gateway.Asl object in a serializable COM class, passing every read and
''' write of the region code, Asl code and description straight through to it. Code in the same
''' assembly can swap the wrapped object through objAsl, after which all three properties act on the
''' new one.
''' </summary>
<Serializable, ComClass(WrpAsl.ClassId, WrpAsl.InterfaceId, WrpAsl.EventsId)> Public Class WrpAsl
    ''' <summary>
    ''' ComClass takes these three GUIDs as the class, interface and events identities for COM.
    ''' </summary>
    Public Const ClassId As String = "bbbef029-0000-0000-0000-000000000026"
    Public Const InterfaceId As String = "bbbef029-0000-0000-0001-000000000026"
    Public Const EventsId As String = "bbbef029-0000-0001-0001-000000000026"
    Private _Asl As New Eu.Teltaza.X1V1Gateway.Asl
    Property CodiceRegione As Integer?
        Get
            Return _Asl.CodiceRegione
        End Get
        Set(value As Integer?)
            _Asl.CodiceRegione = value
        End Set
    End Property
    Property CodiceAsl As Integer?
        Get
            Return _Asl.CodiceAsl
        End Get
        Set(value As Integer?)
            _Asl.CodiceAsl = value
        End Set
    End Property
    Property DescrizioneAsl As String
        Get
            Return _Asl.DescrizioneAsl
        End Get
        Set(value As String)
            _Asl.DescrizioneAsl = value
        End Set
    End Property
    ''' <summary>
    ''' Friend keeps this accessor off the COM interface, so outside callers see only the three
    ''' forwarded values.
    ''' </summary>
    Friend Property objAsl As Eu.Teltaza.X1V1Gateway.Asl
        Get
            Return _Asl
        End Get
        Set(value As Eu.Teltaza.X1V1Gateway.Asl)
            _Asl = value
        End Set
    End Property
End Class
