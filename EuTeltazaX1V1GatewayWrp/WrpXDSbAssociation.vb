Imports Eu.Teltaza.X1V1Gateway
Imports System.Xml.Serialization

''' <summary>
''' This classes gathers IT document relationship, from different documents versions to appended documents.
''' </summary>
<ComClass(WrpXDSbAssociation.ClassId, WrpXDSbAssociation.InterfaceId, WrpXDSbAssociation.EventsId)> _
Public Class WrpXDSbAssociation

    ''' <summary>
    ''' Fixed COM identity. Changing these GUIDs breaks clients registered against them.
    ''' </summary>
    Public Const ClassId As String = "bbbef029-0000-0000-0000-000000000020"
    Public Const InterfaceId As String = "bbbef029-0000-0000-0001-000000000020"
    Public Const EventsId As String = "bbbef029-0000-0001-0001-000000000020"

    Private _EventCodeValue As XDSbAssociations
    Public Sub New()
        ' COM creation needs this parameterless constructor. It starts from a new
        ' XDSbAssociations.
        _EventCodeValue = New XDSbAssociations()
    End Sub
    ''' <summary>
    ''' entryUUID of the new version of this document. The document has been replaced by the entryUUID one
    ''' </summary>
    Public Property IsReplacedBy As String
        Get
            Return _EventCodeValue.IsReplacedBy
        End Get
        Set(value As String)
            _EventCodeValue.IsReplacedBy = value
        End Set
    End Property
    ''' <summary>
    ''' entryUUID of the previous version of this document. The document replaces the entryUUID one.
    ''' </summary>
    Public Property Replaces As String
        Get
            Return _EventCodeValue.Replaces
        End Get
        Set(value As String)
            _EventCodeValue.Replaces = value
        End Set
    End Property
    ''' <summary>
    ''' entryUUID of the appendant documents of this document.
    ''' </summary>
    Public Property HasAppend As List(Of String)
        Get
            Return _EventCodeValue.HasAppend
        End Get
        Set(value As List(Of String))
            _EventCodeValue.HasAppend = value
        End Set
    End Property
    ''' <summary>
    ''' entryUUID of the document which the ID document is appended to (the document is instead
    ''' represented by the returned entryUUID).
    ''' </summary>
    Public Property IsAppendedTo As String
        Get
            Return _EventCodeValue.IsAppendedTo
        End Get
        Set(value As String)
            _EventCodeValue.IsAppendedTo = value
        End Set
    End Property
    ''' <summary>
    ''' Return this object document historical entryUUID and relationship hierarchichal item count
    ''' </summary>
    Public ReadOnly Property Count As Integer
        Get
            ' The value comes from the inner object and has no setter, so it cannot be changed
            ' from here.
            Return _EventCodeValue.Count
        End Get
    End Property
    ''' <summary>
    ''' These three functions return the same value as the matching property. HasAppend has no such
    ''' function and can only be reached as a list.
    ''' </summary>
    Public Function getIsReplacedBy() As String
        Return IsReplacedBy
    End Function
    Public Function getReplaces() As String
        Return Replaces
    End Function
    Public Function getIsAppendedTo() As String
        Return IsAppendedTo
    End Function
End Class
