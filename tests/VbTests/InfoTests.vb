''' <summary>MTX1V1.Info against the gateway server stand-in.</summary>
Public Class InfoTests
    Implements IClassFixture(Of GatewayFixture)

    Private ReadOnly _gw As GatewayFixture
    Private ReadOnly _url As String

    ''' <summary>
    ''' xUnit hands every test of this class the same fixture, so one server keeps all documents and
    ''' subscriptions between tests; each test therefore uses its own patient and unique ids.
    ''' </summary>
    Public Sub New(gw As GatewayFixture)
        _gw = gw
        _url = gw.Url
    End Sub

    ''' <summary>
    ''' Writes "referto " plus the unique id to a temp file and publishes it; the last argument
    ''' packs the metadata as classCode|Referto|typeCode|Consulenza|uniqueId|text/plain|Referto
    ''' visita|TXT, and the tests expect the unique id back on success and "" on failure.
    ''' </summary>
    Private Function Publish(info As MTX1V1.Info, patient As String, uniqueId As String, classCode As String, Optional typeCode As String = "11488-4", Optional born As String = "01/02/1970") As String
        Dim path = IO.Path.GetTempFileName()
        File.WriteAllText(path, "referto " & uniqueId)
        Return info.ProvideAndRegisterDocumentSet(_url, _url, GatewayFixture.User, GatewayFixture.Password, path, uniqueId, "1.0", patient, born,
            "Bianchi", "Anna", "F", "", "", "", "", "", "Via Roma 1", "Renrovia", "40100", "RE", "", "Rossi", "Mario", GatewayFixture.CodiceFiscale, "102",
            classCode & "|Referto|" & typeCode & "|Consulenza|" & uniqueId & "|text/plain|Referto visita|TXT")
    End Function

    <Fact>
    Public Sub Test_ReturnsTheCodiceFiscaleOfTheToken()
        Assert.Equal(GatewayFixture.CodiceFiscale, New MTX1V1.Info().Test(_url, _url, GatewayFixture.User, GatewayFixture.Password))
    End Sub

    <Fact>
    Public Sub PublishedDocument_IsFoundInTheRegistryAndRetrievedFromTheRepository()
        Dim info As New MTX1V1.Info
        Dim id = Publish(info, "BNHQDA38R23R636E", "1.2.3.100", "REF")
        Assert.True(info.LastError = "", info.LastError)
        Assert.Equal("1.2.3.100", id)

        Dim rows = info.getDocumenti_registry(_url, _url, GatewayFixture.User, GatewayFixture.Password, "BNHQDA38R23R636E", "", "", "", "")
        Assert.Equal("", info.LastError)
        ' Rows end in CRLF and fields are tab-separated; the first field is not checked, the rest
        ' must be the unique id, the title and type code from the metadata, and Consulenza.
        Dim fields = rows.TrimEnd(vbCrLf.ToCharArray()).Split(vbTab)
        Assert.Equal({"1.2.3.100", "Referto visita", "11488-4", "Consulenza"}, fields.Skip(1).ToArray())

        Dim content = info.getDocumento_repository(_url, _url, _url, GatewayFixture.User, GatewayFixture.Password, "1.2.3.100")
        ' The repository answer is base64 and decodes to the text Publish wrote.
        Assert.Equal("referto 1.2.3.100", Text.Encoding.UTF8.GetString(Convert.FromBase64String(content)))
    End Sub

    <Fact>
    Public Sub Publish_SummaryReturnsItsUniqueId_AndADuplicateIsRefused()
        Dim info As New MTX1V1.Info
        Assert.Equal("1.2.3.200", Publish(info, "VRDLGU80A01H501Z", "1.2.3.200", "SUM"))
        Assert.Equal("", Publish(info, "VRDLGU80A01H501Z", "1.2.3.200", "REF"))
        Assert.Equal("GateWay ProvideAndRegisterDocumentSet X1V1: Document 1.2.3.200 already registered", info.LastError)
    End Sub

    <Fact>
    Public Sub Publish_WithTooFewMetadataFields_SetsLastErrorWithTheMethodName()
        Dim info As New MTX1V1.Info
        Dim path = IO.Path.GetTempFileName()
        ' Metadata "A|B" has only two fields, far fewer than Publish passes; the expected message
        ' names the method twice, and the text after it is not checked.
        info.ProvideAndRegisterDocumentSet(_url, _url, GatewayFixture.User, GatewayFixture.Password, path, "x", "1.0", "P", "01/01/1970",
            "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "A|B")
        Assert.StartsWith("GateWay ProvideAndRegisterDocumentSet X1V1: ProvideAndRegisterDocumentSet - ", info.LastError)
    End Sub

    <Fact>
    Public Sub Registry_FiltersByCreationDate()
        Dim info As New MTX1V1.Info
        Publish(info, "GLIIXM27A35B214N", "1.2.3.300", "REF")
        Dim today = Date.Today.ToString("dd/MM/yyyy")
        Dim tomorrow = Date.Today.AddDays(1).ToString("dd/MM/yyyy")
        Assert.Contains("1.2.3.300", info.getDocumenti_registry(_url, _url, GatewayFixture.User, GatewayFixture.Password, "GLIIXM27A35B214N", today, today, "", ""))
        Assert.Equal("", info.getDocumenti_registry(_url, _url, GatewayFixture.User, GatewayFixture.Password, "GLIIXM27A35B214N", tomorrow, "", "", ""))
        Assert.Equal("", info.LastError)
    End Sub

    <Fact>
    Public Sub Registry_Errors_CarryTheRegistryPrefix()
        Dim info As New MTX1V1.Info
        info.getDocumenti_registry(_url, _url, GatewayFixture.User, "sbagliata", "X", "", "", "", "")
        Assert.Equal("GateWay Registry X1V1: Authentication failed for user medico", info.LastError)
        info.getDocumenti_registry("", _url, GatewayFixture.User, GatewayFixture.Password, "X", "", "", "", "")
        Assert.Equal("GateWay Registry X1V1: Security token missing or not valid", info.LastError)
        ' A yyyy-MM-dd date is not in the dd/MM/yyyy form used elsewhere; only the prefix is
        ' asserted.
        info.getDocumenti_registry(_url, _url, GatewayFixture.User, GatewayFixture.Password, "X", "2021-03-25", "", "", "")
        Assert.StartsWith("GateWay Registry X1V1: ", info.LastError)
    End Sub

    <Fact>
    Public Sub Repository_UnknownDocument_IsNotFound()
        Dim info As New MTX1V1.Info
        ' RetrieveDocumentSet finds no match and returns Nothing; this message has no Repository
        ' prefix, unlike the authentication failure below.
        Assert.Equal("", info.getDocumento_repository(_url, _url, _url, GatewayFixture.User, GatewayFixture.Password, "9.9.9"))
        Assert.Equal("Documento non trovato", info.LastError)
        info.getDocumento_repository(_url, _url, _url, GatewayFixture.User, "sbagliata", "9.9.9")
        Assert.Equal("GateWay Repository X1V1: Authentication failed for user medico", info.LastError)
    End Sub

    <Fact>
    Public Sub Subscription_IsCreatedWithAPullPointAndRemovedOnce()
        Dim info As New MTX1V1.Info
        Dim id = info.SubscribeAndCreatePullpoint(_url, _url, _url, GatewayFixture.User, GatewayFixture.Password)
        Assert.StartsWith("urn:uuid:", id)
        Assert.Equal("1", info.UnSubscribe(_url, _url, id, GatewayFixture.User, GatewayFixture.Password))
        Assert.Equal("0", info.UnSubscribe(_url, _url, id, GatewayFixture.User, GatewayFixture.Password))
        Assert.Equal("Subscription " & id & " not found", info.LastError)
        ' Here, unlike the registry and repository calls, the authentication reason comes without
        ' a prefix.
        Assert.Equal("", info.SubscribeAndCreatePullpoint(_url, _url, _url, GatewayFixture.User, "sbagliata"))
        Assert.Equal("Authentication failed for user medico", info.LastError)
    End Sub

    <Fact>
    Public Sub SoapRequest_ReturnsTheServerAnswer_AndKeepsAnEarlierError()
        Dim info As New MTX1V1.Info
        Dim answer = XElement.Parse(info.soapRequest(_url, _url, GatewayFixture.User, GatewayFixture.Password, "<ping xmlns=""urn:t"">1</ping>", "urn:ping", "5"))
        Assert.Equal("urn:ping", answer.Attribute("action").Value)
        Assert.Equal("medico", answer.Attribute("user").Value)
        Assert.Equal("1", answer.Elements().Single().Value)
        Assert.Equal("", info.soapRequest(_url, _url, GatewayFixture.User, "sbagliata", "<ping/>", "urn:ping", "5"))
        Assert.Equal("Authentication failed for user medico", info.LastError)
        ' This third call succeeds, yet LastError must still hold the earlier failure.
        info.soapRequest(_url, _url, GatewayFixture.User, GatewayFixture.Password, "<ping/>", "urn:ping", "5")
        Assert.Equal("Authentication failed for user medico", info.LastError)
    End Sub

    <Fact>
    Public Sub Test2_ReturnsACollection()
        Dim result As Collection = New MTX1V1.Info().Test2()
        Assert.Equal({"Uno", "Due"}, result.Cast(Of String)().ToArray())
    End Sub
End Class

''' <summary>The gateway library logs through NLog with the shipped NLog.config.</summary>
Public Class GatewayLoggingTests
    Implements IClassFixture(Of GatewayFixture)

    Private ReadOnly _url As String

    Public Sub New(gw As GatewayFixture)
        _url = gw.Url
    End Sub

    <Fact>
    Public Sub AFailedCall_IsWrittenToTheXmlLogWithItsAction()
        Dim info As New MTX1V1.Info
        info.getDocumenti_registry(_url, _url, "sconosciuto", "x", "X", "", "", "", "")
        ' Flush before reading so pending events reach Log.xml; the file can hold events from
        ' earlier runs, hence the last event that names this user.
        NLog.LogManager.Flush()
        Dim log = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "logs", "Log.xml"))
        Dim entry = log.Split({"<event "}, StringSplitOptions.None).Last(Function(e) e.Contains("sconosciuto"))
        Assert.Contains("level=""40""", entry)
        Assert.Contains("logger=""X1V1Gateway""", entry)
        ' The event's data attribute must hold the action and, after key2:, the URL the call was
        ' given.
        Assert.Contains("data=""RequestSecurityToken|key2:" & _url & """", entry)
        Assert.Contains("RequestSecurityToken: Authentication failed for user sconosciuto", entry)
    End Sub
End Class
