' Wraps two gateway library types, XDSbSourcePatientInfo and PatientIdentifier, in COM-visible
' classes whose properties read and write straight through to one private instance each. Address
' fields are forwarded to the LegalAddress and BirthAddress sub-objects of the wrapped patient
' info. An identifier's assigning authority is exposed as a newly built WrpAssigningAuthority on
' each read. Additional identifiers are tracked twice: AddAdditionalIdentifiers appends the
' wrapper to a local list and its PatientIdentifier to the library object's own list, so the two
' lists stay in the same order only when items are added through that method.
Option Strict On
Option Explicit On
Imports Eu.Teltaza.X1V1Gateway


<ComClass(WrpSourcePatientInfo.ClassId, WrpSourcePatientInfo.InterfaceId, WrpSourcePatientInfo.EventsId)> Public Class WrpSourcePatientInfo

    Public Const ClassId As String = "bbbef029-0000-0000-0000-000000000009"
    Public Const InterfaceId As String = "bbbef029-0000-0000-0001-000000000009"
    Public Const EventsId As String = "bbbef029-0000-0001-0001-000000000009"

    ''' <summary>
    ''' Holds the wrappers for identifiers added through AddAdditionalIdentifiers; the matching
    ''' library objects sit in the wrapped patient info's own AdditionalIdentifiers list.
    ''' </summary>
    Private _additionalIdentifiers As New List(Of WrpPatientIdentifier)


    Private _SourcePatientInfo As XDSbSourcePatientInfo
    ''' <summary>
    ''' Returns whatever the wrapped object's ShallowCopy produces, whereas objSourcePatientInfo
    ''' hands out the wrapped instance itself.
    ''' </summary>
    Public Function ShallowCopyInternalClass() As XDSbSourcePatientInfo
        Return _SourcePatientInfo.ShallowCopy()
    End Function


    ''' <summary>
    ''' Replacing the wrapped object here leaves _additionalIdentifiers untouched, so that list may
    ''' no longer match the new object's AdditionalIdentifiers.
    ''' </summary>
    Public Property objSourcePatientInfo() As XDSbSourcePatientInfo
        Get
            Return _SourcePatientInfo
        End Get
        Set(ByVal Value As XDSbSourcePatientInfo)
            _SourcePatientInfo = Value
        End Set
    End Property

    Public Property FamilyName() As String
        Get
            Return _SourcePatientInfo.FamilyName
        End Get
        Set(ByVal Value As String)
            _SourcePatientInfo.FamilyName = Value
        End Set
    End Property
    Public Property GivenName() As String
        Get
            Return _SourcePatientInfo.GivenName
        End Get
        Set(ByVal Value As String)
            _SourcePatientInfo.GivenName = Value
        End Set
    End Property
    Public Property BirthDate() As Date
        Get
            Return _SourcePatientInfo.BirthDate.Value
        End Get
        Set(ByVal Value As Date)
            _SourcePatientInfo.BirthDate = Value
        End Set
    End Property
    Public Property Gender() As String
        Get
            Return _SourcePatientInfo.Gender
        End Get
        Set(ByVal Value As String)
            _SourcePatientInfo.Gender = Value
        End Set
    End Property
    ''' <summary>
    ''' Address properties reach through LegalAddress; the wrapper never assigns that sub-object, so
    ''' they depend on the wrapped patient info providing one.
    ''' </summary>
    Public Property StreetAddress() As String
        Get

            Return _SourcePatientInfo.LegalAddress.StreetAddress
        End Get
        Set(ByVal Value As String)

            _SourcePatientInfo.LegalAddress.StreetAddress = Value
        End Set
    End Property
    Public Property City() As String
        Get
            Return _SourcePatientInfo.LegalAddress.City
        End Get
        Set(ByVal Value As String)

            _SourcePatientInfo.LegalAddress.City = Value
        End Set
    End Property
    Public Property PostalCode() As String
        Get

            ' PostalCode is the library's ZipCode field; BirthPostalCode below does the same on
            ' BirthAddress.
            Return _SourcePatientInfo.LegalAddress.ZipCode
        End Get
        Set(ByVal Value As String)

            _SourcePatientInfo.LegalAddress.ZipCode = Value
        End Set
    End Property
    Public Property Country() As String
        Get

            Return _SourcePatientInfo.LegalAddress.Country
        End Get
        Set(ByVal Value As String)

            _SourcePatientInfo.LegalAddress.Country = Value
        End Set
    End Property
    Public Property Province() As String
        Get

            Return _SourcePatientInfo.LegalAddress.Province
        End Get
        Set(ByVal Value As String)

            _SourcePatientInfo.LegalAddress.Province = Value
        End Set
    End Property
    Public Property Code() As String
        Get

            Return _SourcePatientInfo.LegalAddress.Code
        End Get
        Set(ByVal Value As String)

            _SourcePatientInfo.LegalAddress.Code = Value
        End Set
    End Property
    ''' <summary>
    ''' Birth place fields live in BirthAddress, a separate sub-object from LegalAddress, so setting
    ''' City does not change BirthCity.
    ''' </summary>
    Public Property BirthCity() As String
        Get

            Return _SourcePatientInfo.BirthAddress.City
        End Get
        Set(ByVal Value As String)

            _SourcePatientInfo.BirthAddress.City = Value
        End Set
    End Property
    Public Property BirthCountry() As String
        Get

            Return _SourcePatientInfo.BirthAddress.Country
        End Get
        Set(ByVal Value As String)

            _SourcePatientInfo.BirthAddress.Country = Value
        End Set
    End Property
    Public Property BirthProvince() As String
        Get

            Return _SourcePatientInfo.BirthAddress.Province
        End Get
        Set(ByVal Value As String)

            _SourcePatientInfo.BirthAddress.Province = Value
        End Set
    End Property
    Public Property BirthPostalCode() As String
        Get

            Return _SourcePatientInfo.BirthAddress.ZipCode
        End Get
        Set(ByVal Value As String)

            _SourcePatientInfo.BirthAddress.ZipCode = Value
        End Set
    End Property
    Public Property BirthCode() As String
        Get

            Return _SourcePatientInfo.BirthAddress.Code
        End Get
        Set(ByVal Value As String)

            _SourcePatientInfo.BirthAddress.Code = Value
        End Set
    End Property


    ''' <summary>
    ''' Returns the live list rather than a copy; adding to it directly skips the library's list, so
    ''' only AddAdditionalIdentifiers keeps the two in step.
    ''' </summary>
    ReadOnly Property AdditionalIdentifiers() As List(Of WrpPatientIdentifier)
        Get
            Return _additionalIdentifiers
        End Get
    End Property
    ''' <summary>
    ''' Appends item to the local list and item.objPatientIdentifier to the wrapped object's list,
    ''' so both lists grow together; a Nothing item is first added to the local list and then fails
    ''' on the second step.
    ''' </summary>
    Public Sub AddAdditionalIdentifiers(ByVal item As WrpPatientIdentifier)
        _additionalIdentifiers.Add(item)
        _SourcePatientInfo.AdditionalIdentifiers.Add(item.objPatientIdentifier)
    End Sub
    Public Sub New()
        MyBase.New()
        ' Creates the wrapped patient info up front so every forwarding property has an object to
        ' act on from construction.
        _SourcePatientInfo = New XDSbSourcePatientInfo

    End Sub
End Class

''' <summary>
''' COM wrapper for one PatientIdentifier; its properties forward to the private instance and to
''' that instance's IDAssigningAuthority.
''' </summary>
<ComClass(WrpPatientIdentifier.ClassId, WrpPatientIdentifier.InterfaceId, WrpPatientIdentifier.EventsId)> Public Class WrpPatientIdentifier

    Public Const ClassId As String = "bbbef029-0000-0000-0000-000000000008"
    Public Const InterfaceId As String = "bbbef029-0000-0000-0001-000000000008"
    Public Const EventsId As String = "bbbef029-0000-0001-0001-000000000008"


    Private _PatientIdentifier As PatientIdentifier

#Region "Metodi standard Wrapper"
    Public Function ShallowCopyInternalClass() As PatientIdentifier
        ShallowCopyInternalClass = _PatientIdentifier.ShallowCopy()
    End Function

    Public Property objPatientIdentifier() As PatientIdentifier
        Get
            objPatientIdentifier = _PatientIdentifier
        End Get
        Set(ByVal Value As PatientIdentifier)
            _PatientIdentifier = Value
        End Set
    End Property
#End Region
    Public Property ID() As String
        Get
            ' Goes through the library's getId and setId methods rather than a property.
            ID = _PatientIdentifier.getId()
        End Get
        Set(ByVal Value As String)
            _PatientIdentifier.setId(Value)
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes the same field as IDAssigningAuthority.UniversalID, editing the current
    ''' authority in place, whereas the IDAssigningAuthority setter swaps the whole authority
    ''' object.
    ''' </summary>
    Public Property AuthorityDomainId() As String
        Get
            AuthorityDomainId = _PatientIdentifier.IDAssigningAuthority.UniversalID
        End Get
        Set(ByVal Value As String)
            _PatientIdentifier.IDAssigningAuthority.UniversalID = Value
        End Set
    End Property


    Public Property IDAssigningAuthority() As WrpAssigningAuthority
        Get

            ' Builds a new WrpAssigningAuthority from the three authority fields on every read, so
            ' two reads give two distinct wrapper objects; to change the authority, assign a
            ' wrapper through the setter.
            Return New WrpAssigningAuthority(_PatientIdentifier.IDAssigningAuthority.NamespaceID, _PatientIdentifier.IDAssigningAuthority.UniversalID, _PatientIdentifier.IDAssigningAuthority.UniversalIDType)
        End Get
        Set(ByVal Value As WrpAssigningAuthority)
            ' Stores the library object held by the given wrapper; passing Nothing fails here.
            _PatientIdentifier.IDAssigningAuthority = Value.objAssigningAuthority
        End Set
    End Property


    Public Property IDTypeCode() As String
        Get
            IDTypeCode = _PatientIdentifier.IDTypeCode
        End Get
        Set(ByVal Value As String)
            _PatientIdentifier.IDTypeCode = Value
        End Set
    End Property
    Public Property EffectiveDate() As Date
        Get
            EffectiveDate = _PatientIdentifier.EffectiveDate.Value
        End Get
        Set(ByVal Value As Date)
            _PatientIdentifier.EffectiveDate = Value
        End Set
    End Property
    Public Property ExpirationDate() As Date
        Get
            ExpirationDate = _PatientIdentifier.ExpirationDate.Value
        End Get
        Set(ByVal Value As Date)
            _PatientIdentifier.ExpirationDate = Value
        End Set
    End Property
    Public Sub New()
        MyBase.New()
        _PatientIdentifier = New PatientIdentifier
        ' Goes through the property setter, so the new identifier starts with the authority object
        ' supplied by a parameterless WrpAssigningAuthority.
        IDAssigningAuthority = New WrpAssigningAuthority
    End Sub

End Class
