''' <summary>
''' Exposes the X1V1 gateway library to COM callers through three wrapper classes, each holding one
''' inner library object and forwarding properties to it. WrpX1V1GatewayClientBase is the entry
''' point: callers set endpoints, SSL options and logging, then call RequestSecurityToken,
''' RequestSecurityTokenWithClaim or X1V1SoapRequest. Any exception from those calls becomes a
''' Nothing or False result, with the details left in the LastError fields rather than thrown. A
''' returned WrpX1V1SecurityToken wraps the library token and can be handed back through the
''' client's SecurityToken property. WrpXDSbDocumentSet keeps wrapper lists for documents and
''' authors beside the inner set's lists, and only its Add methods update both sides together.
''' </summary>
<ComClass(WrpX1V1SecurityToken.ClassId, WrpX1V1SecurityToken.InterfaceId, WrpX1V1SecurityToken.EventsId)> _
Public Class WrpX1V1SecurityToken

    ''' <summary>
    ''' The three GUIDs passed to ComClass fix this class's COM class, interface and events
    ''' identities; registered COM clients depend on these exact values, so they must stay unchanged
    ''' and distinct from the other wrappers' IDs.
    ''' </summary>
    Public Const ClassId As String = "bbbef029-0000-0000-0000-000000000004"
    Public Const InterfaceId As String = "bbbef029-0000-0000-0001-000000000004"
    Public Const EventsId As String = "bbbef029-0000-0001-0001-000000000004"

    ''' <summary>
    ''' Inner library token that every read-only property below reads from; it is set in New, but
    ''' the X1V1SecurityToken setter accepts any value, and after Nothing is assigned each reader
    ''' throws NullReferenceException.
    ''' </summary>
    Private _X1V1SecurityToken As Eu.Teltaza.X1V1Gateway.X1V1SecurityToken
    Private _ListRoles As List(Of Eu.Teltaza.X1V1Gateway.X1V1Role)

    ''' <summary>
    ''' Gives the client wrapper access to the library object, which its SecurityToken setter pushes
    ''' into the inner client.
    ''' </summary>
    Public Property X1V1SecurityToken As Eu.Teltaza.X1V1Gateway.X1V1SecurityToken
        Get
            Return _X1V1SecurityToken
        End Get
        Set(value As Eu.Teltaza.X1V1Gateway.X1V1SecurityToken)
            _X1V1SecurityToken = value
        End Set
    End Property

    Public Sub New()
        ' Starting with an empty library token lets the properties below be read on a fresh
        ' wrapper without a null check; RequestSecurityToken replaces it straight away with the
        ' library's result.
        _X1V1SecurityToken = New Eu.Teltaza.X1V1Gateway.X1V1SecurityToken
    End Sub

    ''' <summary>
    ''' Each read-only property reads the current inner token at call time with no cached copy, so
    ''' replacing X1V1SecurityToken changes every value reported from then on.
    ''' </summary>
    Public ReadOnly Property Username As String
        Get
            Return _X1V1SecurityToken.Username
        End Get
    End Property

    Public ReadOnly Property Created As Date
        Get
            Return _X1V1SecurityToken.Created
        End Get
    End Property

    Public ReadOnly Property Expires As Date
        Get
            Return _X1V1SecurityToken.Expires
        End Get
    End Property

    Public ReadOnly Property Issuer As String
        Get
            Return _X1V1SecurityToken.Issuer
        End Get
    End Property

    Public ReadOnly Property ValueType As String
        Get
            Return _X1V1SecurityToken.ValueType
        End Get
    End Property

    Public ReadOnly Property Givename As String
        Get
            Return _X1V1SecurityToken.Givename
        End Get
    End Property

    Public ReadOnly Property Lastname As String
        Get
            Return _X1V1SecurityToken.Lastname
        End Get
    End Property

    Public ReadOnly Property CodiceFiscale As String
        Get
            Return _X1V1SecurityToken.CodiceFiscale
        End Get
    End Property

    Public ReadOnly Property SessionIndex As String
        Get
            Return _X1V1SecurityToken.SessionIndex
        End Get
    End Property

    Public ReadOnly Property Assertion As String
        Get
            Return _X1V1SecurityToken.Assertion
        End Get
    End Property
