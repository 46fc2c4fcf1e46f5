' Wraps two lookups on the patient identity gateway, each made over a certificate-secured WCF
' channel built from a named endpoint in servicesConfiguration. Both functions follow the same
' sequence: ping the server, create the factory, tie the token-service and Patient gateway URIs to
' their certificates, set the client certificate, pump UI messages, then make one call.
' CaricaSceltaPaziente returns a patient's doctor assignment as an ItemScelta, and
' IdentificaPaziente maps a patient's demographic record into an ItemAnagrafica. Both report
' failures through errors and return Nothing, using the same nested exception handling.
Option Compare Text
Option Strict On
Option Explicit On

Imports System.ServiceModel.Configuration
Imports System.ServiceModel
Imports MedirLibrary.MedirLibrary
Imports System.Security.Cryptography.X509Certificates
Imports System.Configuration
Imports System.Windows.Forms

Namespace MedirLibraryInterfaces
    Friend Module PatientIdentityInterface
        ''' <summary>
        ''' Returns Nothing when the ping fails, when the response is Nothing, or after an error has
        ''' been recorded. oidPaziente is appended to a fixed prefix to form the request OID, so it
        ''' must be passed without that prefix.
        ''' </summary>
        Public Function CaricaSceltaPaziente(ByRef sicurezza As MedirLibrary.SosepeSecurity, ByRef errors As ErrorsManager, ByVal oidPaziente As String, ByVal codiceFiscaleMedico As String, ByVal servicesConfiguration As System.Configuration.Configuration) As ItemScelta
            If MedirLibrary.UtilityNetwork.PingServer(sicurezza.nomeServer) = False Then
                errors.SetErrors("Si è verificato un errore in CaricaSceltaPaziente: Server non raggiungibile")
                Return Nothing
            End If

            Dim request As PatientIdentityManager.LoadSceltaRequest = New PatientIdentityManager.LoadSceltaRequest
            Dim response As PatientIdentityManager.LoadSceltaResponse = New PatientIdentityManager.LoadSceltaResponse

            Try
                'Instaurazione delle connessioni come WCF
                Using factory As New ConfigurationChannelFactory(Of PatientIdentityManager.PatientManagementGateway)("PatientIdentityServiceGateway_IssuedTokenForCertificateSecureConversationMutualCertificate11_policy", servicesConfiguration, Nothing)
#Region "Lettura dell'identita di un paziente"

                    ' Both URIs are built from nomeServer and asl. The token service is tied to
                    ' certificatoSecurity and the Patient endpoint to certificatoServer, and all
                    ' of this must happen before CreateChannel opens the factory.
                    factory.Credentials.ServiceCertificate.ScopedCertificates.Add(New Uri("https://" & sicurezza.nomeServer & "/SecurityTokenServiceWS/" & sicurezza.asl & "/SecurityTokenService.svc/x509"), sicurezza.certificatoSecurity)
                    factory.Credentials.ServiceCertificate.ScopedCertificates.Add(New Uri("https://" & sicurezza.nomeServer & "/GatewayWS/" & sicurezza.asl & "/Service.svc/Patient/saml"), sicurezza.certificatoServer)
                    factory.Credentials.ClientCertificate.Certificate = sicurezza.certificatoCNS
                    Application.DoEvents()
                    Try
                        Dim channel As PatientIdentityManager.PatientManagementGateway = factory.CreateChannel
                        ' For example, an oidPaziente of ABC gives the OID
                        ' 2.16.840.1.113883.2.9.4.3.2.ABC.
                        request.OID = "2.16.840.1.113883.2.9.4.3.2." & oidPaziente
                        response = channel.LoadScelta(request)

                        ' Only the response itself is checked here. A Nothing LoadSceltaResult
                        ' raises a null reference, which the handler below reports.
                        If response Is Nothing = False Then
                            Dim ris As New ItemScelta
                            ris.CFMMG = response.LoadSceltaResult.CfMMG
                            ris.cognomeMMG = response.LoadSceltaResult.CognomeMMG
                            ris.dataAssociazione = CType(response.LoadSceltaResult.DataAssociazione,  _
                                                         Date)
                            ris.nomeMMG = response.LoadSceltaResult.NomeMMG
                            Return ris
                        Else
                            Return Nothing
                        End If
                    Catch ex As Exception
                        ' As in the notification call, exceptions that carry an inner exception
                        ' are rethrown and end up in the outer handler. Only exceptions without
                        ' one are recorded here.
                        If TypeOf ex.InnerException Is FaultException Then
                            Dim exception As FaultException = TryCast(ex.InnerException, FaultException)
                            factory.Abort()
                            Throw exception
                        End If
                        factory.Abort()
                        If ex.InnerException IsNot Nothing Then
                            Throw ex.InnerException
                        End If
                        errors.SetErrors("Si è verificato un errore in CaricaSceltaPaziente: " & ex.Message)
                        Return Nothing
                    Finally
                        ' Abort runs on every exit, including after ris has been returned
                        ' successfully.
                        factory.Abort()
                    End Try
#End Region
                End Using
            Catch ex As Exception
                ' The recorded text has the same form as in the inner handler, so the message
                ' alone does not show which path reported it.
                errors.SetErrors("Si è verificato un errore in CaricaSceltaPaziente: " & ex.Message)
            End Try
            ' This line is reached only after the outer handler has recorded an error.
            Return Nothing
        End Function

        ''' <summary>
        ''' Looks up a patient by codiceFiscalePaziente, adding the same fixed prefix used for the
        ''' OID in CaricaSceltaPaziente. Returns the filled ItemAnagrafica, or Nothing after an
        ''' error has been recorded.
        ''' </summary>
        Public Function IdentificaPaziente(ByRef sicurezza As MedirLibrary.SosepeSecurity, ByRef errors As ErrorsManager, ByVal codiceFiscalePaziente As String, ByVal codiceFiscaleMedico As String, ByVal servicesConfiguration As System.Configuration.Configuration) As ItemAnagrafica
            If MedirLibrary.UtilityNetwork.PingServer(sicurezza.nomeServer) = False Then
                errors.SetErrors("Si è verificato un errore in IdentificaPaziente: Server non raggiungibile")
                Return Nothing
            End If

            Dim request As PatientIdentityManager.IdentifyPatientRequest = New PatientIdentityManager.IdentifyPatientRequest
            Dim response As PatientIdentityManager.IdentifyPatientResponse = New PatientIdentityManager.IdentifyPatientResponse
            Dim ris As New ItemAnagrafica

            Try
                'Instaurazione delle connessioni come WCF
                Using factory As New ConfigurationChannelFactory(Of PatientIdentityManager.PatientManagementGateway)("PatientIdentityServiceGateway_IssuedTokenForCertificateSecureConversationMutualCertificate11_policy", servicesConfiguration, Nothing)
