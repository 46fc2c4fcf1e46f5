' Integration tests that drive IntegrazioneMedirCom's service jobs against a ServicesHost
' listening on port 8090, seeded with one doctor, two patients chosen by that doctor and one
' subscription from the doctor to the second patient. xUnit shares one MedirServicesFixture across
' the class, so the host starts before the first test and stops after the last, and state written
' by one test, such as sent documents, stays visible to later tests. Each test instance gets its
' own temp folder and its own IntegrazioneMedirCom, initialized with the card certificate and PIN
' from environment variables. A failing job is checked by its Nothing or "KO" result together with
' the message read from GetErrors.
Imports MedirLibrary.MedirLibrary
Imports MedirLibrary.MedirServices

''' <summary>Starts the regional services stand-in on the port of the shipped sardegna.config.</summary>
Public Class MedirServicesFixture
    Implements IDisposable

    ''' <summary>
    ''' Doctor is the author of every document and the subscriber; Subscribed is the only patient
    ''' the seeded subscription covers, so notifications concern only documents about that patient.
    ''' </summary>
    Public Const Doctor = "RSSMRA70A01H501S", Patient = "BNCNNA70B41H501X", Subscribed = "VRDLCU80C12H501Z"
    ''' <summary>
    ''' Each seed string is colon-separated with its kind first; the third medico field is the
    ''' regional code that GetCodiceRegionaleMedico returns, and each paziente record ends with the
    ''' chosen doctor and the date that CaricaSceltaPaziente returns as dataAssociazione.
    ''' </summary>
    Public ReadOnly Host As New ServicesHost(8090, "medico:" & Doctor & ":12345:Rossi:Mario", "paziente:" & Patient & ":77:Bianchi:Anna:" & Doctor & ":2020-03-01",
                                             "paziente:" & Subscribed & ":78:Verdi:Luca:" & Doctor & ":2021-05-02", "sottoscrizione:" & Doctor & ":" & Subscribed)

    ''' <summary>
    ''' Starting the host in the constructor means the services answer before any test of the class
    ''' runs.
    ''' </summary>
    Public Sub New()
        Host.Start()
    End Sub

    ''' <summary>
    ''' Stopping the host here matters to MedirTests in the same collection, whose
    ''' connection-failure test needs nothing listening on the port.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Host.Stop()
    End Sub
End Class

''' <summary>
''' Both test classes join this collection, so xUnit runs them one after another rather than in
''' parallel; they rewrite the same process-wide SMARTCARD_ variables and answer WinForms dialogs
''' through Application.OpenForms, which parallel tests would interfere with.
''' </summary>
<CollectionDefinition("Medir")>
Public Class MedirCollection
End Class

