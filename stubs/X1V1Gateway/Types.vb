' Stand-in for the data types of the X1V1 gateway client library: endpoints, security token,
' gateway error, XDS.b documents, metadata and query filter, DSUB policy, patient data.
' Plain classes, sent to the gateway server with DataContractSerializer.
Imports System.Runtime.Serialization

Namespace Eu.Teltaza.X1V1Gateway

    Public Class EndpointConfiguration
        Public Property Url As String = ""
        Public Property Version As SoapVersion = SoapVersion.Soap_v1_2
        ''' <summary>Milliseconds.</summary>
        Public Property SendTimeout As Integer = 60000

        Public Sub New()
        End Sub

        Public Sub New(url As String, version As SoapVersion, sendTimeout As Integer)
            Me.Url = url
            Me.Version = version
            Me.SendTimeout = sendTimeout
        End Sub
    End Class

    Public Class X1V1SecurityToken
        Public Property Id As String
        Public Property UserName As String
        Public Property Givename As String
        Public Property Lastname As String
        Public Property CodiceFiscale As String
        Public Property Issuer As String
        Public Property ValueType As String
        Public Property SessionIndex As String
        Public Property Created As Date
        Public Property Version As Integer
        Public Property Expires As Date
        ''' <summary>The signed assertion issued by the security service.</summary>
        Public Property Assertion As String
    End Class

    ''' <summary>A SOAP fault returned by the gateway; Message is the fault reason.</summary>
    Public Class X1V1GatewayException
        Inherits Exception

        Public ReadOnly Property Code As String
        Public ReadOnly Property Subcode As String
        Public ReadOnly Property Reason As String
        Public ReadOnly Property Detail As String

        Public Sub New(code As String, subcode As String, reason As String, detail As String)
            MyBase.New(reason)
            Me.Code = code
            Me.Subcode = subcode
            Me.Reason = reason
            Me.Detail = detail
        End Sub
    End Class

    Public Class AffinityDomainMetadataValue
        Public Property ClassificationScheme As String
        Public Property DisplayName As String
        Public Property codingScheme As String
        Public Property Value As String

        Public Sub New()
        End Sub

        Public Sub New(classificationScheme As String)
            Me.ClassificationScheme = classificationScheme
        End Sub

        Public Sub New(classificationScheme As String, displayName As String, codingScheme As String, value As String)
            Me.ClassificationScheme = classificationScheme
            Me.DisplayName = displayName
            Me.codingScheme = codingScheme
            Me.Value = value
        End Sub
    End Class

    ''' <summary>Metadata by name; reading a name not yet present adds an empty value.</summary>
    <CollectionDataContract(Namespace:=X1V1Soap.Ns, ItemName:="entry", KeyName:="name", ValueName:="value")>
    Public Class AffinityDomainMetadataCollection
        Inherits Dictionary(Of String, AffinityDomainMetadataValue)

        Default Public Shadows Property Item(name As String) As AffinityDomainMetadataValue
            Get
                If Not ContainsKey(name) Then MyBase.Item(name) = New AffinityDomainMetadataValue()
                Return MyBase.Item(name)
            End Get
            Set(value As AffinityDomainMetadataValue)
                MyBase.Item(name) = value
            End Set
        End Property
    End Class

    Public Class PatientIdentifier
        Public Property ID As String
        Public Property IDAssigningAuthority As New AssigningAuthority
        Public Property IDTypeCode As String
        Public Property EffectiveDate As Date?
        Public Property ExpirationDate As Date?

        <IgnoreDataMember>
        Public Property AuthorityDomainId As String
            Get
                Return IDAssigningAuthority.UniversalID
            End Get
            Set(value As String)
                IDAssigningAuthority.UniversalID = value
            End Set
        End Property

        Public Function getId() As String
            Return ID
        End Function

        Public Sub setId(value As String)
            ID = value
        End Sub

        Public Function ShallowCopy() As PatientIdentifier
            Return CType(MemberwiseClone(), PatientIdentifier)
        End Function
    End Class

    ''' <summary>Ids of the documents related to a document, by kind of association.</summary>
    Public Class XDSbAssociations
        Public Property IsReplacedBy As String
        Public Property Replaces As String
        Public Property HasAppend As New List(Of String)
        Public Property IsAppendedTo As String

        Public ReadOnly Property Count As Integer
            Get
                Return {IsReplacedBy, Replaces, IsAppendedTo}.Count(Function(v) Not String.IsNullOrEmpty(v)) + If(HasAppend?.Count, 0)
            End Get
        End Property
    End Class

    Public Class Address
        Public Property StreetAddress As String
        Public Property City As String
        Public Property ZipCode As String
        Public Property Province As String
        Public Property Country As String
        Public Property Code As String
    End Class

    Public Class ExternalIdentifier
        Public Property IdentificationScheme As String
        Public Property Value As String

        Public Sub New()
        End Sub

        Public Sub New(identificationScheme As String, value As String)
            Me.IdentificationScheme = identificationScheme
            Me.Value = value
        End Sub
    End Class

    <KnownType(GetType(X1V1MPIPatient))>
    Public Class XDSbSourcePatientInfo
        Public Property PatientId As String
        Public Property FamilyName As String
        Public Property GivenName As String
        Public Property BirthDate As Date?
        Public Property Gender As String
        Public Property LegalAddress As New Address
        Public Property BirthAddress As New Address
        Public Property AdditionalIdentifiers As New List(Of PatientIdentifier)

        Public Function ShallowCopy() As XDSbSourcePatientInfo
            Return CType(MemberwiseClone(), XDSbSourcePatientInfo)
        End Function
    End Class

    Public Class X1V1MPIPatient
        Inherits XDSbSourcePatientInfo
    End Class

    Public Class XDSbAuthor
        Public Property Id As String
        Public Property DomainId As String
        Public Property FamilyName As String
        Public Property GivenName As String
        Public Property authorInstitution As New List(Of String)
        Public Property authorRole As New List(Of String)
        Public Property authorSpecialty As New List(Of String)
        Public Property authorTelecommunication As New List(Of String)

        Public Function ShallowCopy() As XDSbAuthor
            Return CType(MemberwiseClone(), XDSbAuthor)
        End Function
    End Class

    Public Class XDSbDocumentMetadata
        Public Property XDSDocumentEntryUniqueId As String
        Public Property RepositoryUniqueId As String
        Public Property Status As XDSbStatus = XDSbStatus.Approved
        Public Property creationTime As Date
        Public Property Name As String
        Public Property Description As String
        Public Property mimeType As String
        Public Property patientId As New PatientIdentifier
        Public Property sourcePatientInfo As XDSbSourcePatientInfo = New X1V1MPIPatient
        Public Property Authors As New List(Of XDSbAuthor)
        Public Property AffinityDomainMetadata As New AffinityDomainMetadataCollection
        Public Property AdditionalSlots As New Dictionary(Of String, List(Of String))
        Public Property sourcePatientId As New PatientIdentifier
        Public Property languageCode As String
        Public Property Hash As String
        Public Property Size As Integer
        Public Property serviceStartTime As Date
        Public Property serviceStopTime As Date
        Public Property extrinsicObjectId As String
        Public Property XDSDocumentEntryNosologico As String
        Public Property XDSDocumentEntryIdProntoSoccorso As String
        Public Property XDSDocumentEntryIdentificativoOrdine As String
        Public Property AdditionalExternalIdentifiers As New Dictionary(Of String, ExternalIdentifier)
        Public Property EventCodeList As New List(Of EventCodeValue)
        ''' <summary>Logical id and version, kept by the registry across metadata updates.</summary>
        Public Property LogicalId As String
        Public Property Version As Integer

        <IgnoreDataMember>
        Public Property DocumentUniqueId As String
            Get
                Return XDSDocumentEntryUniqueId
            End Get
            Set(value As String)
                XDSDocumentEntryUniqueId = value
            End Set
        End Property
    End Class

    Public Class XDSbDocument
        Inherits XDSbDocumentMetadata

        Public Property FileByteStream As Byte()
        Public Property DocumentLanguage As String

        ''' <summary>The document's metadata; setting it copies the values that are set.</summary>
        <IgnoreDataMember>
        Public Property Metadata As XDSbDocumentMetadata
            Get
                Return Me
            End Get
            Set(value As XDSbDocumentMetadata)
                For Each p In GetType(XDSbDocumentMetadata).GetProperties()
                    Dim v = p.GetValue(value)
                    If p.CanWrite AndAlso v IsNot Nothing Then p.SetValue(Me, v)
                Next
            End Set
        End Property

        Public Function ShallowCopy() As XDSbDocument
            Return CType(MemberwiseClone(), XDSbDocument)
        End Function

        <IgnoreDataMember>
        Public Property DocumentName As String
            Get
                Return Name
            End Get
            Set(value As String)
                Name = value
            End Set
        End Property

        <IgnoreDataMember>
        Public Property DocumentDescription As String
            Get
                Return Description
            End Get
            Set(value As String)
                Description = value
            End Set
        End Property
    End Class

    Public Class XDSbDocumentSet
        Public Property SourceId As String
        Public Property SubmissionUniqueId As String
        Public Property ContentTypeCode As New AffinityDomainMetadataValue
        Public Property DocumentEntries As New List(Of XDSbDocument)
        Public Property RegistryPackageId As String
        Public Property Authors As New List(Of XDSbAuthor)
        Public Property UseDocEntryAuthorFlag As Boolean

        Public Function ShallowCopy() As XDSbDocumentSet
            Return CType(MemberwiseClone(), XDSbDocumentSet)
        End Function
    End Class

    ''' <summary>Registry stored query parameters; empty values and MinValue dates do not filter.</summary>
    Public Class XDSbStoredQueryFilter
        Public Property XDSDocumentEntryPatientId As New PatientIdentifier
        Public Property XDSDocumentEntryStatus As XDSbStatus = XDSbStatus.Approved
        Public Property XDSDocumentEntryAuthorPerson As XDSbAuthor
        Public Property XDSDocumentEntryCreationTimeFrom As Date
        Public Property XDSDocumentEntryCreationTimeTo As Date
        Public Property XDSDocumentEntryHealthcareFacilityTypeCode As New List(Of String)
        Public Property XDSDocumentEntryClassCode As New List(Of String)
        Public Property XDSDocumentEntryTypeCode As New List(Of String)
        Public Property XDSDocumentEntryPracticeSettingCode As New List(Of String)
        Public Property XDSDocumentEntryEventCodeList As New List(Of String)
        Public Property XDSDocumentEntryConfidentialityCode As New List(Of String)
        Public Property XDSDocumentEntryFormatCode As New List(Of String)
        Public Property XDSDocumentEntryUniqueId As String
        Public Property XDSDocumentEntryEntryUUID As String
        Public Property XDSDocumentEntryNosologico As String
        Public Property XDSDocumentEntryIdProntoSoccorso As String
        Public Property XDSDocumentEntryIdentificativoOrdine As String
        Public Property CustomFilters As New Dictionary(Of String, String)
    End Class

    Public Class X1V1SubscriptionPolicy
        Public Property UserId As String
        Public Property Role As String
        Public Property SourceId As String
    End Class

End Namespace