End Class

<ComClass(WrpX1V1GatewayClientBase.ClassId, WrpX1V1GatewayClientBase.InterfaceId, WrpX1V1GatewayClientBase.EventsId)> _
Public Class WrpX1V1GatewayClientBase

    Public Const ClassId As String = "bbbef029-0000-0000-0000-000000000003"
    Public Const InterfaceId As String = "bbbef029-0000-0000-0001-000000000003"
    Public Const EventsId As String = "bbbef029-0000-0001-0001-000000000003"

    ''' <summary>
    ''' Last-error state shared by every public call: each call clears all five fields first, so
    ''' they describe only the latest call. An X1V1GatewayException fills all five, while any other
    ''' exception fills only _lastError.
    ''' </summary>
    Private _lastError As String = String.Empty
    Private _lastErrorCode As String = String.Empty
    Private _lastErrorSubcode As String = String.Empty
    Private _lastErrorDetail As String = String.Empty
    Private _lastErrorReason As String = String.Empty

    Private _X1V1GatewayClientBase As Eu.Teltaza.X1V1Gateway.X1V1GatewayClientBase
    ''' <summary>
    ''' Both endpoint wrappers are created in New; a setter given Nothing stores it and then throws
    ''' reading objEndPointConfiguration, after which the getter throws as well.
    ''' </summary>
    Private _WrpSecurityEndpoint As WrpEndpointConfiguration
    Private _WrpWebServiceEndpoint As WrpEndpointConfiguration
    Private _WrpWebServiceConfig As WrpWebServiceConfig
    ''' <summary>
    ''' Stays Nothing until the SecurityToken setter receives a non-Nothing token;
    ''' RequestSecurityToken does not store its result here.
    ''' </summary>
    Private _WrpSecurityToken As WrpX1V1SecurityToken

    Friend ReadOnly Property objX1V1GatewayClientBase As Eu.Teltaza.X1V1Gateway.X1V1GatewayClientBase
        Get
            Return _X1V1GatewayClientBase
        End Get
    End Property

    ''' <summary>
    ''' Sets only the file log level (LogLevel_File), reached by viewing the inner client as
    ''' LoggableClass.
    ''' </summary>
    Public Sub SetLevelLog(Level As WrpLoggingLevel)
        CType(_X1V1GatewayClientBase, Eu.Teltaza.X1V1Gateway.LoggableClass).LogLevel_File = Level
    End Sub

    ''' <summary>
    ''' The log callback lives on the inner client, so reads and writes pass straight through with
    ''' no copy kept in the wrapper.
    ''' </summary>
    Public Property DelegateLogCall As Eu.Teltaza.X1V1Gateway.LogFunction
        Get
            Return CType(_X1V1GatewayClientBase, Eu.Teltaza.X1V1Gateway.LoggableClass).DelegateLogCall
        End Get
        Set(value As Eu.Teltaza.X1V1Gateway.LogFunction)
            CType(_X1V1GatewayClientBase, Eu.Teltaza.X1V1Gateway.LoggableClass).DelegateLogCall = value
        End Set
    End Property

    ''' <summary>
    ''' The getter re-pushes the wrapper's current objEndPointConfiguration into the client before
    ''' returning, so each read resyncs the client with the wrapper. The setter stores the wrapper
    ''' and pushes its inner configuration, so value must not be Nothing.
    ''' </summary>
    Public Property SecurityEndpoint As WrpEndpointConfiguration
        Get
            _X1V1GatewayClientBase.SecurityEndpoint = _WrpSecurityEndpoint.objEndPointConfiguration
            Return _WrpSecurityEndpoint
        End Get
        Set(value As WrpEndpointConfiguration)
            _WrpSecurityEndpoint = value
            _X1V1GatewayClientBase.SecurityEndpoint = value.objEndPointConfiguration
        End Set
    End Property

    ''' <summary>
    ''' Same sync rule as SecurityEndpoint, applied to the web service endpoint.
    ''' </summary>
    Public Property WebServiceEndpoint As WrpEndpointConfiguration
        Get
            _X1V1GatewayClientBase.WebServiceEndpoint = _WrpWebServiceEndpoint.objEndPointConfiguration
            Return _WrpWebServiceEndpoint
        End Get
        Set(value As WrpEndpointConfiguration)
            _WrpWebServiceEndpoint = value
            _X1V1GatewayClientBase.WebServiceEndpoint = value.objEndPointConfiguration
        End Set
    End Property

    Public ReadOnly Property GatewayDLLVersion As String
        Get
            Return _X1V1GatewayClientBase.GatewayDLLVersion
        End Get
    End Property

    ''' <summary>
    ''' Assigning Nothing is ignored, and the previous token stays in both the wrapper and the inner
    ''' client. A non-Nothing token replaces both, with its library token pushed into the inner
    ''' client.
    ''' </summary>
    Public Property SecurityToken As WrpX1V1SecurityToken
        Get
            Return _WrpSecurityToken
        End Get
        Set(value As WrpX1V1SecurityToken)
            If Not value Is Nothing Then
                _WrpSecurityToken = value
                _X1V1GatewayClientBase.SecurityToken = value.X1V1SecurityToken
            End If
        End Set
    End Property

    ' <summary>
    ' Validazione del certificato SSL; se disattivata la libreria non verifica se il certificato SSL è valido.
    ' </summary>
    Public Property SSLCertificateValidation As Boolean
        Get
            Return _X1V1GatewayClientBase.SSLCertificateValidation
        End Get
        Set(value As Boolean)
            _X1V1GatewayClientBase.SSLCertificateValidation = value
        End Set
    End Property

    ''' <summary>
    ''' Se attivato la libreria utilizza il protocollo SSL3, altrimenti usa il protocollo TLS1.
    ''' </summary>
    Public Property SSLForceSsl3Protocol As Boolean
        Get
            Return _X1V1GatewayClientBase.SSLForceSsl3Protocol
        End Get
        Set(value As Boolean)
            _X1V1GatewayClientBase.SSLForceSsl3Protocol = value
        End Set
    End Property

    ''' <summary>
    ''' Only the client and the two endpoint wrappers are created here; the security token stays
    ''' Nothing, and the SSL and logging settings keep whatever the inner client starts with.
    ''' </summary>
    Public Sub New()
        _X1V1GatewayClientBase = New Eu.Teltaza.X1V1Gateway.X1V1GatewayClientBase()
        _WrpSecurityEndpoint = New WrpEndpointConfiguration()
        _WrpWebServiceEndpoint = New WrpEndpointConfiguration()
    End Sub

    ''' <summary>
    ''' Disposes only the inner client; the class declares no IDisposable, so callers must call this
    ''' themselves.
    ''' </summary>
    Public Sub Dispose()
        _X1V1GatewayClientBase.Dispose()
    End Sub

    ''' <summary>
    ''' Returns a new wrapper around the library token, or Nothing on any exception with the reason
    ''' in the LastError fields. The result is not stored in SecurityToken; assign it there to push
    ''' it into the client.
    ''' </summary>
    Public Function RequestSecurityToken(Username As String, Password As String, Version As WrpSAMLVersion) As WrpX1V1SecurityToken
        Dim SecTokResult As WrpX1V1SecurityToken = Nothing
        Dim RetValue As Eu.Teltaza.X1V1Gateway.X1V1SecurityToken
        Try
            _lastError = String.Empty
            _lastErrorCode = String.Empty
            _lastErrorSubcode = String.Empty
            _lastErrorDetail = String.Empty
            _lastErrorReason = String.Empty
            RetValue = _X1V1GatewayClientBase.RequestSecurityToken(Username, Password, Version)
            SecTokResult = New WrpX1V1SecurityToken
            SecTokResult.X1V1SecurityToken = RetValue
            Return SecTokResult
        Catch ex As Eu.Teltaza.X1V1Gateway.X1V1GatewayException
            _lastError = ex.ToString()
            _lastErrorCode = ex.Code
            _lastErrorSubcode = ex.Subcode
            _lastErrorDetail = ex.Detail
            _lastErrorReason = ex.Reason
            Return Nothing
        Catch ex As Exception
            _lastError = ex.ToString()
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same flow as RequestSecurityToken, but claims are sent too. Each wrapper claim becomes a new
    ''' library claim built from its URI and WSID, in list order. An empty list sends an empty list,
    ''' and a Nothing list makes For Each throw, which the generic handler turns into Nothing with
    ''' only LastError set.
    ''' </summary>
    Public Function RequestSecurityTokenWithClaim(Username As String, Password As String, Version As WrpSAMLVersion, _
                    ClaimList As List(Of WrpX1V1GatewayClaim)) As WrpX1V1SecurityToken
        Dim SecTokResult As WrpX1V1SecurityToken = Nothing
        Dim RetValue As Eu.Teltaza.X1V1Gateway.X1V1SecurityToken
        Try
            _lastError = String.Empty
            _lastErrorCode = String.Empty
            _lastErrorSubcode = String.Empty
            _lastErrorDetail = String.Empty
            _lastErrorReason = String.Empty
            Dim claims As List(Of Eu.Teltaza.X1V1Gateway.X1V1GatewayClaim) = New List(Of Eu.Teltaza.X1V1Gateway.X1V1GatewayClaim)
            For Each claim As WrpX1V1GatewayClaim In ClaimList
                claims.Add(New Eu.Teltaza.X1V1Gateway.X1V1GatewayClaim(claim.URI, claim.WSID))
            Next
            RetValue = _X1V1GatewayClientBase.RequestSecurityToken(Username, Password, Version, claims)
            SecTokResult = New WrpX1V1SecurityToken
            SecTokResult.X1V1SecurityToken = RetValue
            Return SecTokResult
        Catch ex As Eu.Teltaza.X1V1Gateway.X1V1GatewayException
            _lastError = ex.ToString()
            _lastErrorCode = ex.Code
            _lastErrorSubcode = ex.Subcode
            _lastErrorDetail = ex.Detail
            _lastErrorReason = ex.Reason
            Return Nothing
        Catch ex As Exception
            _lastError = ex.ToString()
            Return Nothing
        End Try
    End Function

    Public ReadOnly Property LastError As String
        Get
            Return _lastError
        End Get
    End Property

    Public ReadOnly Property LastErrorCode As String
        Get
            Return _lastErrorCode
        End Get
    End Property

    Public ReadOnly Property LastErrorSubcode As String
        Get
            Return _lastErrorSubcode
        End Get
    End Property

    Public ReadOnly Property LastErrorDetail As String
        Get
            Return _lastErrorDetail
        End Get
    End Property

    Public ReadOnly Property LastErrorReason As String
        Get
            Return _lastErrorReason
        End Get
    End Property

    ''' <summary>
    ''' Passes the XML message and action unchanged to the inner client and returns its response
    ''' string; a Nothing result together with a non-empty LastError marks a failure.
    ''' </summary>
    Public Function X1V1SoapRequest(XMLMessage As String, Action As String) As String
        Dim Ret As String
        Try
            _lastError = String.Empty
            _lastErrorCode = String.Empty
            _lastErrorSubcode = String.Empty
            _lastErrorDetail = String.Empty
            _lastErrorReason = String.Empty
            Ret = _X1V1GatewayClientBase.X1V1SoapRequest(XMLMessage, Action)
            Return Ret
        Catch ex As Eu.Teltaza.X1V1Gateway.X1V1GatewayException
            _lastError = ex.ToString()
            _lastErrorCode = ex.Code
            _lastErrorSubcode = ex.Subcode
            _lastErrorDetail = ex.Detail
            _lastErrorReason = ex.Reason
            Return Nothing
        Catch ex As Exception
            _lastError = ex.ToString()
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Calls the library's shared CheckSignature, so this client's endpoints and token play no
    ''' part. It takes the library token type, so a caller holding a WrpX1V1SecurityToken passes its
    ''' X1V1SecurityToken property. False comes back both for a failed check and for an exception;
    ''' an empty LastError after False means the check itself returned False.
    ''' </summary>
    Public Function CheckSignatureByToken(SecTok As Eu.Teltaza.X1V1Gateway.X1V1SecurityToken) As Boolean
        Dim Ret As Boolean
        Try
            _lastError = String.Empty
            _lastErrorCode = String.Empty
            _lastErrorSubcode = String.Empty
            _lastErrorDetail = String.Empty
            _lastErrorReason = String.Empty
            Ret = Eu.Teltaza.X1V1Gateway.X1V1GatewayClientBase.CheckSignature(SecTok)
            Return Ret
        Catch ex As Eu.Teltaza.X1V1Gateway.X1V1GatewayException
            _lastError = ex.ToString()
            _lastErrorCode = ex.Code
            _lastErrorSubcode = ex.Subcode
            _lastErrorDetail = ex.Detail
            _lastErrorReason = ex.Reason
            Return False
        Catch ex As Exception
            _lastError = ex.ToString()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' String form of the same shared check: the assertion text, such as a token's Assertion
    ''' property, goes straight to CheckSignature, with the same rule for telling a False result
    ''' from an error.
    ''' </summary>
    Public Function CheckSignatureByAssertion(AssertionString As String) As Boolean
        Dim Ret As Boolean
        Try
            _lastError = String.Empty
            _lastErrorCode = String.Empty
            _lastErrorSubcode = String.Empty
            _lastErrorDetail = String.Empty
            _lastErrorReason = String.Empty
            Ret = Eu.Teltaza.X1V1Gateway.X1V1GatewayClientBase.CheckSignature(AssertionString)
            Return Ret
        Catch ex As Eu.Teltaza.X1V1Gateway.X1V1GatewayException
            _lastError = ex.ToString()
            _lastErrorCode = ex.Code
            _lastErrorSubcode = ex.Subcode
            _lastErrorDetail = ex.Detail
            _lastErrorReason = ex.Reason
            Return False
        Catch ex As Exception
            _lastError = ex.ToString()
            Return False
        End Try
    End Function


End Class

<ComClass(WrpXDSbDocumentSet.ClassId, WrpXDSbDocumentSet.InterfaceId, WrpXDSbDocumentSet.EventsId)> _
Public Class WrpXDSbDocumentSet

    Public Const ClassId As String = "bbbef029-0000-0000-0000-000000000022"
    Public Const InterfaceId As String = "bbbef029-0000-0000-0001-000000000022"
    Public Const EventsId As String = "bbbef029-0000-0001-0001-000000000022"

    ''' <summary>
    ''' Inner library set. SubmissionUniqueId, SourceId, RegistryPackageId and UseDocEntryAuthorFlag
    ''' are stored only here, while documents, authors and content type are held both here and in
    ''' the wrapper fields.
    ''' </summary>
    Private _XDSbDocumentSet As Eu.Teltaza.X1V1Gateway.XDSbDocumentSet
    ''' <summary>
    ''' Public wrapper list that AddXDSbDoc keeps in the same order as the inner set's
    ''' DocumentEntries; adding to this field directly skips the inner set, and the two lists then
    ''' differ.
    ''' </summary>
    Public DocumentEntries As List(Of WrpXDSbDocument)
    ''' <summary>
    ''' Only AddContentTypeCode pushes a content type into the inner set; the default built in New,
    ''' and any value assigned straight to this field, stay on the wrapper side.
    ''' </summary>
    Public ContentTypeCode As WrpAffinityDomainMetadataValue
    Private _authors As List(Of WrpXDSbAuthor)
    Private _useDocEntryAuthorFlag As Boolean

    ''' <summary>
    ''' Returns the inner set's ShallowCopy result as the library type rather than as a wrapper.
    ''' </summary>
    Public Function ShallowCopyInternalClass() As Eu.Teltaza.X1V1Gateway.XDSbDocumentSet
        Return _XDSbDocumentSet.ShallowCopy()
    End Function

    Public Sub New()
        DocumentEntries = New List(Of WrpXDSbDocument)
        _XDSbDocumentSet = New Eu.Teltaza.X1V1Gateway.XDSbDocumentSet
        ContentTypeCode = New WrpAffinityDomainMetadataValue()
        ' The default content type carries this classification scheme URN and the key name, and it
        ' is set on the wrapper value only.
        ContentTypeCode.ClassificationScheme = "urn:uuid:aa543740-bdda-424e-8c96-df4873be8500"
        ContentTypeCode.Key = "contentTypeCode"
        DocumentEntries = New List(Of WrpXDSbDocument)
        _authors = New List(Of WrpXDSbAuthor)
    End Sub

    Public Property SubmissionUniqueId As String
        Get
            Return _XDSbDocumentSet.SubmissionUniqueId
        End Get
        Set(value As String)
            _XDSbDocumentSet.SubmissionUniqueId = value
        End Set
    End Property

    Public Property SourceId As String
        Get
            Return _XDSbDocumentSet.SourceId
        End Get
        Set(value As String)
            _XDSbDocumentSet.SourceId = value
        End Set
    End Property

    Public Property RegistryPackageId As String
        Get
            Return _XDSbDocumentSet.RegistryPackageId
        End Get
        Set(value As String)
            _XDSbDocumentSet.RegistryPackageId = value
        End Set
    End Property

    ''' <summary>
    ''' Adds the document's library object to the inner set and the wrapper to DocumentEntries in
    ''' one step, so index i in both lists refers to the same document.
    ''' </summary>
    Public Sub AddXDSbDoc(Doc As WrpXDSbDocument)
        _XDSbDocumentSet.DocumentEntries.Add(Doc.XDSbDocument)
        DocumentEntries.Add(Doc)
    End Sub

    Public Sub AddContentTypeCode(WrpContentTypeCode As WrpAffinityDomainMetadataValue)
        ContentTypeCode = WrpContentTypeCode
        _XDSbDocumentSet.ContentTypeCode = WrpContentTypeCode.objAffinityDomainMetadataValue
    End Sub

    ''' <summary>
    ''' Counts the wrapper list, which matches the inner set only while every document has come
    ''' through AddXDSbDoc.
    ''' </summary>
    Public Function NumberDoc() As Integer
        Return DocumentEntries.Count
    End Function

    ''' <summary>
    ''' Zero-based; an Index outside 0 to NumberDoc() - 1 throws ArgumentOutOfRangeException from
    ''' List.Item.
    ''' </summary>
    Public Function GetXDSbDoc(Index As Integer) As WrpXDSbDocument
        Return DocumentEntries.Item(Index)
    End Function

    ''' <summary>
    ''' Returns the live wrapper list rather than a copy; adding to it directly bypasses the inner
    ''' set's Authors, while AddAuthors updates both.
    ''' </summary>
    Public ReadOnly Property Authors As List(Of WrpXDSbAuthor)
        Get
            Return _authors
        End Get
    End Property

    ''' <summary>
    ''' Keeps the wrapper and inner author lists in step by adding to both, in the same order.
    ''' </summary>
    Public Sub AddAuthors(Author As WrpXDSbAuthor)
        _authors.Add(Author)
        _XDSbDocumentSet.Authors.Add(Author.objXDSbAuthor)
    End Sub

    ''' <summary>
    ''' Stored only on the inner set, so the value is whatever the library object holds.
    ''' </summary>
    Public Property UseDocEntryAuthorFlag As Boolean
        Get
            Return _XDSbDocumentSet.UseDocEntryAuthorFlag
        End Get
        Set(value As Boolean)
            _XDSbDocumentSet.UseDocEntryAuthorFlag = value
        End Set
    End Property

End Class
