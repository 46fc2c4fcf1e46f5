' Exposes a gateway AffinityDomainMetadataValue to COM clients by forwarding each string property
' to one wrapped instance held in a private field. That instance is replaced rather than edited by
' InitClassificationScheme and by the objAffinityDomainMetadataValue setter, so values set earlier
' through the wrapper are no longer visible after either runs. The parameterless constructor
' builds it from an empty string, so a COM client can create the object first and choose the
' classification scheme later.
Option Strict On
Option Explicit On

Imports Eu.Teltaza.X1V1Gateway
<ComClass(WrpAffinityDomainMetadataValue.ClassId, WrpAffinityDomainMetadataValue.InterfaceId, WrpAffinityDomainMetadataValue.EventsId)> Public Class WrpAffinityDomainMetadataValue

    ''' <summary>
    ''' Fixed COM identities for the class, its interface and its events; registered clients find
    ''' the class through these, so changing them breaks existing registrations.
    ''' </summary>
    Public Const ClassId As String = "bbbef029-0000-0000-0000-000000000006"
    Public Const InterfaceId As String = "bbbef029-0000-0000-0001-000000000006"
    Public Const EventsId As String = "bbbef029-0000-0001-0001-000000000006"

    Private _AffinityDomainMetadataValue As AffinityDomainMetadataValue
#Region "Properprieta"
    Property Value() As String
        Get

            Return _AffinityDomainMetadataValue.Value
        End Get
        Set(ByVal Value As String)

            _AffinityDomainMetadataValue.Value = Value
        End Set
    End Property

    Property DisplayName() As String
        Get
            Return _AffinityDomainMetadataValue.DisplayName
        End Get
        Set(ByVal Value As String)

            _AffinityDomainMetadataValue.DisplayName = Value
        End Set
    End Property
#End Region

#Region "Campi Pubblici"
    Property codingScheme() As String
        Get

            Return _AffinityDomainMetadataValue.codingScheme
        End Get
        Set(ByVal Value As String)

            _AffinityDomainMetadataValue.codingScheme = Value
        End Set
    End Property
    Property ClassificationScheme() As String
        Get

            Return _AffinityDomainMetadataValue.ClassificationScheme
        End Get
        Set(ByVal Value As String)

            _AffinityDomainMetadataValue.ClassificationScheme = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other properties, Key is stored on the wrapper itself and is never passed to the
    ''' wrapped library value.
    ''' </summary>
    Property Key() As String

#End Region

#Region "Metodi standard Wrapper"

    ''' <summary>
    ''' Setting this swaps the instance that every forwarding property reads and writes; the getter
    ''' hands out that same instance.
    ''' </summary>
    Property objAffinityDomainMetadataValue() As Eu.Teltaza.X1V1Gateway.AffinityDomainMetadataValue
        Get
            Return _AffinityDomainMetadataValue
        End Get
        Set(ByVal Value As Eu.Teltaza.X1V1Gateway.AffinityDomainMetadataValue)
            _AffinityDomainMetadataValue = Value

        End Set
    End Property
#End Region

    Public Sub New()
        MyBase.New()
        _AffinityDomainMetadataValue = New AffinityDomainMetadataValue("")

    End Sub
    ''' <summary>
    ''' Discards the current wrapped value and builds a new one from the given scheme, so any Value,
    ''' DisplayName or codingScheme set before this call is lost; call it before setting those.
    ''' </summary>
    Public Sub InitClassificationScheme(ByVal classSchem As String)

        _AffinityDomainMetadataValue = New AffinityDomainMetadataValue(classSchem)
    End Sub

    Public Sub New(ByVal classSch As String, ByVal displayName As String, ByVal codingSch As String, ByVal value As String)
        MyBase.New()
        _AffinityDomainMetadataValue = New AffinityDomainMetadataValue(classSch, displayName, codingSch, value)

        ' After the library constructor receives all four arguments, the three properties are set
        ' again through the forwarding setters; the classification scheme is not, so it keeps
        ' whatever the library constructor made of classSch.
        Me.DisplayName = displayName
        Me.Value = value
        Me.codingScheme = codingSch
    End Sub

End Class