#Region "Lettura dell'identita di un paziente"

                    factory.Credentials.ServiceCertificate.ScopedCertificates.Add(New Uri("https://" & sicurezza.nomeServer & "/SecurityTokenServiceWS/" & sicurezza.asl & "/SecurityTokenService.svc/x509"), sicurezza.certificatoSecurity)
                    factory.Credentials.ServiceCertificate.ScopedCertificates.Add(New Uri("https://" & sicurezza.nomeServer & "/GatewayWS/" & sicurezza.asl & "/Service.svc/Patient/saml"), sicurezza.certificatoServer)
                    factory.Credentials.ClientCertificate.Certificate = sicurezza.certificatoCNS
                    Application.DoEvents()
                    Try
                        Dim channel As PatientIdentityManager.PatientManagementGateway = factory.CreateChannel
                        request.OID = "2.16.840.1.113883.2.9.4.3.2." & codiceFiscalePaziente
                        response = channel.IdentifyPatient(request)

                        ' Two different prefixes are stripped here. The OID loses the
                        ' 2.16.840.1.113883.2.9.2.200.4.1. prefix, and the CF loses the prefix the
                        ' request added, so a CF returned as that prefix plus ABC becomes ABC.
                        ris.OID = Replace(response.IdentifyPatientResult.OID, "2.16.840.1.113883.2.9.2.200.4.1.", "")
                        ris.cf = Replace(response.IdentifyPatientResult.CF, "2.16.840.1.113883.2.9.4.3.2.", "")
                        ris.cognome = response.IdentifyPatientResult.Cognome
                        ris.nome = response.IdentifyPatientResult.Nome
                        ris.datan = response.IdentifyPatientResult.DataNascita

                        ' M and F become the strings M and F; any other value is assigned as it
                        ' stands.
                        If response.IdentifyPatientResult.Sesso = PatientIdentityManager.SessoEnum.M Then
                            ris.sesso = "M"
                        ElseIf response.IdentifyPatientResult.Sesso = PatientIdentityManager.SessoEnum.F Then
                            ris.sesso = "F"
                        Else
                            ris.sesso = response.IdentifyPatientResult.Sesso
                        End If

                        ris.natoA.comune = response.IdentifyPatientResult.ComuneNascita
                        ris.residenza.comune = response.IdentifyPatientResult.ComuneResidenza
                        ris.residenza.provincia = response.IdentifyPatientResult.ProvinciaResidenza
                        ' in IdentificaPaziente non è contemplato un domicilio, per ora lo faccio coincidere con la residenza
                        ris.domicilio.comune = response.IdentifyPatientResult.ComuneResidenza
                        ris.domicilio.provincia = response.IdentifyPatientResult.ProvinciaResidenza
                        ris.dataInizioAssistenza = response.IdentifyPatientResult.Scelta.DataAssociazione
                        ' cra receives the same stripped value as OID.
                        ris.cra = Replace(response.IdentifyPatientResult.OID, "2.16.840.1.113883.2.9.2.200.4.1.", "")

                        Return ris
                    Catch ex As Exception
                        If TypeOf ex.InnerException Is FaultException Then
                            Dim exception As FaultException = TryCast(ex.InnerException, FaultException)
                            factory.Abort()
                            Throw exception
                        End If
                        factory.Abort()
                        If ex.InnerException IsNot Nothing Then
                            Throw ex.InnerException
                        End If
                        ' ToLower makes the match case-insensitive, which Option Compare Text
                        ' would already ensure. An exception with exactly this message is reported
                        ' with the same unreachable-server text as a failed ping.
                        If ex.Message.ToLower = "unable to connect to the remote server" Then
                            errors.SetErrors("Si è verificato un errore in IdentificaPaziente: Server non raggiungibile")
                        Else
                            errors.SetErrors("Si è verificato un errore in IdentificaPaziente: " & ex.Message)
                        End If
                        Return Nothing
                    Finally
                        factory.Abort()
                    End Try
#End Region
                End Using
            Catch ex As Exception
                ' Exceptions rethrown by the inner handler arrive here already unwrapped. A
                ' connection failure wrapped inside another exception is therefore recognised at
                ' this level by its inner message.
                If ex.Message.ToLower = "unable to connect to the remote server" Then
                    errors.SetErrors("Si è verificato un errore in IdentificaPaziente: Server non raggiungibile")
                Else
                    errors.SetErrors("Si è verificato un errore in IdentificaPaziente: " & ex.Message)
                End If
            End Try
            ' This line is reached only after the outer handler has recorded an error.
            Return Nothing
        End Function
    End Module
End Namespace
