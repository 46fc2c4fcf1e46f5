' Stand-in X1V1 gateway server (not the real gateway): serves the calls of the gateway library
' stand-in on http://127.0.0.1:<port>/ from memory. Security token service, XDS.b registry and
' repository, DSUB subscriptions and pull points, MPI patients, raw SOAP requests.
' Start: X1V1GatewayServer.exe <port> <user:password:codicefiscale> ...
Imports Eu.Teltaza.X1V1Gateway.X1V1Soap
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
        ''' <summary>Associations between documents: {kind, source unique id, target unique id}.</summary>
        Private ReadOnly _associations As New List(Of String())
        Private ReadOnly _contexts As New Dictionary(Of String, Dictionary(Of String, X1V1ContextObject))
        Private ReadOnly _patients As New List(Of X1V1Patient)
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
            Console.WriteLine("X1V1 gateway stand-in on " & server.BaseUrl & " - serving until it is ended")
            Threading.Thread.Sleep(Threading.Timeout.Infinite)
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
            Return ToXml("Result", Execute(name, args, token))
        End Function

        Private Function Issue(userName As String, password As String, version As Integer) As X1V1SecurityToken
            Dim user As String() = Nothing
            If userName Is Nothing OrElse Not _users.TryGetValue(userName, user) OrElse user(1) <> password Then
                Throw New X1V1GatewayException("Sender", "FailedAuthentication", "Authentication failed for user " & userName, "")
            End If
            Return NewToken(userName, version)
        End Function

        ''' <summary>A signed token for a user already authenticated.</summary>
        Private Function NewToken(userName As String, version As Integer) As X1V1SecurityToken
            Dim token As New X1V1SecurityToken With {.Id = "_" & Guid.NewGuid().ToString("N"), .UserName = userName,
                .CodiceFiscale = _users(userName)(2), .Version = version, .Expires = Date.Now.AddHours(1)}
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

        Private Function Execute(name As String, args As Object(), token As X1V1SecurityToken) As Object
            Select Case name
                Case "FindDocuments"
                    Dim found = _documents.Where(Function(d) Matches(d, args(0))).Select(AddressOf Metadata).ToList()
                    Return New Object() {found, NewToken(token.UserName, token.Version)}
                Case "RetrieveDocumentSet"
                    Dim doc = _documents.FirstOrDefault(Function(d) d.XDSDocumentEntryUniqueId = args(0) AndAlso d.RepositoryUniqueId = args(1))
                    Return doc
                Case "ProvideAndRegisterDocumentSet"
                    Return Register(args(0), args(1), args(2))
                Case "GetDocumentsAndAssociations"
                    Dim doc = _documents.FirstOrDefault(Function(d) Matches(d, args(0)))
                    If doc Is Nothing Then Return New Object() {Nothing, New XDSbAssociations()}
                    Return New Object() {Metadata(doc), Associations(doc.XDSDocumentEntryUniqueId)}
                Case "MetadataUpdateDocumentSet"
                    Dim entry As XDSbDocument = args(0).DocumentEntries(0)
                    Dim doc = _documents.FirstOrDefault(Function(d) d.LogicalId = args(2) AndAlso d.RepositoryUniqueId = args(1) AndAlso d.Status = XDSbStatus.Approved)
                    If doc Is Nothing OrElse doc.Version <> args(3) Then Throw Failure("Document " & args(2) & " version " & args(3) & " not found")
                    entry.FileByteStream = doc.FileByteStream
                    entry.XDSDocumentEntryUniqueId = doc.XDSDocumentEntryUniqueId
                    doc.Status = XDSbStatus.Deprecated
                    Store(entry, doc.LogicalId, doc.Version + 1)
                    Return Nothing
                Case "StatusUpdateDocumentSet"
                    Dim doc = _documents.FirstOrDefault(Function(d) (d.XDSDocumentEntryUniqueId = args(1) OrElse d.extrinsicObjectId = args(1)) AndAlso d.Status = args(2))
                    If doc Is Nothing Then Throw Failure("Document " & args(1) & " with status " & CType(args(2), XDSbStatus).ToString() & " not found")
                    doc.Status = args(3)
                    Return Nothing
                Case "SubmitAssociationUpdateDocumentSet"
                    Dim source = Find(args(1)), target = Find(args(2))
                    If source Is Nothing OrElse target Is Nothing Then Throw Failure("Documents " & args(1) & ", " & args(2) & " not found")
                    _associations.Add({"APND", source.XDSDocumentEntryUniqueId, target.XDSDocumentEntryUniqueId})
                    Return Nothing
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
                Case "SetValue"
                    If Not _contexts.ContainsKey(args(0)) Then _contexts(args(0)) = New Dictionary(Of String, X1V1ContextObject)
                    For Each o As X1V1ContextObject In args(1)
                        _contexts(args(0))(o.ObjectName) = o
                    Next
                    Return Nothing
                Case "GetValue"
                    Dim all = If(_contexts.ContainsKey(args(0)), _contexts(args(0)), New Dictionary(Of String, X1V1ContextObject))
                    Dim names As List(Of String) = args(1)
                    Return all.Values.Where(Function(o) names Is Nothing OrElse names.Contains(o.ObjectName)).ToList()
                Case "GetX1V1ContextObject"
                    Dim found As X1V1ContextObject = Nothing
                    If _contexts.ContainsKey(args(0)) Then _contexts(args(0)).TryGetValue(args(1), found)
                    If found Is Nothing AndAlso args(2) Then Throw Failure("Context object " & args(1) & " not found for user " & args(0))
                    Return found
                Case "ClearAllValue"
                    _contexts.Remove(args(0))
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
            If Not String.IsNullOrEmpty(filter.XDSDocumentEntryEntryUUID) AndAlso doc.extrinsicObjectId <> filter.XDSDocumentEntryEntryUUID Then Return False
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

        ''' <summary>The registry's view of a document: its metadata without the content.</summary>
        Private Shared Function Metadata(doc As XDSbDocument) As XDSbDocumentMetadata
            Dim m As New XDSbDocumentMetadata
            For Each p In GetType(XDSbDocumentMetadata).GetProperties().Where(Function(x) x.CanWrite)
                p.SetValue(m, p.GetValue(doc))
            Next
            Return m
        End Function

        Private Function Find(id As String) As XDSbDocument
            Return _documents.LastOrDefault(Function(d) d.XDSDocumentEntryUniqueId = id OrElse d.extrinsicObjectId = id)
        End Function

        Private Function Associations(uniqueId As String) As XDSbAssociations
            Dim result As New XDSbAssociations
            For Each a In _associations
                If a(0) = "RPLC" AndAlso a(1) = uniqueId Then result.Replaces = a(2)
                If a(0) = "RPLC" AndAlso a(2) = uniqueId Then result.IsReplacedBy = a(1)
                If a(0) = "APND" AndAlso a(1) = uniqueId Then result.IsAppendedTo = a(2)
                If a(0) = "APND" AndAlso a(2) = uniqueId Then result.HasAppend.Add(a(1))
            Next
            Return result
        End Function

        Private Sub Store(doc As XDSbDocument, logicalId As String, version As Integer)
            doc.extrinsicObjectId = "urn:uuid:" & Guid.NewGuid().ToString()
            doc.LogicalId = If(logicalId, doc.extrinsicObjectId)
            doc.Version = version
            doc.RepositoryUniqueId = RepositoryUniqueId
            doc.Status = XDSbStatus.Approved
            _documents.Add(doc)
        End Sub

        ''' <summary>Relation Replace deprecates the related document and records the association. Returns the registered entries with their ids.</summary>
        Private Function Register(documentSet As XDSbDocumentSet, relation As XDSbAssociationType, related As String) As List(Of XDSbDocumentMetadata)
            Dim target = If(String.IsNullOrEmpty(related), Nothing, Find(related))
            If relation = XDSbAssociationType.Replace AndAlso target Is Nothing Then Throw Failure("Related document " & related & " not found")
            For Each doc In documentSet.DocumentEntries
                If String.IsNullOrEmpty(doc.XDSDocumentEntryUniqueId) Then Throw Failure("Document without unique id")
                If _documents.Any(Function(d) d.XDSDocumentEntryUniqueId = doc.XDSDocumentEntryUniqueId) Then
                    Throw Failure("Document " & doc.XDSDocumentEntryUniqueId & " already registered")
                End If
            Next
            For Each doc In documentSet.DocumentEntries
                Store(doc, Nothing, 1)
                If relation = XDSbAssociationType.Replace Then
                    target.Status = XDSbStatus.Deprecated
                    _associations.Add({"RPLC", doc.XDSDocumentEntryUniqueId, target.XDSDocumentEntryUniqueId})
                End If
            Next
            Return documentSet.DocumentEntries.Select(AddressOf Metadata).ToList()
        End Function

        ''' <summary>The master patient index.</summary>
        Private Function Patients(name As String, args As Object()) As Object
            Select Case name
                Case "InsertPatient"
                    Dim p As X1V1Patient = args(0)
                    If String.IsNullOrEmpty(p.CodiceFiscale) Then Throw Failure("Patient without codice fiscale")
                    If _patients.Any(Function(x) x.CodiceFiscale = p.CodiceFiscale) Then Throw Failure("Patient " & p.CodiceFiscale & " already present")
                    p.IdPersona = _patients.Count + 1
                    p.IdMaster = "M" & p.IdPersona
                    If String.IsNullOrEmpty(p.IdRegionalePersona) Then p.IdRegionalePersona = "R" & p.IdPersona
                    p.UtenteInserimento = args(1)
                    p.FonteInserimento = args(2)
                    p.TimestampInserimento = Date.Now
                    _patients.Add(p)
                    Return p.IdPersona
                Case "UpdatePatient"
                    Dim p As X1V1Patient = args(0)
                    Dim i = _patients.FindIndex(Function(x) x.IdPersona = p.IdPersona)
                    If i < 0 Then Throw Failure("Patient " & p.IdPersona & " not found")
                    p.UtenteUltimaModifica = args(1)
                    p.FonteUltimaModifica = args(2)
                    p.TimestampUltimaModifica = Date.Now
                    _patients(i) = p
                    Return Nothing
                Case "FindPatients"
                    Dim f As X1V1PatientQueryFilter = args(0)
                    Return _patients.Where(Function(p) Matches(p, f)).Take(If(args(2) > 0, args(2), Integer.MaxValue)).ToList()
                Case "GetPatient"
                    Dim found = _patients.FirstOrDefault(Function(p) CStr(CallByName(p, args(0), CallType.Get)) = CStr(args(1)))
                    If found Is Nothing Then Throw Failure("Patient with " & args(0) & " " & args(1) & " not found")
                    Return found
            End Select
            Throw Failure("Unknown action " & name)
        End Function

        ''' <summary>Every field set in the filter must be equal; surname and name match case-insensitively from the start.</summary>
        Private Shared Function Matches(p As X1V1Patient, f As X1V1PatientQueryFilter) As Boolean
            Dim same = Function(a As Object, b As Object) b Is Nothing OrElse CStr(b) = "" OrElse Equals(a, b)
            Dim starts = Function(a As String, b As String) String.IsNullOrEmpty(b) OrElse (a IsNot Nothing AndAlso a.StartsWith(b, StringComparison.OrdinalIgnoreCase))
            Return same(p.IdPersona, f.IdPersona) AndAlso same(p.IdRegionalePersona, f.IdRegionalePersona) AndAlso same(p.IdMaster, f.IdMaster) AndAlso
                same(p.TesseraSanitaria, f.TesseraSanitaria) AndAlso same(p.CodiceFiscale, f.CodiceFiscale) AndAlso starts(p.Cognome, f.Cognome) AndAlso
                starts(p.Nome, f.Nome) AndAlso same(p.Sesso, f.Sesso) AndAlso same(p.DataNascita, f.DataNascita) AndAlso
                same(p.CodiceInternoComuneNascita, f.CodiceInternoComuneNascita) AndAlso same(p.CodiceSTP, f.CodiceSTP) AndAlso same(p.CodiceTEAM, f.CodiceTEAM)
        End Function
    End Class

End Namespace
