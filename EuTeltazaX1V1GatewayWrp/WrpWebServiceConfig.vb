' Presents a gateway WebServiceConfig to COM clients, forwarding URL, timeout and SOAP version
' settings to one private instance. The security token is held twice: as a WrpX1V1SecurityToken
' wrapper and as that wrapper's X1V1SecurityToken on the config. Both the token setter and the
' WebServiceConfig getter copy the wrapper's token onto the config, so the object handed out
' carries the token current at the moment it is read.
Imports Eu.Teltaza.X1V1Gateway

<ComClass(WrpWebServiceConfig.ClassId, WrpWebServiceConfig.InterfaceId, WrpWebServiceConfig.EventsId)> Public Class WrpWebServiceConfig

    Public Const ClassId As String = "bbbef029-0000-0000-0000-000000000002"
    Public Const InterfaceId As String = "bbbef029-0000-0000-0001-000000000002"
    Public Const EventsId As String = "bbbef029-0000-0001-0001-000000000002"

    Public Sub New()
        MyBase.New()
        ' The field initializer has already built a config by this point; this line replaces it
        ' with another new one.
        _WebServiceConfig = New WebServiceConfig()
    End Sub
    ''' <summary>
    ''' Target of every forwarding property; the WebServiceConfig setter replaces it wholesale.
    ''' </summary>
    Dim _WebServiceConfig As New WebServiceConfig()
    Private _wrpSecurityToken As WrpX1V1SecurityToken
    Public Property WrpSecurityToken() As WrpX1V1SecurityToken
        Get
            Return _wrpSecurityToken
        End Get
        Set(ByVal value As WrpX1V1SecurityToken)
            ' Nothing clears both the wrapper and the config's token, so no earlier token stays on
            ' the config.
            If value Is Nothing Then
                _wrpSecurityToken = Nothing
                _WebServiceConfig.SecurityToken = Nothing
            Else
                _wrpSecurityToken = value
                _WebServiceConfig.SecurityToken = value.X1V1SecurityToken

            End If
        End Set
    End Property

    Public Property WebServiceConfig() As WebServiceConfig
        Get
            ' Re-copies the token on every read, so the returned config carries the
            ' X1V1SecurityToken the wrapper gives at that moment.
            If Not (_wrpSecurityToken Is Nothing) Then
                _WebServiceConfig.SecurityToken = _wrpSecurityToken.X1V1SecurityToken
            Else
                _WebServiceConfig.SecurityToken = Nothing
            End If
            Return _WebServiceConfig
        End Get
        Set(ByVal value As WebServiceConfig)

            ' Takes the given config as is; its SecurityToken is overwritten from
            ' _wrpSecurityToken on the next read of this property.
            _WebServiceConfig = value
        End Set
    End Property

    ''' <summary>
    ''' SoapVersion and Version both read and write the config's Version field, so setting either
    ''' one changes both.
    ''' </summary>
    Public Property SoapVersion() As WrpSoapVersion
        Get
            Return _WebServiceConfig.Version
        End Get
        Set(ByVal Value As WrpSoapVersion)
            _WebServiceConfig.Version = Value
        End Set
    End Property

    Public Property WSUrl() As String
        Get
            Return _WebServiceConfig.WSUrl
        End Get
        Set(ByVal Value As String)
            _WebServiceConfig.WSUrl = Value
        End Set
    End Property
    Public Property SecurityUrl() As String
        Get
            Return _WebServiceConfig.SecurityUrl
        End Get
        Set(ByVal Value As String)
            _WebServiceConfig.SecurityUrl = Value
        End Set
    End Property
    Public Property SendTimeout() As Integer
        Get
            Return _WebServiceConfig.SendTimeout
        End Get
        Set(ByVal Value As Integer)
            _WebServiceConfig.SendTimeout = Value
        End Set
    End Property
    Public Property Version() As WrpSoapVersion
        Get
            Return _WebServiceConfig.Version
        End Get
        Set(ByVal Value As WrpSoapVersion)
            _WebServiceConfig.Version = Value
        End Set
    End Property
    ''' <summary>
    ''' Kept separate from Version, so the security endpoint's SOAP version can differ from the main
    ''' service's.
    ''' </summary>
    Public Property SecurityVersion() As WrpSoapVersion
        Get
            Return _WebServiceConfig.SecurityVersion
        End Get
        Set(ByVal Value As WrpSoapVersion)
            _WebServiceConfig.SecurityVersion = Value
        End Set
    End Property
    Public Property SecurityTimeout() As Integer
        Get
            Return _WebServiceConfig.SecurityTimeout
        End Get
        Set(ByVal Value As Integer)
            _WebServiceConfig.SecurityTimeout = Value
        End Set
    End Property


    ''' <summary>
    ''' Returns a fixed string and touches no state.
    ''' </summary>
    Public Function Test() As String

        Return "testo"
    End Function

End Class