''' <summary>The service jobs of IntegrazioneMedirCom against the regional services stand-in.</summary>
<Collection("Medir")>
Public Class MedirServicesTests
    Implements IClassFixture(Of MedirServicesFixture)

    Private Const Doctor = MedirServicesFixture.Doctor
    ''' <summary>
    ''' defaultCertPin equals SMARTCARD_PIN, so Initialize can open the certificate without showing
    ''' the PIN form that an empty pin brings up.
    ''' </summary>
    Private ReadOnly medir As New IntegrazioneMedirCom With {.defaultCertPin = "test"}
    ''' <summary>
    ''' xUnit creates a new instance for every test, so each test writes into a folder of its own.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "medir-" & Guid.NewGuid().ToString("N"))

    Public Sub New(services As MedirServicesFixture)
        Directory.CreateDirectory(folder)
        ' Both variables must be set before Initialize below, which looks for the card certificate
        ' while it runs; signer.pfx has to be in the test output directory.
        Environment.SetEnvironmentVariable("SMARTCARD_CERTIFICATE", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "signer.pfx"))
        Environment.SetEnvironmentVariable("SMARTCARD_PIN", "test")
        medir.Initialize(folder, Doctor, True)
    End Sub

    ''' <summary>A CDA document about the patient, written by the doctor, with a new id.</summary>
    Private Function Cda(patient As String, type As String) As String
        ' The random file name and the random id extension make every call a distinct document,
        ' even when the same patient and type are sent twice.
        Dim file = Path.Combine(folder, Guid.NewGuid().ToString("N") & ".xml")
        ' type becomes code/@code, which the services report back as tipoDocumento, and
        ' confidentialityCode R comes back as visibilitaDocumento.
        IO.File.WriteAllText(file, "<ClinicalDocument xmlns=""urn:hl7-org:v3""><id root=""2.16.840.1.113883.2.9.2.200.4.4.3"" extension=""" & Guid.NewGuid().ToString("N") & """/>" &
            "<code code=""" & type & """ codeSystem=""2.16.840.1.113883.6.1""/><effectiveTime value=""20261201101500+0100""/><confidentialityCode code=""R""/>" &
            "<recordTarget><patientRole><id root=""2.16.840.1.113883.2.9.4.3.2"" extension=""" & patient & """/></patientRole></recordTarget>" &
            "<author><assignedAuthor><id root=""2.16.840.1.113883.2.9.4.3.2"" extension=""" & Doctor & """/></assignedAuthor></author></ClinicalDocument>")
        ' The path is returned rather than the XML because InviaDocumento reads the document from
        ' a file.
        Return file
    End Function

    <Fact>
    Public Sub PersonnelManager_AssumptionIsKeptForTheOperator_AndTheDoctorHasItsRegionalCode()
        ' FirmaAssunzione writes a signed copy to signed and leaves source unsigned, so the two
        ' sends below compare an unsigned and a signed document.
        Dim source = Path.Combine(folder, "assunzione.xml"), signed = Path.Combine(folder, "firmata.xml")
        File.WriteAllText(source, "<Assunzione><operatore><id root=""2.16.840.1.113883.2.9.2.200.4.2"" extension=""555""/></operatore><MedicalRequestor/></Assunzione>")
        medir.FirmaAssunzione(source, signed, Doctor, "12345")
        ' The job answers with the strings "False" and "True" rather than a Boolean: the unsigned
        ' source is refused and only the signed copy is kept.
        Assert.Equal("False", medir.InviaAssunzioneResponsabilitaOperatore(source, Doctor, "12345"))
        Assert.Equal("True", medir.InviaAssunzioneResponsabilitaOperatore(signed, Doctor, "12345"))
        ' The lookup uses the operator extension 555 from the source and returns bytes, decoded as
        ' ISO-8859-1 before searching for the element name.
        Assert.Contains("MedicalRequestor", Text.Encoding.GetEncoding("iso-8859-1").GetString(medir.GetAssunzioniResponsabilitaOperatore(Doctor, "555")))
        Assert.Null(medir.GetAssunzioniResponsabilitaOperatore(Doctor, "556"))
        ' The message shows that the operator is identified by the id root and extension joined
        ' with a dot.
        Assert.Contains("Nessuna assunzione di responsabilità per l'operatore 2.16.840.1.113883.2.9.2.200.4.2.556", medir.GetErrors())

        Assert.Equal("12345", medir.GetCodiceRegionaleMedico(Doctor))
        Assert.Null(medir.GetCodiceRegionaleMedico("XXXXXX70A01H501S"))
        Assert.Contains("GetCodiceRegionaleMedico: Nessun medico", medir.GetErrors())
    End Sub

    <Fact>
    Public Sub PatientIdentity_RegistryDataAndChosenDoctor_AndAnUnknownPatientIsReported()
        ' The OID 77 and the names come from the paziente seed record of Patient.
        Dim patient = medir.IdentificaPaziente(MedirServicesFixture.Patient, Doctor)
        Assert.Equal({"77", MedirServicesFixture.Patient, "Bianchi", "Anna", "F", "1970-02-01"},
                     {patient.OID, patient.cf, patient.cognome, patient.nome, patient.sesso, CDate(patient.datan).ToString("yyyy-MM-dd")})
        ' CaricaSceltaPaziente is keyed by the patient OID returned above, not by the patient
        ' code.
        Dim choice = medir.CaricaSceltaPaziente("77", Doctor)
        Assert.Equal({Doctor, "Rossi", "Mario", "2020-03-01"}, {choice.CFMMG, choice.cognomeMMG, choice.nomeMMG, choice.dataAssociazione.ToString("yyyy-MM-dd")})

        Assert.Null(medir.IdentificaPaziente("XXXXXX70A01H501S", Doctor))
        Assert.Contains("IdentificaPaziente: Nessun paziente", medir.GetErrors())
    End Sub

    <Fact>
    Public Sub Documents_SentAreFoundByTheFiltersAndReadBack()
        ' The returned array links to the search result: sent(0) equals CodificaMedir followed by
        ' prescriptionId, and sent(1) equals repositoryId.
        Dim sent As String() = medir.InviaDocumento(Cda(MedirServicesFixture.Patient, "11506-3"), Doctor, "12345")
        medir.InviaDocumento(Cda(MedirServicesFixture.Patient, "47045-0"), Doctor, "12345")
        ' The patient is given here by OID with the code argument empty, while the search below
        ' passes the code with the OID empty; only the 11506-3 document matches the type, so
        ' Single succeeds although two documents were sent.
        Dim found = medir.RecuperaDocumenti(Doctor, "12345", "", "77", "11506-3", "Approved", Date.Today.ToString(), "", "5", False)
        Dim item As ItemDocumento = found.Cast(Of ItemDocumento).Single()
        ' dataCreazione holds the effectiveTime digits of the CDA without the +0100 offset.
        Assert.Equal({sent(0), sent(1), "11506-3", "R", "20261201101500"}, {item.CodificaMedir & item.prescriptionId, item.repositoryId, item.tipoDocumento, item.visibilitaDocumento, item.dataCreazione})
        ' The ninth argument caps the item count: with "1" only one item returns, though this test
        ' alone sent two documents for the patient.
        Assert.Equal(1, medir.RecuperaDocumenti(Doctor, "12345", MedirServicesFixture.Patient, "", "", "", "", "", "1", False).Count)
        ' No document has been replaced, so the Deprecated status filter matches nothing.
        Assert.Equal(0, medir.RecuperaDocumenti(Doctor, "12345", MedirServicesFixture.Patient, "", "", "Deprecated", "", "", "5", False).Count)
        Dim generic = medir.RecuperaDocumenti(Doctor, "12345", "", "77", "47045-0", "", "", "2099-12-31", "5", False)
        Assert.Equal("Referto Generico", generic.Cast(Of ItemDocumento).Single().TipoDocumentoDescrizione)

        ' The document is read back by prescriptionId, repositoryId and CodificaMedir passed
        ' separately, and its text still holds the type code sent.
        Assert.Contains("<code code=""11506-3""", medir.RecuperaDocumento(Doctor, "12345", item.prescriptionId, item.repositoryId, item.CodificaMedir))
        ' An unknown id gives Nothing and a message that names that id.
        Assert.Null(medir.RecuperaDocumento(Doctor, "12345", "1.2.3", item.repositoryId, ""))
        Assert.Contains("RecuperaDocumento: Documento 1.2.3 non trovato", medir.GetErrors())
    End Sub

    <Fact>
    Public Sub DocumentsWithThePatientPresent_AfterTheCardAndThePatientsPin()
        ' With True as last argument the search needs the patient present, so it shows forms that
        ' the timer answers: frmPinSoSePe gets the PIN, and every form is confirmed with cmdOk.
        medir.InviaDocumento(Cda(MedirServicesFixture.Patient, "34105-7"), Doctor, "12345")
        Dim timer = MedirTests.AnswerForms(Sub(form)
                                               If TypeOf form Is MedirLibrary.frmPinSoSePe Then form.Controls.Find("txt_PinBpx", True)(0).Text = "test"
                                               CType(form.Controls.Find("cmdOk", True)(0), System.Windows.Forms.Button).PerformClick()
                                           End Sub)
        Dim found = medir.RecuperaDocumenti(Doctor, "12345", MedirServicesFixture.Patient, "", "34105-7", "", "", "", "5", True)
        ' Stopped at once so the handler does not answer the forms of the next search, which must
        ' be cancelled.
        timer.Stop()
        ' GetErrors is the assertion message, so a failure shows why the search returned no item.
        Assert.True(found.Count = 1, medir.GetErrors())
        Assert.Equal("34105-7", found.Cast(Of ItemDocumento).Single().tipoDocumento)

        ' Clicking cmdUndo cancels the search: it returns an empty collection and leaves exactly
        ' the cancellation message.
        timer = MedirTests.AnswerForms(Sub(form) CType(form.Controls.Find("cmdUndo", True)(0), System.Windows.Forms.Button).PerformClick())
        Assert.Equal(0, medir.RecuperaDocumenti(Doctor, "12345", MedirServicesFixture.Patient, "", "34105-7", "", "", "", "5", True).Count)
        timer.Stop()
        Assert.Equal("Operazione annullata dall'operatore", medir.GetErrors())
    End Sub

    <Fact>
    Public Sub Subscriptions_NotifyTheDocumentsSentAboutTheirPatient()
        ' The seeded sottoscrizione is the only one of the doctor; its URN joins the patient id
        ' root with the patient code.
        Dim subscription As ItemSottoscrizione = medir.ScaricaSottoscrizioni(Doctor, Doctor).Cast(Of ItemSottoscrizione).Single()
        Assert.Equal({Doctor, "2.16.840.1.113883.2.9.4.3.2." & MedirServicesFixture.Subscribed}, {subscription.IdSottoscrittore, subscription.URN})
        Dim sent As String() = medir.InviaDocumento(Cda(MedirServicesFixture.Subscribed, "11488-4"), Doctor, "12345")
        ' This document is about a patient without a subscription, so it must not produce a
        ' notification.
        medir.InviaDocumento(Cda(MedirServicesFixture.Patient, "11488-4"), Doctor, "12345")

        ' With False the call returns only notifications not yet read and marks them read, so the
        ' repeated call returns none, while True returns the read one as well; DataCreazione comes
        ' back in day/month/year form, unlike dataCreazione of RecuperaDocumenti.
        Dim notification As ItemNotifica = medir.GetNotifiche(Doctor, False, 10, subscription.Identificatore).Cast(Of ItemNotifica).Single()
        Assert.Equal({sent(0), MedirServicesFixture.Subscribed, "11488-4", "R", "01/12/2026"}, {notification.CodificaMedir & notification.PrescriptionId, notification.PatientId, notification.TipoDocumento, notification.VisibilitaDocumento, notification.DataCreazione})
        Assert.Equal(0, medir.GetNotifiche(Doctor, False, 10, subscription.Identificatore).Count)
        Assert.Equal(1, medir.GetNotifiche(Doctor, True, 10, subscription.Identificatore).Count)
        ' An unknown subscription id gives Nothing, and its message names that id.
        Assert.Null(medir.GetNotifiche(Doctor, True, 10, "urn:uuid:0"))
        Assert.Contains("Sottoscrizione urn:uuid:0 non trovata", medir.GetErrors())
    End Sub

    <Fact>
    Public Sub SicknessCertificate_GetsItsNumberAndIsCancelledOnce()
        ' send fixes every InviaMalattia argument except the worker code, so one certificate can
        ' be sent for a patient and a second request can be sent with the code empty.
        Dim send = Function(worker As String) As String()
                       Return medir.InviaMalattia(Doctor, "8", "200", worker, "Via Roma", "", "09100", "B354", "", "", "", "", "", "", "", "", "J11", "", "25/12/2026", "25/12/2026", "31/12/2026", "I", "A", "M", "N", "N", "N")
                   End Function
        Dim sent = send(MedirServicesFixture.Patient)
        ' Element 0 carries the outcome, "KO" on refusal, and element 1 the certificate number
        ' used to cancel it.
        Assert.NotEqual("KO", sent(0))
        Dim cancelled As String() = medir.AnnullaMalattia(Doctor, "8", "200", MedirServicesFixture.Patient, sent(1), "26/12/2026")
        ' The cancellation answers with the certificate number prefixed by "A".
        Assert.Equal("A" & sent(1), cancelled(1))
        ' A certificate can be cancelled once: the second request gives Nothing and a message that
        ' names the certificate.
        Assert.Null(medir.AnnullaMalattia(Doctor, "8", "200", MedirServicesFixture.Patient, sent(1), "26/12/2026"))
        Assert.Contains("Certificato " & sent(1) & " inesistente o già annullato", medir.GetErrors())

        ' Only the first two elements are compared, because the array can hold more; an empty
        ' worker code yields "KO" and the receipt text.
        Assert.Equal({"KO", "Ricevuta NON OK (E - Codice fiscale del lavoratore mancante - lavoratore)"}, send("").Take(2))
    End Sub
End Class
