' Wraps an XDS.b document object and a separate wrapper metadata object in one COM-visible class,
' so COM clients can fill in a document through flat properties and methods. Most properties
' forward to the wrapper metadata. The content bytes, MIME type and language go to the inner
' document, and RepositoryUniqueId goes to that document's own Metadata. File helpers move bytes
' between disk and the inner document. The Add methods append authors, event codes, slots,
' reference ids and external identifiers to collections owned by the wrapper metadata.
Imports System.IO
Imports Eu.Teltaza.X1V1Gateway


''' <summary>
''' Registers the class for COM with fixed class, interface and events GUIDs; the three strings here
''' repeat the public constants below, so keep both copies identical when changing either.
''' </summary>
<ComClass("bbbef029-0000-0000-0000-000000000005", "bbbef029-0000-0000-0001-000000000005", "bbbef029-0000-0001-0001-000000000005")> _
Public Class WrpXDSbDocument

    ''' <summary>
    ''' Key under which AddReferenceId stores reference ids in additionalSlots.
    ''' </summary>
    private const referenceIdListSlotName As String = "urn:ihe:iti:xds:2013:referenceIdList"

    Public Const ClassId As String = "bbbef029-0000-0000-0000-000000000005"
    Public Const InterfaceId As String = "bbbef029-0000-0000-0001-000000000005"
    Public Const EventsId As String = "bbbef029-0000-0001-0001-000000000005"

    ''' <summary>
    ''' Inner document that holds the bytes, MIME type and language; the XDSbDocument property can
    ''' replace it wholesale.
    ''' </summary>
    Private _XDSbDocument As XDSbDocument
    ''' <summary>
    ''' Backing metadata for most properties; the constructor creates it, and only
    ''' AddWrpAffinityDomainMetadata checks it for Nothing before use.
    ''' </summary>
    Public _WrpMetadata As WrpXDSbDocumentMetadata

    Public WrpAffinityDomainMetadataValue As Dictionary(Of String, WrpAffinityDomainMetadataValue)

    ''' <summary>
    ''' Both inner objects are created here, so forwarding properties work right after construction
    ''' without further setup.
    ''' </summary>
    Public Sub New()
        _XDSbDocument = New XDSbDocument()
        _WrpMetadata = New WrpXDSbDocumentMetadata
    End Sub

    Public Function ShallowCopyInternalDocument() As XDSbDocument
        Return _XDSbDocument.ShallowCopy
    End Function

    Public Function ShallowCopyInternalMetadata() As XDSbDocumentMetadata
        Return _WrpMetadata.ShallowCopyInternalClass
    End Function

    Public Property FileByteStream As Byte()
        Get
            Return _XDSbDocument.FileByteStream
        End Get
        Set(ByVal value As Byte())
            _XDSbDocument.FileByteStream = value
        End Set
    End Property

    Public Property mimeType As String
        Get
            Return _XDSbDocument.mimeType
        End Get
        Set(ByVal v As String)
            _XDSbDocument.mimeType = v
        End Set
    End Property

    ''' <summary>
    ''' Read-only here; this class offers no way to change the status.
    ''' </summary>
    Public ReadOnly Property Status As String
        Get
            Return _WrpMetadata.Status
        End Get
    End Property


    Public Property creationTime As Date
        Get
            Return _WrpMetadata.creationTime
        End Get
        Set(ByVal value As Date)
            _WrpMetadata.creationTime = value
        End Set
    End Property

    Public Property sourcePatientId As WrpPatientIdentifier
        Get
            Return Me._WrpMetadata.sourcePatientId
        End Get
        Set(ByVal value As WrpPatientIdentifier)
            Me._WrpMetadata.sourcePatientId = value
        End Set
    End Property

    Public Property patientId As WrpPatientIdentifier
        Get
            Return Me._WrpMetadata.patientId
        End Get
        Set(ByVal value As WrpPatientIdentifier)
            Me._WrpMetadata.patientId = value
        End Set
    End Property

    Public Property Authors As List(Of WrpXDSbAuthor)
        Get
            Return Me._WrpMetadata.authors
        End Get
        Set(ByVal value As List(Of WrpXDSbAuthor))
            Me._WrpMetadata.authors = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the metadata's referenceIdList; AddReferenceId writes into additionalSlots under
    ''' referenceIdListSlotName instead, not into this list.
    ''' </summary>
    Public ReadOnly Property referenceIdList As List(Of String)
        Get
            Return Me._WrpMetadata.referenceIdList
        End Get
    End Property

    Public Property sourcePatientInfo As WrpSourcePatientInfo
        Get
            Return Me._WrpMetadata.sourcePatientInfo
        End Get
        Set(ByVal value As WrpSourcePatientInfo)
            Me._WrpMetadata.sourcePatientInfo = value
        End Set
    End Property


    'added to ensure compliance with the new standards
    Public Property patientInfo As WrpSourcePatientInfo
        Get
            ' Uses the same backing value as sourcePatientInfo, so a write through either name is
            ' seen by both.
            Return Me._WrpMetadata.sourcePatientInfo
        End Get
        Set(ByVal value As WrpSourcePatientInfo)
            Me._WrpMetadata.sourcePatientInfo = value
        End Set
    End Property

    Public Property DocumentLanguage As String
        Get
            Return _XDSbDocument.DocumentLanguage
        End Get
        Set(ByVal value As String)
            _XDSbDocument.DocumentLanguage = value
        End Set
    End Property

    Public Property DocumentDescription As String
        Get
            Return Me._WrpMetadata.Description
        End Get
        Set(ByVal value As String)
            Me._WrpMetadata.Description = value
        End Set
    End Property

    Public Property DocumentName As String
        Get
            Return Me._WrpMetadata.Name
        End Get
        Set(ByVal value As String)
            Me._WrpMetadata.Name = value
        End Set
    End Property

    Public Property Nosologico As String
        Get
            Return Me._WrpMetadata.XDSDocumentEntryNosologico
        End Get
        Set(ByVal value As String)
            Me._WrpMetadata.XDSDocumentEntryNosologico = value
        End Set
    End Property

    Public Property IdProntoSoccorso As String
        Get
            Return Me._WrpMetadata.XDSDocumentEntryIdProntoSoccorso
        End Get
        Set(ByVal value As String)
            Me._WrpMetadata.XDSDocumentEntryIdProntoSoccorso = value
        End Set
    End Property

    Public Property IdentificativoOrdine As String
        Get
            Return Me._WrpMetadata.XDSDocumentEntryIdentificativoOrdine
        End Get
        Set(ByVal value As String)
            Me._WrpMetadata.XDSDocumentEntryIdentificativoOrdine = value
        End Set
    End Property


    Public Property Hash As String
        Get
            Return Me._WrpMetadata.Hash
        End Get
        Set(ByVal value As String)
            Me._WrpMetadata.Hash = value
        End Set
    End Property

    Public Property Size As Integer
        Get
            Return Me._WrpMetadata.Size
        End Get
        Set(ByVal value As Integer)
            Me._WrpMetadata.Size = value
        End Set
    End Property

    ''' <summary>
    ''' Replacing the inner document redirects FileByteStream, mimeType, DocumentLanguage and
    ''' RepositoryUniqueId to the new object; setting Nothing makes those members throw
    ''' NullReferenceException.
    ''' </summary>
    Public Property XDSbDocument As XDSbDocument
        Get
            Return Me._XDSbDocument
        End Get
        Set(ByVal value As XDSbDocument)
            Me._XDSbDocument = value
        End Set
    End Property

    Public Sub SetFileStreamFromFullPath(fullPath As String)

        Try
            Dim fileStream As IO.FileStream = IO.File.OpenRead(fullPath)
            ' The bound is Length - 1 because VB arrays take an upper index: a 10-byte file gives
            ' fileBytes(9), ten elements, and an empty file gives fileBytes(-1), a zero-length
            ' array.
            Dim fileBytes(fileStream.Length - 1) As Byte
            ' One Read call fills the buffer from offset 0 for its full length.
            fileStream.Read(fileBytes, 0, fileBytes.Length)
            fileStream.Close()
            ' Goes through SetFileByteStream, which has the same effect as the FileByteStream
            ' setter.
            Me.SetFileByteStream(fileBytes)
        Catch ex As Exception
            ' Any open or read failure is passed on to the caller unchanged in type.
            Throw ex

        End Try

    End Sub

    Public Sub GetFileStreamToFullPath(fullPath As String)

        Try
            ' File.Create overwrites an existing file at fullPath, so earlier contents are lost
            ' even if the write then fails.
            Using fileStream As IO.FileStream = IO.File.Create(fullPath)
                ' The byte count comes from the same FileByteStream array. If no bytes were set,
                ' reading Length throws NullReferenceException, and the file is closed all the same.
                fileStream.Write(Me.GetFileByteStream, 0, Me._XDSbDocument.FileByteStream.Length)
            End Using
        Catch ex As Exception
            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Method form of the FileByteStream getter, returning the same array reference.
    ''' </summary>
    Public Function GetFileByteStream() As Byte()
            Return Me._XDSbDocument.FileByteStream
    End Function


    ''' <summary>
    ''' Method form of the FileByteStream setter; the array is stored as given.
    ''' </summary>
    Public Sub SetFileByteStream(value As Byte())

            Me._XDSbDocument.FileByteStream = value

    End Sub

    ''' <summary>
    ''' Typed as Object so COM callers can pass the list. The getter returns the stored list, and
    ''' the setter casts to IList(Of WrpAffinityDomainMetadataValue), so any other type throws
    ''' InvalidCastException.
    ''' </summary>
    Public Property WrpAffinityDomainMetadata As Object
        Get
            Return GetWrpAffinityDomainMetadata()
        End Get
        Set(ByVal value As Object)
            SetWrpAffinityDomainMetadata(value)
        End Set
    End Property

    ''' <summary>
    ''' This and the two properties below return the live metadata collections as Object, so callers
    ''' that change them change this document.
    ''' </summary>
    ReadOnly Property AdditionalExternalIdentifiers As Object
        Get
            Return Me._WrpMetadata.additionalExternalIdentifiers
        End Get
    End Property

    ReadOnly Property EventCodeList As Object
        Get
            Return Me._WrpMetadata.eventCodeList
        End Get
    End Property

    ReadOnly Property AdditionalSlots As Object
        Get
            Return Me._WrpMetadata.additionalSlots
        End Get
    End Property

    ''' <summary>
    ''' Converts a library metadata dictionary into wrapper values key by key, leaving this instance
    ''' untouched; a Nothing argument throws at the For Each.
    ''' </summary>
    Public Function GetWrpAffinityDomain(AffinityDomainMetadata As Dictionary(Of String, Eu.Teltaza.X1V1Gateway.AffinityDomainMetadataValue)) As Dictionary(Of String, WrpAffinityDomainMetadataValue)
        Dim AffinityDomainMetadataOut As New Dictionary(Of String, WrpAffinityDomainMetadataValue)
        For Each x In AffinityDomainMetadata
            ' Each value's ClassificationScheme, DisplayName, codingScheme and Value are passed to
            ' the wrapper constructor in that order.
            AffinityDomainMetadataOut.Add(x.Key, New WrpAffinityDomainMetadataValue(x.Value.ClassificationScheme, x.Value.DisplayName, x.Value.codingScheme, x.Value.Value))
        Next
        Return AffinityDomainMetadataOut
    End Function

    Public Function GetWrpAffinityDomainMetadata() As Object
        Return Me._WrpMetadata._WrpAffinityDomainMetadata
    End Function

    ''' <summary>
    ''' Linear search of the stored list; the first entry whose Key matches wins, and Nothing is
    ''' returned when no list is set or nothing matches.
    ''' </summary>
    ReadOnly Property GetWrpAffinityDomainMetadataValue(key As String) As WrpAffinityDomainMetadataValue
        Get
            If Me._WrpMetadata._WrpAffinityDomainMetadata IsNot Nothing Then
                For Each ADM As WrpAffinityDomainMetadataValue In Me._WrpMetadata._WrpAffinityDomainMetadata
                    If ADM.Key = key Then Return ADM
                Next
            End If
            Return Nothing
        End Get
    End Property

    Public Sub AddWrpAffinityDomainMetadata(key As String, item As WrpAffinityDomainMetadataValue)
        ' When the metadata object is Nothing, the call does nothing and reports nothing.
        If Me._WrpMetadata IsNot Nothing Then Me._WrpMetadata.AddWrpAffinityDomainMetadata(key, item)

    End Sub

    Public Property RepositoryUniqueId As String
        Get
            ' Read from the inner document's Metadata, not from the wrapper metadata that backs
            ' the other id properties.
            Return Me._XDSbDocument.Metadata.RepositoryUniqueId
        End Get
        Set(ByVal value As String)
            Me._XDSbDocument.Metadata.RepositoryUniqueId = value
        End Set
    End Property

    Public Property DocumentUniqueId As String
        Get
            Return Me._WrpMetadata.DocumentUniqueId
        End Get
        Set(ByVal value As String)
            Me._WrpMetadata.DocumentUniqueId = value
        End Set
    End Property

    Public Property serviceStartTime As Date
        Get
            Return Me._WrpMetadata.serviceStartTime
        End Get
        Set(ByVal value As Date)
            Me._WrpMetadata.serviceStartTime = value
        End Set
    End Property

    Public Property serviceStopTime As Date
        Get
            Return Me._WrpMetadata.serviceStopTime
        End Get
        Set(ByVal value As Date)
            Me._WrpMetadata.serviceStopTime = value
        End Set
    End Property

    Public Property ExtrinsicObjectId As String
        Get
            Return Me._WrpMetadata.extrinsicObjectId
        End Get
        Set(ByVal value As String)
            Me._WrpMetadata.extrinsicObjectId = value
        End Set
    End Property

    ''' <summary>
    ''' Method form of the ExtrinsicObjectId getter.
    ''' </summary>
    Public Function GetExtrinsicObjectId() As String
        Return Me._WrpMetadata.extrinsicObjectId
    End Function

    Public Sub SetWrpAffinityDomainMetadata(ByVal value As Object)
        Me._WrpMetadata._WrpAffinityDomainMetadata = CType(value, IList(Of WrpAffinityDomainMetadataValue))
    End Sub

    Public Sub AddAuthors(Author As WrpXDSbAuthor)
        ' Appends to the live authors list, so an Authors value of Nothing makes this throw.
        Me._WrpMetadata.authors.Add(Author)
    End Sub

    Public Sub AddEventCode(evtCode As WrpEventCodeValue)
        Me._WrpMetadata.eventCodeList.Add(evtCode)
    End Sub

    Public Sub AddAdditionalSlot(SlotName As String, SlotElements As List(Of String))
        ' Adds a whole new slot without checking for an existing name, unlike
        ' AddAdditionalSlotElementValue, which checks ContainsKey first.
        Me._WrpMetadata.additionalSlots.Add(SlotName, SlotElements)
    End Sub

    Public Sub AddAdditionalSlotElementValue(SlotName As String, SlotElementValue As String)
        ' Appends to an existing slot or creates it: calling with ("x","a") then ("x","b") leaves
        ' slot "x" holding "a" and "b".
        If Me._WrpMetadata.additionalSlots.ContainsKey(SlotName) Then
            Me._WrpMetadata.additionalSlots(SlotName).Add(SlotElementValue)
        Else
            Dim slotValues As New List(Of String)
            slotValues.Add(SlotElementValue)
            Me.AddAdditionalSlot(SlotName, slotValues)
        End If
    End Sub

    Public Sub AddReferenceId(refid As String)
        ' The empty list is created only on the first call, so later reference ids add to the same
        ' slot list.
        If  Not Me._WrpMetadata.additionalSlots.ContainsKey(referenceIdListSlotName) Then Me.AddAdditionalSlot(referenceIdListSlotName, new List(Of String))
        Me._WrpMetadata.additionalSlots(referenceIdListSlotName).Add(refid)
    End Sub

    Public Sub AddExternalIdentifier(extIdName As String, extIdValue As WrpExternalIdentifier)
        ' Stores the identifier under extIdName in the metadata's external identifier collection.
        Me._WrpMetadata.additionalExternalIdentifiers.Add(extIdName, extIdValue)
    End Sub

End Class
