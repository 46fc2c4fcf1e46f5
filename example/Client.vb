''' <summary>
''' Example client: creates the COM classes by ProgId and calls their jobs against a gateway
''' (the stand-in server), printing what each call returns.
''' Usage: Example.exe gatewayUrl user password documentFile patientCodiceFiscale cardPin cdaFile xslFile assunzioneFile operatorCode
''' (MedirLibrary's service jobs go to the regional services stand-in named in sardegna.config)
''' </summary>
Module Client

    ''' <summary>As COM's CreateObject, without COM: the class of the program whose full name is the ProgId.</summary>
    Function CreateObject(progId As String) As Object
        ' Searches the three library assemblies in this order, and the first that holds the type
        ' wins. Assembly.GetType matches only full type names, so the ProgId must include the
        ' namespace.
        Dim assemblies = {GetType(MTX1V1.Info).Assembly, GetType(Eu.Teltaza.X1V1GatewayWrp.WrpX1V1XDSbManager).Assembly, GetType(MedirLibrary.MedirLibrary.IntegrazioneMedirCom).Assembly}
        ' First throws InvalidOperationException when no assembly has the type. The result is
        ' Object, so every member call on it below is late-bound and would not compile under
        ' Option Strict On.
        Return Activator.CreateInstance(assemblies.Select(Function(a) a.GetType(progId)).First(Function(t) t IsNot Nothing))
    End Function

    Sub Show(job As String, result As Object, lastError As String)
        ' CStr(Nothing) gives an empty string, and VB compares Nothing equal to "", so a job
        ' returning Nothing prints blank and a Nothing error adds no bracket.
        Console.WriteLine(job & ": " & CStr(result) & If(lastError <> "", "   [LastError: " & lastError & "]", ""))
    End Sub

    Sub Main(args As String())
        ' A missing argument throws IndexOutOfRangeException where it is read, so with five to
        ' seven arguments all gateway jobs still run before the failure.
        Dim url = args(0), user = args(1), password = args(2), file = args(3), patient = args(4)
        Dim info = CreateObject("MTX1V1.Info")
        ' The same url goes to every endpoint argument here and below, so one server answers every
        ' gateway job.
        Show("Test", info.Test(url, url, user, password), info.LastError)
        ' Fourteen digits of local time make the id differ between runs a second or more apart;
        ' the same id is then used to fetch the document and its metadata.
        Dim id = "2.16.840.1.113883.2.9.2.100.4.4." & Date.Now.ToString("yyyyMMddHHmmss")
        Show("ProvideAndRegisterDocumentSet", info.ProvideAndRegisterDocumentSet(url, url, user, password, file, id, "1.0", patient, "01/01/1970",
            "Rossi", "Anna", "F", "", "", "", "", "", "Via Roma 1", "Renrovia", "40100", "RE", "", "Bianchi", "Mario", "BNCMRA60A01H501X", "102",
            "REF|Referto|11488-4|Consulenza|" & id & "|text/plain|Referto|TXT"), info.LastError)
        Show("getDocumenti_registry", info.getDocumenti_registry(url, url, user, password, patient, "", "", "", ""), info.LastError)
        Show("getDocumento_repository", info.getDocumento_repository(url, url, url, user, password, id), info.LastError)
        ' The value kept here is what UnSubscribe receives, so a failed subscription makes that
        ' call run on whatever came back.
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
        ' ?. on the late-bound result gives Nothing when no metadata comes back, so a missing
        ' document prints blank instead of throwing.
        Show("WrpX1V1XDSbManager.GetDocumentXDSbDocumentMetadata", manager.GetDocumentXDSbDocumentMetadata(filter)?.DocumentUniqueId, manager.LastErrorXDSb)
        ' This is the same query as above with only the password changed, so any difference in
        ' result or LastError comes from the credentials.
        Show("getDocumenti_registry (wrong password)", info.getDocumenti_registry(url, url, user, "wrong", patient, "", "", "", ""), info.LastError)

        Dim cardPin = args(5), cda = args(6), xsl = args(7), doctor = "RSSMRA70A01H501S"
        Dim medir = CreateObject("MedirLibrary.MedirLibrary.IntegrazioneMedirCom")
        medir.defaultCertPin = cardPin
        medir.Initialize(IO.Path.GetTempPath(), doctor, True)
        Show("Initialize", medir.SmartCardReady, medir.GetErrors())
        Show("GeneraIUP", medir.GeneraIUP("12345"), medir.GetErrors())
        Show("FormatCDA2", medir.FormatCDA2(IO.File.ReadAllText(cda), xsl), medir.GetErrors())
        Show("FirmaDocumento", medir.FirmaDocumento(cda, cda & ".firmato.xml", doctor, "12345"), medir.GetErrors())
        Show("GetCodiceRegionaleMedico", medir.GetCodiceRegionaleMedico(doctor), medir.GetErrors())
        Dim assunzione = args(8), operatore = args(9)
        ' The second argument names the file that the next line sends, so the two paths must stay
        ' the same.
        medir.FirmaAssunzione(assunzione, assunzione & ".firmato.xml", doctor, "12345")
        Show("InviaAssunzioneResponsabilitaOperatore", medir.InviaAssunzioneResponsabilitaOperatore(assunzione & ".firmato.xml", doctor, "12345"), medir.GetErrors())
        Dim assumption As Byte() = medir.GetAssunzioniResponsabilitaOperatore(doctor, operatore)
        ' ISO-8859-1 maps every byte to one character, so any returned bytes decode without error,
        ' and Nothing is passed on as Nothing.
        Show("GetAssunzioniResponsabilitaOperatore", If(assumption Is Nothing, Nothing, Text.Encoding.GetEncoding("iso-8859-1").GetString(assumption)), medir.GetErrors())
        Dim anagrafica = medir.IdentificaPaziente(patient, doctor)
        Show("IdentificaPaziente", If(anagrafica Is Nothing, Nothing, String.Join(" ", anagrafica.OID, anagrafica.cf, anagrafica.cognome, anagrafica.nome, anagrafica.sesso, anagrafica.datan)), medir.GetErrors())
        Dim scelta = medir.CaricaSceltaPaziente(anagrafica?.OID, doctor)
        Show("CaricaSceltaPaziente", If(scelta Is Nothing, Nothing, String.Join(" ", scelta.CFMMG, scelta.cognomeMMG, scelta.nomeMMG, scelta.dataAssociazione)), medir.GetErrors())
        Dim sent As String() = medir.InviaDocumento(cda & ".firmato.xml", doctor, "12345")
        ' A non-Nothing answer with fewer than two items throws IndexOutOfRangeException here.
        Show("InviaDocumento", If(sent Is Nothing, Nothing, sent(0) & " " & sent(1)), medir.GetErrors())
        ' With the patient present the library asks for the patient's card and PIN in its forms: answered here as the operator would.
        Dim operatorAnswers As New System.Windows.Forms.Timer With {.Interval = 500}
        AddHandler operatorAnswers.Tick, Sub()
                                             ' ToList copies the forms first because clicking OK
                                             ' can close a form, and changing OpenForms while it
                                             ' is enumerated throws.
                                             For Each form In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form).Where(Function(f) f.Visible).ToList()
                                                 For Each pin In form.Controls.Find("txt_PinBpx", True)
                                                     pin.Text = cardPin
                                                 Next
                                                 ' A visible form with no control named cmdOk makes
                                                 ' the index throw, and one whose cmdOk is not a
                                                 ' Button makes CType throw.
                                                 CType(form.Controls.Find("cmdOk", True)(0), System.Windows.Forms.Button).PerformClick()
                                             Next
                                         End Sub
        operatorAnswers.Start()
        For Each present In {False, True}
            Dim documents = medir.RecuperaDocumenti(doctor, "12345", patient, "", "", "", "", "", "10", present)
            Show("RecuperaDocumenti" & If(present, " (patient present)", ""), documents.Count & " document(s)", medir.GetErrors())
            For Each document As MedirLibrary.MedirLibrary.ItemDocumento In documents
                Show("  RecuperaDocumento " & document.prescriptionId & " " & document.tipoDocumento & " " & document.dataCreazione,
                     medir.RecuperaDocumento(doctor, "12345", document.prescriptionId, document.repositoryId, document.CodificaMedir), medir.GetErrors())
            Next
        Next
        operatorAnswers.Stop()
        Dim subscriptions = medir.ScaricaSottoscrizioni(doctor, doctor)
        Show("ScaricaSottoscrizioni", If(subscriptions Is Nothing, Nothing, subscriptions.Count & " subscription(s)"), medir.GetErrors())
        ' If gives an empty Collection for Nothing, so the loop then runs zero times; the same
        ' holds for the notifications below.
        For Each sottoscrizione As MedirLibrary.MedirLibrary.ItemSottoscrizione In If(subscriptions, New Collection)
            Dim notifications = medir.GetNotifiche(doctor, False, 10, sottoscrizione.Identificatore)
            Show("  GetNotifiche " & sottoscrizione.URN, If(notifications Is Nothing, Nothing, notifications.Count & " unread"), medir.GetErrors())
            For Each notification As MedirLibrary.MedirLibrary.ItemNotifica In If(notifications, New Collection)
                Show("    notifica", String.Join(" ", notification.CodificaMedir & notification.PrescriptionId, notification.TipoDocumento, notification.DataCreazione, notification.PatientId), "")
            Next
        Next
        ' In a custom format, "/" is the current culture's date separator, so under a culture that
        ' uses another separator these dates are not written with slashes.
        Dim certificate As String() = medir.InviaMalattia(doctor, "8", "200", patient, "Via Roma", "1", "09100", "B354", "", "", "", "", "", "", "", "",
            "J11", "Sindrome influenzale", Date.Today.ToString("dd/MM/yyyy"), Date.Today.ToString("dd/MM/yyyy"), Date.Today.AddDays(3).ToString("dd/MM/yyyy"), "I", "A", "M", "N", "N", "N")
        Show("InviaMalattia", If(certificate Is Nothing, Nothing, certificate(0) & " " & certificate(1)), medir.GetErrors())
        Dim cancelled As String() = medir.AnnullaMalattia(doctor, "8", "200", patient, certificate?(1), Date.Today.ToString("dd/MM/yyyy"))
        Show("AnnullaMalattia", If(cancelled Is Nothing, Nothing, cancelled(0) & " " & cancelled(1)), medir.GetErrors())
        Show("AnnullaMalattia (again)", medir.AnnullaMalattia(doctor, "8", "200", patient, certificate?(1), Date.Today.ToString("dd/MM/yyyy")), medir.GetErrors())
    End Sub

End Module
