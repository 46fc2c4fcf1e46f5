' Sends and cancels sickness certificates through a secured SOAP service. Each call builds its own
' WCF channel factory from a named endpoint in the supplied configuration. Both functions follow
' the same path: ping the server, set scoped service certificates and the client certificate,
' create a channel, fill request objects from the flat string arguments, call the service, and
' turn the reply into a string array. A step_ label is updated before each stage so error text
' names the stage reached. Failures inside the request path are reported through the ErrorsManager
' with a Nothing return instead of escaping to the caller.
Option Compare Text

Imports System.Xml.Serialization
Imports System.Security.Cryptography.X509Certificates
Imports System.ServiceModel
Imports System.ServiceModel.Configuration
Imports System.ServiceModel.Security
Imports System.ServiceModel.Description
Imports System.Net.Security
Imports System.Configuration


Imports System.Windows.Forms

Imports MedirLibrary.DocumentRegistryManager
Imports MedirLibrary.MedirLibrary
Imports System.ServiceModel.Channels
Imports Millennium.Security
Imports MedirLibrary.SARBrokerINPSManager
Imports System.Configuration.ConfigurationManager

Namespace MedirLibraryInterfaces
''' <summary>
''' Friend, so these functions can be called only from inside this assembly.
''' </summary>
Friend Module SARBrokerINPSInterface

#Region " InviaMalattia"

    Public Function InviaMalattia(ByRef sicurezza As SosepeSecurity, ByRef errors As ErrorsManager, _
                                  ByVal medCDF As String, ByVal medASL As String, ByVal medREG As String, _
                                  ByVal lavCDF As String, _
                                  ByVal indVia As String, ByVal indNro As String, ByVal indCAP As String, _
                                  ByVal indCAT As String, ByVal indCom As String, ByVal indPro As String, _
                                  ByVal repCog As String, ByVal repVia As String, ByVal repCAP As String, _
                                  ByVal repCAT As String, ByVal repCom As String, ByVal repPro As String, _
                                  ByVal crtCDg As String, ByVal crtNDg As String, ByVal crtDTR As String, _
                                  ByVal crtDTI As String, ByVal crtDTF As String, ByVal crtTPO As String, _
                                  ByVal crtVIS As String, ByVal crtRdM As String, ByVal crtGLv As String, ByVal crtTrm As String, ByVal crtAgz As String, _
                                  ByVal servicesConfiguration As System.Configuration.Configuration) As String()

        ' An unreachable server ends the call before any factory is built. The caller gets
        ' Nothing, and the message is left in errors.
        If UtilityNetwork.PingServer(sicurezza.nomeServer) = False Then
            errors.SetErrors("Si è verificato un errore in InviaDocumento: Server non raggiungibile")
            Return Nothing
        End If

        ' Three slots (indexes 0 to 2); only 0 and 1 are filled, and 2 stays Nothing. On success,
        ' slot 0 holds the receipt date and slot 1 the certificate id. Otherwise slot 0 is "KO"
        ' and slot 1 gives the reason.
        Dim result(2) As String
        Dim erroriRicevuta As String
        ' Progress label copied into every error message. For example, a failure while setting
        ' crt.visita is reported with "pre.Malattia.7".
        Dim step_ As String = "INIT"
        erroriRicevuta = ""

        Try

            step_ = "pre.SARBrokerINPSManagerChannelFactory"
            ' The endpoint name selects binding, address and behaviour from servicesConfiguration.
            ' If that entry is missing, the constructor throws and the outer Catch reports it with
            ' step_ "pre.SARBrokerINPSManagerChannelFactory".
            Using SARBrokerINPSManagerChannelFactory As New System.ServiceModel.Configuration.ConfigurationChannelFactory(Of SARBrokerINPSPortType)("INPSBinding_IssuedTokenForCertificateSecureConversationMutualCertificate11_policy", servicesConfiguration, Nothing)
                step_ = "post.SARBrokerINPSManagerChannelFactory"
                ' Scoped certificates are keyed by URIs built from nomeServer and asl. The token
                ' service endpoint is matched to certificatoSecurity and the gateway endpoint to
                ' certificatoServer, so both URIs must equal the addresses the binding contacts.
                ' The client authenticates with certificatoCNS. All three are set before
                ' CreateChannel so the channel uses them.
                SARBrokerINPSManagerChannelFactory.Credentials.ServiceCertificate.ScopedCertificates.Add(New Uri("https://" & sicurezza.nomeServer & "/SecurityTokenServiceWS/" & sicurezza.asl & "/SecurityTokenService.svc/x509"), sicurezza.certificatoSecurity)
                SARBrokerINPSManagerChannelFactory.Credentials.ServiceCertificate.ScopedCertificates.Add(New Uri("https://" & sicurezza.nomeServer & "/GatewayWS/" & sicurezza.asl & "/Service.svc/SARBrokerINPS/saml"), sicurezza.certificatoServer)
                SARBrokerINPSManagerChannelFactory.Credentials.ClientCertificate.Certificate = sicurezza.certificatoCNS

                Try
                    step_ = "pre.SARBrokerINPSManagerChannel" : Dim channel As SARBrokerINPSPortType = SARBrokerINPSManagerChannelFactory.CreateChannel()

                    step_ = "pre.Redattore" : Dim redattore As New redattore
                    redattore.codiceFiscale = medCDF
                    redattore.codiceAsl = medASL
                    redattore.codiceRegione = medREG

                    step_ = "pre.Lavoratore" : Dim lav As New lavoratore
                    lav.codiceFiscale = lavCDF

                    step_ = "pre.Indirizzo" : Dim ind As New indirizzo
                    ind.via = indVia
                    ind.cap = indCAP
                    ' An empty house number is sent as "SNC" instead of being left blank.
                    If indNro <> "" Then ind.civico = indNro Else ind.civico = "SNC"
                    ' The cadastral code takes precedence. When indCAT is given, comune and
                    ' provincia stay unset and are not sent.
                    If indCAT <> "" Then
                        ind.codiceCatastale = indCAT
                    Else
                        ind.comune = indCom
                        ind.provincia = indPro
                    End If

                    step_ = "pre.Reperibilità" : Dim rep As New reperibilita
                    ' Reperibilità is filled only when repVia is non-empty. Otherwise an empty
                    ' reperibilita object, not Nothing, still goes into the request. This address
                    ' never gets a civico.
                    If repVia <> "" Then
                        rep.cognome = repCog
                        rep.indirizzo = New indirizzo
                        rep.indirizzo.via = repVia
                        rep.indirizzo.cap = repCAP
                        If repCAT <> "" Then
                            rep.indirizzo.codiceCatastale = repCAT
                        Else
                            rep.indirizzo.comune = repCom
                            rep.indirizzo.provincia = repPro
                        End If
                    End If

                    step_ = "pre.Malattia" : Dim crt As New malattia
                    step_ = "pre.Malattia.1" : crt.diagnosi = New diagnosi
                    ' An empty diagnosis code or note becomes Nothing instead of an empty string,
                    ' so that field stays unset in the request.
                    If crtCDg <> "" Then crt.diagnosi.codiceDiagnosi = crtCDg Else crt.diagnosi.codiceDiagnosi = Nothing
                    step_ = "pre.Malattia.2" : If crtNDg <> "" Then crt.diagnosi.noteDiagnosi = crtNDg Else crt.diagnosi.noteDiagnosi = Nothing
                    ' Dates and coded values are copied as given; no format check happens here.
                    step_ = "pre.Malattia.3" : crt.dataRilascio = crtDTR
                    step_ = "pre.Malattia.4" : crt.dataInizio = crtDTI
                    step_ = "pre.Malattia.5" : crt.dataFine = crtDTF
                    step_ = "pre.Malattia.6" : crt.tipoCertificato = crtTPO
                    step_ = "pre.Malattia.7" : crt.visita = crtVIS
                    step_ = "pre.Malattia.8" : crt.ruoloMedico = crtRdM
                    step_ = "pre.Malattia.9" : crt.giornataLavorata = crtGLv
                    step_ = "pre.Malattia.10" : crt.trauma = crtTrm
                    step_ = "pre.Malattia.11" : crt.agevolazioni = crtAgz

                    step_ = "pre.Request" : Dim request As New InviaMalattiaRequest(redattore, lav, ind, rep, crt)
                    step_ = "pre.InviaMalattia redattore " & medCDF : Dim response As InviaMalattiaResponse = channel.InviaMalattia(request)
                    step_ = "post.InviaMalattia"
                    ' Pessimistic default, overwritten by whichever branch below matches.
                    result(0) = "KO" : result(1) = "Errore generico"
                    If Not response Is Nothing Then
                        ' Receipt errors are joined as "tipo - descrizione - sezione" with "; "
                        ' between them. Two errors give "Ricevuta NON OK (E1 - d1 - s1; E2 - d2 -
                        ' s2)".
                        If Not response.ricevutaNonOk Is Nothing Then
                            result(0) = "KO" : erroriRicevuta = ""
                            For iError As Integer = 0 To response.ricevutaNonOk.Count - 1
                                If erroriRicevuta <> "" Then erroriRicevuta &= "; "
                                erroriRicevuta &= response.ricevutaNonOk(iError).tipoErrore & " - " & response.ricevutaNonOk(iError).descrizione & " - " & response.ricevutaNonOk(iError).sezioneErrata
                            Next
                            result(1) = "Ricevuta NON OK (" & erroriRicevuta & ")"

                        ElseIf response.ricevutaOkInvioMalattia.idCertificato <> "" Then
                            ' Reached only for a non-empty idCertificato. Under VB string
                            ' comparison a Nothing id equals "", so it falls through to the "ID
                            ' Certificato Nullo" branch.
                            result(0) = response.ricevutaOkInvioMalattia.dataRicezione
                            result(1) = response.ricevutaOkInvioMalattia.idCertificato
                        Else
                            result(0) = "KO" : result(1) = "ID Certificato Nullo"
                        End If
                    Else
                        result(0) = "KO" : result(1) = "Risposta non valorizzata"
                    End If
                    ' The Finally below still runs after this Return and aborts the factory, so
                    ' every call's factory ends aborted, even on success.
                    Return result

                Catch ex As Exception
                    ' A wrapped SOAP fault is rethrown unwrapped, and so is any other inner
                    ' exception. Those rethrows leave the inner Try, pass the Using and land in
                    ' the outer Catch, which logs them under "(init)" with the current step_ and
                    ' returns Nothing. Only exceptions with no inner exception are logged here as
                    ' "(request)".
                    If TypeOf (ex.InnerException) Is FaultException Then
                        Dim sfEx As FaultException = CType(ex.InnerException, FaultException)
                        SARBrokerINPSManagerChannelFactory.Abort()
                        Throw sfEx
                    End If
                    SARBrokerINPSManagerChannelFactory.Abort()
                    If Not ex.InnerException Is Nothing Then Throw ex.InnerException
                    errors.SetErrors("Si è verificato un errore in InviaMalattia (request), " & step_ & ": " & ex.Message)
                    Return Nothing
                Finally
                    ' Runs on every exit from the inner Try, after any Abort already done in the
                    ' Catch.
                    SARBrokerINPSManagerChannelFactory.Abort()
                End Try

            End Using

        Catch ex As Exception
            ' Catches factory construction failures and everything rethrown from the inner Catch.
            ' An error recorded here may therefore come from the service call itself despite the
            ' "(init)" label.
            errors.SetErrors("Si è verificato un errore in InviaMalattia (init), " & step_ & ": " & ex.Message)
            Return Nothing
        End Try

    End Function

#End Region

#Region " AnnullaMalattia"

    ''' <summary>
    ''' Same flow as InviaMalattia, but the request carries only the author, the worker and crtIDs.
    ''' On success, slot 0 of the result is the receipt date and slot 1 the cancellation id.
    ''' </summary>
    Public Function AnnullaMalattia(ByRef sicurezza As SosepeSecurity, ByRef errors As ErrorsManager, _
                                    ByVal medCDF As String, ByVal medASL As String, ByVal medREG As String, _
                                    ByVal lavCDF As String, ByVal crtIDs As String, ByVal crtDTR As String, _
                                    ByVal servicesConfiguration As System.Configuration.Configuration) As String()

        If UtilityNetwork.PingServer(sicurezza.nomeServer) = False Then
            errors.SetErrors("Si è verificato un errore in InviaDocumento: Server non raggiungibile")
            Return Nothing
        End If

        Dim result(2) As String
        Dim erroriRicevuta As String
        Dim step_ As String = "INIT"
        erroriRicevuta = ""

        Try

            step_ = "pre.SARBrokerINPSManagerChannelFactory"
            Using SARBrokerINPSManagerChannelFactory As New System.ServiceModel.Configuration.ConfigurationChannelFactory(Of SARBrokerINPSPortType)("INPSBinding_IssuedTokenForCertificateSecureConversationMutualCertificate11_policy", servicesConfiguration, Nothing)
                step_ = "post.SARBrokerINPSManagerChannelFactory"
                SARBrokerINPSManagerChannelFactory.Credentials.ServiceCertificate.ScopedCertificates.Add(New Uri("https://" & sicurezza.nomeServer & "/SecurityTokenServiceWS/" & sicurezza.asl & "/SecurityTokenService.svc/x509"), sicurezza.certificatoSecurity)
                SARBrokerINPSManagerChannelFactory.Credentials.ServiceCertificate.ScopedCertificates.Add(New Uri("https://" & sicurezza.nomeServer & "/GatewayWS/" & sicurezza.asl & "/Service.svc/SARBrokerINPS/saml"), sicurezza.certificatoServer)
                SARBrokerINPSManagerChannelFactory.Credentials.ClientCertificate.Certificate = sicurezza.certificatoCNS

                Try
                    step_ = "pre.SARBrokerINPSManagerChannel" : Dim channel As SARBrokerINPSPortType = SARBrokerINPSManagerChannelFactory.CreateChannel()
                    ' step_ stays "pre.Request" while redattore is filled, so a failure there is
                    ' reported under that label.
                    step_ = "pre.Request" : Dim redattore As New redattore
                    redattore.codiceFiscale = medCDF
                    redattore.codiceAsl = medASL
                    redattore.codiceRegione = medREG
                    step_ = "pre.Lavoratore" : Dim lav As New lavoratore
                    lav.codiceFiscale = lavCDF
                    ' crtIDs is passed unchanged into the cancellation request.
                    Dim request As New AnnullaMalattiaRequest(redattore, lav, crtIDs)
                    step_ = "pre.AnnullaMalattia" : Dim response As AnnullaMalattiaResponse = channel.AnnullaMalattia(request)
                    step_ = "post.AnnullaMalattia"
                    result(0) = "KO" : result(1) = "Errore generico"
                    If Not response Is Nothing Then
                        If Not response.ricevutaNonOk Is Nothing Then
                            result(0) = "KO" : erroriRicevuta = ""
                            For iError As Integer = 0 To response.ricevutaNonOk.Count - 1
                                If erroriRicevuta <> "" Then erroriRicevuta &= "; "
                                erroriRicevuta &= response.ricevutaNonOk(iError).tipoErrore & " - " & response.ricevutaNonOk(iError).descrizione & " - " & response.ricevutaNonOk(iError).sezioneErrata
                            Next
                            result(1) = "Ricevuta NON OK (" & erroriRicevuta & ")"

                        ElseIf response.ricevutaOkAnnullamentoMalattia.idAnnullamento <> "" Then
                            ' Same rule as in InviaMalattia: a Nothing idAnnullamento compares
                            ' equal to "" and yields "ID Annullo Certificato non valorizzato".
                            result(0) = response.ricevutaOkAnnullamentoMalattia.dataRicezione
                            result(1) = response.ricevutaOkAnnullamentoMalattia.idAnnullamento
                        Else
                            result(0) = "KO" : result(1) = "ID Annullo Certificato non valorizzato"
                        End If
                    Else
                        result(0) = "KO" : result(1) = "Risposta non valorizzata"
                    End If
                    Return result

                Catch ex As Exception
                    ' Same unwrapping as in InviaMalattia. Anything rethrown here ends in the
                    ' outer Catch and is logged with "(init)".
                    If TypeOf (ex.InnerException) Is FaultException Then
                        Dim sfEx As FaultException = CType(ex.InnerException, FaultException)
                        SARBrokerINPSManagerChannelFactory.Abort()
                        Throw sfEx
                    End If
                    SARBrokerINPSManagerChannelFactory.Abort()
                    If Not ex.InnerException Is Nothing Then Throw ex.InnerException
                    errors.SetErrors("Si è verificato un errore in AnnullaMalattia (request), " & step_ & ": " & ex.Message)
                    Return Nothing
                Finally
                    SARBrokerINPSManagerChannelFactory.Abort()
                End Try

            End Using

        Catch ex As Exception
            ' Also receives rethrown service faults, reported with the last step_ reached.
            errors.SetErrors("Si è verificato un errore in AnnullaMalattia  (init), " & step_ & ": " & ex.Message)
            Return Nothing
        End Try

    End Function

#End Region

End Module
End Namespace
