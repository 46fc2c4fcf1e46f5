' Wraps three calls to a personnel management web service: sending a signed statement of
' responsibility for an operator, reading it back, and looking up a doctor's regional code. Each
' function first pings the server, then builds a channel factory from the endpoint configuration
' in servicesConfiguration. It maps service certificates from sicurezza to the token service and
' gateway addresses, sets the client certificate, and makes a single call. Failures are written to
' errors and the function returns Nothing, so callers must check for Nothing and then read errors.
' Option Compare Text makes the string equality test in GetCodiceRegionaleMedico case-insensitive.
Option Compare Text

Imports System.ServiceModel
Imports System.ServiceModel.Configuration
Imports System.Configuration
Imports System.Windows.Forms

Namespace MedirLibraryInterfaces
    Module PersonnelManagerInterface

        Public Function InviaAssunzioneResponsabilitaOperatore(ByRef sicurezza As MedirLibrary.SosepeSecurity, ByRef errors As MedirLibrary.ErrorsManager, ByVal documento As Byte(), ByVal codiceFiscaleMedico As String, ByVal oidMedico As String, ByVal servicesConfiguration As System.Configuration.Configuration) As String
            ' If the server does not answer the ping, no factory or channel is built and the
            ' failure is recorded.
            If Not (MedirLibrary.UtilityNetwork.PingServer(sicurezza.nomeServer)) Then
                errors.SetErrors("Si è verificato un errore in InviaDocumento: Server non raggiungibile")
                Return Nothing
            End If
            ' The request is created outside the Try, so only its document field is set, just
            ' before the call.
            Dim riq As New PersonnelManager.SaveOwnResponsibilityOperatorRequest
            Try
                ' The endpoint is looked up by this configuration name inside
                ' servicesConfiguration, not in the application's own config file, so the caller
                ' must pass a configuration that defines it.
                Using factory = New ConfigurationChannelFactory(Of PersonnelManager.PersonnelManagementGateway)("PersonnelManagementServiceGateway_IssuedTokenForCertificateSecureConversationMutualCertificate11_policy", servicesConfiguration, Nothing)
                    ' Both scoped certificate addresses are built from nomeServer and asl, so they
                    ' must match the addresses the configured binding uses for the token service
                    ' and the gateway.
                    factory.Credentials.ServiceCertificate.ScopedCertificates.Add(New Uri("https://" & sicurezza.nomeServer & "/SecurityTokenServiceWS/" & sicurezza.asl & "/SecurityTokenService.svc/x509"), sicurezza.certificatoSecurity)
                    factory.Credentials.ServiceCertificate.ScopedCertificates.Add(New Uri("https://" & sicurezza.nomeServer & "/GatewayWS/" & sicurezza.asl & "/Service.svc/Personnel/saml"), sicurezza.certificatoServer)
                    ' The client certificate in sicurezza.certificatoCNS authenticates this client
                    ' to the service.
                    factory.Credentials.ClientCertificate.Certificate = sicurezza.certificatoCNS
                    Try
                        Dim server = factory.CreateChannel()
                        riq.signedOwnResponsibilityDocument = documento
                        Dim ris = server.SaveOwnResponsibilityOperator(riq)
                        If ris IsNot Nothing Then
                            ' The result object is turned into text with ToString, so the caller
                            ' gets its string form.
                            Return ris.OwnResponsibilityOperatorResult.ToString
                        Else
                            Return Nothing
                        End If
                    Catch ex As Exception
                        If TypeOf ex.InnerException Is FaultException Then
                            Dim faultEx As FaultException = DirectCast(ex.InnerException, FaultException)
                            factory.Abort()
                            Throw faultEx
                        Else
                            factory.Abort()
                            If ex.InnerException IsNot Nothing Then
                                Throw ex.InnerException
                            Else
                                ' Only exceptions with no inner exception are recorded here, using
                                ' their own message.
                                errors.SetErrors("Si è verificato un errore in InviaDocumento: " & ex.Message)
                                Return Nothing
                            End If
                        End If
                    Finally
                        ' Finally aborts the factory on every exit path, including successful
                        ' returns, before Using disposes it.
                        factory.Abort()
                    End Try
                End Using
            Catch exFactory As Exception
                ' Catches failures building the factory or adding certificates, and every
                ' exception rethrown from the inner handler.
                errors.SetErrors("Si è verificato un errore in InviaDocumento: " & exFactory.Message)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Returns the signed document bytes stored for the operator, or Nothing on any failure.
        ''' </summary>
        Public Function GetAssunzioniResponsabilitaOperatore(ByRef sicurezza As MedirLibrary.SosepeSecurity, ByRef errors As MedirLibrary.ErrorsManager, ByVal codiceFiscaleMedico As String, ByVal oIdOperatore As String, ByVal servicesConfiguration As System.Configuration.Configuration) As Byte()
            If Not (MedirLibrary.UtilityNetwork.PingServer(sicurezza.nomeServer)) Then
                errors.SetErrors("Si è verificato un errore in GetAssunzioniResponsabilitaOperatore: Server non raggiungibile")
                Return Nothing
            End If
            Dim ris As New PersonnelManager.GetAssunzioniResponsabilitaOperatoreResponse
            Dim riq As New PersonnelManager.GetAssunzioniResponsabilitaOperatoreRequest
            Try
                Using factory = New ConfigurationChannelFactory(Of PersonnelManager.PersonnelManagementGateway)("PersonnelManagementServiceGateway_IssuedTokenForCertificateSecureConversationMutualCertificate11_policy", servicesConfiguration, Nothing)
                    factory.Credentials.ServiceCertificate.ScopedCertificates.Add(New Uri("https://" & sicurezza.nomeServer & "/SecurityTokenServiceWS/" & sicurezza.asl & "/SecurityTokenService.svc/x509"), sicurezza.certificatoSecurity)
                    factory.Credentials.ServiceCertificate.ScopedCertificates.Add(New Uri("https://" & sicurezza.nomeServer & "/GatewayWS/" & sicurezza.asl & "/Service.svc/Personnel/saml"), sicurezza.certificatoServer)
                    factory.Credentials.ClientCertificate.Certificate = sicurezza.certificatoCNS
                    ' DoEvents processes pending Windows Forms messages so the interface stays
                    ' responsive around the blocking call. Event handlers can run here, so they
                    ' must not depend on this call having finished.
                    System.Windows.Forms.Application.DoEvents()
                    Try
                        Dim server = factory.CreateChannel()
                        ' The operator id is appended to a fixed prefix, so passing "123" sends
                        ' the prefix followed by ".123"; the caller passes only the bare id.
                        riq.oidOperatore = "2.16.840.1.113883.2.9.2.200.4.2." & oIdOperatore
                        ris = server.GetAssunzioniResponsabilitaOperatore(riq)
                        System.Windows.Forms.Application.DoEvents()
                        If ris Is Nothing Then
                            Return Nothing
                        Else
                            ' Returns the document bytes from the result, the same field the
                            ' sending function fills.
                            Return ris.GetAssunzioniResponsabilitaOperatoreResult.signedOwnResponsibilityDocument
                        End If
                    Catch ex As Exception
                        ' Unlike the sending function, a fault here is recorded directly and
                        ' Nothing is returned, without rethrowing.
                        If TypeOf ex.InnerException Is FaultException Then
                            Dim faultEx As FaultException = DirectCast(ex.InnerException, FaultException)
                            factory.Abort()
                            errors.SetErrors("Si è verificato un errore in GetAssunzioniResponsabilitaOperatore: " & faultEx.Message)
                            Return Nothing
                        Else
                            factory.Abort()
                            If ex.InnerException IsNot Nothing Then
                                Throw ex.InnerException
                            Else
                                If TypeOf ex Is ProtocolException Then
                                    errors.SetErrors("Si è verificato un errore in GetAssunzioniResponsabilitaOperatore: " & ex.Message)
                                    Return Nothing
                                Else
                                    Throw
                                End If
                            End If
                        End If
                    Finally
                        factory.Abort()
                    End Try
                End Using
            Catch exFactory As Exception
                errors.SetErrors("Si è verificato un errore in GetAssunzioniResponsabilitaOperatore: " & exFactory.Message)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Looks up a doctor by tax code and returns the regional code taken from the returned OID.
        ''' Returns "" when the ping fails and Nothing on any other failure, so callers must handle
        ''' both.
        ''' </summary>
        Public Function GetCodiceRegionaleMedico(ByRef sicurezza As MedirLibrary.SosepeSecurity, ByRef errors As MedirLibrary.ErrorsManager, ByVal codiceFiscaleMedico As String, ByVal servicesConfiguration As System.Configuration.Configuration) As String
            If Not (MedirLibrary.UtilityNetwork.PingServer(sicurezza.nomeServer)) Then
                ' The server name is put into the message here so the unreachable host can be
                ' seen.
                errors.SetErrors("Si è verificato un errore in GetCodiceRegionaleMedico: Server non raggiungibile (server: " & sicurezza.nomeServer & ")")
                Return ""
            End If
            Dim ris As New PersonnelManager.IdentifyPersonnelResponse
            Dim riq As New PersonnelManager.IdentifyPersonnelRequest
            Try
                Using factory = New ConfigurationChannelFactory(Of PersonnelManager.PersonnelManagementGateway)("PersonnelManagementServiceGateway_IssuedTokenForCertificateSecureConversationMutualCertificate11_policy", servicesConfiguration, Nothing)
                    factory.Credentials.ServiceCertificate.ScopedCertificates.Add(New Uri("https://" & sicurezza.nomeServer & "/SecurityTokenServiceWS/" & sicurezza.asl & "/SecurityTokenService.svc/x509"), sicurezza.certificatoSecurity)
                    factory.Credentials.ServiceCertificate.ScopedCertificates.Add(New Uri("https://" & sicurezza.nomeServer & "/GatewayWS/" & sicurezza.asl & "/Service.svc/Personnel/saml"), sicurezza.certificatoServer)
                    factory.Credentials.ClientCertificate.Certificate = sicurezza.certificatoCNS
                    System.Windows.Forms.Application.DoEvents()
                    Try
                        Dim server = factory.CreateChannel()
                        'in codici fiscali con condizioni speciali (es. omonomia), recupero il codice dall'oid
                        riq.oid = "2.16.840.1.113883.2.9.4.3.2." & codiceFiscaleMedico
                        ' The lookup is made by OID, not by tax code, so the prefix built above
                        ' must match what the service expects.
                        ris = server.IdentifyPersonnel(riq)
                        System.Windows.Forms.Application.DoEvents()
                        If ris Is Nothing Then
                            Return Nothing
                        Else
                            '"2.16.840.1.113883.2.9.2.200.4.2" è l'oid dei codici medici
                            Return Replace(ris.IdentifyPersonnelResult.OID, "2.16.840.1.113883.2.9.2.200.4.2.", "")
                        End If
                    Catch ex As Exception
                        If TypeOf ex.InnerException Is FaultException Then
                            Dim faultEx As FaultException = DirectCast(ex.InnerException, FaultException)
                            factory.Abort()
                            errors.SetErrors("Si è verificato un errore in GetCodiceRegionaleMedico: " & faultEx.Message)
                            Return Nothing
                        Else
                            factory.Abort()
                            If ex.InnerException IsNot Nothing Then
                                Throw ex.InnerException
                            Else
                                If TypeOf ex Is ProtocolException Then
                                    errors.SetErrors("Si è verificato un errore in GetCodiceRegionaleMedico: " & ex.Message)
                                    Return Nothing
                                Else
                                    Throw
                                End If
                            End If
                        End If
                    Finally
                        factory.Abort()
                    End Try
                End Using
            Catch exFactory As Exception
                ' The whole message must equal this text for the unreachable case to be reported
                ' with the server name. Any other wording, such as a localized message, falls
                ' through to the generic message.
                If exFactory.Message.ToLower = "unable to connect to the remote server" Then
                    errors.SetErrors("Si è verificato un errore in GetCodiceRegionaleMedico: Server non raggiungibile (server: " & sicurezza.nomeServer & ")")
                Else
                    errors.SetErrors("Si è verificato un errore in GetCodiceRegionaleMedico: " & exFactory.Message)
                End If
                Return Nothing
            End Try
        End Function

    End Module
End Namespace
