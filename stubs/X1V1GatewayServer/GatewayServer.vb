' Stand-in X1V1 gateway server (not the real gateway): serves the calls of the gateway library
' stand-in on http://127.0.0.1:<port>/ from memory. Security token service, XDS.b registry and
' repository, DSUB subscriptions and pull points, MPI patients, raw SOAP requests.
' Start: X1V1GatewayServer.exe <port> <user:password:codicefiscale> ...
Imports System.Net
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Xml
Imports System.Xml

Namespace Eu.Teltaza.X1V1Gateway

    Public Class GatewayServer
        Public Const RepositoryUniqueId As String = "2.16.840.1.113883.2.9.2.100.4.5"

        Private ReadOnly _listener As New HttpListener
        Private ReadOnly _users As New Dictionary(Of String, String())
        Private ReadOnly _tokens As New Dictionary(Of String, X1V1SecurityToken)
        Private ReadOnly _documents As New List(Of XDSbDocument)
        Private ReadOnly _subscriptions As New Dictionary(Of String, String)
        Private ReadOnly _key As RSA = RSA.Create()

        Public ReadOnly Property BaseUrl As String

        ''' <param name="users">"user:password:codicefiscale" for each user.</param>
        Public Sub New(port As Integer, ParamArray users As String())
            BaseUrl = "http://127.0.0.1:" & port & "/"
            _listener.Prefixes.Add(BaseUrl)
            For Each u In users
                Dim parts = u.Split(":"c)
                _users(parts(0)) = parts
            Next
        End Sub

        Public Shared Sub Main(args As String())
            Dim server As New GatewayServer(If(args.Length > 0, CInt(args(0)), 8089), args.Skip(1).ToArray())
            server.Start()
            Console.WriteLine("X1V1 gateway stand-in on " & server.BaseUrl & " - Enter to stop")
            Console.ReadLine()
            server.Stop()
        End Sub

        Public Sub Start()
            _listener.Start()
            Threading.Tasks.Task.Run(AddressOf Listen)
        End Sub

        Public Sub [Stop]()
            _listener.Close()
        End Sub

        Private Sub Listen()
            While _listener.IsListening
                Dim context As HttpListenerContext
                Try
                    context = _listener.GetContext()
                Catch ex As Exception
                    Return
                End Try
                Threading.Tasks.Task.Run(Sub() Serve(context))
            End While
        End Sub

        Private Sub Serve(context As HttpListenerContext)
            Dim request = XDocument.Load(context.Request.InputStream)
            Dim version = If(request.Root.Name.Namespace = Soap11, SoapVersion.Soap_v1_1, SoapVersion.Soap_v1_2)
            Dim body As XElement
            Try
                SyncLock Me
                    body = Answer(request, context.Request)
                End SyncLock
            Catch ex As X1V1GatewayException
                context.Response.StatusCode = 500
                body = Fault(ex.Code, ex.Subcode, ex.Reason, ex.Detail)
            End Try
            context.Response.ContentType = context.Request.ContentType
            Using s = context.Response.OutputStream
                Envelope(version, Nothing, body).Save(s)
            End Using
        End Sub

        Private Shared Function Failure(reason As String, Optional detail As String = "") As X1V1GatewayException
            Return New X1V1GatewayException("Receiver", "X1V1Gateway", reason, detail)
        End Function

        Private Function Answer(request As XDocument, http As HttpListenerRequest) As XElement
            Dim content = BodyContent(request)
            If content Is Nothing OrElse content.Name <> X + "Call" Then
                Dim user = CheckToken(request, "SecurityToken")
                Dim action = If(http.Headers("SOAPAction"), "")
                Return New XElement(X + "SoapResponse", New XAttribute("action", action), New XAttribute("user", user.UserName), content)
            End If
            Dim name As String = content.Attribute("action").Value
            Dim args = content.Elements().Select(Function(e) FromXml(e)).ToArray()
            If name = "RequestSecurityToken" Then Return ToXml("Result", Issue(args(0), args(1), args(2)))
            Dim token = CheckToken(request, "SecurityToken")
            Return ToXml("Result", Execute(name, args, token, request))
        End Function

        Private Function Issue(userName As String, password As String, version As Integer) As X1V1SecurityToken
            Dim user As String() = Nothing
            If userName Is Nothing OrElse Not _users.TryGetValue(userName, user) OrElse user(1) <> password Then
                Throw New X1V1GatewayException("Sender", "FailedAuthentication", "Authentication failed for user " & userName, "")
            End If
            Dim token As New X1V1SecurityToken With {.Id = "_" & Guid.NewGuid().ToString("N"), .UserName = userName,
                .CodiceFiscale = user(2), .Version = version, .Expires = Date.Now.AddHours(1)}
            token.Assertion = Sign(token)
            _tokens(token.Id) = token
            Return token
        End Function

        Private Function Sign(token As X1V1SecurityToken) As String
            Dim doc As New XmlDocument With {.PreserveWhitespace = True}
            doc.LoadXml(New XElement("Assertion", New XAttribute("ID", token.Id), New XElement("Subject", token.UserName),
                                     New XElement("CodiceFiscale", token.CodiceFiscale), New XElement("NotOnOrAfter", token.Expires.ToString("o"))).ToString())
            Dim signed As New SignedXml(doc) With {.SigningKey = _key}
            Dim reference As New Reference("")
            reference.AddTransform(New XmlDsigEnvelopedSignatureTransform())
            signed.AddReference(reference)
            signed.KeyInfo = New KeyInfo()
            signed.KeyInfo.AddClause(New RSAKeyValue(_key))
            signed.ComputeSignature()
            doc.DocumentElement.AppendChild(doc.ImportNode(signed.GetXml(), True))
            Return doc.OuterXml
        End Function

        Private Function CheckToken(request As XDocument, name As String) As X1V1SecurityToken
            Dim header = HeaderElement(request, name)
            Dim sent As X1V1SecurityToken = If(header Is Nothing, Nothing, FromXml(header))
            Dim token As X1V1SecurityToken = Nothing
            If sent Is Nothing OrElse Not _tokens.TryGetValue(sent.Id, token) OrElse token.Expires < Date.Now Then
                Throw New X1V1GatewayException("Sender", "InvalidSecurityToken", "Security token missing or not valid", name)
            End If
            Return token
        End Function

        Private Function Execute(name As String, args As Object(), token As X1V1SecurityToken, request As XDocument) As Object
            Select Case name
                Case "FindDocuments"
                    Dim found = _documents.Where(Function(d) Matches(d, args(0))).Select(AddressOf Metadata).ToList()
                    Return New Object() {found, Issue(token.UserName, _users(token.UserName)(1), token.Version)}
                Case "RetrieveDocumentSet"
                    Dim doc = _documents.FirstOrDefault(Function(d) d.XDSDocumentEntryUniqueId = args(0) AndAlso d.RepositoryUniqueId = args(1))
                    If doc Is Nothing Then Throw Failure("Document " & args(0) & " not found in repository " & args(1))
                    Return doc
                Case "ProvideAndRegisterDocumentSet"
                    Return Register(args(0))
                Case "SubscribeRequest"
                    Dim id = "urn:uuid:" & Guid.NewGuid().ToString()
                    _subscriptions(id) = ""
                    Return id
                Case "CreatePullPoint"
                    Dim id As String = args(0)
                    If Not _subscriptions.ContainsKey(id) Then Throw Failure("Subscription " & id & " not found")
                    _subscriptions(id) = BaseUrl & "pullpoint/" & Guid.NewGuid().ToString("N")
                    Return _subscriptions(id)
                Case "UnsubscribeRequest"
                    If Not _subscriptions.Remove(args(0)) Then Throw Failure("Subscription " & args(0) & " not found")
                    Return Nothing
                Case Else
                    Return Patients(name, args)
            End Select
        End Function

        Private Shared Function Matches(doc As XDSbDocument, filter As XDSbStoredQueryFilter) As Boolean
            Dim pid = filter.XDSDocumentEntryPatientId
            If pid IsNot Nothing AndAlso Not String.IsNullOrEmpty(pid.ID) AndAlso
                (doc.patientId.ID <> pid.ID OrElse doc.patientId.AuthorityDomainId <> pid.AuthorityDomainId) Then Return False
            If doc.Status <> filter.XDSDocumentEntryStatus Then Return False
            If Not String.IsNullOrEmpty(filter.XDSDocumentEntryUniqueId) AndAlso doc.XDSDocumentEntryUniqueId <> filter.XDSDocumentEntryUniqueId Then Return False
            If filter.XDSDocumentEntryCreationTimeFrom <> Date.MinValue AndAlso doc.creationTime < filter.XDSDocumentEntryCreationTimeFrom Then Return False
            If filter.XDSDocumentEntryCreationTimeTo <> Date.MinValue AndAlso doc.creationTime >= filter.XDSDocumentEntryCreationTimeTo.AddDays(1) Then Return False
            If Not InList(filter.XDSDocumentEntryTypeCode, doc, "typeCode") Then Return False
            If Not InList(filter.XDSDocumentEntryClassCode, doc, "classCode") Then Return False
            If Not InList(filter.XDSDocumentEntryFormatCode, doc, "formatCode") Then Return False
            Return True
        End Function

        Private Shared Function InList(codes As List(Of String), doc As XDSbDocument, name As String) As Boolean
            Return codes Is Nothing OrElse codes.Count = 0 OrElse (doc.AffinityDomainMetadata.ContainsKey(name) AndAlso codes.Contains(doc.AffinityDomainMetadata(name).Value))
        End Function

        Private Shared Function Metadata(doc As XDSbDocument) As XDSbDocumentMetadata
            Return New XDSbDocumentMetadata With {.XDSDocumentEntryUniqueId = doc.XDSDocumentEntryUniqueId, .EntryUUID = doc.EntryUUID,
                .RepositoryUniqueId = doc.RepositoryUniqueId, .Status = doc.Status, .creationTime = doc.creationTime, .Name = doc.Name,
                .Description = doc.Description, .mimeType = doc.mimeType, .patientId = doc.patientId, .sourcePatientInfo = doc.sourcePatientInfo,
                .Authors = doc.Authors, .AffinityDomainMetadata = doc.AffinityDomainMetadata, .AdditionalSlots = doc.AdditionalSlots}
        End Function

        Private Function Register(documentSet As XDSbDocumentSet) As String
            For Each doc In documentSet.DocumentEntries
                If String.IsNullOrEmpty(doc.XDSDocumentEntryUniqueId) Then Throw Failure("Document without unique id")
                If _documents.Any(Function(d) d.XDSDocumentEntryUniqueId = doc.XDSDocumentEntryUniqueId) Then
                    Throw Failure("Document " & doc.XDSDocumentEntryUniqueId & " already registered")
                End If
            Next
            For Each doc In documentSet.DocumentEntries
                doc.EntryUUID = "urn:uuid:" & Guid.NewGuid().ToString()
                doc.RepositoryUniqueId = RepositoryUniqueId
                doc.Status = XDSbStatus.Approved
                _documents.Add(doc)
            Next
            Return String.Join(";", documentSet.DocumentEntries.Select(Function(d) d.XDSDocumentEntryUniqueId))
        End Function

        Private Function Patients(name As String, args As Object()) As Object
            Throw Failure("Unknown action " & name)
        End Function
    End Class

End Namespace
