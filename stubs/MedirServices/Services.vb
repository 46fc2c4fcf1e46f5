' Part of the regional services stand-in: one in-memory service behind every contract. Its answers
' come from what it was given at the start (doctors, patients, subscriptions) and from what it is
' sent (documents, assumptions of responsibility, sickness certificates). Unknown ids are faults.
Imports System.ServiceModel
Imports System.Security.Cryptography.Xml
Imports System.Xml
Imports MedirLibrary.DocumentRegistryManager
Imports MedirLibrary.DocumentRepositoryManager
Imports MedirLibrary.PatientIdentityManager
Imports MedirLibrary.PersonnelManager
Imports MedirLibrary.SARBrokerINPSManager

Namespace MedirServices

    <ServiceBehavior(InstanceContextMode:=InstanceContextMode.Single)>
    Friend Class Services
        Implements PersonnelManagementGateway, PatientManagementGateway, DocumentRepositoryPortType, DocumentRegistryPortType,
            SubscriptionManager.ISubscriptionManager, NotificationBroker.INotificationBroker, SARBrokerINPSPortType

        ''' <summary>Roots of the ids: fiscal codes, patients, personnel (regional codes), document types, confidentiality.</summary>
        Private Const CfRoot = "2.16.840.1.113883.2.9.4.3.2.", PatientRoot = "2.16.840.1.113883.2.9.2.200.4.1.", PersonnelRoot = "2.16.840.1.113883.2.9.2.200.4.2."
        Private Const LoincRoot = "2.16.840.1.113883.6.1.", ConfidentialityRoot = "2.16.840.1.113883.5.25."
        Private Const RepositoryId = "2.16.840.1.113883.2.9.2.200.4.5"

        ''' <summary>Entries given at the start, split at ":", by kind: medico, paziente, sottoscrizione.</summary>
        Private ReadOnly _given As ILookup(Of String, String())
        Private ReadOnly _documents As New List(Of Documento)
        Private ReadOnly _assumptions As New List(Of KeyValuePair(Of String(), Byte()))
        Private ReadOnly _subscriptions As New List(Of Sottoscrizione)
        Private ReadOnly _certificates As New Dictionary(Of String, Boolean)

        Private Class Documento
            Public Id, Type, Status, Confidentiality As String
            Public Content As Byte()
            Public PatientIds, AuthorIds As New List(Of String)
            Public Created, Registered As Date
        End Class

        Private Class Sottoscrizione
            Public Id, Subscriber, Patient As String
            Public Notifications As New List(Of NotificationBroker.NotificationMessage)
        End Class

        Public Sub New(given As String())
            _given = given.Select(Function(g) g.Split(":"c)).ToLookup(Function(g) g(0))
            For Each s In _given("sottoscrizione")
                _subscriptions.Add(New Sottoscrizione With {.Id = "urn:uuid:" & Guid.NewGuid().ToString(), .Subscriber = s(1), .Patient = s(2)})
            Next
        End Sub

        Private Shared Function Fault(reason As String) As FaultException
            Return New FaultException(New FaultReason(reason), New FaultCode("Sender"))
        End Function

        ''' <summary>The entry given at the start whose field (or, for a patient, either id) is the id sent, its root taken off.</summary>
        Private Function Given(kind As String, field As Integer, id As String) As String()
            Dim value = If(id, "").Replace(CfRoot, "").Replace(PatientRoot, "")
            Dim found = _given(kind).FirstOrDefault(Function(g) g(field) = value OrElse (kind = "paziente" AndAlso g(2) = value))
            If found Is Nothing Then Throw Fault("Nessun " & kind & " con identificativo " & id)
            Return found
        End Function

        Private Function Patient(id As String) As String()
            Return Given("paziente", 1, id)
        End Function

#Region "Personnel"

        Public Function IdentifyPersonnel(request As IdentifyPersonnelRequest) As IdentifyPersonnelResponse Implements PersonnelManagementGateway.IdentifyPersonnel
            Dim doctor = Given("medico", 1, request.oid)
            Return New IdentifyPersonnelResponse(New Personnel With {.OID = PersonnelRoot & doctor(2), .CodiceFiscale = doctor(1)})
        End Function

        ''' <summary>Keeps a document whose XML signature holds, under every personnel id that it names.</summary>
        Public Function SaveOwnResponsibilityOperator(request As SaveOwnResponsibilityOperatorRequest) As SaveOwnResponsibilityOperatorResponse Implements PersonnelManagementGateway.SaveOwnResponsibilityOperator
            Dim doc = Load(request.signedOwnResponsibilityDocument)
            Dim signature = doc.GetElementsByTagName("Signature", SignedXml.XmlDsigNamespaceUrl)
            If signature.Count = 0 Then Return New SaveOwnResponsibilityOperatorResponse(False)
            Dim signed As New SignedXml(doc)
            signed.LoadXml(CType(signature(0), XmlElement))
            If Not signed.CheckSignature() Then Return New SaveOwnResponsibilityOperatorResponse(False)
            _assumptions.Add(New KeyValuePair(Of String(), Byte())(Ids(doc, "//*[@root='" & PersonnelRoot.TrimEnd("."c) & "']").ToArray(), request.signedOwnResponsibilityDocument))
            Return New SaveOwnResponsibilityOperatorResponse(True)
        End Function

        Public Function GetAssunzioniResponsabilitaOperatore(request As GetAssunzioniResponsabilitaOperatoreRequest) As GetAssunzioniResponsabilitaOperatoreResponse Implements PersonnelManagementGateway.GetAssunzioniResponsabilitaOperatore
            Dim found = _assumptions.LastOrDefault(Function(a) a.Key.Contains(request.oidOperatore))
            If found.Value Is Nothing Then Throw Fault("Nessuna assunzione di responsabilità per l'operatore " & request.oidOperatore)
            Return New GetAssunzioniResponsabilitaOperatoreResponse(New OwnResponsibilityOperator With {.signedOwnResponsibilityDocument = found.Value})
        End Function

