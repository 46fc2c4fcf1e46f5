Imports Eu.Teltaza.X1V1Gateway
Imports System.Xml.Serialization

''' <summary>
''' IT filter parameters with immediate resolution when update. Required by this classe
''' </summary>
<ComClass(WrpStoredQueryFilter.ClassId, WrpStoredQueryFilter.InterfaceId, WrpStoredQueryFilter.EventsId)> _
Public Class WrpStoredQueryFilter
    ''' <summary>
    ''' Fixed COM identity. Changing these GUIDs breaks clients registered against them.
    ''' </summary>
    Public Const ClassId As String = "bbbef029-0000-0000-0000-000000000011"
    Public Const InterfaceId As String = "bbbef029-0000-0000-0001-000000000011"
    Public Const EventsId As String = "bbbef029-0000-0001-0001-000000000011"

    Private _XDSbStoredQueryFilter As XDSbStoredQueryFilter
    ''' <summary>
    ''' This is a public field, so callers can replace it without going through the property setter.
    ''' That is why GetStoredQueryFilter reads it again.
    ''' </summary>
    Public _XDSDocumentEntryPatientId As New WrpPatientIdentifier()
    Public Sub New()
        _XDSbStoredQueryFilter = New XDSbStoredQueryFilter()
        ' Links the filter's patient id to this field's identifier from the start, so a filter
        ' read before any assignment already carries it.
        _XDSbStoredQueryFilter.XDSDocumentEntryPatientId = _XDSDocumentEntryPatientId.objPatientIdentifier
    End Sub

    ''' <summary>
    ''' patient identifier
    ''' </summary>
    Public Property XDSDocumentEntryPatientId As WrpPatientIdentifier
        Get
            Return _XDSDocumentEntryPatientId
        End Get
        Set(ByVal value As WrpPatientIdentifier)
            _XDSDocumentEntryPatientId = value
            ' Nothing also clears the patient id on the inner filter, rather than leaving the
            ' previous one in place.
            If value Is Nothing Then
                _XDSbStoredQueryFilter.XDSDocumentEntryPatientId = Nothing
            Else
                _XDSbStoredQueryFilter.XDSDocumentEntryPatientId = value.objPatientIdentifier
            End If
        End Set
    End Property

    Public ReadOnly Property GetStoredQueryFilter As XDSbStoredQueryFilter
        Get
            ' Copies the identifier again because the public field may have been swapped directly.
            ' A cleared XDSDocumentEntryPatientId leaves the filter without a patient id.
            _XDSbStoredQueryFilter.XDSDocumentEntryPatientId = XDSDocumentEntryPatientId?.objPatientIdentifier
            ' Returns the held filter itself, not a copy, so changes made to it show up through
            ' this wrapper's properties.
            Return _XDSbStoredQueryFilter
        End Get
    End Property


    ''' <summary>
    ''' this implementation control version documents
    ''' </summary>
    Public Property XDSDocumentEntryStatus As String
        Get
            Return _XDSbStoredQueryFilter.XDSDocumentEntryStatus
        End Get
        Set(value As String)
            ' Null or empty input is ignored and the previous status stays, so this setter cannot
            ' clear it.
            If Not String.IsNullOrEmpty(value) Then
                ' The text must convert to a number. "2" gives 2, "2.5" rounds to even and gives
                ' 2, and "abc" throws InvalidCastException.
                _XDSbStoredQueryFilter.XDSDocumentEntryStatus = CInt(value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' filter documents created by the defined author person
    ''' </summary>
    Public Property XDSDocumentEntryAuthorPerson As XDSbAuthor
        Get
            ' Takes the inner XDSbAuthor type. A WrpXDSbAuthor supplies one through its
            ' objXDSbAuthor property.
            Return _XDSbStoredQueryFilter.XDSDocumentEntryAuthorPerson
        End Get
        Set(value As XDSbAuthor)
            _XDSbStoredQueryFilter.XDSDocumentEntryAuthorPerson = value
        End Set
    End Property

    ''' <summary>
    ''' Date from which the search is carried out. Due date (if not null is expected in a missed format)
    ''' </summary>
    Public Property XDSDocumentEntryCreationTimeFrom As DateTime
        Get
            ' DateTime is a value type, so an unset bound reads as DateTime.MinValue and is never
            ' null.
            Return _XDSbStoredQueryFilter.XDSDocumentEntryCreationTimeFrom
        End Get
        Set(value As DateTime)
            _XDSbStoredQueryFilter.XDSDocumentEntryCreationTimeFrom = value
        End Set
    End Property

    ''' <summary>
    ''' Date at which the search is ended. Due date (if not null is expected in a missed format)
    ''' </summary>
    Public Property XDSDocumentEntryCreationTimeTo As DateTime
        Get
            ' As with CreationTimeFrom, an unset end bound reads as DateTime.MinValue.
            Return _XDSbStoredQueryFilter.XDSDocumentEntryCreationTimeTo
        End Get
        Set(value As DateTime)
            _XDSbStoredQueryFilter.XDSDocumentEntryCreationTimeTo = value
        End Set
    End Property

    ''' <summary>
    ''' healthcareFacilityType of the Search
    ''' </summary>
    Public Property XDSDocumentEntryHealthcareFacilityTypeCode As List(Of String)
        Get
            ' Like the other code lists below, this is read and written directly on the inner
            ' filter, with no check here for Nothing or empty lists.
            Return _XDSbStoredQueryFilter.XDSDocumentEntryHealthcareFacilityTypeCode
        End Get
        Set(value As List(Of String))
            _XDSbStoredQueryFilter.XDSDocumentEntryHealthcareFacilityTypeCode = value
        End Set
    End Property

    ''' <summary>
    ''' classCode of the Search
    ''' </summary>
    Public Property XDSDocumentEntryClassCode As List(Of String)
        Get
            Return _XDSbStoredQueryFilter.XDSDocumentEntryClassCode
        End Get
        Set(value As List(Of String))
            _XDSbStoredQueryFilter.XDSDocumentEntryClassCode = value
        End Set
    End Property


    ''' <summary>
    ''' TypeCode of the Search
    ''' </summary>
    Public Property XDSDocumentEntryTypeCode As List(Of String)
        Get
            Return _XDSbStoredQueryFilter.XDSDocumentEntryTypeCode
        End Get
        Set(value As List(Of String))
            _XDSbStoredQueryFilter.XDSDocumentEntryTypeCode = value
        End Set
    End Property

    ''' <summary>
    ''' PracticeSettingCode of the Search
    ''' </summary>
    Public Property XDSDocumentEntryPracticeSettingCode As List(Of String)
        Get
            Return _XDSbStoredQueryFilter.XDSDocumentEntryPracticeSettingCode
        End Get
        Set(value As List(Of String))
            _XDSbStoredQueryFilter.XDSDocumentEntryPracticeSettingCode = value
        End Set
    End Property


    ''' <summary>
    ''' newEventCodeList section :extended metadata
    ''' </summary>
    Public Property XDSDocumentEntryEventCodeList As List(Of String)
        Get
            Return _XDSbStoredQueryFilter.XDSDocumentEntryEventCodeList
        End Get
        Set(value As List(Of String))
            _XDSbStoredQueryFilter.XDSDocumentEntryEventCodeList = value
        End Set
    End Property

    ''' <summary>
    ''' metadata added for Healt-IT Vademecum
    ''' </summary>
    Public Property XDSDocumentEntryConfidentialityCode As List(Of String)
        Get
            Return _XDSbStoredQueryFilter.XDSDocumentEntryConfidentialityCode
        End Get
        Set(value As List(Of String))
            _XDSbStoredQueryFilter.XDSDocumentEntryConfidentialityCode = value
        End Set
    End Property

    ''' <summary>
    ''' FormatCode of the Search
    ''' </summary>
    Public Property XDSDocumentEntryFormatCode As List(Of String)
        Get
            Return _XDSbStoredQueryFilter.XDSDocumentEntryFormatCode
        End Get
        Set(value As List(Of String))
            _XDSbStoredQueryFilter.XDSDocumentEntryFormatCode = value
        End Set
    End Property

    ''' <summary>
    ''' logical identifier of the document
    ''' </summary>
    Public Property XDSDocumentEntryUniqueId As String
        Get
            Return _XDSbStoredQueryFilter.XDSDocumentEntryUniqueId
        End Get
        Set(value As String)
            _XDSbStoredQueryFilter.XDSDocumentEntryUniqueId = value
        End Set
    End Property

    ''' <summary>
    ''' technical identifier of the document
    ''' </summary>
    Public Property XDSDocumentEntryEntryUUID As String
        Get
            Return _XDSbStoredQueryFilter.XDSDocumentEntryEntryUUID
        End Get
        Set(value As String)
            _XDSbStoredQueryFilter.XDSDocumentEntryEntryUUID = value
        End Set
    End Property

    ''' <summary>
    ''' Nosologico identifier of the document 
    ''' </summary>
    Public Property XDSDocumentEntryNosologico As String
        Get
            Return _XDSbStoredQueryFilter.XDSDocumentEntryNosologico
        End Get
        Set(value As String)
            _XDSbStoredQueryFilter.XDSDocumentEntryNosologico = value
        End Set
    End Property

    ''' <summary>
    ''' ID pronto soccorso 
    ''' </summary>
    Public Property XDSDocumentEntryIdProntoSoccorso As String
        Get
            Return _XDSbStoredQueryFilter.XDSDocumentEntryIdProntoSoccorso
        End Get
        Set(value As String)
            _XDSbStoredQueryFilter.XDSDocumentEntryIdProntoSoccorso = value
        End Set
    End Property

    ''' <summary>
    ''' ID ordine
    ''' </summary>
    Public Property XDSDocumentEntryIdentificativoOrdine As String
        Get
            Return _XDSbStoredQueryFilter.XDSDocumentEntryIdentificativoOrdine
        End Get
        Set(value As String)
            _XDSbStoredQueryFilter.XDSDocumentEntryIdentificativoOrdine = value
        End Set
    End Property

    ''' <summary>
    ''' List of custom additional filters
    ''' </summary>
    Public Property CustomFilters As Dictionary(Of String, String)
        Get
            Return _XDSbStoredQueryFilter.CustomFilters
        End Get
        Set(value As Dictionary(Of String, String))
            _XDSbStoredQueryFilter.CustomFilters = value
        End Set
    End Property

End Class
