' Collects document metadata for COM clients in plain properties, wrapper objects and collections,
' and converts the scalar part into a gateway XDSbDocumentMetadata. Affinity-domain values are
' appended to one list, and each is stamped with its key. That key is either one the caller gives
' or the classification scheme of the value's inner gateway object. referenceIdList has no storage
' of its own and is read from additionalSlots under a fixed slot name.
Imports Eu.Teltaza.X1V1Gateway

''' <summary>
''' Metadata of a registry document as COM clients see it: plain values, the patient, authors,
''' event codes, affinity domain metadata, external identifiers and additional slots.
''' </summary>
<ComClass(WrpXDSbDocumentMetadata.ClassId, WrpXDSbDocumentMetadata.InterfaceId, WrpXDSbDocumentMetadata.EventsId)> _
Public Class WrpXDSbDocumentMetadata
    Public Const ClassId As String = "bbbef029-0000-0000-0000-000000000007"
    Public Const InterfaceId As String = "bbbef029-0000-0000-0001-000000000007"
    Public Const EventsId As String = "bbbef029-0000-0001-0001-000000000007"

    Private Const referenceIdListSlotName As String = "urn:ihe:iti:xds:2013:referenceIdList"

    ''' <summary>
    ''' Status is read-only to COM clients, so this public field is the only member here that sets
    ''' the value.
    ''' </summary>
    Public _Status As String
    Public Property creationTime As Date
    Public Property Description As String
    Public Property languageCode As String
    Public Property Name As String
    Public Property DocumentUniqueId As String
    Public Property extrinsicObjectId As String
    Public Property Hash As String
    Public Property Size As Integer
    Public Property serviceStartTime As Date
    Public Property serviceStopTime As Date
    Public Property XDSDocumentEntryNosologico As String
    Public Property XDSDocumentEntryIdProntoSoccorso As String
    Public Property XDSDocumentEntryIdentificativoOrdine As String
    Public Property patientId As New WrpPatientIdentifier
    Public Property sourcePatientId As New WrpPatientIdentifier
    Public Property sourcePatientInfo As New WrpSourcePatientInfo
    Public Property authors As New List(Of WrpXDSbAuthor)
    Public Property eventCodeList As New List(Of WrpEventCodeValue)
    Public Property additionalExternalIdentifiers As New Dictionary(Of String, WrpExternalIdentifier)
    Public Property additionalSlots As New Dictionary(Of String, List(Of String))
    ''' <summary>
    ''' This is a field, not a property, and it has no duplicate check: adding the same key twice
    ''' keeps both entries.
    ''' </summary>
    Public _WrpAffinityDomainMetadata As IList(Of WrpAffinityDomainMetadataValue) = New List(Of WrpAffinityDomainMetadataValue)

    Public ReadOnly Property Status As String
        Get
            Return _Status
        End Get
    End Property

    Public ReadOnly Property referenceIdList As List(Of String)
        Get
            ' Returns the slot's own list, so adding to it changes the slot. With no such slot, a
            ' fresh empty list comes back on each read, and anything added to it is lost.
            If additionalSlots.ContainsKey(referenceIdListSlotName) Then Return additionalSlots(referenceIdListSlotName)
            Return New List(Of String)
        End Get
    End Property

    Public Sub AddWrpAffinityDomainMetadata(key As String, item As WrpAffinityDomainMetadataValue)
        ' Overwrites the key on the caller's object and stores that same object, so later changes
        ' the caller makes to it show in the list.
        item.Key = key
        _WrpAffinityDomainMetadata.Add(item)
    End Sub

    ''' <summary>
    ''' Adds a value read from the gateway, keyed by its classification scheme (the name it had there).
    ''' </summary>
    Public Sub Set_WrpAffinityDomaiMetadata(item As WrpAffinityDomainMetadataValue)
        AddWrpAffinityDomainMetadata(item.objAffinityDomainMetadataValue.ClassificationScheme, item)
    End Sub

    ''' <summary>
    ''' The plain values as a gateway metadata object; the caller adds patient, authors and lists.
    ''' </summary>
    Public Function ShallowCopyInternalClass() As XDSbDocumentMetadata
        ' Dates never set arrive as Date.MinValue and Size as 0, while strings never set stay
        ' Nothing.
        Return New XDSbDocumentMetadata With {.creationTime = creationTime, .Description = Description, .languageCode = languageCode,
            .Name = Name, .DocumentUniqueId = DocumentUniqueId, .extrinsicObjectId = extrinsicObjectId, .Hash = Hash, .Size = Size,
            .serviceStartTime = serviceStartTime, .serviceStopTime = serviceStopTime, .XDSDocumentEntryNosologico = XDSDocumentEntryNosologico,
            .XDSDocumentEntryIdProntoSoccorso = XDSDocumentEntryIdProntoSoccorso, .XDSDocumentEntryIdentificativoOrdine = XDSDocumentEntryIdentificativoOrdine}
    End Function
End Class