#End Region

#Region "Patient identity"

        Public Function IdentifyPatient(request As IdentifyPatientRequest) As IdentifyPatientResponse Implements PatientManagementGateway.IdentifyPatient
            Dim p = Patient(request.OID)
            ' Sex and birth date as the fiscal code holds them: year, month letter, day (women: day + 40).
            Dim cf = p(1), day = CInt(cf.Substring(9, 2)), year = CInt(cf.Substring(6, 2))
            Return New IdentifyPatientResponse(New Patient With {.OID = PatientRoot & p(2), .CF = CfRoot & cf, .Cognome = p(3), .Nome = p(4),
                .Sesso = If(day > 40, PatientIdentityManager.SessoEnum.F, PatientIdentityManager.SessoEnum.M), .Scelta = Scelta(p),
                .DataNascita = New Date(If(year > Date.Today.Year Mod 100, 1900, 2000) + year, "ABCDEHLMPRST".IndexOf(cf(8)) + 1, day Mod 40)})
        End Function

        Public Function LoadScelta(request As LoadSceltaRequest) As LoadSceltaResponse Implements PatientManagementGateway.LoadScelta
            Return New LoadSceltaResponse(Scelta(Patient(request.OID)))
        End Function

        Private Function Scelta(p As String()) As Scelta
            Dim doctor = Given("medico", 1, p(5))
            Return New Scelta With {.CfMMG = doctor(1), .CognomeMMG = doctor(3), .NomeMMG = doctor(4), .DataAssociazione = Date.ParseExact(p(6), "yyyy-MM-dd", Nothing)}
        End Function

#End Region

