' Queries a remote clinical-document registry over WCF and returns either a result count or a
' keyed collection of document metadata. Each function pings the server, builds a channel factory
' from a named endpoint in the supplied configuration, registers the expected service certificates
' for the token-service and gateway URLs, sets a client certificate, opens a channel and sends one
' request. Failures go to errors.SetErrors: faults and inner exceptions rethrown by the inner
' handlers are caught again by the outer handler of the same function, so no exception reaches the
' caller. The patient-present variant first asks the operator, through two modal dialogs, for the
' patient's card certificate and PIN. Option Compare Text makes every = string comparison here
' case-insensitive, but String.Contains and Replace stay case-sensitive.
Option Compare Text

Imports System.Security.Cryptography.X509Certificates
Imports MedirLibrary.MedirLibrary

Namespace MedirLibraryInterfaces

''' <summary>
''' Holds no fields, so nothing is shared between calls; every call gets its security data, error
''' sink and configuration as arguments, and its factory and channel live only for that call.
''' </summary>
Friend Module DocumentRegistryManagerInterface

    ''' <summary>
    ''' Sends a GetMetadataClinicalDocument request with an empty string as its body and returns the
    ''' response's totalResultCount, converted to String by the return type. It returns an empty
    ''' string when the ping fails and Nothing when the response is missing or any exception occurs,
    ''' with the message recorded in errors.
    ''' </summary>
    Function RecuperaDocumento(ByRef sicurezza As SosepeSecurity, ByRef errors As ErrorsManager, ByVal documento As Byte(), ByVal codiceFiscaleMedico As String, ByVal oidMedico As String, ByVal servicesConfiguration As System.Configuration.Configuration) As String
        'Controllo se e' presente la connettivita'
        If Not UtilityNetwork.PingServer(sicurezza.nomeServer) Then
            ' Returns before any certificate or channel work, so an unreachable server costs only
            ' the ping.
            errors.SetErrors("Si è verificato un errore in RecuperaDocumento: Server non raggiungibile")
            Return ""
        End If

        Try
            ' The endpoint name picks a client endpoint section in servicesConfiguration, not in
            ' the application's own config file; passing Nothing as the address leaves the address
            ' from that section in use. Using disposes the factory on every exit.
            Using documentRegistryManager As New System.ServiceModel.Configuration.ConfigurationChannelFactory(Of DocumentRegistryManager.DocumentRegistryPortType)("DocumentRegistryPort_IssuedTokenForCertificateSecureConversationMutualCertificate11_policy", servicesConfiguration, Nothing)

                documentRegistryManager.Credentials.ServiceCertificate.ScopedCertificates.Add(New System.Uri("https://" + sicurezza.nomeServer + "/SecurityTokenServiceWS/" + sicurezza.asl + "/SecurityTokenService.svc/x509"), sicurezza.certificatoSecurity)
                ' The second mapping covers the gateway's registry endpoint, which expects
                ' certificatoServer.
                documentRegistryManager.Credentials.ServiceCertificate.ScopedCertificates.Add(New System.Uri("https://" + sicurezza.nomeServer + "/GatewayWS/" + sicurezza.asl + "/Service.svc/DocumentRegistry/saml"), sicurezza.certificatoServer)
                ' Credentials must be complete before CreateChannel, because creating a channel
                ' opens the factory and an opened factory no longer accepts credential changes.
                documentRegistryManager.Credentials.ClientCertificate.Certificate = sicurezza.certificatoCNS

                Try
                    Dim metadataRequest As DocumentRegistryManager.GetMetadataClinicalDocumentRequest
                    Dim metadataResponse As DocumentRegistryManager.GetMetadataClinicalDocumentResponse

                    ' The first CreateChannel opens the factory with the credentials set above.
                    Dim localChannel As DocumentRegistryManager.DocumentRegistryPortType = documentRegistryManager.CreateChannel()

                    metadataRequest = New DocumentRegistryManager.GetMetadataClinicalDocumentRequest
                    metadataRequest.GetMetadataClinicalDocumentRequest1 = ""
                    ' A synchronous call; transport and security errors surface as exceptions
                    ' caught below.
                    metadataResponse = localChannel.GetMetadataClinicalDocument(metadataRequest)

                    If Not metadataResponse Is Nothing Then
                        ' If the response has no AdhocQueryResponse, the NullReferenceException
                        ' has no inner exception, so the else branch records it and returns
                        ' Nothing.
                        Return metadataResponse.AdhocQueryResponse.totalResultCount
                    Else
                        Return Nothing
                    End If

                Catch ex As Exception
                    ' A SOAP fault wrapped as the InnerException is thrown again, but the outer
                    ' Catch ex2 of this function receives it, so it ends up in errors with the
                    ' fault's own message. A fault that is not wrapped goes through the else
                    ' branch.
                    If TypeOf (ex.InnerException) Is System.ServiceModel.FaultException Then
                        Dim fault As System.ServiceModel.FaultException = ex.InnerException
                        ' Abort runs before the throw and again in Finally; the extra Abort on an
                        ' already aborted factory has no effect.
                        documentRegistryManager.Abort()
                        Throw fault
                    Else
                        documentRegistryManager.Abort()
                        ' Any wrapped exception is likewise handed to the outer handler, which
                        ' records its message instead of this handler's message.
                        If Not ex.InnerException Is Nothing Then Throw ex.InnerException
                        errors.SetErrors("Si è verificato un errore in RecuperaDocumento: " & ex.Message)
                        Return Nothing
                    End If
                Finally
                    ' Runs on every exit from the inner block, including the successful Return, so
                    ' the factory is always torn down with Abort rather than a graceful Close.
                    documentRegistryManager.Abort()
                End Try
            End Using
        Catch ex2 As Exception
            ' Receives both setup failures (bad endpoint name, bad URL, missing certificate) and
            ' everything rethrown by the inner handler.
            errors.SetErrors("Si è verificato un errore in RecuperaDocumento: " & ex2.Message)
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Builds a metadata query filtered by patient or author, type, status, registration dates and
    ''' a result limit. It returns a Collection of ItemDocumento objects keyed by prescriptionId,
    ''' never Nothing. Items added before a failure stay in the returned collection.
    ''' </summary>
    Function RecuperaDocumenti(ByRef sicurezza As SosepeSecurity, ByRef errors As ErrorsManager, ByVal codiceFiscaleMedico As String, ByVal oidMedico As String, ByVal codiceFiscalePaziente As String, ByVal oidPaziente As String, ByVal tipoDocumento As String, ByVal statoDocumento As String, ByVal dataInizio As String, ByVal dataFine As String, ByVal maxResult As String, ByVal servicesConfiguration As System.Configuration.Configuration) As Collection
        'ritorna una collection di idDocumento


        Dim documenti As New Collection

        'Controllo se e' presente la connettivita'
        If Not UtilityNetwork.PingServer(sicurezza.nomeServer) Then
            ' The caller gets an empty collection and must check errors to tell an unreachable
            ' server from a search with no results.
            errors.SetErrors("Si è verificato un errore in RecuperaDocumenti: Server non raggiungibile")

            Return documenti
        End If

        Try
            Using documentRegistryManager As New System.ServiceModel.Configuration.ConfigurationChannelFactory(Of DocumentRegistryManager.DocumentRegistryPortType)("DocumentRegistryPort_IssuedTokenForCertificateSecureConversationMutualCertificate11_policy", servicesConfiguration, Nothing)

                documentRegistryManager.Credentials.ServiceCertificate.ScopedCertificates.Add(New System.Uri("https://" + sicurezza.nomeServer + "/SecurityTokenServiceWS/" + sicurezza.asl + "/SecurityTokenService.svc/x509"), sicurezza.certificatoSecurity)
                documentRegistryManager.Credentials.ServiceCertificate.ScopedCertificates.Add(New System.Uri("https://" + sicurezza.nomeServer + "/GatewayWS/" + sicurezza.asl + "/Service.svc/DocumentRegistry/saml"), sicurezza.certificatoServer)
                documentRegistryManager.Credentials.ClientCertificate.Certificate = sicurezza.certificatoCNS

                ' The step marker is updated before each stage and appended to the error text, so
                ' an error ending in "-> 13" means the failure happened while reading a registry
                ' object. Errors that the inner handler rethrows are recorded by the outer handler
                ' without this marker.
                Dim posizione As String = "0"
                Try
                    posizione = "1"
                    Dim documentRegistryPort As DocumentRegistryManager.DocumentRegistryPortType = documentRegistryManager.CreateChannel()

                    posizione = "2"
                    Dim reqResult As New DocumentRegistryManager.GetMetadataClinicalDocumentsRequest
                    reqResult.QueryRequest = New DocumentRegistryManager.QueryRequestType

                    posizione = "3"
                    ' With no patient identifier the query is by author, using codiceFiscaleMedico
                    ' after a fixed prefix. Otherwise it is by patient: with oidPaziente "" and
                    ' codiceFiscalePaziente "X1", PatientID becomes the second prefix followed by
                    ' "X1".
                    If String.IsNullOrEmpty(oidPaziente) And String.IsNullOrEmpty(codiceFiscalePaziente) Then
                        posizione = "4"
                        reqResult.QueryRequest.AuthorID = "2.16.840.1.113883.2.9.4.3.2." + codiceFiscaleMedico
                    Else
                        posizione = "5"
                        ' Len returns 0 for Nothing, so this non-short-circuit And cannot fail. A
                        ' non-empty oidPaziente takes precedence over codiceFiscalePaziente.
                        If Not oidPaziente Is Nothing And Len(oidPaziente) > 0 Then
                            reqResult.QueryRequest.PatientID = "2.16.840.1.113883.2.9.2.200.4.1." + oidPaziente
                        Else
                            reqResult.QueryRequest.PatientID = "2.16.840.1.113883.2.9.4.3.2." + codiceFiscalePaziente
                        End If
                    End If
                    posizione = "6"

                    ' Several status codes are separated by ";", so "a;b" becomes {"a", "b"}. When
                    ' statoDocumento is empty, StatusCode stays unset.
                    If Not String.IsNullOrEmpty(statoDocumento) Then
                        reqResult.QueryRequest.StatusCode = Split(statoDocumento, ";")
                    End If

                    ' The type filter is always set; Split of an empty or Nothing string gives a
                    ' one-element array holding an empty string, not an empty array.
                    reqResult.QueryRequest.DocumentType = Split(tipoDocumento, ";")


                    reqResult.QueryRequest.maxResults = maxResult

                    posizione = "7"
                    ' The Specified flags follow the XmlSerializer pattern: a date is sent only
                    ' when its flag is True, so both are cleared first and set only for dates
                    ' actually supplied.
                    reqResult.QueryRequest.RegistrationDataEndSpecified = False
                    reqResult.QueryRequest.RegistrationDataFromSpecified = False
                    posizione = "8"
                    If Not String.IsNullOrEmpty(dataInizio) Then
                        reqResult.QueryRequest.RegistrationDataFromSpecified = True
                        ' Convert.ToDateTime parses with the current culture; text it cannot parse
                        ' throws, and the error is recorded with step "8".
                        reqResult.QueryRequest.RegistrationDataFrom = Convert.ToDateTime(dataInizio)
                    End If
                    posizione = "9"
                    ' Only the calendar date of dataFine is kept before the end-of-day time is
                    ' added, so any time of day in the input is discarded.
                    If Not String.IsNullOrEmpty(dataFine) Then
                        reqResult.QueryRequest.RegistrationDataEndSpecified = True
                        ' The end bound is moved to 23:59:59 of the same day so documents
                        ' registered during that day are included.
                        reqResult.QueryRequest.RegistrationDataEnd = Convert.ToDateTime(dataFine).Date.Add(New TimeSpan(23, 59, 59))
                    End If

                    posizione = "10"
                    Dim resultMetadata As DocumentRegistryManager.GetMetadataClinicalDocumentsResponse = documentRegistryPort.GetMetadataClinicalDocuments(reqResult)
                    posizione = "11"

                    ' AndAlso stops at the first missing level, so an empty answer leaves the
                    ' collection empty without an exception.
                    If Not resultMetadata Is Nothing AndAlso Not resultMetadata.AdhocQueryResponse Is Nothing AndAlso resultMetadata.AdhocQueryResponse.totalResultCount > 0 Then
                        posizione = "12"
                        With resultMetadata.AdhocQueryResponse
                            'Recupero tutti gli id dei documenti
                            Dim ro As DocumentRegistryManager.IdentifiableType
                            Dim codiceOscurato As String
                            Dim item As ItemDocumento
                            For Each ro In .RegistryObjectList
                                ' Each list entry is assigned to a RegistryObjectType variable, so
                                ' every entry must be of that type for the loop to continue.
                                Dim o As DocumentRegistryManager.RegistryObjectType = ro
                                posizione = "13"
                                ' Objects without external identifiers or slots are skipped and
                                ' never added to the collection.
                                If Not o.ExternalIdentifier Is Nothing And Not o.Slot Is Nothing Then
                                    ' The document id is read from the second external identifier
                                    ' (index 1). The mask is a run of asterisks of the same
                                    ' length, so a value of "*****" equals the 5-character mask
                                    ' and counts as hidden.
                                    codiceOscurato = New String("*", o.ExternalIdentifier(1).value.Length)
                                    item = New ItemDocumento
                                    posizione = "14"
                                    ' Hidden or empty ids leave prescriptionId unset, and the slot
                                    ' and classification reading below is skipped for that item.
                                    If Not String.IsNullOrEmpty(o.ExternalIdentifier(1).value) And Not o.ExternalIdentifier(1).value = codiceOscurato Then
                                        posizione = "15"
                                        item.prescriptionId = o.ExternalIdentifier(1).value

                                        ' These checks run in order and each one overwrites the
                                        ' last, so if an id contains more than one of the three
                                        ' codes, the later one wins.
                                        If item.prescriptionId.Contains("2.16.840.1.113883.2.9.2.200.4.4.3") Then item.CodificaMedir = "2.16.840.1.113883.2.9.2.200.4.4.3"
                                        If item.prescriptionId.Contains("2.16.840.1.113883.2.9.2.200.4.4.5") Then item.CodificaMedir = "2.16.840.1.113883.2.9.2.200.4.4.5"
                                        If item.prescriptionId.Contains("2.16.840.1.113883.2.9.4.3.6.5") Then item.CodificaMedir = "2.16.840.1.113883.2.9.4.3.6.5"

                                        posizione = "15.1"
                                        ' Only ids containing the first code have a code removed.
                                        ' An id "2.16.840.1.113883.2.9.2.200.4.4.3ABC" becomes
                                        ' "ABC". If the id also contains the third code,
                                        ' CodificaMedir holds the third code and that one is
                                        ' removed instead. Ids matching only the second or third
                                        ' code keep their text.
                                        If Not String.IsNullOrEmpty(item.CodificaMedir) Then
                                            If item.prescriptionId.Contains("2.16.840.1.113883.2.9.2.200.4.4.3") Then
                                                posizione = "15.1.1"
                                                If item.prescriptionId.Contains(item.CodificaMedir) Then
                                                    posizione = "15.1.2"
                                                    item.prescriptionId = item.prescriptionId.Replace(item.CodificaMedir, "")
                                                    posizione = "15.1.3"
                                                End If
                                                posizione = "15.1.4"
                                            End If

                                            posizione = "15.2"
                                        End If

                                        posizione = "15.2"
                                    End If

                                    posizione = "16"
                                    ' Slot names are lower-cased before comparison. Only the first
                                    ' value of each slot is kept, and a repeated slot name
                                    ' overwrites the earlier value.
                                    If Not String.IsNullOrEmpty(item.prescriptionId) Then
                                        posizione = "17"
                                        For Each sl In o.Slot
                                            Dim s As DocumentRegistryManager.SlotType1 = sl
                                            If s.name.ToLower = "repositoryuniqueid" Then
                                                If s.ValueList.Value.Length > 0 Then
                                                    item.repositoryId = s.ValueList.Value(0)
                                                End If
                                            End If

                                            If s.name.ToLower = "creationtime" Then
                                                If s.ValueList.Value.Length > 0 Then
                                                    item.dataCreazione = s.ValueList.Value(0)
                                                End If
                                            End If

                                            If s.name.ToLower = "version" Then
                                                If s.ValueList.Value.Length > 0 Then
                                                    item.versioneDocumento = s.ValueList.Value(0)
                                                End If
                                            End If
                                        Next

                                        posizione = "18"
                                        If Not o.Classification Is Nothing Then
                                            ' The document type comes from the second
                                            ' classification (index 1), whatever its scheme, with
                                            ' the fixed prefix removed:
                                            ' "2.16.840.1.113883.6.1.ABC" becomes "ABC".
                                            item.tipoDocumento = o.Classification(1).nodeRepresentation.Replace("2.16.840.1.113883.6.1.", "")
                                            For Each cl In o.Classification
                                                Dim c As DocumentRegistryManager.ClassificationType = cl

                                                ' String.Contains is case-sensitive even under
                                                ' Option Compare Text, so the scheme is lower-cased
                                                ' before both checks.
                                                If c.classificationScheme.ToLower.Contains("statuscode") Then
                                                    item.statoDocumento = c.nodeRepresentation
                                                End If

                                                ' Visibility is taken from the classification whose
                                                ' scheme contains this fixed identifier, with its
                                                ' prefix removed from the node value.
                                                If c.classificationScheme.ToLower.Contains("f4f85eac-e6cb-4883-b524-f2705394840f") Then
                                                    item.visibilitaDocumento = c.nodeRepresentation.Replace("2.16.840.1.113883.5.25.", String.Empty)
                                                End If
                                            Next
                                        End If
                                    End If
                                    ' Collection keys are case-insensitive, so two ids that differ
                                    ' only in case, or a repeated id, make Add throw. The loop
                                    ' then stops, the error is recorded, and the items added so
                                    ' far are returned.
                                    documenti.Add(item, item.prescriptionId)
                                End If
                            Next
                        End With
                    End If

                Catch ex As Exception
                    ' The same handling as in RecuperaDocumento: the outer handler records a
                    ' rethrown fault or inner exception without the step marker. Only errors with
                    ' no inner exception are recorded with posizione.
                    If TypeOf (ex.InnerException) Is System.ServiceModel.FaultException Then
                        Dim fault As System.ServiceModel.FaultException = ex.InnerException
                        documentRegistryManager.Abort()
                        Throw fault
                    Else
                        documentRegistryManager.Abort()
                        If Not ex.InnerException Is Nothing Then Throw ex.InnerException
                        errors.SetErrors("Si è verificato un errore in RecuperaDocumenti (GetMetadataClinicalDocuments) : " & ex.Message & " -> " & posizione)
                    End If
                Finally
                    documentRegistryManager.Abort()
                End Try
            End Using
        Catch ex As Exception
            ' Despite the "(Init)" label, this also records faults and inner exceptions rethrown
            ' from the query.
            errors.SetErrors("Si è verificato un errore in RecuperaDocumenti (Init): " & ex.Message)
        End Try

        ' Reached on every path after the ping, so the result can be empty, complete or partial,
        ' and only errors tells these apart.
        Return documenti

    End Function

    ''' <summary>
    ''' Runs the same query as RecuperaDocumenti, but with the patient present: the operator
    ''' confirms a wait dialog, picks the patient's card certificate and has the patient type its
    ''' PIN. That certificate then replaces certificatoCNS as the client credential. Because it
    ''' shows modal dialogs, it must be called from a UI thread.
    ''' </summary>
    Public Function RecuperaDocumentiPazientePresente(ByRef sicurezza As SosepeSecurity, ByRef errors As ErrorsManager, ByVal codiceFiscaleMedico As String, ByVal oidMedico As String, ByVal codiceFiscalePaziente As String, ByVal oidPaziente As String, ByVal tipoDocumento As String, ByVal statoDocumento As String, ByVal dataInizio As String, ByVal dataFine As String, ByVal maxResult As String, ByVal servicesConfiguration As System.Configuration.Configuration) As Collection

        Dim documenti As New Collection
        'Controllo se e' presente la connettivita'
        If Not UtilityNetwork.PingServer(sicurezza.nomeServer) Then
            ' This message names RecuperaDocumenti, so the log reads the same for both functions.
            errors.SetErrors("Si è verificato un errore in RecuperaDocumenti: Server non raggiungibile")
            Return documenti
        End If

        Dim ext As New X509Certificate2Extension
        ' Both forms are created outside the Try and disposed after it. Every exception is caught,
        ' so the disposal at the end runs on every path past the ping.
        Dim waitCnsForm As New frmWait2aCNS
        Dim PinSoSePe As New frmPinSoSePe

        Try

            Using documentRegistryManager As New System.ServiceModel.Configuration.ConfigurationChannelFactory(Of DocumentRegistryManager.DocumentRegistryPortType)("DocumentRegistryPort_IssuedTokenForCertificateSecureConversationMutualCertificate11_policy", servicesConfiguration, Nothing)

                documentRegistryManager.Credentials.ServiceCertificate.ScopedCertificates.Add(New System.Uri("https://" + sicurezza.nomeServer + "/SecurityTokenServiceWS/" + sicurezza.asl + "/SecurityTokenService.svc/x509"), sicurezza.certificatoSecurity)
                documentRegistryManager.Credentials.ServiceCertificate.ScopedCertificates.Add(New System.Uri("https://" + sicurezza.nomeServer + "/GatewayWS/" + sicurezza.asl + "/Service.svc/DocumentRegistry/saml"), sicurezza.certificatoServer)
                ' certificatoCNS is set first but is replaced below once a PIN is entered. If the
                ' operator cancels, no channel is ever created with it.
                documentRegistryManager.Credentials.ClientCertificate.Certificate = sicurezza.certificatoCNS


                ' The dialog signals success through its Tag. A Tag of Nothing or any other value
                ' takes the cancel branch; under Option Compare Text "ok" also counts.
                waitCnsForm.ShowDialog()

                If waitCnsForm.Tag = "OK" Then

                    ' Asks the operator to choose a certificate of the card type; the returned
                    ' certificate is used as the client credential below.
                    Dim cs As X509Certificate2 = Millennium.Security.CertificateManager.GetCertificateWithGui(Millennium.Security.enTipoCertificato.Cns)

                    ' Reuses the PIN dialog and changes its prompt so the patient, not the doctor,
                    ' enters the authentication PIN.
                    PinSoSePe.Label1.Text = "Far inserire al paziente il Pin Autenticazione:"

                    PinSoSePe.ShowDialog()
                    If PinSoSePe.Tag = "OK" Then

                        ' Sets the typed PIN on the chosen certificate's private key before the
                        ' certificate is used to sign the request.
                        ext.SetPinForPrivateKey(cs, PinSoSePe.txt_PinBpx.Text)

                        ' This must happen before CreateChannel opens the factory, otherwise the
                        ' patient's certificate would not take effect.
                        documentRegistryManager.Credentials.ClientCertificate.Certificate = cs

                        Dim tokenParameters As New System.ServiceModel.Security.Tokens.IssuedSecurityTokenParameters
                        Dim symmetricSecurity As New System.ServiceModel.Channels.SymmetricSecurityBindingElement
                        symmetricSecurity.EndpointSupportingTokenParameters.SignedEndorsing.Add(tokenParameters)


                        ' The step markers and the query below match RecuperaDocumenti, so a
                        ' change to the query or to the parsing must be made in both functions.
                        Dim posizione As String = "0"
                        Try

                            posizione = "1"
                            Dim documentRegistryPort As DocumentRegistryManager.DocumentRegistryPortType = documentRegistryManager.CreateChannel

                            posizione = "2"
                            Dim reqResult As New DocumentRegistryManager.GetMetadataClinicalDocumentsRequest
                            reqResult.QueryRequest = New DocumentRegistryManager.QueryRequestType

                            posizione = "3"
                            ' Same choice as before: author query when both patient ids are empty,
                            ' otherwise patient query with oidPaziente preferred.
                            If String.IsNullOrEmpty(oidPaziente) And String.IsNullOrEmpty(codiceFiscalePaziente) Then
                                posizione = "4"
                                reqResult.QueryRequest.AuthorID = "2.16.840.1.113883.2.9.4.3.2." + codiceFiscaleMedico
                            Else
                                posizione = "5"
                                If Not oidPaziente Is Nothing And Len(oidPaziente) > 0 Then
                                    reqResult.QueryRequest.PatientID = "2.16.840.1.113883.2.9.2.200.4.1." + oidPaziente
                                Else
                                    reqResult.QueryRequest.PatientID = "2.16.840.1.113883.2.9.4.3.2." + codiceFiscalePaziente
                                End If
                            End If

                            posizione = "6"

                            If Not String.IsNullOrEmpty(statoDocumento) Then
                                reqResult.QueryRequest.StatusCode = Split(statoDocumento, ";")
                            End If

                            reqResult.QueryRequest.DocumentType = Split(tipoDocumento, ";")


                            reqResult.QueryRequest.maxResults = maxResult

                            posizione = "7"
                            reqResult.QueryRequest.RegistrationDataEndSpecified = False
                            reqResult.QueryRequest.RegistrationDataFromSpecified = False

                            posizione = "8"
                            If Not String.IsNullOrEmpty(dataInizio) Then
                                reqResult.QueryRequest.RegistrationDataFromSpecified = True
                                reqResult.QueryRequest.RegistrationDataFrom = Convert.ToDateTime(dataInizio)
                            End If

                            posizione = "9"
                            If Not String.IsNullOrEmpty(dataFine) Then
                                reqResult.QueryRequest.RegistrationDataEndSpecified = True
                                reqResult.QueryRequest.RegistrationDataEnd = Convert.ToDateTime(dataFine).Date.Add(New TimeSpan(23, 59, 59))
                            End If

                            posizione = "10"
                            ' Signed with the patient's certificate set on the factory, unlike
                            ' RecuperaDocumenti, which uses certificatoCNS.
                            Dim resultMetadata As DocumentRegistryManager.GetMetadataClinicalDocumentsResponse = documentRegistryPort.GetMetadataClinicalDocuments(reqResult)
                            posizione = "11"

                            If Not resultMetadata Is Nothing AndAlso Not resultMetadata.AdhocQueryResponse Is Nothing AndAlso resultMetadata.AdhocQueryResponse.totalResultCount > 0 Then
                                posizione = "12"
                                With resultMetadata.AdhocQueryResponse
                                    'Recupero tutti gli id dei documenti
                                    Dim ro As DocumentRegistryManager.IdentifiableType
                                    Dim codiceOscurato As String
                                    Dim item As ItemDocumento
                                    ' Each registry object goes through the same masking, code
                                    ' stripping, slot and classification mapping as in
                                    ' RecuperaDocumenti.
                                    For Each ro In .RegistryObjectList
                                        Dim o As DocumentRegistryManager.RegistryObjectType = ro
                                        posizione = "13"
                                        If Not o.ExternalIdentifier Is Nothing And Not o.Slot Is Nothing Then
                                            codiceOscurato = New String("*", o.ExternalIdentifier(1).value.Length)
                                            item = New ItemDocumento
                                            posizione = "14"
                                            If Not String.IsNullOrEmpty(o.ExternalIdentifier(1).value) And Not o.ExternalIdentifier(1).value = codiceOscurato Then
                                                posizione = "15"
                                                item.prescriptionId = o.ExternalIdentifier(1).value

                                                If item.prescriptionId.Contains("2.16.840.1.113883.2.9.2.200.4.4.3") Then item.CodificaMedir = "2.16.840.1.113883.2.9.2.200.4.4.3"
                                                If item.prescriptionId.Contains("2.16.840.1.113883.2.9.2.200.4.4.5") Then item.CodificaMedir = "2.16.840.1.113883.2.9.2.200.4.4.5"
                                                If item.prescriptionId.Contains("2.16.840.1.113883.2.9.4.3.6.5") Then item.CodificaMedir = "2.16.840.1.113883.2.9.4.3.6.5"

                                                posizione = "15.1"
                                                If Not String.IsNullOrEmpty(item.CodificaMedir) Then
                                                    If item.prescriptionId.Contains("2.16.840.1.113883.2.9.2.200.4.4.3") Then
                                                        posizione = "15.1.1"
                                                        If item.prescriptionId.Contains(item.CodificaMedir) Then
                                                            posizione = "15.1.2"
                                                            item.prescriptionId = item.prescriptionId.Replace(item.CodificaMedir, "")
                                                            posizione = "15.1.3"
                                                        End If
                                                        posizione = "15.1.4"
                                                    End If

                                                    posizione = "15.2"
                                                End If

                                                posizione = "15.2"
                                            End If

                                            posizione = "16"
                                            If Not String.IsNullOrEmpty(item.prescriptionId) Then
                                                posizione = "17"
                                                For Each sl In o.Slot
                                                    Dim s As DocumentRegistryManager.SlotType1 = sl
                                                    If s.name.ToLower = "repositoryuniqueid" Then
                                                        If s.ValueList.Value.Length > 0 Then
                                                            item.repositoryId = s.ValueList.Value(0)
                                                        End If
                                                    End If

                                                    If s.name.ToLower = "creationtime" Then
                                                        If s.ValueList.Value.Length > 0 Then
                                                            item.dataCreazione = s.ValueList.Value(0)
                                                        End If
                                                    End If

                                                    If s.name.ToLower = "version" Then
                                                        If s.ValueList.Value.Length > 0 Then
                                                            item.versioneDocumento = s.ValueList.Value(0)
                                                        End If
                                                    End If
                                                Next

                                                posizione = "18"
                                                If Not o.Classification Is Nothing Then
                                                    item.tipoDocumento = o.Classification(1).nodeRepresentation.Replace("2.16.840.1.113883.6.1.", "")
                                                    For Each cl In o.Classification
                                                        Dim c As DocumentRegistryManager.ClassificationType = cl

                                                        If c.classificationScheme.ToLower.Contains("statuscode") Then
                                                            item.statoDocumento = c.nodeRepresentation
                                                        End If

                                                        If c.classificationScheme.ToLower.Contains("f4f85eac-e6cb-4883-b524-f2705394840f") Then
                                                            item.visibilitaDocumento = c.nodeRepresentation.Replace("2.16.840.1.113883.5.25.", String.Empty)
                                                        End If
                                                    Next
                                                End If
                                            End If
                                            ' A duplicate or case-only different id throws here as
                                            ' well, leaving a partial collection.
                                            documenti.Add(item, item.prescriptionId)
                                        End If
                                    Next
                                End With
                            End If

                        Catch ex As Exception
                            ' A fault or inner exception is rethrown to the outer handler, which
                            ' records it with the "(Init)" message and no step marker.
                            If TypeOf (ex.InnerException) Is System.ServiceModel.FaultException Then
                                Dim fault As System.ServiceModel.FaultException = ex.InnerException
                                documentRegistryManager.Abort()
                                Throw fault
                            Else
                                documentRegistryManager.Abort()
                                If Not ex.InnerException Is Nothing Then
                                    Throw ex.InnerException
                                End If
                                errors.SetErrors("Si è verificato un errore in RecuperaDocumenti (GetMetadataClinicalDocuments) : " & ex.Message & " -> " & posizione)
                            End If
                        Finally
                            documentRegistryManager.Abort()
                        End Try

                    Else
                        ' The PIN dialog was not confirmed. Nothing was sent, and the collection
                        ' is returned empty.
                        errors.SetErrors("Inserimento PIN fallito")
                    End If

                Else
                    ' The wait dialog was not confirmed. No certificate was picked and no request
                    ' was sent.
                    errors.SetErrors("Operazione annullata dall'operatore")
                End If

            End Using

        Catch ex As Exception
            ' Catches setup errors and everything rethrown from the query, so the caller never
            ' receives an exception from this function.
            errors.SetErrors("Si è verificato un errore in RecuperaDocumenti (Init): " & ex.Message)
        End Try

        ' Runs on every path past the ping, whether the operator cancelled or the query succeeded
        ' or failed.
        waitCnsForm.Dispose()
        PinSoSePe.Dispose()
        ' The result can be empty because of a cancel, an error or no matches; errors tells these
        ' apart.
        Return documenti

    End Function

End Module
End Namespace
