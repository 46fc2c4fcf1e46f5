' Stand-in for the client classes of the X1V1 gateway library: logging base, client base with
' the security token service and raw SOAP requests, XDS.b registry/repository manager and DSUB
' manager. They send the calls of X1V1Soap over HTTP to the endpoint URLs that the caller sets.
Imports Eu.Teltaza.X1V1Gateway.X1V1Soap
Imports System.IO
Imports System.Net
Imports System.Security.Cryptography.Xml
Imports System.Xml

Namespace Eu.Teltaza.X1V1Gateway

    Public Delegate Sub LogFunction(level As LoggingLevel, message As String)

    ''' <summary>Logs through NLog (logger "X1V1Gateway") and to DelegateLogCall when one is set.</summary>
    Public Class LoggableClass
        Private Shared ReadOnly Logger As NLog.Logger = NLog.LogManager.GetLogger("X1V1Gateway")
        Private _logLevelFile As LoggingLevel = LoggingLevel.Error

        Public Property DelegateLogCall As LogFunction
        ''' <summary>Kept for the callers; the stand-in logs to no database.</summary>
        Public Property LogConnectionString As String
        Public Property LogLevel_Database As LoggingLevel = LoggingLevel.Off

        ''' <summary>Lowest level written to the log file; also sets the xml file target's level.</summary>
        Public Property LogLevel_File As LoggingLevel
            Get
                Return _logLevelFile
            End Get
            Set(value As LoggingLevel)
                _logLevelFile = value
                It.Cytatix.Logging.Configuration.FileTargetLoggingLevelTecnical = CType(CInt(value), It.Cytatix.Logging.LoggingLevel)
            End Set
        End Property

        Protected Sub Log(level As LoggingLevel, message As String, Optional idPatient As String = "", Optional key1 As String = "", Optional key2 As String = "")
            DelegateLogCall?.Invoke(level, message)
            If level < _logLevelFile Then Return
            Dim e As New NLog.LogEventInfo(NLog.LogLevel.FromString(level.ToString()), Logger.Name, message)
            e.Properties("idpatient") = idPatient
            e.Properties("key1") = key1
            e.Properties("key2") = key2
            Logger.Log(e)
        End Sub
    End Class

    Public Class X1V1GatewayClientBase
        Inherits LoggableClass
        Implements IDisposable

        Public Property WebServiceEndpoint As New EndpointConfiguration
        Public Property SecurityEndpoint As New EndpointConfiguration(Nothing, SoapVersion.Soap_v1_1, 60000)
        Public Property SecurityToken As X1V1SecurityToken
        Public Property SSLCertificateValidation As Boolean = True
        Public Property SSLForceSsl3Protocol As Boolean

        Public ReadOnly Property GatewayDLLVersion As String
            Get
                Return GetType(X1V1GatewayClientBase).Assembly.GetName().Version.ToString()
            End Get
        End Property

        Public Function RequestSecurityToken(userName As String, password As String, version As SAMLVersion, Optional claims As List(Of X1V1GatewayClaim) = Nothing) As X1V1SecurityToken
            Return Invoke(SecurityEndpoint, "RequestSecurityToken", userName, password, CInt(version), claims?.Select(Function(c) c.URI & "=" & c.WSID).ToList())
        End Function

        ''' <summary>Sends XMLMessage as the SOAP Body to WebServiceEndpoint and returns the response Body content.</summary>
        Public Function X1V1SoapRequest(xmlMessage As String, action As String) As String
            Return Post(WebServiceEndpoint, action, XElement.Parse(xmlMessage)).ToString()
        End Function

        ''' <summary>True when the assertion of the token carries a valid XML signature.</summary>
        Public Shared Function CheckSignature(token As X1V1SecurityToken) As Boolean
            Return token IsNot Nothing AndAlso CheckSignature(token.Assertion)
        End Function

        Public Shared Function CheckSignature(assertion As String) As Boolean
            If String.IsNullOrEmpty(assertion) Then Return False
            Dim doc As New XmlDocument With {.PreserveWhitespace = True}
            doc.LoadXml(assertion)
            Dim signatures = doc.GetElementsByTagName("Signature", SignedXml.XmlDsigNamespaceUrl)
            If signatures.Count <> 1 Then Return False
            Dim signed As New SignedXml(doc)
            signed.LoadXml(CType(signatures(0), XmlElement))
            Return signed.CheckSignature()
        End Function

        ''' <summary>Header elements sent with every call.</summary>
        Protected Overridable Function Header() As List(Of XElement)
            Dim list As New List(Of XElement)
            If SecurityToken IsNot Nothing Then list.Add(ToXml("SecurityToken", SecurityToken))
            Return list
        End Function

        Protected Function Invoke(endpoint As EndpointConfiguration, action As String, ParamArray args As Object()) As Object
            Dim [call] As New XElement(X + "Call", New XAttribute("action", action), args.Select(Function(a) ToXml("arg", a)))
            Dim result = Post(endpoint, action, [call])
            Return FromXml(result)
        End Function

        Private Function Post(endpoint As EndpointConfiguration, action As String, body As XElement) As XElement
            Log(LoggingLevel.Info, action & " " & endpoint.Url, key1:=action, key2:=endpoint.Url)
            Dim request = CType(WebRequest.Create(endpoint.Url), HttpWebRequest)
            request.Method = "POST"
            If endpoint.SendTimeout > 0 Then request.Timeout = endpoint.SendTimeout
            If endpoint.Version = SoapVersion.Soap_v1_1 Then
                request.ContentType = "text/xml; charset=utf-8"
                request.Headers("SOAPAction") = action
            Else
                request.ContentType = "application/soap+xml; charset=utf-8; action=""" & action & """"
            End If
            Using s = request.GetRequestStream()
                Envelope(endpoint.Version, Header(), body).Save(s)
            End Using
            Dim response As XDocument
            Try
                Using r = request.GetResponse(), s = r.GetResponseStream()
                    response = XDocument.Load(s)
                End Using
            Catch ex As WebException When ex.Response IsNot Nothing
                Using s = ex.Response.GetResponseStream()
                    response = XDocument.Load(s)
                End Using
            End Try
            Dim content = BodyContent(response)
            If content IsNot Nothing AndAlso content.Name = X + "Fault" Then
                Dim fault As New X1V1GatewayException(content.Element(X + "Code").Value, content.Element(X + "Subcode").Value,
                                                      content.Element(X + "Reason").Value, content.Element(X + "Detail").Value)
                Log(LoggingLevel.Error, action & ": " & fault.Message, key1:=action, key2:=endpoint.Url)
                Throw fault
            End If
            Return content
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class X1V1XDSbManager
        Inherits X1V1GatewayClientBase

        ''' <summary>Token for the repository, given back by the registry query.</summary>
        Public Property XDSbToken As X1V1SecurityToken

        Protected Overrides Function Header() As List(Of XElement)
            Dim list = MyBase.Header()
            If XDSbToken IsNot Nothing Then list.Add(ToXml("XDSbToken", XDSbToken))
            Return list
        End Function

        Public Function FindDocuments(filter As XDSbStoredQueryFilter, ByRef token As X1V1SecurityToken, returnType As XDSbQueryReturnType) As List(Of XDSbDocumentMetadata)
            Dim result As Object() = Invoke(WebServiceEndpoint, "FindDocuments", filter, returnType)
            token = result(1)
            Return result(0)
        End Function

        Public Function FindDocuments(filter As XDSbStoredQueryFilter, Optional returnType As XDSbQueryReturnType = XDSbQueryReturnType.LeafClass) As List(Of XDSbDocumentMetadata)
            Dim token As X1V1SecurityToken = Nothing
            Return FindDocuments(filter, token, returnType)
        End Function

        ''' <summary>The first document found, or Nothing.</summary>
        Public Function GetDocuments(filter As XDSbStoredQueryFilter, Optional ByRef token As X1V1SecurityToken = Nothing) As XDSbDocumentMetadata
            Return FindDocuments(filter, token, XDSbQueryReturnType.LeafClass).FirstOrDefault()
        End Function

        ''' <summary>Runs the stored query queryId with the filter.</summary>
        Public Function RegistryStoredQuery(filter As XDSbStoredQueryFilter, queryId As String, returnType As XDSbQueryReturnType) As List(Of XDSbDocumentMetadata)
            Dim result As Object() = Invoke(WebServiceEndpoint, "FindDocuments", filter, returnType, queryId)
            Return result(0)
        End Function

        ''' <summary>The first document found, with its associations to other documents filled in.</summary>
        Public Function GetDocumentsAndAssociations(filter As XDSbStoredQueryFilter, ByRef associations As XDSbAssociations) As XDSbDocumentMetadata
            Dim result As Object() = Invoke(WebServiceEndpoint, "GetDocumentsAndAssociations", filter)
            associations = result(1)
            Return result(0)
        End Function

        ''' <summary>Replaces the metadata of the document with logical id lId at version previousVersion.</summary>
        Public Sub MetadataUpdateDocumentSet(documentSet As XDSbDocumentSet, repositoryUniqueId As String, lId As String, previousVersion As Integer, Optional associationPropagation As Boolean? = Nothing)
            Invoke(WebServiceEndpoint, "MetadataUpdateDocumentSet", documentSet, repositoryUniqueId, lId, previousVersion)
        End Sub

        Public Sub StatusUpdateDocumentSet(documentSet As XDSbDocumentSet, patientId As PatientIdentifier, targetObject As String, originalStatus As XDSbStatus, newStatus As XDSbStatus)
            Invoke(WebServiceEndpoint, "StatusUpdateDocumentSet", patientId, targetObject, originalStatus, newStatus)
        End Sub

        ''' <summary>Records that sourceObject appends targetObject.</summary>
        Public Sub SubmitAssociationUpdateDocumentSet(documentSet As XDSbDocumentSet, patientId As PatientIdentifier, sourceObject As String, targetObject As String)
            Invoke(WebServiceEndpoint, "SubmitAssociationUpdateDocumentSet", patientId, sourceObject, targetObject)
        End Sub

        Public Function RetrieveDocumentSet(documentUniqueId As String, repositoryUniqueId As String) As XDSbDocument
            Return Invoke(WebServiceEndpoint, "RetrieveDocumentSet", documentUniqueId, repositoryUniqueId)
        End Function

        Public Sub ProvideAndRegisterDocumentSet(documentSet As XDSbDocumentSet, relation As XDSbAssociationType, relatedExtrinsicObject As String, useObsoleteRelationNamespace As Boolean)
            ProvideAndRegisterDocumentSet_S(documentSet, relation, relatedExtrinsicObject, useObsoleteRelationNamespace)
        End Sub

        ''' <summary>Gives each entry the ids that the registry and repository gave it; returns their unique ids, joined by ";".</summary>
        Public Function ProvideAndRegisterDocumentSet_S(documentSet As XDSbDocumentSet, relation As XDSbAssociationType, relatedExtrinsicObject As String, useObsoleteRelationNamespace As Boolean) As String
            Dim registered As List(Of XDSbDocumentMetadata) = Invoke(WebServiceEndpoint, "ProvideAndRegisterDocumentSet", documentSet, relation, relatedExtrinsicObject)
            For i = 0 To registered.Count - 1
                documentSet.DocumentEntries(i).Metadata = registered(i)
            Next
            Return String.Join(";", registered.Select(Function(d) d.XDSDocumentEntryUniqueId))
        End Function
    End Class

    Public Class X1V1DSUBManager
        Inherits X1V1GatewayClientBase

        ''' <summary>Returns the id of the new subscription.</summary>
        Public Function SubscribeRequest(patientId As String, topic As DSUBTopicExpression, filter As XDSbStoredQueryFilter, filterExpression As String, policy As X1V1SubscriptionPolicy, terminationTime As Date?) As String
            Return Invoke(WebServiceEndpoint, "SubscribeRequest", patientId, topic, filter, filterExpression, policy, terminationTime)
        End Function

        ''' <summary>Returns the address of the pull point made for the subscription.</summary>
        Public Function CreatePullPoint(subscriptionId As String) As String
            Return Invoke(WebServiceEndpoint, "CreatePullPoint", subscriptionId)
        End Function

        Public Sub UnsubscribeRequest(subscriptionId As String)
            Invoke(WebServiceEndpoint, "UnsubscribeRequest", subscriptionId)
        End Sub
    End Class

    Public Class X1V1GatewayClaim
        Public Property URI As String
        Public Property WSID As String

        Public Sub New()
        End Sub

        Public Sub New(uri As String, wsid As String)
            Me.URI = uri
            Me.WSID = wsid
        End Sub
    End Class

End Namespace