#Region "Document repository and registry"

        Private Shared Function Load(content As Byte()) As XmlDocument
            Dim doc As New XmlDocument With {.PreserveWhitespace = True, .XmlResolver = Nothing}
            doc.LoadXml(Text.Encoding.GetEncoding("iso-8859-1").GetString(content))
            Return doc
        End Function

        ''' <summary>root.extension of the elements found (root alone without an extension).</summary>
        Private Shared Function Ids(doc As XmlDocument, xpath As String) As List(Of String)
            Return doc.SelectNodes(xpath).Cast(Of XmlElement).Select(Function(e) e.GetAttribute("root") & If(e.HasAttribute("extension"), "." & e.GetAttribute("extension"), "")).ToList()
        End Function

        ''' <summary>Keeps the CDA document with the metadata read from it and gives it its ids.</summary>
        Public Function ProvideDocument(request As ProvideDocumentRequest) As ProvideDocumentResponse Implements DocumentRepositoryPortType.ProvideDocument
            Dim content = request.ProvideDocumentRequest1.Document
            Dim doc = Load(content)
            Dim value = Function(xpath As String) doc.SelectSingleNode(xpath)?.Value
            Dim entry As New Documento With {.Content = content, .Registered = Date.Now, .Id = Ids(doc, "/*/*[local-name()='id']").FirstOrDefault(),
                .PatientIds = Ids(doc, "//*[local-name()='recordTarget']//*[local-name()='id']"), .AuthorIds = Ids(doc, "//*[local-name()='author']//*[local-name()='id']"),
                .Type = value("/*/*[local-name()='code']/@code"), .Status = If(value("/*/*[local-name()='statusCode']/@code"), "Approved"),
                .Confidentiality = If(value("/*/*[local-name()='confidentialityCode']/@code"), "N")}
            Dim time = If(value("/*/*[local-name()='effectiveTime']/@value"), "")
            entry.Created = If(time.Length >= 8, Date.ParseExact(time.Substring(0, If(time.Length >= 14, 14, 8)), If(time.Length >= 14, "yyyyMMddHHmmss", "yyyyMMdd"), Nothing), entry.Registered)
            If entry.Id Is Nothing Then Throw Fault("Documento senza identificativo")
            If _documents.Any(Function(d) d.Id = entry.Id) Then Throw Fault("Documento " & entry.Id & " già presente")
            ' A patient given at the start is found by either of its ids.
            For Each p In _given("paziente").Where(Function(g) entry.PatientIds.Contains(CfRoot & g(1)) OrElse entry.PatientIds.Contains(PatientRoot & g(2)))
                entry.PatientIds.AddRange({CfRoot & p(1), PatientRoot & p(2)})
            Next
            _documents.Add(entry)
            For Each s In _subscriptions.Where(Function(x) entry.PatientIds.Contains(CfRoot & x.Patient))
                s.Notifications.Add(Notification(entry))
            Next
            Return New ProvideDocumentResponse(New ProvideDocumentResponseType With {.DocumentID = entry.Id, .RepositoryID = RepositoryId})
        End Function

        Public Function RetrieveDocument(request As RetrieveDocumentRequest) As RetrieveDocumentResponse Implements DocumentRepositoryPortType.RetrieveDocument
            Dim id = request.RetrieveDocumentRequest1.DocumentID
            Dim found = _documents.FirstOrDefault(Function(d) d.Id = id AndAlso request.RetrieveDocumentRequest1.RepositoryID = RepositoryId)
            If found Is Nothing Then Throw Fault("Documento " & id & " non trovato nel repository " & request.RetrieveDocumentRequest1.RepositoryID)
            Return New RetrieveDocumentResponse(New RetrieveDocumentResponseType With {.Document = found.Content})
        End Function

        ''' <summary>The documents of the patient (or, without one, of the author), by type, status and registration date, at most maxResults.</summary>
        Public Function GetMetadataClinicalDocuments(request As GetMetadataClinicalDocumentsRequest) As GetMetadataClinicalDocumentsResponse Implements DocumentRegistryPortType.GetMetadataClinicalDocuments
            Dim q = request.QueryRequest
            Dim types = If(q.DocumentType, {}).Where(Function(t) t <> "").ToList()
            Dim found = _documents.Where(Function(d) If(q.PatientID Is Nothing, d.AuthorIds.Contains(q.AuthorID), d.PatientIds.Contains(q.PatientID)) AndAlso
                (types.Count = 0 OrElse types.Contains(d.Type)) AndAlso (q.StatusCode Is Nothing OrElse q.StatusCode.Contains(d.Status)) AndAlso
                (Not q.RegistrationDataFromSpecified OrElse d.Registered >= q.RegistrationDataFrom) AndAlso (Not q.RegistrationDataEndSpecified OrElse d.Registered <= q.RegistrationDataEnd)).
                Take(If(String.IsNullOrEmpty(q.maxResults), Integer.MaxValue, CInt(q.maxResults))).Select(AddressOf Metadata).ToArray()
            Return New GetMetadataClinicalDocumentsResponse(New AdhocQueryResponse With {.totalResultCount = found.Length.ToString(), .RegistryObjectList = found,
                .status = "urn:oasis:names:tc:ebxml-regrep:ResponseStatusType:Success"})
        End Function

        ''' <summary>The registry entry: patient and unique id, slots, then class, type, status and confidentiality.</summary>
        Private Shared Function Metadata(d As Documento) As ExtrinsicObjectType
            Dim slot = Function(name As String, value As String) New SlotType1 With {.name = name, .ValueList = New ValueListType With {.Value = {value}}}
            Dim classification = Function(scheme As String, node As String) New ClassificationType With {.classificationScheme = scheme, .nodeRepresentation = node}
            Return New ExtrinsicObjectType With {.id = "urn:uuid:" & Guid.NewGuid().ToString(), .mimeType = "text/xml",
                .ExternalIdentifier = {New ExternalIdentifierType With {.value = d.PatientIds.FirstOrDefault()}, New ExternalIdentifierType With {.value = d.Id}},
                .Slot = {slot("repositoryUniqueId", RepositoryId), slot("creationTime", d.Created.ToString("yyyyMMddHHmmss")), slot("version", "1")},
                .Classification = {classification("urn:uuid:41a5887f-8865-4c09-adf7-e362475b143a", "classCode"), classification("urn:uuid:f0306f51-975f-434e-a61c-c59651d33983", LoincRoot & d.Type),
                                   classification("statusCode", d.Status), classification("urn:uuid:f4f85eac-e6cb-4883-b524-f2705394840f", ConfidentialityRoot & d.Confidentiality)}}
        End Function

