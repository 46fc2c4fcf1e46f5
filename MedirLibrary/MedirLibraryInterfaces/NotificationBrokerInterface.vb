' Fetches pending notifications for one subscription from the notification broker over a
' certificate-secured WCF channel, and turns each XML message body into an ItemNotifica.
' GetNotifiche first pings the server, then builds a channel factory from a named endpoint in
' servicesConfiguration and binds the token-service and gateway URIs to their certificates. It
' then sends one request and parses every returned body. Two body shapes are recognised:
' hl7-namespaced EventoSanitario documents and unqualified esitoAnalitico results; any other body
' yields an item whose parsed fields are empty. Failures are reported through errors with a
' Nothing result, and offsetSection names the last parsing step reached.
Option Compare Text
Option Strict On
Option Explicit On

Imports System.ServiceModel.Configuration
Imports System.ServiceModel
Imports System.Collections.ObjectModel
Imports MedirLibrary.MedirLibrary
Imports System.Security.Cryptography.X509Certificates
Imports System.Configuration
Imports System.Windows.Forms


Namespace MedirLibraryInterfaces
    Friend Module NotificationBrokerInterface
        ''' <summary>
        ''' Returns a Collection of ItemNotifica in the order the broker sent them. It returns
        ''' Nothing when the ping fails, when the response is Nothing, or after an error has been
        ''' recorded in errors. allMessages, maxNumMessages and identificativoSottoscrizione are
        ''' copied straight into the request.
        ''' </summary>
        Public Function GetNotifiche(ByRef sicurezza As MedirLibrary.SosepeSecurity, ByRef errors As ErrorsManager, ByVal codiceFiscaleMedico As String, ByVal allMessages As Boolean, ByVal maxNumMessages As Integer, ByVal identificativoSottoscrizione As String, ByVal servicesConfiguration As System.Configuration.Configuration) As Collection
            ' The ping is checked before any WCF object is built, so an unreachable host is
            ' reported with its own message and no factory is created.
            If Not MedirLibrary.UtilityNetwork.PingServer(sicurezza.nomeServer) Then
                errors.SetErrors("Si è verificato un errore in GetNotifiche: Server non raggiungibile")
                Return Nothing
            End If
            ' offsetSection is updated as parsing moves through each field, so the error text in
            ' either handler shows how far it got. It stays empty until the first message is
            ' parsed.
            Dim offsetSection As String = ""
            Dim response As NotificationBroker.NotificationResponse = New NotificationBroker.NotificationResponse
            Dim request As NotificationBroker.NotificationRequest = New NotificationBroker.NotificationRequest
            ' ret1 gathers the parsed items. It is a Visual Basic Collection, so callers index it
            ' from 1.
            Dim ret1 As Collection = New Collection
            Try
                'Instaurazione delle connessioni come WCF
                Using factory As New ConfigurationChannelFactory(Of NotificationBroker.INotificationBrokerChannel)("NotificationBrokerPort_IssuedTokenForCertificateSecureConversationMutualCertificate11_policy", servicesConfiguration, Nothing)
                    ' The factory takes its binding and address from the named endpoint in
                    ' servicesConfiguration, because the remote address argument is Nothing. Each
                    ' scoped certificate ties one service URI, built from nomeServer and asl, to a
                    ' certificate: the token service's x509 endpoint gets certificatoSecurity and
                    ' the gateway's NotificationBroker endpoint gets certificatoServer.
                    factory.Credentials.ServiceCertificate.ScopedCertificates.Add(New Uri("https://" & sicurezza.nomeServer & "/SecurityTokenServiceWS/" & sicurezza.asl & "/SecurityTokenService.svc/x509"), sicurezza.certificatoSecurity)
                    factory.Credentials.ServiceCertificate.ScopedCertificates.Add(New Uri("https://" & sicurezza.nomeServer & "/GatewayWS/" & sicurezza.asl & "/Service.svc/NotificationBroker/saml"), sicurezza.certificatoServer)
                    ' certificatoCNS is the client certificate presented for mutual
                    ' authentication. All credentials must be set before CreateChannel opens the
                    ' factory, because a WCF factory's credentials become read-only once it is
                    ' open.
                    factory.Credentials.ClientCertificate.Certificate = sicurezza.certificatoCNS
                    ' Pumps pending Windows messages so the form can repaint before the blocking
                    ' service call.
                    Application.DoEvents()
                    Try
                        Dim channel As NotificationBroker.INotificationBrokerChannel = factory.CreateChannel
                        request.AllMessages = allMessages
                        request.MaxNumMessages = maxNumMessages
                        request.Identifier = New NotificationBroker.Identifier
                        request.Identifier.UniqueID = identificativoSottoscrizione
                        ' This is a single synchronous call. A Nothing response ends the method
                        ' with Nothing rather than an empty collection, and the Finally block
                        ' still aborts the factory.
                        response = channel.GetNotifications(request)
                        If response Is Nothing Then
                            Return Nothing
                        End If
                        ' Any exception while parsing one message, for example LoadXml rejecting a
                        ' malformed body, leaves the loop. The whole batch is then lost, and no
                        ' partial collection is returned.
                        For Each item As NotificationBroker.NotificationMessage In response.NotificationMessages
                            Dim objItem As New MedirLibrary.ItemNotifica
                            Dim myXml As New Xml.XmlDocument
                            myXml.LoadXml(item.MessageBody)
                            Dim manager As New Xml.XmlNamespaceManager(myXml.NameTable)
                            ' hl7 is only a local alias. The queries match elements whose
                            ' namespace is this URI, whatever prefix the body itself uses.
                            manager.AddNamespace("hl7", "urn:medir:PublishSubscribe:types:1.0")

                            ' modifica per distinguere la notifica asincrona
                            ' prevista nella messa in produzione del FSE regionale
                            objItem.StatoNotifica = item.Status

                            ' The EventoSanitario test comes first, so a body holding both this
                            ' element and an esitoAnalitico element is read as an EventoSanitario
                            ' notification.
                            If myXml.SelectSingleNode("//hl7:EventoSanitario", manager) IsNot Nothing Then
                                ' è una notifica di documento FSE
                                offsetSection = "1.PrescriptionId"
                                ' ricetta
                                If myXml.SelectSingleNode("//hl7:EventoSanitario//hl7:documentUniqueID", manager) IsNot Nothing Then
                                    ' The // step searches all descendants, so the first
                                    ' documentUniqueID under any EventoSanitario is taken. A
                                    ' missing node gives an empty string instead of Nothing, which
                                    ' the later Contains and Replace calls rely on.
                                    objItem.PrescriptionId = _
                                        myXml.SelectSingleNode("//hl7:EventoSanitario" & _
                                        "//hl7:documentUniqueID", manager).InnerText
                                Else
                                    objItem.PrescriptionId = ""
                                End If
                                offsetSection = "2.repositoryUniqueID"
                                ' repositoryId
                                If myXml.SelectSingleNode("//hl7:EventoSanitario" & _
                                        "//hl7:repositoryUniqueID", manager) IsNot Nothing Then
                                    objItem.RepositoryId = _
                                        myXml.SelectSingleNode("//hl7:EventoSanitario" & _
                                        "//hl7:repositoryUniqueID", manager).InnerText
                                Else
                                    objItem.RepositoryId = ""
                                End If

                                offsetSection = "3.classCode"
                                ' tipo di documento
                                If myXml.SelectSingleNode("//hl7:EventoSanitario//hl7:classCode", manager) IsNot Nothing Then
                                    ' The fixed prefix is removed wherever it occurs, leaving only
                                    ' the trailing code. For example, a classCode of
                                    ' 2.16.840.1.113883.6.1.X becomes X.
                                    objItem.TipoDocumento = _
                                        myXml.SelectSingleNode("//hl7:EventoSanitario//hl7:classCode", manager).InnerText.Replace("2.16.840.1.113883.6.1.", "")
                                Else
                                    objItem.TipoDocumento = ""
                                End If
                                offsetSection = "4.creationTime"
                                ' data di creazione del documento
                                If myXml.SelectSingleNode("//hl7:EventoSanitario//hl7:creationTime", manager) IsNot Nothing Then
                                    ' The text is stored raw here; it is reduced to a date-only
                                    ' string after both branches.
                                    objItem.DataCreazione = _
                                        myXml.SelectSingleNode("//hl7:EventoSanitario//hl7:creationTime", manager).InnerText
                                Else
                                    objItem.DataCreazione = ""
                                End If
                                offsetSection = "5.documentStatus"
                                If myXml.SelectSingleNode("//hl7:EventoSanitario//hl7:documentStatus", manager) IsNot Nothing Then
                                    objItem.StatoDocumento = _
                                        myXml.SelectSingleNode("//hl7:EventoSanitario//hl7:documentStatus", manager).InnerText
                                Else
                                    objItem.StatoDocumento = ""
                                End If

                                offsetSection = "5.confidentialityCode"
                                '"2.16.840.1.113883.5.25.R" R = Restricted
                                '"2.16.840.1.113883.5.25.N" N = Normal
                                Dim node As System.Xml.XmlNode = Nothing
                                ' Unlike the other fields, a missing confidentialityCode leaves
                                ' VisibilitaDocumento as it was instead of setting it to an empty
                                ' string.
                                node = myXml.SelectSingleNode("//hl7:EventoSanitario//hl7:confidentialityCode", manager)
                                If node IsNot Nothing Then
                                    ' Stripping the prefix leaves only the single-letter code
                                    ' listed above; for example, a value ending in .R becomes R.
                                    objItem.VisibilitaDocumento = node.InnerText.Replace("2.16.840.1.113883.5.25.", String.Empty)
                                End If
                                offsetSection = "6.patientId"
                                ' informazioni da inserire nel documento
                                If myXml.SelectSingleNode("//hl7:EventoSanitario//hl7:patientId", manager) IsNot Nothing Then
                                    ' The fixed prefix is stripped, so only the identifier after
                                    ' it remains in PatientId.
                                    objItem.PatientId = _
                                    myXml.SelectSingleNode("//hl7:EventoSanitario//hl7:patientId", manager).InnerText.Replace("2.16.840.1.113883.2.9.4.3.2.", "")
                                Else
                                    objItem.PatientId = ""
                                End If
                            Else
                                ' decalage per NotificaMessaggioMEF - 26/11/2019
                                If myXml.SelectSingleNode("//esitoAnalitico", manager) IsNot Nothing Then
                                    ' notifica da MEF
                                    offsetSection = "1.PrescriptionId"
                                    ' ricetta
                                    If myXml.SelectSingleNode("//esitoAnalitico//codiceRicetta", manager) IsNot Nothing Then
                                        ' These paths carry no prefix, so under XPath 1.0 they
                                        ' match only elements in no namespace. The manager passed
                                        ' along has no effect on them.
                                        objItem.PrescriptionId = _
                                            myXml.SelectSingleNode("//esitoAnalitico" & _
                                            "//codiceRicetta", manager).InnerText
                                    Else
                                        objItem.PrescriptionId = ""
                                    End If
                                    ' cosa mettiamo in repositoryId?
                                    ' Decido di mettere MEF in quanto è il repositoryUniqueID 
                                    ' della ricetta
                                    objItem.RepositoryId = "MEF"
                                    ' cosa mettiamo in tipo documento?
                                    ' Decido di mettere una stringa fissa in quanto è 
                                    ' il classCode della ricetta
                                    objItem.TipoDocumento = "Notifica messaggio RICETTA DEMATERIALIZZATA"
                                    ' cosa mettiamo nella data di creazione del documento?
                                    ' Mappiamo l'unico campo plausibile
                                    If myXml.SelectSingleNode("//esitoAnalitico//dataAccoglienza", manager) IsNot Nothing Then
                                        ' dataAccoglienza fills DataCreazione and then goes
                                        ' through the same date step as the EventoSanitario
                                        ' creation time.
                                        objItem.DataCreazione = _
                                            myXml.SelectSingleNode("//esitoAnalitico" & _
                                            "//dataAccoglienza", manager).InnerText
                                    Else
                                        objItem.DataCreazione = ""
                                    End If
                                    ' cosa mettiamo nello stato documento?
                                    ' mettiamo la spiegazione dei codici
                                    objItem.StatoDocumento = ""
                                    ' For each messaggio, only the first descendant descrizione is
                                    ' used, and a messaggio without one adds nothing. With two
                                    ' messages whose texts are A and B, StatoDocumento becomes A,
                                    ' a line break, then B.
                                    For Each codice As System.Xml.XmlNode In myXml.SelectNodes("//esitoAnalitico//messaggi//messaggio")
                                        Dim descrizione As System.Xml.XmlNode = codice.SelectSingleNode(".//descrizione")
                                        If descrizione IsNot Nothing Then
                                            ' The separator is added only once some text is
                                            ' present, so the result never starts with a line
                                            ' break.
                                            If objItem.StatoDocumento <> "" Then
                                                objItem.StatoDocumento &= vbNewLine
                                            End If
                                            objItem.StatoDocumento &= descrizione.InnerText
                                        End If
                                    Next

                                    ' cosa mettiamo in visibilità documento?
                                    ' Il nulla
                                    objItem.VisibilitaDocumento = ""
                                    ' cosa mattiamo in patientId?
                                    ' Il nulla
                                    objItem.PatientId = ""
                                Else
                                    ' A body of neither shape still produces an item, with every
                                    ' parsed field empty. Its identifier, raw body, topic and
                                    ' status are still returned.
                                    objItem.PrescriptionId = ""
                                    objItem.RepositoryId = ""
                                    objItem.TipoDocumento = ""
                                    objItem.DataCreazione = ""
                                    objItem.StatoDocumento = ""
                                    objItem.VisibilitaDocumento = ""
                                    objItem.PatientId = ""
                                End If
                                ' fine decalage per NotificaMessaggioMEF - 26/11/2019
                            End If

                            ' Ripulitura della data formato dati per la stampa
                            If String.IsNullOrEmpty(objItem.DataCreazione) Then
                                ' Null and empty both end as String.Empty, so the later steps
                                ' always see a non-null value.
                                objItem.DataCreazione = String.Empty
                            Else
                                ' Parsed with the current culture, or as an HL7 timestamp; text
                                ' neither can read is kept as it is. The time is dropped, and "/"
                                ' is written as the culture's date separator.
                                Dim dataCreazione As Date
                                ' The current culture is tried first. Only text it rejects reaches
                                ' the two exact formats, which are read with the invariant
                                ' culture. An eight-digit value in yyyyMMdd form, for instance, is
                                ' matched by the second format when the first parse fails.
                                If Date.TryParse(objItem.DataCreazione, dataCreazione) OrElse Date.TryParseExact(objItem.DataCreazione, {"yyyyMMddHHmmss", "yyyyMMdd"}, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, dataCreazione) Then
                                    objItem.DataCreazione = dataCreazione.ToString("dd/MM/yyyy")
                                End If
                            End If

                            offsetSection = "7"
                            ' aggiunta del differenziatore delle ricette Medir
                            If objItem.PrescriptionId.Contains("2.16.840.1.113883.2.9.4.3.6.") = True Then
                                objItem.CodificaMedir = "2.16.840.1.113883.2.9.4.3.6."
                            ElseIf objItem.PrescriptionId.Contains("2.16.840.1.113883.2.9.2.200.4.4.") = True Then
                                objItem.CodificaMedir = "2.16.840.1.113883.2.9.2.200.4.4."
                            Else
                                objItem.CodificaMedir = String.Empty
                            End If

                            offsetSection = "8"
                            ' Both prefixes are removed wherever they occur. For example,
                            ' 2.16.840.1.113883.2.9.4.3.6.ABC becomes ABC, while CodificaMedir
                            ' keeps the removed prefix, so the full value can be rebuilt by
                            ' joining the two.
                            objItem.PrescriptionId = objItem.PrescriptionId.Replace("2.16.840.1.113883.2.9.4.3.6.", "").Replace("2.16.840.1.113883.2.9.2.200.4.4.", "")

                            offsetSection = "9"
                            ' The identifier and raw fields come straight from the broker message,
                            ' so the original body and topic stay available next to the parsed
                            ' fields.
                            objItem.Identificatore = item.MessageIdentifier.UniqueID
                            objItem.RawData.Messaggio = item.MessageBody
                            objItem.RawData.Titolo = item.MessageTopic

                            ' modifica per distinguere la notifica asincrona
                            ' prevista nella messa in produzione del FSE regionale
                            objItem.RawData.Status = item.Status

                            ' Items are added without a key, in the order the broker returned
                            ' them.
                            ret1.Add(objItem)
                        Next
                        Dim ret As New Collection
                        ret = ret1
                        ' The Finally block still runs and aborts the factory after this return.
                        Return ret
                    Catch ex As Exception
                        ' If the exception wraps a FaultException, that FaultException is
                        ' unwrapped and rethrown; any other inner exception is rethrown the same
                        ' way below. These rethrows leave the inner block and are caught by the
                        ' outer handler, which records them with the (init) label and returns
                        ' Nothing.
                        If TypeOf ex.InnerException Is FaultException Then
                            Dim exception As FaultException = TryCast(ex.InnerException, FaultException)
                            factory.Abort()
                            Throw exception
                        End If
                        factory.Abort()
                        If ex.InnerException IsNot Nothing Then
                            Throw ex.InnerException
                        End If
                        ' Only exceptions without an inner exception reach this line, for example
                        ' a null reference while building items. They are reported with the
                        ' (request) label and the current offsetSection.
                        errors.SetErrors("Si è verificato un errore in GetNotifiche (request); " & offsetSection & ": " & ex.Message)
                        Return Nothing
                    Finally
                        ' Abort tears down the factory at once, without the graceful close
                        ' exchange. It runs on every exit from the inner block, including the
                        ' return paths, before Using disposes the factory.
                        factory.Abort()
                    End Try
                End Using
            Catch ex As Exception
                ' This handler catches failures in building or configuring the factory, as well as
                ' every exception rethrown by the inner handler.
                errors.SetErrors("Si è verificato un errore in GetNotifiche (init); " & offsetSection & ": " & ex.Message)
            End Try
            ' This line is reached only after the outer handler has recorded an error.
            Return Nothing
        End Function
    End Module
End Namespace
