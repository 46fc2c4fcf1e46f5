' Tests the Wrp client classes against the gateway whose URL and credentials come from
' GatewayFixture: token request and signature checks, XDS.b publishing, search, retrieval,
' replacement and metadata update, per-user context values and patient registration. Connect
' points both endpoints of a client at the gateway and stores a SAML 2.0 token on it, which the
' service calls of that client then use. Failures are checked through LastError, LastErrorReason,
' LastErrorSubcode or LastErrorXDSb and a Nothing or empty result rather than through exceptions.
Imports Eu.Teltaza.X1V1GatewayWrp

''' <summary>The EuTeltazaX1V1GatewayWrp Wrp classes against the gateway server stand-in.</summary>
Public Class WrpTests
    Implements IClassFixture(Of GatewayFixture)

    Private ReadOnly _url As String

    Public Sub New(gw As GatewayFixture)
        _url = gw.Url
    End Sub

    Private Function Connect(Of T As WrpX1V1GatewayClientBase)(client As T) As T
        ' The security endpoint is set to SOAP 1.1 while the web service endpoint keeps the
        ' version WrpEndpointConfiguration has by default.
        client.SecurityEndpoint = New WrpEndpointConfiguration With {.Url = _url, .Version = WrpSoapVersion.SOAP11}
        client.WebServiceEndpoint = New WrpEndpointConfiguration With {.Url = _url}
        ' The token is kept on the client, so every later call of the test reuses it.
        client.SecurityToken = client.RequestSecurityToken(GatewayFixture.User, GatewayFixture.Password, WrpSAMLVersion.SAML20)
        Return client
    End Function

    Private Shared Function DocumentSet(patient As String, uniqueId As String, content As String) As WrpXDSbDocumentSet
        ' One plain-text document per set; DocumentUniqueId is the key that RetrieveDocumentSet,
        ' the RPLC target and the unique-id filter use.
        Dim doc As New WrpXDSbDocument With {.DocumentUniqueId = uniqueId, .mimeType = "text/plain", .DocumentName = "Referto", .creationTime = Date.Now}
        doc.patientId.ID = patient
        doc.patientId.AuthorityDomainId = "2.16.840.1.113883.2.9.4.3.2"
        doc.SetFileByteStream(Text.Encoding.UTF8.GetBytes(content))
        doc.AddWrpAffinityDomainMetadata("typeCode", New WrpAffinityDomainMetadataValue("typeCode", "Referto", "2.16.840.1.113883.6.1", "11488-4"))
        ' SubmissionUniqueId derives from the document id, so "7.1" gives "7.1.1" and each set
        ' submitted by the tests has its own value.
        Dim docSet As New WrpXDSbDocumentSet With {.SourceId = "1.2", .SubmissionUniqueId = uniqueId & ".1"}
        docSet.AddXDSbDoc(doc)
        Return docSet
    End Function

    Private Shared Function PatientFilter(patient As String) As WrpStoredQueryFilter
        Dim filter As New WrpStoredQueryFilter
        ' Every filter searches by the patient id under the same authority domain that DocumentSet
        ' uses.
        filter.XDSDocumentEntryPatientId.ID = patient
        filter.XDSDocumentEntryPatientId.AuthorityDomainId = "2.16.840.1.113883.2.9.4.3.2"
        filter.XDSDocumentEntryStatus = "1"
        Return filter
    End Function

    <Fact>
    Public Sub SecurityToken_IsSignedByTheGateway_AndAWrongPasswordIsReported()
        Dim client = Connect(New WrpX1V1GatewayClientBase)
        Assert.Equal(GatewayFixture.CodiceFiscale, client.SecurityToken.CodiceFiscale)
        ' The token verifies as sent, but replacing the code inside its assertion text makes the
        ' signature check fail.
        Assert.True(client.CheckSignatureByToken(client.SecurityToken.X1V1SecurityToken))
        Assert.False(client.CheckSignatureByAssertion(client.SecurityToken.Assertion.Replace(GatewayFixture.CodiceFiscale, "XXXXXX70A01H501S")))
        ' X1V1SoapRequest sends the body with the stored token and returns the response XML, whose
        ' single child element here is ping.
        Assert.Equal("ping", XElement.Parse(client.X1V1SoapRequest("<ping/>", "urn:ping")).Elements().Single().Name.LocalName)

        ' A wrong password gives Nothing, and the gateway's reason and fault subcode are kept on
        ' the client.
        Assert.Null(client.RequestSecurityToken(GatewayFixture.User, "sbagliata", WrpSAMLVersion.SAML20))
        Assert.Equal("Authentication failed for user medico", client.LastErrorReason)
        Assert.Equal("FailedAuthentication", client.LastErrorSubcode)
    End Sub

    <Fact>
    Public Sub XDSb_PublishFindRetrieve_AndReplaceDeprecatesTheOldDocument()
        Dim manager = Connect(New WrpX1V1XDSbManager)
        manager.ProvideAndRegisterDocumentSet(DocumentSet("PZNTST80A01H501A", "7.1", "primo"))
        Assert.Equal("", manager.LastErrorXDSb)
        Dim found = manager.FindDocuments(PatientFilter("PZNTST80A01H501A"))
        Assert.Equal("Referto", found.Single().Name)
        ' A document is retrieved by its unique id together with the repository id.
        Dim doc = manager.RetrieveDocumentSet("7.1", "2.16.840.1.113883.2.9.2.100.4.5")
        Assert.Equal("primo", Text.Encoding.UTF8.GetString(doc.GetFileByteStream()))

        Dim replacement = DocumentSet("PZNTST80A01H501A", "7.2", "secondo")
        ' Sending with RPLC and "7.1" deprecates the old document, so the status filter below
        ' finds only the replacement.
        manager.ProvideAndRegisterDocumentSet(replacement, WrpXDSbAssociationType.RPLC, "7.1")
        Assert.Single(manager.FindDocuments(PatientFilter("PZNTST80A01H501A")))
        Dim filter = PatientFilter("PZNTST80A01H501A")
        Assert.Equal("7.2", manager.GetDocumentXDSbDocumentMetadata(filter).DocumentUniqueId)
        Assert.Equal("7.1", manager.GetDocumentAssociations(filter).Replaces)

        ' After sending, the entry of replacement carries the ExtrinsicObjectId and
        ' RepositoryUniqueId from the registry, which the metadata update below needs.
        Dim entry = replacement.DocumentEntries(0)
        Assert.Equal(manager.GetDocumentXDSbDocumentMetadata(filter).extrinsicObjectId, entry.ExtrinsicObjectId)
        Dim update = DocumentSet("PZNTST80A01H501A", "7.2", "secondo")
        update.DocumentEntries(0).DocumentName = "Referto corretto"
        ' The update keeps the same unique id and content and changes only DocumentName, so the
        ' search afterwards still finds one document, with the new name.
        manager.MetadataUpdateDocumentSet(update, entry.RepositoryUniqueId, entry.ExtrinsicObjectId, 1)
        Assert.Equal("", manager.LastErrorXDSb)
        Assert.Equal("Referto corretto", manager.FindDocuments(PatientFilter("PZNTST80A01H501A")).Single().Name)

        ' An unknown unique id gives Nothing and leaves an error text.
        Assert.Null(manager.RetrieveDocumentSet("7.9", "2.16.840.1.113883.2.9.2.100.4.5"))
        Assert.NotEqual("", manager.LastErrorXDSb)

        ' Clearing the patient id shows that a filter on the unique id alone is enough.
        filter.XDSDocumentEntryPatientId = Nothing
        filter.XDSDocumentEntryUniqueId = "7.2"
        Assert.Equal("7.2", manager.GetDocumentXDSbDocumentMetadata(filter).DocumentUniqueId)
    End Sub

    <Fact>
    Public Sub XDSb_ASetWithAnEntryThatCannotBeConverted_IsNotSent()
        Dim manager = Connect(New WrpX1V1XDSbManager)
        Dim docSet = DocumentSet("PZNTST80A01H501B", "9.1", "primo")
        ' The first entry loses its patientId while a valid second entry is added, so conversion
        ' of the set fails.
        docSet.DocumentEntries(0).patientId = Nothing
        docSet.AddXDSbDoc(DocumentSet("PZNTST80A01H501B", "9.2", "secondo").DocumentEntries(0))
        manager.ProvideAndRegisterDocumentSet(docSet)
        Assert.Contains("NullReferenceException", manager.LastErrorXDSb)
        ' Since the set failed as a whole, neither entry reaches the registry, not even the valid
        ' one.
        Assert.Empty(manager.FindDocuments(PatientFilter("PZNTST80A01H501B")))
    End Sub

    <Fact>
    Public Sub Context_KeepsTypedValuesPerUser()
        Dim context As New WrpX1V1ContextManager
        ' The context manager takes its endpoints through the Add methods rather than the endpoint
        ' properties used by Connect.
        context.AddSecurityEndpoint(New WrpEndpointConfiguration With {.Url = _url})
        context.AddWebServiceEndpoint(New WrpEndpointConfiguration With {.Url = _url})
        context.SecurityToken = context.RequestSecurityToken(GatewayFixture.User, GatewayFixture.Password, WrpSAMLVersion.SAML20)
        ' Values are passed as strings and stored as Int32 per user and key; "molti" cannot be
        ' converted, so it sets LastError.
        context.SetInt32X1V1ContextObject("medico", "paziente", "42")
        Assert.Equal(42, context.GetInt32X1V1ContextObject("medico", "paziente"))
        ' Values are per user: the same key read for another user gives Nothing.
        Assert.Null(context.GetInt32X1V1ContextObject("altro", "paziente"))
        Assert.Null(context.GetX1V1ContextObject("altro", "paziente", True))
        Assert.StartsWith("Context object paziente not found for user altro", context.LastError)
        context.SetInt32X1V1ContextObject("medico", "eta", "molti")
        Assert.NotEqual("", context.LastError)
        ' ClearAllValue removes every value of the user, so GetValue returns an empty collection.
        context.ClearAllValue("medico")
        Assert.Empty(context.GetValue("medico"))
    End Sub

    <Fact>
    Public Sub Patients_AreInsertedFoundAndLookedUpByEveryId()
        Dim manager = Connect(New WrpX1V1PatientManager)
        Dim patient As New WrpX1V1Patient With {.CodiceFiscale = "NRIGLI60C41H501Q", .Cognome = "Neri", .Nome = "Giulia",
            .EsenzioniPersona = New ObjectModel.Collection(Of WrpEsenzionePersona) From {New WrpEsenzionePersona With {.CodiceEsenzione = "048"}}}
        patient.ASLResidenza.DescrizioneAsl = "ASL Roma 1"
        Dim id = manager.InsertPatient(patient)
        Assert.True(id.HasValue, manager.LastError)
        ' The surname filter "ner" finds Neri, so it matches part of the name regardless of case.
        Dim filter As New WrpX1V1PatientQueryFilter With {.Cognome = "ner"}
        Dim found = manager.FindPatients(filter, WrpPatientManager_AdditionalInfo.None, 10).Single()
        Assert.Equal("NRIGLI60C41H501Q", found.CodiceFiscale)
        Assert.Equal("048", found.EsenzioniPersona.Single().CodiceEsenzione)
        Assert.Equal("ASL Roma 1", found.ASLResidenza.DescrizioneAsl)
        ' Each id conversion is checked as a round trip back to the id InsertPatient returned.
        Dim regionale = manager.GetIdRegionalePersonaFromIdPersona(id.Value)
        Assert.Equal(id, manager.GetIdPersonaFromIdRegionalePersona(regionale))
        Assert.Equal(id, manager.GetIdPersonaFromIdMaster(manager.GetIdMasterFromIdPersona(id.Value)))
        ' A second insert with the same CodiceFiscale gives Nothing, with a LastError that names
        ' it.
        Assert.Null(manager.InsertPatient(patient))
        Assert.StartsWith("Patient NRIGLI60C41H501Q already present", manager.LastError)
    End Sub
End Class