#End Region

#Region "Subscriptions and notifications"

        Public Function GetSubscriptions(request As SubscriptionManager.SubscriptionsRequest) As SubscriptionManager.SubscriptionsResponse Implements SubscriptionManager.ISubscriptionManager.GetSubscriptions
            Return New SubscriptionManager.SubscriptionsResponse With {.Subscriptions = _subscriptions.Where(Function(s) CfRoot & s.Subscriber = request.SubscriberID).Select(Function(s) New SubscriptionManager.Subscription With {
                .SubscriberID = CfRoot & s.Subscriber, .URN = CfRoot & s.Patient, .Expires = New SubscriptionManager.Expires With {.Value = Date.Today.AddYears(1)},
                .Identifier = New SubscriptionManager.Identifier With {.UniqueID = s.Id}}).ToArray()}
        End Function

        ''' <summary>A notification of a document sent about the subscription's patient.</summary>
        Private Shared Function Notification(d As Documento) As NotificationBroker.NotificationMessage
            Dim ns As XNamespace = "urn:medir:PublishSubscribe:types:1.0"
            Dim body As New XElement(ns + "Notifica", New XElement(ns + "EventoSanitario", New XElement(ns + "documentUniqueID", d.Id), New XElement(ns + "repositoryUniqueID", RepositoryId),
                New XElement(ns + "classCode", LoincRoot & d.Type), New XElement(ns + "creationTime", d.Created.ToString("yyyyMMddHHmmss")), New XElement(ns + "documentStatus", d.Status),
                New XElement(ns + "confidentialityCode", ConfidentialityRoot & d.Confidentiality), New XElement(ns + "patientId", d.PatientIds.FirstOrDefault(Function(i) i.StartsWith(CfRoot)))))
            Return New NotificationBroker.NotificationMessage With {.MessageBody = body.ToString(), .MessageTopic = "EventoSanitario", .Status = NotificationBroker.NotificationMessageStatus.READY,
                .MessageIdentifier = New NotificationBroker.Identifier With {.UniqueID = "urn:uuid:" & Guid.NewGuid().ToString()}}
        End Function

        ''' <summary>The subscription's notifications, all or only the unread ones, at most MaxNumMessages; those answered are read.</summary>
        Public Function GetNotifications(request As NotificationBroker.NotificationRequest) As NotificationBroker.NotificationResponse Implements NotificationBroker.INotificationBroker.GetNotifications
            Dim subscription = _subscriptions.FirstOrDefault(Function(s) s.Id = request.Identifier?.UniqueID)
            If subscription Is Nothing Then Throw Fault("Sottoscrizione " & request.Identifier?.UniqueID & " non trovata")
            Dim answered = subscription.Notifications.Where(Function(n) request.AllMessages OrElse n.Status <> NotificationBroker.NotificationMessageStatus.READ).
                Take(If(request.MaxNumMessages > 0, request.MaxNumMessages, Integer.MaxValue)).Select(Function(n) New NotificationBroker.NotificationMessage With {
                .MessageBody = n.MessageBody, .MessageTopic = n.MessageTopic, .MessageIdentifier = n.MessageIdentifier, .Status = n.Status}).ToArray()
            For Each n In subscription.Notifications.Where(Function(x) answered.Any(Function(a) a.MessageIdentifier Is x.MessageIdentifier))
                n.Status = NotificationBroker.NotificationMessageStatus.READ
            Next
            Return New NotificationBroker.NotificationResponse With {.NotificationMessages = answered,
                .RemainingMessagesNum = subscription.Notifications.Where(Function(n) n.Status <> NotificationBroker.NotificationMessageStatus.READ).Count()}
        End Function

