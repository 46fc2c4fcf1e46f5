' Exposes a document author to COM clients by wrapping one XDSbAuthor and forwarding each property
' to it. Scalar properties pass values straight through, while each list property also gets Add,
' Count and Get helpers so a COM caller can work item by item instead of handling List(Of String)
' directly. The inner object can be read or replaced through objXDSbAuthor, and
' ShallowCopyInternalClass hands out a copy instead of the held instance.
Imports Eu.Teltaza.X1V1Gateway
Imports System.Xml.Serialization

''' <summary>
''' author of document version (physician,nurce,specialist)
''' </summary>
<ComClass(WrpXDSbAuthor.ClassId, WrpXDSbAuthor.InterfaceId, WrpXDSbAuthor.EventsId)> _
Public Class WrpXDSbAuthor

    Public Const ClassId As String = "bbbef029-0000-0000-0000-000000000021"
    Public Const InterfaceId As String = "bbbef029-0000-0000-0001-000000000021"
    Public Const EventsId As String = "bbbef029-0000-0001-0001-000000000021"

    ''' <summary>
    ''' The only state here; every property and helper goes through this field, so replacing it via
    ''' objXDSbAuthor redirects all of them at once.
    ''' </summary>
    Private _XDSbAuthor As XDSbAuthor
    Public Sub New()
        _XDSbAuthor = New XDSbAuthor()
    End Sub

    ''' <summary>
    ''' Returns what XDSbAuthor.ShallowCopy produces, not the instance held by this wrapper.
    ''' </summary>
    Public Function ShallowCopyInternalClass() As XDSbAuthor
        Return _XDSbAuthor.ShallowCopy()
    End Function

    ''' <summary>
    ''' Gets or sets the wrapped instance itself, so changes made through the returned object show
    ''' up in this wrapper's properties; setting Nothing makes every later member throw, since none
    ''' checks for it.
    ''' </summary>
    Public Property objXDSbAuthor As XDSbAuthor
        Get
            Return _XDSbAuthor
        End Get
        Set(value As XDSbAuthor)
            _XDSbAuthor = value
        End Set
    End Property

    ''' <summary>
    ''' identifier of the Author Person.(if null is expected  in format codeValue^CodingSchema in which the second part schema only in the proposed case)
    ''' </summary>
    Public Property Id As String
        Get
            Return _XDSbAuthor.Id
        End Get
        Set(value As String)
            _XDSbAuthor.Id = value
        End Set
    End Property

    Public Property DomainId As String
        Get
            Return _XDSbAuthor.DomainId
        End Get
        Set(value As String)
            _XDSbAuthor.DomainId = value
        End Set
    End Property

    ''' <summary>
    '''Family (last) name. 
    ''' </summary>
    Public Property FamilyName As String
        Get
            Return _XDSbAuthor.FamilyName
        End Get
        Set(value As String)
            _XDSbAuthor.FamilyName = value
        End Set
    End Property

    ''' <summary>
    ''' Given (first and potentially second through last) name(s)
    ''' </summary>
    Public Property GivenName As String
        Get
            Return _XDSbAuthor.GivenName
        End Get
        Set(value As String)
            _XDSbAuthor.GivenName = value
        End Set
    End Property

    ''' <summary>
    ''' organization of the author. If null is expected in the format  codeValue^^^^^ISO where codeValue is OID of organization
    ''' </summary>
    Public Property authorInstitution As List(Of String)
        Get
            Return _XDSbAuthor.authorInstitution
        End Get
        Set(value As List(Of String))
            _XDSbAuthor.authorInstitution = value
        End Set
    End Property
    ''' <summary>
    ''' Adds to whatever list authorInstitution currently holds; if that property was set to
    ''' Nothing, this and CountInstitutions throw.
    ''' </summary>
    Public Sub AddInstitution(ByVal NewElement As String)
        _XDSbAuthor.authorInstitution.Add(NewElement)
    End Sub
    Public Function CountInstitutions() As Integer
        Return _XDSbAuthor.authorInstitution.Count
    End Function
    ''' <summary>
    ''' An index at or past the end returns String.Empty instead of throwing: with two institutions,
    ''' GetInstitution(1) returns the second and GetInstitution(2) returns String.Empty; a negative
    ''' index passes the check and the list indexer throws.
    ''' </summary>
    Public Function GetInstitution(index As Integer) As String
        If _XDSbAuthor.authorInstitution.Count > index Then
            Return _XDSbAuthor.authorInstitution(index)
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' role of the author. If null is expected in the  format codeValue^CodingSchema
    ''' </summary>
    Public Property authorRole As List(Of String)
        Get
            Return _XDSbAuthor.authorRole
        End Get
        Set(value As List(Of String))
            _XDSbAuthor.authorRole = value
        End Set
    End Property
    ''' <summary>
    ''' Works like AddInstitution on the authorRole list, including the throw when that list is
    ''' Nothing.
    ''' </summary>
    Public Sub AddRole(ByVal NewElement As String)
        _XDSbAuthor.authorRole.Add(NewElement)
    End Sub
    Public Function CountRoles() As Integer
        Return _XDSbAuthor.authorRole.Count
    End Function
    ''' <summary>
    ''' Same bounds rule as GetInstitution: an index at or past Count returns String.Empty, a
    ''' negative one throws.
    ''' </summary>
    Public Function GetRole(index As Integer) As String
        If _XDSbAuthor.authorRole.Count > index Then
            Return _XDSbAuthor.authorRole(index)
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' specialty of the author. If required the format  codeValue^CodingSchema is expected
    ''' </summary>
    Public Property authorSpecialty As List(Of String)
        Get
            Return _XDSbAuthor.authorSpecialty
        End Get
        Set(value As List(Of String))
            _XDSbAuthor.authorSpecialty = value
        End Set
    End Property
    ''' <summary>
    ''' Appends to the current authorSpecialty list, so a list assigned through the property
    ''' receives the new item too.
    ''' </summary>
    Public Sub AddSpecialty(ByVal NewElement As String)
        _XDSbAuthor.authorSpecialty.Add(NewElement)
    End Sub
    Public Function CountSpecialties() As Integer
        Return _XDSbAuthor.authorSpecialty.Count
    End Function
    ''' <summary>
    ''' Same bounds rule as GetInstitution, applied to authorSpecialty.
    ''' </summary>
    Public Function GetSpecialty(index As Integer) As String
        If _XDSbAuthor.authorSpecialty.Count > index Then
            Return _XDSbAuthor.authorSpecialty(index)
        Else
            Return String.Empty
        End If
    End Function

    ''' <summary>
    ''' Telecommunications(phone ,fax,email)
    ''' </summary>
    Public Property authorTelecommunication As List(Of String)
        Get
            Return _XDSbAuthor.authorTelecommunication
        End Get
        Set(value As List(Of String))
            _XDSbAuthor.authorTelecommunication = value
        End Set
    End Property
    ''' <summary>
    ''' Appends to the current authorTelecommunication list; throws if that list is Nothing.
    ''' </summary>
    Public Sub AddTelecommunication(ByVal NewElement As String)
        _XDSbAuthor.authorTelecommunication.Add(NewElement)
    End Sub
    Public Function CountTelecommunications() As Integer
        Return _XDSbAuthor.authorTelecommunication.Count
    End Function
    ''' <summary>
    ''' With an empty list any non-negative index returns String.Empty, since Count is zero.
    ''' </summary>
    Public Function GetTelecommunication(index As Integer) As String
        If _XDSbAuthor.authorTelecommunication.Count > index Then
            Return _XDSbAuthor.authorTelecommunication(index)
        Else
            Return String.Empty
        End If
    End Function
End Class
