' Exposes an XDS.b and DSUB gateway client to COM callers, covering registry search,
' single-document retrieval from a repository, upload of one document, notification subscribe and
' unsubscribe, and a raw SOAP call. Most public calls create their own manager from the
' X1V1Gateway library and point its web-service and security endpoints at the URLs passed in. They
' then request a SAML 1.1 security token with the given username and password, and run one
' operation on the same manager. Results come back as plain strings, and failures are caught and
' left as text in myLastError. Callers therefore read LastError after an operation and before
' starting the next one on the same instance.
Imports Eu.Teltaza.X1V1Gateway
''' <summary>
''' The three GUIDs in this attribute are the same values as ClassId, InterfaceId and EventsId
''' below, so changing one set without the other leaves them out of step.
''' </summary>
<Global.Microsoft.VisualBasic.ComClass("1334cc10-d940-41b5-9039-c61324f0e32f", "e00fe902-f33a-42f6-9816-9c20cbaa02c3", "8e44d061-8a12-48f2-8339-49e49c8c10df")> _
Public Class Info

#Region "Variabili"
    Public Const ClassId As String = "1334cc10-d940-41b5-9039-c61324f0e32f"
    Public Const InterfaceId As String = "e00fe902-f33a-42f6-9816-9c20cbaa02c3"
    Public Const EventsId As String = "8e44d061-8a12-48f2-8339-49e49c8c10df"

    ''' <summary>
    ''' This is the only state that carries from one call to the next. Most operations reset it to
    ''' "" on entry and replace it in their Catch block, so it describes the last operation that
    ''' touched it.
    ''' </summary>
    Private myLastError As String 'Proprieta con ultimo errore restituito
    Private myLastResponse As String 'Proprietà che mi restituisce il messaggio di risposta dall gateway
#End Region

    ''' <summary>
    ''' An empty result after a call that resets myLastError means that call raised no exception.
    ''' Any text means the call failed, and its string result is then "" or partial.
    ''' </summary>
    Public Function LastError() As String
        Return myLastError
    End Function

    Public Function LastResponse() As String
        Return myLastResponse
    End Function

    ''' <summary>
    ''' Checks connectivity by asking the security endpoint for a token. The endpoint URL is
    ''' configured, but no web-service operation is run. The result is the token's CodiceFiscale
    ''' when a token comes back, "Errore" when it is Nothing, and "" after an exception. myLastError
    ''' is never touched here.
    ''' </summary>
    Function Test(urlSecurity As String, urlEndpoint As String, username As String, password As String) As String
        Try
            'Dichiaro il gestore XDSb
            Dim manager As New Eu.Teltaza.X1V1Gateway.X1V1XDSbManager

            'Utilizzo il metodo RequestSecurityToken come test di funzionamento. Tramite questo metodo, dato in pasto alla Gateway username e password
            'restituisce un Security Token X1 valido.
            manager.WebServiceEndpoint.Url = urlEndpoint
            ' The web service uses SOAP 1.2 and the security endpoint uses SOAP 1.1. The timeout
            ' of 60000 is in the milliseconds unit that soapRequest also converts to (seconds ×
            ' 1000), so it means one minute.
            manager.WebServiceEndpoint.Version = SoapVersion.Soap_v1_2
            manager.WebServiceEndpoint.SendTimeout = 60000
            manager.LogLevel_File = LoggingLevel.Error
            manager.SecurityEndpoint.Version = SoapVersion.Soap_v1_1
            manager.SecurityEndpoint.SendTimeout = 60000
            manager.SecurityEndpoint.Url = urlSecurity

            Dim token = manager.RequestSecurityToken(username, password, SAMLVersion.SAML_1_1)

            manager.SecurityToken = token
            If Not (token Is Nothing) Then
                Return token.CodiceFiscale
            End If
            Return "Errore"
        Catch ex As Exception
            ' The message box is modal in the host process, and the "" return lets a caller tell
            ' an exception apart from a missing token, which returns "Errore".
            MsgBox("Sollevato errore: " + ex.ToString)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Searches the registry for approved document entries of one patient, optionally limited by
    ''' creation date. It returns one row per entry with five tab-separated fields: creation time,
    ''' entry unique id, description, typeCode value and typeCode display name. An empty result and
    ''' a failure both give "", so LastError is what tells them apart.
    ''' </summary>
    Public Function getDocumenti_registry(urlSecurity As String, urlRegistryStoredQuery As String, username As String, password As String, codicefiscalePaziente As String, dataInizio As String, dataFine As String, tipoDocumento As String, IDFSE As String) As String     'FUNZIONE TESTATA
        ' Rows are appended to this string in turn. It starts as "" so that a query with no hits,
        ' or a failure before the loop, returns an empty string.
        Dim myGroup As String = ""

        myLastError = ""
        Try
            Dim manager As New Eu.Teltaza.X1V1Gateway.X1V1XDSbManager
            manager.WebServiceEndpoint.Url = urlRegistryStoredQuery
            manager.WebServiceEndpoint.Version = SoapVersion.Soap_v1_2
            manager.WebServiceEndpoint.SendTimeout = 60000
            manager.LogLevel_File = LoggingLevel.Error
            manager.SecurityEndpoint.Version = SoapVersion.Soap_v1_1
            manager.SecurityEndpoint.SendTimeout = 60000
            ' A token is requested only when urlSecurity is non-empty. With "" the query runs
            ' without setting manager.SecurityToken, and username and password are not used.
            If urlSecurity <> "" Then
                manager.SecurityEndpoint.Url = urlSecurity

                Dim token = manager.RequestSecurityToken(username, password, SAMLVersion.SAML_1_1)

                manager.SecurityToken = token
            End If
            Dim patientFilter As XDSbStoredQueryFilter = New XDSbStoredQueryFilter
            ' The patient is identified by the fiscal code under a fixed authority domain, and
            ' only entries in Approved status match.
            patientFilter.XDSDocumentEntryPatientId.ID = codicefiscalePaziente
            patientFilter.XDSDocumentEntryPatientId.AuthorityDomainId = "2.16.840.1.113883.2.9.4.3.2"
            patientFilter.XDSDocumentEntryStatus = XDSbStatus.Approved
            Dim dataInizio1 As DateTime
            Dim dataFine1 As DateTime


            ' The date text is cut by position: the day is characters 1–2, the month is characters
            ' 4–5 and the year is the last four. A dd/MM/yyyy value therefore works, and since
            ' characters 3 and 6 are never read, dd-MM-yyyy works too. Any other shape makes CInt
            ' or the DateTime constructor throw, which lands in the Catch block.
            If dataInizio <> "" Then
                dataInizio1 = New DateTime(CInt(Microsoft.VisualBasic.Right(dataInizio, 4)), CInt(Mid(dataInizio, 4, 2)), CInt(Microsoft.VisualBasic.Left(dataInizio, 2)))
                patientFilter.XDSDocumentEntryCreationTimeFrom = dataInizio1
            End If
            If dataFine <> "" Then

                ' The end date uses the same positional parsing as the start date. An empty
                ' dataFine leaves the upper bound unset, so entries up to any creation time match.
                dataFine1 = New DateTime(CInt(Microsoft.VisualBasic.Right(dataFine, 4)), CInt(Mid(dataFine, 4, 2)), CInt(Microsoft.VisualBasic.Left(dataFine, 2)))
                patientFilter.XDSDocumentEntryCreationTimeTo = dataFine1

            End If

            Dim token1 As New Eu.Teltaza.X1V1Gateway.X1V1SecurityToken
            ' LeafClass asks for full entry objects rather than references, which is why each item
            ' below can be read for its creation time, description and affinity-domain codes.
            Dim resultList As List(Of Eu.Teltaza.X1V1Gateway.XDSbDocumentMetadata) = manager.FindDocuments(patientFilter, token1, XDSbQueryReturnType.LeafClass)
            ' A Nothing list and an empty list are handled the same way: the result stays "".
            If Not resultList Is Nothing Then
                If resultList.Count > 0 Then


                    For Each item As Eu.Teltaza.X1V1Gateway.XDSbDocumentMetadata In resultList


                        ' The Date is turned into text by VB's implicit Date-to-String conversion,
                        ' so its format follows the host's regional settings. A row looks like
                        ' time, TAB, id, TAB, description, TAB, code, TAB, name.
                        myGroup = myGroup & CDate(item.creationTime) & vbTab
                        myGroup = myGroup & item.XDSDocumentEntryUniqueId & vbTab
                        myGroup = myGroup & item.Description & vbTab
                        myGroup = myGroup & item.AffinityDomainMetadata("typeCode").Value & vbTab
                        myGroup = myGroup & item.AffinityDomainMetadata("typeCode").DisplayName
                        ' Every row ends with CRLF, including the last one, so splitting the
                        ' result on CRLF yields a trailing empty element.
                        myGroup = myGroup & vbCrLf
                    Next
                End If
            End If
        Catch ex As Exception
            ' The generic text is replaced with the exception's message, prefixed so the caller
            ' can see the registry step failed. If the exception is thrown partway through the
            ' loop, the rows already built stay in myGroup and are still returned below.
            myLastError = "GateWay Registry X1V1: Errore sconosciuto"
            If TypeOf ex Is Eu.Teltaza.X1V1Gateway.X1V1GatewayException Then
                Dim x1ex As Eu.Teltaza.X1V1Gateway.X1V1GatewayException = ex
                If Not x1ex Is Nothing Then

                    myLastError = "GateWay Registry X1V1: " & x1ex.Message
                End If
            Else
                If Not ex Is Nothing Then

                    myLastError = "GateWay Registry X1V1: " & ex.Message
                End If

            End If
        End Try
        ' Assigning to the function name sets the return value on both the success and the
        ' exception path.
        getDocumenti_registry = myGroup
    End Function

    ''' <summary>
    ''' Gets one document in two steps. First the registry is queried by unique id for the entry's
    ''' metadata. Then a second manager, with its own token on the retrieve endpoint, fetches the
    ''' bytes from the repository named in that metadata. The document comes back Base64-encoded.
    ''' The result is "" when no entry matches, with "Documento non trovato" in LastError, and also
    ''' "" after any exception.
    ''' </summary>
    Public Function getDocumento_repository(urlSecurity As String, urlRegistryStoredQuery As String, urlRetrieveDocument As String, username As String, password As String, uniqueID As String) As String
        Try
            myLastError = ""
            Dim manager As New Eu.Teltaza.X1V1Gateway.X1V1XDSbManager
            manager.WebServiceEndpoint.Url = urlRegistryStoredQuery
            manager.WebServiceEndpoint.Version = SoapVersion.Soap_v1_2
            manager.WebServiceEndpoint.SendTimeout = 60000
            manager.LogLevel_File = LoggingLevel.Error
            manager.SecurityEndpoint.Version = SoapVersion.Soap_v1_1
            manager.SecurityEndpoint.SendTimeout = 60000
            manager.SecurityEndpoint.Url = urlSecurity

            ' This token serves only the registry query on manager. retrieveManager is a separate
            ' instance and asks for its own token further down, so each call makes two token
            ' requests.
            Dim token = manager.RequestSecurityToken(username, password, SAMLVersion.SAML_1_1)
            manager.SecurityToken = token

            Dim myFilter As XDSbStoredQueryFilter = New XDSbStoredQueryFilter
            ' The filter names only the document unique id, so no patient id is involved in
            ' finding the entry.
            myFilter.XDSDocumentEntryUniqueId = uniqueID
            'Risultato della query
            Dim documentMetadata As Eu.Teltaza.X1V1Gateway.XDSbDocumentMetadata
            'SECURITY TOKEN PER L'ACCESSO AL REPOSITORY
            Dim XDSbToken As New Eu.Teltaza.X1V1Gateway.X1V1SecurityToken
            'IL FIND DOCUMENTS è LEGATO AL TOKEN DELLO STORE QUERY
            Dim retrieveManager As New Eu.Teltaza.X1V1Gateway.X1V1XDSbManager
            ' GetDocuments must run before retrieveManager is set up, because the XDSbToken passed to it
            ' is then handed to retrieveManager for the retrieve.
            documentMetadata = manager.GetDocuments(myFilter, XDSbToken)
            If Not XDSbToken Is Nothing Then
                retrieveManager.XDSbToken = XDSbToken
            End If


            ' A Nothing metadata result means the registry returned no entry for uniqueID. The
            ' retrieve is then skipped altogether.
            If Not documentMetadata Is Nothing Then
                'IMPOSTO I VALORI PER IL RETRIEVE
                retrieveManager.WebServiceEndpoint.Url = urlRetrieveDocument
                retrieveManager.WebServiceEndpoint.Version = SoapVersion.Soap_v1_2
                retrieveManager.WebServiceEndpoint.SendTimeout = 60000
                retrieveManager.LogLevel_File = LoggingLevel.Error
                retrieveManager.SecurityEndpoint.Version = SoapVersion.Soap_v1_1
                retrieveManager.SecurityEndpoint.SendTimeout = 60000
                retrieveManager.SecurityEndpoint.Url = urlSecurity
                Dim retrieveToken = retrieveManager.RequestSecurityToken(username, password, SAMLVersion.SAML_1_1)
                retrieveManager.SecurityToken = retrieveToken
                'ESTRAGGO REPOSITORY UNIQUE ID
                Dim repositoryid As String = documentMetadata.RepositoryUniqueId
                ' Both ids come from the registry's metadata rather than from the uniqueID
                ' argument, so the repository is the one the registry reports for that entry.
                Dim documentid As String = documentMetadata.XDSDocumentEntryUniqueId
                'RECUPERO IL DOCUMENTO
                Dim documentRetrieve As Eu.Teltaza.X1V1Gateway.XDSbDocument = retrieveManager.RetrieveDocumentSet(documentid, repositoryid)
                ' Base64 lets binary content cross the COM boundary as a String. Every 3 bytes
                ' become 4 characters, so a 300-byte file gives 400 characters.
                getDocumento_repository = Convert.ToBase64String(documentRetrieve.FileByteStream)
            Else
                myLastError = "Documento non trovato"
                getDocumento_repository = ""
            End If
        Catch ex As Exception
            ' The message prefix names the repository step, and the return value is forced to ""
            ' so that no partial value leaks out.
            myLastError = "GateWay Repository X1V1: Errore sconosciuto"
            If TypeOf ex Is Eu.Teltaza.X1V1Gateway.X1V1GatewayException Then
                Dim x1ex As Eu.Teltaza.X1V1Gateway.X1V1GatewayException = ex
                If Not x1ex Is Nothing Then

                    myLastError = "GateWay Repository X1V1: " & x1ex.Message
                End If
            Else
                If Not ex Is Nothing Then

                    myLastError = "GateWay Repository X1V1: " & ex.Message
                End If

            End If
            getDocumento_repository = ""
        End Try
    End Function

    ''' <summary>
    ''' Uploads one local file as a single-entry submission set. It fills in patient and author
    ''' details from the parameters, and the coded metadata from the pipe-separated MetaDati string.
    ''' For classCode SUM it returns the document unique id taken from MetaDati. For every other
    ''' class it returns whatever string ProvideAndRegisterDocumentSet_S gives back. Any exception
    ''' leaves "" as the result and a prefixed message in LastError.
    ''' </summary>
    Public Function ProvideAndRegisterDocumentSet(urlSecurity As String, urlService As String, username As String, password As String, pathDocumento As String, _
                                                  ID As String, Versione As String, PazCodiceFiscale As String, PazDataNascita As String, _
                                                  PazCognome As String, PazNome As String, PazSesso As String, PazIndirizzoResidenza As String, _
                                                  PazIndirizzoResidenzaConCivico As String, PazCittaResidenza As String, PazCAPResidenza As String, PazProvinciaResidenza As String,
                                                  PazIndirizzoConCivico As String, PazCitta As String, PazCAP As String, PazProvincia As String,
                                                  PazNazionalita As String, UtenteCognome As String, UtenteNome As String, UtenteCodiceFiscale As String, UtenteASL As String, _
                                                  MetaDati As String) As String

        Dim myGroup As String = ""

        myLastError = ""
        Try
            Dim manager As New Eu.Teltaza.X1V1Gateway.X1V1XDSbManager
            manager.WebServiceEndpoint.Url = urlService
            manager.WebServiceEndpoint.Version = SoapVersion.Soap_v1_2
            manager.WebServiceEndpoint.SendTimeout = 60000
            manager.LogLevel_File = LoggingLevel.Error
            manager.SecurityEndpoint.Version = SoapVersion.Soap_v1_1
            manager.SecurityEndpoint.SendTimeout = 60000
            manager.SecurityEndpoint.Url = urlSecurity
            'Carico il SecurityToken
            Dim token = manager.RequestSecurityToken(username, password, SAMLVersion.SAML_1_1)
            manager.SecurityToken = token
            'PORTIAMOCI IN UN OGGETTO DOCUMENTSET
            Dim documentSet As New Eu.Teltaza.X1V1Gateway.XDSbDocumentSet
            ' The submission id is a fixed prefix plus a 17-digit local timestamp that goes down
            ' to milliseconds, so each submission id is distinct only to the millisecond.
            documentSet.SourceId = "2.16.840.1.113883.2.9.2.100"
            documentSet.SubmissionUniqueId = "2.16.840.1.113883.2.9.2.100.4.3." & Date.Now.ToString("yyyyMMddHHmmssfff")
            documentSet.ContentTypeCode.Value() = "PHR"
            documentSet.ContentTypeCode.DisplayName() = "Personal Health Record Update"
            documentSet.ContentTypeCode.codingScheme() = "2.16.840.1.113883.2.9.3.3.6.1.4"
            ''QUI PUò ESSERCI UN AUTHOR

            'Finchè i documenti non saranno a fascicolo dovremmo plussare il tipo documento nella metadata specializzata
            Dim XDSbDocument As New Eu.Teltaza.X1V1Gateway.XDSbDocument

            XDSbDocument.patientId.AuthorityDomainId = "2.16.840.1.113883.2.9.4.3.2"
            XDSbDocument.patientId.ID = PazCodiceFiscale
            ' Every access to sourcePatientInfo is DirectCast to X1V1MPIPatient. If the object is
            ' of another type, the cast throws InvalidCastException, which the Catch below
            ' reports.
            DirectCast(XDSbDocument.sourcePatientInfo, Eu.Teltaza.X1V1Gateway.X1V1MPIPatient).PatientId = PazCodiceFiscale
            Dim author As Eu.Teltaza.X1V1Gateway.XDSbAuthor
            author = New Eu.Teltaza.X1V1Gateway.XDSbAuthor
            author.FamilyName = UtenteCognome
            author.GivenName = UtenteNome
            author.DomainId = "2.16.840.1.113883.2.9.4.3.2"
            author.Id = UtenteCodiceFiscale
            ' The institution is a caret-separated composite. The last character of UtenteASL is
            ' appended to the organisation name text, and the full UtenteASL ends the string, so
            ' "105" contributes " 5" to the name and "105" as the last component.
            author.authorInstitution.Add("Azienda USL Renrovia " & Microsoft.VisualBasic.Right(UtenteASL, 1) & "^^^^^&2.16.840.1.113883.2.9.4.1.1&ISO^^^^" & UtenteASL)
            author.authorRole.Add("APR")
            XDSbDocument.Authors.Add(author)

            Dim myData As String
            Dim anno, mese, giorno As String


            ' *******************  DATA DI NASCITA  ****************

            myData = PazDataNascita

            ' The birth date is cut by the same positions as the registry search dates: day from
            ' characters 1–2, month from 4–5, year from the last four. A badly shaped
            ' PazDataNascita makes the New Date call below throw.
            anno = Microsoft.VisualBasic.Right(myData, 4)
            mese = Mid(myData, 4, 2)
            giorno = Microsoft.VisualBasic.Left(myData, 2)

            DirectCast(XDSbDocument.sourcePatientInfo, Eu.Teltaza.X1V1Gateway.X1V1MPIPatient).FamilyName = PazCognome
            DirectCast(XDSbDocument.sourcePatientInfo, Eu.Teltaza.X1V1Gateway.X1V1MPIPatient).GivenName = PazNome
            DirectCast(XDSbDocument.sourcePatientInfo, Eu.Teltaza.X1V1Gateway.X1V1MPIPatient).BirthDate = New Date(CInt(anno), CInt(mese), CInt(giorno))
            DirectCast(XDSbDocument.sourcePatientInfo, Eu.Teltaza.X1V1Gateway.X1V1MPIPatient).Gender = PazSesso

            ' Whether the residence or the domicile fields are used is decided by
            ' PazIndirizzoResidenza alone. The street written in the residence branch, however, is
            ' PazIndirizzoResidenzaConCivico.
            If PazIndirizzoResidenza <> "" Then
                DirectCast(XDSbDocument.sourcePatientInfo, Eu.Teltaza.X1V1Gateway.X1V1MPIPatient).LegalAddress.StreetAddress = PazIndirizzoResidenzaConCivico
                DirectCast(XDSbDocument.sourcePatientInfo, Eu.Teltaza.X1V1Gateway.X1V1MPIPatient).LegalAddress.City = PazCittaResidenza
                DirectCast(XDSbDocument.sourcePatientInfo, Eu.Teltaza.X1V1Gateway.X1V1MPIPatient).LegalAddress.ZipCode = PazCAPResidenza
                DirectCast(XDSbDocument.sourcePatientInfo, Eu.Teltaza.X1V1Gateway.X1V1MPIPatient).LegalAddress.Province = PazProvinciaResidenza
            Else
                DirectCast(XDSbDocument.sourcePatientInfo, Eu.Teltaza.X1V1Gateway.X1V1MPIPatient).LegalAddress.StreetAddress = PazIndirizzoConCivico
                DirectCast(XDSbDocument.sourcePatientInfo, Eu.Teltaza.X1V1Gateway.X1V1MPIPatient).LegalAddress.City = PazCitta
                DirectCast(XDSbDocument.sourcePatientInfo, Eu.Teltaza.X1V1Gateway.X1V1MPIPatient).LegalAddress.ZipCode = PazCAP
                DirectCast(XDSbDocument.sourcePatientInfo, Eu.Teltaza.X1V1Gateway.X1V1MPIPatient).LegalAddress.Province = PazProvincia
            End If
            ' An empty nationality defaults the country to "Italia". IIf returns Object, so the
            ' chosen string is assigned through late conversion.
            DirectCast(XDSbDocument.sourcePatientInfo, Eu.Teltaza.X1V1Gateway.X1V1MPIPatient).LegalAddress.Country = IIf(PazNazionalita = "", "Italia", PazNazionalita)

            'Leggo i metadati associati al file e li inserisco
            Dim metadata() As String
            ' MetaDati fields by index: 0 and 1 are the classCode value and display name, 2 and 3
            ' the typeCode value and display name, 4 the document unique id, 5 the mime type, 6
            ' the name and description, and 7 the formatCode value. For example, "A|B|C|D|E|F|G|H"
            ' sets classCode A/B, typeCode C/D, id E, mime F, name G and formatCode H. Fewer than
            ' eight fields throws IndexOutOfRangeException.
            metadata = Split(MetaDati, "|")

            XDSbDocument.AffinityDomainMetadata("classCode").Value = metadata(0)
            XDSbDocument.AffinityDomainMetadata("classCode").DisplayName = metadata(1)
            XDSbDocument.AffinityDomainMetadata("classCode").codingScheme = "2.16.840.1.113883.2.9.3.3.6.1.5"

            XDSbDocument.AffinityDomainMetadata("typeCode").Value = metadata(2)
            XDSbDocument.AffinityDomainMetadata("typeCode").DisplayName = metadata(3)
            XDSbDocument.AffinityDomainMetadata("typeCode").codingScheme = "2.16.840.1.113883.6.1"

            ' Confidentiality, facility type and practice setting are the same fixed codes for
            ' every upload, whatever is passed in MetaDati.
            XDSbDocument.AffinityDomainMetadata("confidentialityCode").Value = "N"
            XDSbDocument.AffinityDomainMetadata("confidentialityCode").DisplayName = "Normal"
            XDSbDocument.AffinityDomainMetadata("confidentialityCode").codingScheme = "2.16.840.1.113883.5.25"

            XDSbDocument.AffinityDomainMetadata("healthcareFacilityTypeCode").Value = "Territorio"
            XDSbDocument.AffinityDomainMetadata("healthcareFacilityTypeCode").DisplayName = "Territorio"
            XDSbDocument.AffinityDomainMetadata("healthcareFacilityTypeCode").codingScheme = "2.16.840.1.113883.2.9.3.3.6.1.1"

            XDSbDocument.AffinityDomainMetadata("practiceSettingCode").Value = "AD_PSC130"
            XDSbDocument.AffinityDomainMetadata("practiceSettingCode").codingScheme = "2.16.840.1.113883.2.9.3.3.6.1.2"
            XDSbDocument.AffinityDomainMetadata("practiceSettingCode").DisplayName = "Medicina di Base"

            XDSbDocument.AffinityDomainMetadata("formatCode").Value = metadata(7)
            ' The formatCode display name reuses field 6, the same text used for the document name
            ' and description.
            XDSbDocument.AffinityDomainMetadata("formatCode").DisplayName = metadata(6)
            XDSbDocument.AffinityDomainMetadata("formatCode").codingScheme = "2.16.840.1.113883.2.9.3.3.6.1.6"

            ' Only classCode RIC adds this extra affinity-domain entry. Other classes send the
            ' standard set alone.
            If metadata(0) = "RIC" Then
                XDSbDocument.AffinityDomainMetadata.Add("statoRicettaSogeiCode", New Eu.Teltaza.X1V1Gateway.AffinityDomainMetadataValue("urn:uuid:8caa0d47-e7b0-41c2-b49a-1e273d48966f", "Ricetta da erogare", "XDSDocumentEntry.statoProcesso", "3"))
            End If


            'Inserisco una Versione dell'App di chi scrive nell'additionalSlot. Ci consente, in futuro, di discriminare informazioni sulla base della versione
            'Ad esempio utenti con non Rilevanti Dati Sanitari
            Dim slottino As New List(Of String)
            slottino.Add(Versione)
            XDSbDocument.AdditionalSlots.Add("senderDeviceVersion", slottino)

            ' This id from field 4 is also what the SUM branch returns, read back from
            ' DocumentEntries(0).
            XDSbDocument.DocumentUniqueId = metadata(4)

            'Here we are catching the documents from their paths. Eventually the file can be placed into a directory, but never destroy the original ones
            Dim fs As System.IO.FileStream = System.IO.File.OpenRead(pathDocumento)

            ' New Byte(n - 1) allocates n bytes, so an empty file gives a zero-length array. A
            ' missing or locked path makes OpenRead throw, which ends in the Catch block.
            XDSbDocument.FileByteStream = New Byte(fs.Length - 1) {}
            fs.Read(XDSbDocument.FileByteStream, 0, XDSbDocument.FileByteStream.Length)
            fs.Close()

            XDSbDocument.mimeType = metadata(5) '"application/pdf"
            XDSbDocument.DocumentName = metadata(6)
            XDSbDocument.DocumentDescription = metadata(6)
            ' The creation time is the local time of the upload, not anything stored with the
            ' file.
            XDSbDocument.creationTime = Date.Now

            documentSet.DocumentEntries.Add(XDSbDocument)

            Dim associationType As Eu.Teltaza.X1V1Gateway.XDSbAssociationType
            ' The return value depends on the class. SUM returns the caller-supplied unique id,
            ' and any other class returns the string produced by the _S call.
            If metadata(0) = "SUM" Then
                manager.ProvideAndRegisterDocumentSet(documentSet, associationType, Nothing, False)
                myGroup = documentSet.DocumentEntries(0).DocumentUniqueId     'SE LA SUMMARY
            Else
                myGroup = manager.ProvideAndRegisterDocumentSet_S(documentSet, associationType, Nothing, False)
            End If
        Catch ex As Exception
            ' For exceptions that are not gateway exceptions, GetCurrentMethod().Name resolves to
            ' this function's own name. The text then reads "GateWay ProvideAndRegisterDocumentSet
            ' X1V1: ProvideAndRegisterDocumentSet - " followed by the message.
            myLastError = "GateWay ProvideAndRegisterDocumentSet X1V1: Errore sconosciuto"
            If TypeOf ex Is Eu.Teltaza.X1V1Gateway.X1V1GatewayException Then
                Dim x1ex As Eu.Teltaza.X1V1Gateway.X1V1GatewayException = ex
                If Not x1ex Is Nothing Then

                    myLastError = "GateWay ProvideAndRegisterDocumentSet X1V1: " & x1ex.Message
                End If
            Else
                If Not ex Is Nothing Then

                    myLastError = "GateWay ProvideAndRegisterDocumentSet X1V1: " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " - " & ex.Message
                End If

            End If
        End Try
        ProvideAndRegisterDocumentSet = myGroup
    End Function

    ''' <summary>
    ''' Subscribes to NewDocument notifications, filtered to entries whose health provider equals
    ''' the login username. It then switches the same manager to the notification URL and creates a
    ''' pull point for the subscription id it got back. It returns that id, or "" when
    ''' SubscribeRequest returns "" or anything throws.
    ''' </summary>
    Public Function SubscribeAndCreatePullpoint(urlSecurity As String, urlDSUBsub As String, urlDSUBnot As String, username As String, password As String) As String
        myLastError = ""
        ' Setting the result to "" up front means the Catch path, which never assigns it, also
        ' returns "".
        SubscribeAndCreatePullpoint = ""

        Dim myUnsubscribeId = ""
        Try
            Dim manager As New Eu.Teltaza.X1V1Gateway.X1V1DSUBManager

            'Imposto i parametri della Gateway

            manager.WebServiceEndpoint.Url = urlDSUBsub
            manager.WebServiceEndpoint.Version = SoapVersion.Soap_v1_2
            manager.SecurityEndpoint.Url = urlSecurity
            manager.SecurityEndpoint.Version = SoapVersion.Soap_v1_1
            manager.LogLevel_File = LoggingLevel.Error
            ' Unlike the XDS.b calls, no SendTimeout is set here, so both endpoints keep the
            ' library's default.
            manager.SecurityToken = manager.RequestSecurityToken(username, password, SAMLVersion.SAML_1_1)

            'Preparo i parametri della sottoscrizione

            Dim subscriptionPolicy As New X1V1SubscriptionPolicy
            subscriptionPolicy.UserId = username
            subscriptionPolicy.Role = "ME"
            subscriptionPolicy.SourceId = "1.2.35.87"
            ' The patient id passed to SubscribeRequest is always empty. What the subscription
            ' matches is driven by the provider custom filter below.
            Dim codicefiscalePaziente = ""
            Dim filterExpression = "urn:uuid:4a5a1ce9-1539-432b-b9dc-0b14eb8242ae" 'Creata la metodica posso solo ricercare
            'Per ora facciamo solo ricerca. In un secondo tempo aggiungeremo una seconda sottoscrizione per il paziente in particolare, e non per gli atrtifatti per cui è autore

            Dim xFilter As Eu.Teltaza.X1V1Gateway.XDSbStoredQueryFilter
            'Nuovo filtro per la sottoscrizione
            xFilter = New Eu.Teltaza.X1V1Gateway.XDSbStoredQueryFilter

            ' The same username is used three times: for the token, as the policy UserId, and as
            ' the value of this custom filter.
            xFilter.CustomFilters.Add("$XDSPatientHealthprovider", username)

            myUnsubscribeId = manager.SubscribeRequest(codicefiscalePaziente, Eu.Teltaza.X1V1Gateway.DSUBTopicExpression.NewDocument, xFilter, filterExpression, subscriptionPolicy, Nothing)

            'Se la risposta non è una stringa vuota allora tutto è andato a buon fine. Ora ricaviamo anche l'Id della sottoscrizione:
            If myUnsubscribeId <> "" Then

                'Siccome il servizio di subscription è attivo solo se esiste un Pullpoint da cui il Provider potrà recuperare le pubblicazioni (notifiche)
                'effettuiamo anche l' operazione CreatePullpoint che ci restituisce un nuovo endpoint a cui verranno recuperate le notifiche dal Provider
                manager.WebServiceEndpoint.Url = urlDSUBnot
                ' The URL must be switched before this call and after SubscribeRequest, because
                ' one manager, holding the token obtained earlier, serves both services. If
                ' CreatePullPoint throws, the id from the subscribe step is not returned, since
                ' the result is assigned only after this line.
                manager.CreatePullPoint(myUnsubscribeId)


                SubscribeAndCreatePullpoint = myUnsubscribeId
            Else
                SubscribeAndCreatePullpoint = ""
            End If
        Catch ex As Exception
            ' Gateway exceptions store their message with no prefix. Other exceptions are prefixed
            ' with this method's name and " - ".
            If TypeOf ex Is Eu.Teltaza.X1V1Gateway.X1V1GatewayException Then
                Dim x1V1ex As Eu.Teltaza.X1V1Gateway.X1V1GatewayException = ex
                If Not x1V1ex Is Nothing Then
                    myLastError = x1V1ex.Message

                End If
            Else
                If Not ex Is Nothing Then
                    myLastError = System.Reflection.MethodInfo.GetCurrentMethod().Name() & " - " & ex.Message
                End If
            End If

        End Try
    End Function

    ''' <summary>
    ''' Removes the subscription with the given id. It returns "1" when UnsubscribeRequest completes
    ''' and "0" when anything throws, with the reason left in LastError.
    ''' </summary>
    Public Function UnSubscribe(urlSecurity As String, urlDSUBsub As String, ubscriptionId As String, username As String, password As String) As String
        myLastError = ""
        Dim Resp = "0"
        Try
            Dim manager As New Eu.Teltaza.X1V1Gateway.X1V1DSUBManager

            'Imposto i parametri della Gateway

            manager.WebServiceEndpoint.Url = urlDSUBsub
            manager.WebServiceEndpoint.Version = SoapVersion.Soap_v1_2
            manager.SecurityEndpoint.Url = urlSecurity
            manager.SecurityEndpoint.Version = SoapVersion.Soap_v1_1
            manager.LogLevel_File = LoggingLevel.Error
            manager.SecurityToken = manager.RequestSecurityToken(username, password, SAMLVersion.SAML_1_1)

            'Parametri per la disiscrizione e la Sottoscrizione
            manager.UnsubscribeRequest(ubscriptionId)
            ' Resp changes only after UnsubscribeRequest returns without throwing, so the token
            ' request and the unsubscribe both have to succeed to get "1".
            Resp = "1"

        Catch ex As Exception
            If TypeOf ex Is Eu.Teltaza.X1V1Gateway.X1V1GatewayException Then
                Dim x1V1ex As Eu.Teltaza.X1V1Gateway.X1V1GatewayException = ex
                If Not x1V1ex Is Nothing Then
                    myLastError = x1V1ex.Message

                End If
            Else
                If Not ex Is Nothing Then
                    myLastError = System.Reflection.MethodInfo.GetCurrentMethod().Name() & " - " & ex.Message
                End If
            End If

        End Try

        UnSubscribe = Resp
    End Function

    ''' <summary>
    ''' Sends the caller's XML with the given SOAP action through the generic gateway client, using
    ''' SOAP 1.1 on both endpoints, and returns the response text, or "" on error. myLastError is
    ''' not cleared on entry, so after a successful call LastError can still show an earlier
    ''' message.
    ''' </summary>
    Public Function soapRequest(urlSecurity As String, urlService As String, username As String, password As String, XMLMessage As String, Action As String, TimeoutSec As String) As String
        Dim myResponse = ""
        Try
            Dim manager As New Eu.Teltaza.X1V1Gateway.X1V1GatewayClientBase
            manager.WebServiceEndpoint.Url = urlService
            manager.WebServiceEndpoint.Version = SoapVersion.Soap_v1_1
            ' Val reads the leading number from the seconds text, so "30" becomes 30000, "30s"
            ' also becomes 30000, and "" or non-numeric text becomes 0.
            manager.WebServiceEndpoint.SendTimeout = Val(TimeoutSec) * 1000
            manager.LogLevel_File = LoggingLevel.Error
            manager.SecurityEndpoint.SendTimeout = Val(TimeoutSec) * 1000
            manager.SecurityEndpoint.Version = SoapVersion.Soap_v1_1
            manager.SecurityEndpoint.Url = urlSecurity

            Dim token = manager.RequestSecurityToken(username, password, SAMLVersion.SAML_1_1)

            manager.SecurityToken = token
            myResponse = manager.X1V1SoapRequest(XMLMessage, Action)
        Catch ex As Exception
            If TypeOf ex Is Eu.Teltaza.X1V1Gateway.X1V1GatewayException Then
                Dim x1V1ex As Eu.Teltaza.X1V1Gateway.X1V1GatewayException = ex
                If Not x1V1ex Is Nothing Then
                    myLastError = x1V1ex.Message
                End If
            Else
                myLastError = System.Reflection.MethodInfo.GetCurrentMethod().Name() & " - " & ex.Message

            End If
        End Try

        soapRequest = myResponse
    End Function

    ''' <summary>
    ''' With no declared return type the function returns Object, here a VB Collection holding the
    ''' two strings "Uno" and "Due".
    ''' </summary>
    Public Function Test2()
        myLastError = ""
        Dim Responso As New Collection
        Responso.Add("Uno")
        Responso.Add("Due")
        Test2 = Responso
    End Function

    ''' <summary>
    ''' obj is untyped, so Cognome, Eta and Codice are resolved by late binding at run time. An
    ''' object without one of them raises an exception straight to the caller, since there is no Try
    ''' here. Otherwise the function returns True after three message boxes.
    ''' </summary>
    Public Function Test3(obj) As Boolean
        MsgBox(obj.Cognome)
        MsgBox(obj.Eta)
        MsgBox(obj.Codice)
        Test3 = True

    End Function


End Class