#End Region

#Region "Sickness certificates"

        ''' <summary>Gives the certificate its protocol number; one without the worker's fiscal code is not received.</summary>
        Public Function InviaMalattia(request As InviaMalattiaRequest) As InviaMalattiaResponse Implements SARBrokerINPSPortType.InviaMalattia
            If String.IsNullOrEmpty(request.lavoratore?.codiceFiscale) Then
                Return New InviaMalattiaResponse(Nothing, Nothing, {New errore With {.tipoErrore = "E", .descrizione = "Codice fiscale del lavoratore mancante", .sezioneErrata = "lavoratore"}}, Nothing)
            End If
            Dim protocol = (_certificates.Count + 1).ToString("D10")
            _certificates(protocol) = True
            Return New InviaMalattiaResponse(Nothing, Nothing, Nothing, New ricevutaOkInvioMalattia With {.dataRicezione = Date.Now, .idCertificato = protocol})
        End Function

        Public Function AnnullaMalattia(request As AnnullaMalattiaRequest) As AnnullaMalattiaResponse Implements SARBrokerINPSPortType.AnnullaMalattia
            If Not _certificates.ContainsKey(If(request.idCertificato, "")) OrElse Not _certificates(request.idCertificato) Then
                Throw Fault("Certificato " & request.idCertificato & " inesistente o già annullato")
            End If
            _certificates(request.idCertificato) = False
            Return New AnnullaMalattiaResponse(Nothing, Nothing, Nothing, New ricevutaOkAnnullamento With {.dataRicezione = Date.Now, .idAnnullamento = "A" & request.idCertificato})
        End Function

#End Region

#Region "Operations that MedirLibrary does not call"

        Private Shared Function NotServed() As FaultException
            Return Fault("Operazione non servita da questo sostituto")
        End Function

        Public Function AddPersonnelRecord(request As AddPersonnelRecordRequest) As AddPersonnelRecordResponse Implements PersonnelManagementGateway.AddPersonnelRecord
            Throw NotServed()
        End Function

        Public Function AddOrganizationRecord(request As AddOrganizationRecordRequest) As AddOrganizationRecordResponse Implements PersonnelManagementGateway.AddOrganizationRecord
            Throw NotServed()
        End Function

        Public Function SearchPersonnel(request As SearchPersonnelRequest) As SearchPersonnelResponse Implements PersonnelManagementGateway.SearchPersonnel
            Throw NotServed()
        End Function

        Public Function SearchSistemaSoftware(request As SearchSistemaSoftwareRequest) As SearchSistemaSoftwareResponse Implements PersonnelManagementGateway.SearchSistemaSoftware
            Throw NotServed()
        End Function

        Public Function SearchOrganization(request As SearchOrganizationRequest) As SearchOrganizationResponse Implements PersonnelManagementGateway.SearchOrganization
            Throw NotServed()
        End Function

        Public Function FindOrganization(request As FindOrganizationRequest) As FindOrganizationResponse Implements PersonnelManagementGateway.FindOrganization
            Throw NotServed()
        End Function

        Public Function UpdatePersonnelRecord(request As UpdatePersonnelRecordRequest) As UpdatePersonnelRecordResponse Implements PersonnelManagementGateway.UpdatePersonnelRecord
            Throw NotServed()
        End Function

        Public Function UpdateOrganizationRecord(request As UpdateOrganizationRecordRequest) As UpdateOrganizationRecordResponse Implements PersonnelManagementGateway.UpdateOrganizationRecord
            Throw NotServed()
        End Function

        Public Function AssociaMedicoAFormaAssociativa(request As AssociaMedicoAFormaAssociativaRequest) As AssociaMedicoAFormaAssociativaResponse Implements PersonnelManagementGateway.AssociaMedicoAFormaAssociativa
            Throw NotServed()
        End Function

        Public Function CreaFormaAssociativa(request As CreaFormaAssociativaRequest) As CreaFormaAssociativaResponse Implements PersonnelManagementGateway.CreaFormaAssociativa
            Throw NotServed()
        End Function

        Public Function CercaFormaAssociativa(request As CercaFormaAssociativaRequest) As CercaFormaAssociativaResponse Implements PersonnelManagementGateway.CercaFormaAssociativa
            Throw NotServed()
        End Function

        Public Function GetElencoMediciAssociatiByFormaAssociativa(request As GetElencoMediciAssociatiByFormaAssociativaRequest) As GetElencoMediciAssociatiByFormaAssociativaResponse Implements PersonnelManagementGateway.GetElencoMediciAssociatiByFormaAssociativa
            Throw NotServed()
        End Function

        Public Function GetElencoMediciAssociatiByMedico(request As GetElencoMediciAssociatiByMedicoRequest) As GetElencoMediciAssociatiByMedicoResponse Implements PersonnelManagementGateway.GetElencoMediciAssociatiByMedico
            Throw NotServed()
        End Function

        Public Function GetPersonnelStatus(request As GetPersonnelStatusRequest) As GetPersonnelStatusResponse Implements PersonnelManagementGateway.GetPersonnelStatus
            Throw NotServed()
        End Function

        Public Function GetMedicoSostituto(request As GetMedicoSostitutoRequest) As GetMedicoSostitutoResponse Implements PersonnelManagementGateway.GetMedicoSostituto
            Throw NotServed()
        End Function

        Public Function GetElencoSostituzioni(request As GetElencoSostituzioniRequest) As GetElencoSostituzioniResponse Implements PersonnelManagementGateway.GetElencoSostituzioni
            Throw NotServed()
        End Function

        Public Function RimuoviMedicoDaFormaAssociativa(request As RimuoviMedicoDaFormaAssociativaRequest) As RimuoviMedicoDaFormaAssociativaResponse Implements PersonnelManagementGateway.RimuoviMedicoDaFormaAssociativa
            Throw NotServed()
        End Function

        Public Function SetPersonnelStatus(request As SetPersonnelStatusRequest) As SetPersonnelStatusResponse Implements PersonnelManagementGateway.SetPersonnelStatus
            Throw NotServed()
        End Function

        Public Function SostituisciMedico(request As SostituisciMedicoRequest) As SostituisciMedicoResponse Implements PersonnelManagementGateway.SostituisciMedico
            Throw NotServed()
        End Function

        Public Function EsisteAssunzioneResponsibilitaTraOperatorePaziente(request As EsisteAssunzioneResponsibilitaTraOperatorePazienteRequest) As EsisteAssunzioneResponsibilitaTraOperatorePazienteResponse Implements PersonnelManagementGateway.EsisteAssunzioneResponsibilitaTraOperatorePaziente
            Throw NotServed()
        End Function

        Public Function GetStatoFSE(request As GetStatoFSERequest) As GetStatoFSEResponse Implements PatientManagementGateway.GetStatoFSE
            Throw NotServed()
        End Function

        Public Function GetMetadataClinicalDocument(request As GetMetadataClinicalDocumentRequest) As GetMetadataClinicalDocumentResponse Implements DocumentRegistryPortType.GetMetadataClinicalDocument
            Throw NotServed()
        End Function

        Public Function LocateDocument(request As LocateDocumentRequest) As LocateDocumentResponse Implements DocumentRegistryPortType.LocateDocument
            Throw NotServed()
        End Function

        Public Function SubmissionRequest(request As SubmissionRequestRequest) As SubmissionRequestResponse Implements DocumentRegistryPortType.SubmissionRequest
            Throw NotServed()
        End Function

        Public Function GetSubscriptionStatus(request As SubscriptionManager.SubscriptionStatusRequest) As SubscriptionManager.SubscriptionStatus Implements SubscriptionManager.ISubscriptionManager.GetSubscriptionStatus
            Throw NotServed()
        End Function

#End Region

    End Class

End Namespace
