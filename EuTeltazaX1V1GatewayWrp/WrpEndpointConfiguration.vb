' Exposes one gateway EndpointConfiguration to COM, passing Url and SendTimeout straight through
' and converting Version between WrpSoapVersion and the gateway's SOAP version type on every get
' and set. No constructor is declared, so the compiler's parameterless one runs the field
' initializer. The Friend objEndPointConfiguration gives code in this assembly the inner object
' itself, and replacing it changes what all three properties read.
Imports Eu.Teltaza.X1V1Gateway

<ComClass(WrpEndpointConfiguration.ClassId, WrpEndpointConfiguration.InterfaceId, WrpEndpointConfiguration.EventsId)> _
Public Class WrpEndpointConfiguration
    Public Const ClassId As String = "bbbef029-0000-0000-0000-000000000001"
    Public Const InterfaceId As String = "bbbef029-0000-0000-0001-000000000001"
    Public Const EventsId As String = "bbbef029-0000-0001-0001-000000000001"

    Private _EndpointConfiguration As New EndpointConfiguration

    Public Property Url As String
        Get
            Return _EndpointConfiguration.Url
        End Get
        Set(value As String)
            _EndpointConfiguration.Url = value
        End Set
    End Property

    Public Property Version As WrpSoapVersion
        Get
            Return getWrpSOAPVersionFromSOAPVersion(_EndpointConfiguration.Version)
        End Get
        Set(value As WrpSoapVersion)
            _EndpointConfiguration.Version = getSOAPVersionFromWrpSOAPVersion(value)
        End Set
    End Property

    ''' <summary>
    ''' Milliseconds.
    ''' </summary>
    Public Property SendTimeout As Integer
        Get
            Return _EndpointConfiguration.SendTimeout
        End Get
        Set(value As Integer)
            ' The value is stored as given, and no check here rejects a zero or negative timeout.
            _EndpointConfiguration.SendTimeout = value
        End Set
    End Property

    Friend Property objEndPointConfiguration As EndpointConfiguration
        Get
            Return _EndpointConfiguration
        End Get
        Set(value As EndpointConfiguration)
            _EndpointConfiguration = value
        End Set
    End Property
End Class
