''' <summary>
''' Example client: creates the COM classes by ProgId and calls their jobs against a gateway
''' (the stand-in server), printing what each call returns.
''' Usage: Example.exe gatewayUrl user password documentFile patientCodiceFiscale cardPin cdaFile xslFile
''' </summary>
Module Client

    ''' <summary>As COM's CreateObject, without COM: the class of the program whose full name is the ProgId.</summary>
    Function CreateObject(progId As String) As Object
        Dim assemblies = {GetType(MTX1V1.Info).Assembly, GetType(Eu.Teltaza.X1V1GatewayWrp.WrpX1V1XDSbManager).Assembly, GetType(MedirLibrary.MedirLibrary.IntegrazioneMedirCom).Assembly}
        Return Activator.CreateInstance(assemblies.Select(Function(a) a.GetType(progId)).First(Function(t) t IsNot Nothing))
    End Function

    Sub Show(job As String, result As Object, lastError As String)
        Console.WriteLine(job & ": " & CStr(result) & If(lastError <> "", "   [LastError: " & lastError & "]", ""))
    End Sub

    Sub Main(args As String())
        Dim url = args(0), user = args(1), password = args(2), file = args(3), patient = args(4)
        Dim info = CreateObject("MTX1V1.Info")
        Show("Test", info.Test(url, url, user, password), info.LastError)
        Dim id = "2.16.840.1.113883.2.9.2.100.4.4." & Date.Now.ToString("yyyyMMddHHmmss")
        Show("ProvideAndRegisterDocumentSet", info.ProvideAndRegisterDocumentSet(url, url, user, password, file, id, "1.0", patient, "01/01/1970",
            "Rossi", "Anna", "F", "", "", "", "", "", "Via Roma 1", "Renrovia", "40100", "RE", "", "Bianchi", "Mario", "BNCMRA60A01H501X", "102",
            "REF|Referto|11488-4|Consulenza|" & id & "|text/plain|Referto|TXT"), info.LastError)
        Show("getDocumenti_registry", info.getDocumenti_registry(url, url, user, password, patient, "", "", "", ""), info.LastError)
        Show("getDocumento_repository", info.getDocumento_repository(url, url, url, user, password, id), info.LastError)
        Dim subscription = info.SubscribeAndCreatePullpoint(url, url, url, user, password)
        Show("SubscribeAndCreatePullpoint", subscription, info.LastError)
        Show("UnSubscribe", info.UnSubscribe(url, url, subscription, user, password), info.LastError)
        Show("soapRequest", info.soapRequest(url, url, user, password, "<ping/>", "urn:ping", "30"), info.LastError)

        Dim manager = CreateObject("Eu.Teltaza.X1V1GatewayWrp.WrpX1V1XDSbManager")
        Dim security = CreateObject("Eu.Teltaza.X1V1GatewayWrp.WrpEndpointConfiguration")
        security.Url = url
        manager.AddSecurityEndpoint(security)
        manager.AddWebServiceEndpoint(security)
        manager.X1V1XDSbRequestSecurityToken(user, password, 1)
        Dim filter = CreateObject("Eu.Teltaza.X1V1GatewayWrp.WrpStoredQueryFilter")
        filter.XDSDocumentEntryUniqueId = id
        Show("WrpX1V1XDSbManager.GetDocumentXDSbDocumentMetadata", manager.GetDocumentXDSbDocumentMetadata(filter)?.DocumentUniqueId, manager.LastErrorXDSb)
        Show("getDocumenti_registry (wrong password)", info.getDocumenti_registry(url, url, user, "wrong", patient, "", "", "", ""), info.LastError)

        Dim cardPin = args(5), cda = args(6), xsl = args(7), doctor = "RSSMRA70A01H501S"
        Dim medir = CreateObject("MedirLibrary.MedirLibrary.IntegrazioneMedirCom")
        medir.defaultCertPin = cardPin
        medir.Initialize(IO.Path.GetTempPath(), doctor, True)
        Show("Initialize", medir.SmartCardReady, medir.GetErrors())
        Show("GeneraIUP", medir.GeneraIUP("12345"), medir.GetErrors())
        Show("FormatCDA2", medir.FormatCDA2(IO.File.ReadAllText(cda), xsl), medir.GetErrors())
        Show("FirmaDocumento", medir.FirmaDocumento(cda, cda & ".firmato.xml", doctor, "12345"), medir.GetErrors())
        Try
            Show("GetCodiceRegionaleMedico", medir.GetCodiceRegionaleMedico(doctor), medir.GetErrors())
        Catch ex As Exception
            Show("GetCodiceRegionaleMedico", ex.Message, medir.GetErrors())
        End Try
    End Sub

End Module
