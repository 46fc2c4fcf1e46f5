' Fetches the subscriptions registered for a subject from the MEDIR SubscriptionManager web
' service and turns them into ItemSottoscrizione objects. ScaricaSottoscrizioni takes an
' initialized SosepeSecurity for the server name, ASL and the three certificates, builds a WCF
' channel from the supplied configuration, and reports failures through the ErrorsManager with a
' Nothing result. SubscriptionManagerClient is a ClientBase wrapper over the same contract that
' forwards each call to its channel.
Option Compare Text

Imports MedirLibrary.SubscriptionManager
Imports MedirLibrary.MedirLibrary
Imports MedirLibrary.MedirLibraryInterfaces

Namespace MedirLibraryInterfaces
Module SubscriptionManagerInterface

    ''' <summary>
    ''' Returns a Collection of ItemSottoscrizione, which may be empty, or Nothing when the server
    ''' does not answer the ping, the response is Nothing, or an exception occurs.
    ''' </summary>
    Public Function ScaricaSottoscrizioni(ByRef sicurezza As SosepeSecurity, ByRef errors As ErrorsManager, ByVal codiceFiscaleMedico As String, ByVal codiceFiscaleSoggetto As String, ByVal servicesConfiguration As System.Configuration.Configuration) As Collection
        ' Verifica raggiungibilità server
        If Not (UtilityNetwork.PingServer(sicurezza.nomeServer)) Then
            errors.SetErrors("Si è verificato un errore in ScaricaSottoscrizioni: Server non raggiungibile")
            Return Nothing
        End If

        'costruisce la richiesta
        Dim SubscriptionsRequest As New SubscriptionManager.SubscriptionsRequest()
        Dim SubscriptionsResponse As New SubscriptionManager.SubscriptionsResponse()

        Dim risultato As New Collection

        Try

            ' The endpoint name must exist in servicesConfiguration; the security certificate is
            ' scoped to the token service URL and the server certificate to the gateway URL, both
            ' built from nomeServer and asl, and the authentication certificate is the client
            ' credential.
            Using proxy As New System.ServiceModel.Configuration.ConfigurationChannelFactory(Of SubscriptionManager.ISubscriptionManager)(
                "SubscriptionManagerPort_IssuedTokenForCertificateSecureConversationMutualCertificate11_policy", servicesConfiguration, Nothing)
                proxy.Credentials.ServiceCertificate.ScopedCertificates.Add(New Uri("https://" & sicurezza.nomeServer & "/SecurityTokenServiceWS/" & sicurezza.asl & "/SecurityTokenService.svc/x509"), sicurezza.certificatoSecurity)
                proxy.Credentials.ServiceCertificate.ScopedCertificates.Add(New Uri("https://" & sicurezza.nomeServer & "/GatewayWS/" & sicurezza.asl & "/Service.svc/SubscriptionManager/saml"), sicurezza.certificatoServer)
                proxy.Credentials.ClientCertificate.Certificate = sicurezza.certificatoCNS
                ' Lets the Windows Forms message loop handle pending events before the blocking
                ' service call.
                System.Windows.Forms.Application.DoEvents()
                Try
                    ' apre il proxy
                    Dim Sottoscrizione As SubscriptionManager.Subscription

                    Dim channel As SubscriptionManager.ISubscriptionManager = proxy.CreateChannel()
                    ' Subject IDs travel as a fixed OID root followed by the fiscal code; the same
                    ' root is stripped from each returned SubscriberID, so a request for CF yields
                    ' items whose IdSottoscrittore is CF.
                    SubscriptionsRequest.SubscriberID = "2.16.840.1.113883.2.9.4.3.2." & codiceFiscaleSoggetto
                    SubscriptionsResponse = channel.GetSubscriptions(SubscriptionsRequest)

                    If SubscriptionsResponse Is Nothing Then
                        Return Nothing
                    End If

                    For Each Sottoscrizione In SubscriptionsResponse.Subscriptions
                        Dim sottoscrizioneItem As New MedirLibrary.ItemSottoscrizione
                        sottoscrizioneItem.IdSottoscrittore = Replace(Sottoscrizione.SubscriberID, "2.16.840.1.113883.2.9.4.3.2.", "")
                        ' Expires is read through Value, so an entry without an expiry raises an
                        ' exception that ends in the error path below.
                        sottoscrizioneItem.Scadenza = Sottoscrizione.Expires.Value
                        sottoscrizioneItem.URN = Sottoscrizione.URN
                        sottoscrizioneItem.Identificatore = Sottoscrizione.Identifier.UniqueID
                        risultato.Add(sottoscrizioneItem)
                    Next

                    ' restituisce i dati letti
                    Return risultato
                Catch ex As Exception
                    ' An exception rethrown here leaves the inner Try, runs the Finally and is
                    ' caught by the outer Catch, so the caller sees only the error message and
                    ' Nothing; the Finally aborts the factory on every exit, including after a
                    ' successful read, because the result is already in memory.
                    If TypeOf (ex.InnerException) Is System.ServiceModel.FaultException Then
                        proxy.Abort()
                        Throw CType(ex.InnerException, System.ServiceModel.FaultException)
                    Else
                        proxy.Abort()
                        If ex.InnerException IsNot Nothing Then
                            Throw ex.InnerException
                        End If
                        errors.SetErrors("Si è verificato un errore in ScaricaSottoscrizioni: " & ex.Message)
                        Return Nothing
                    End If

                Finally
                    ' chiude la connessione col proxy
                    proxy.Abort()
                End Try
            End Using
        Catch ex As Exception
            errors.SetErrors("Si è verificato un errore in ScaricaSottoscrizioni: " & ex.Message)
            Return Nothing
        End Try

    End Function
End Module
End Namespace

Namespace SubscriptionManager
''' <summary>
''' Client for the same contract built on ClientBase: each constructor passes its arguments to the
''' base class to pick the binding and address, and each operation forwards to MyBase.Channel.
''' ScaricaSottoscrizioni does not go through it and opens its own channel instead.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"), _
 System.Diagnostics.DebuggerStepThroughAttribute()> _
Friend Class SubscriptionManagerClient
    Inherits System.ServiceModel.ClientBase(Of ISubscriptionManager)
    Implements ISubscriptionManager

    Public Sub New()
        MyBase.New
    End Sub

    Public Sub New(ByVal endpointConfigurationName As String)
        MyBase.New(endpointConfigurationName)
    End Sub

    Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
        MyBase.New(endpointConfigurationName, remoteAddress)
    End Sub

    Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
        MyBase.New(endpointConfigurationName, remoteAddress)
    End Sub

    Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
        MyBase.New(binding, remoteAddress)
    End Sub

    Public Function GetSubscriptionStatus(ByVal SubscriptionStatusRequest As SubscriptionStatusRequest) As SubscriptionStatus Implements ISubscriptionManager.GetSubscriptionStatus
        Return MyBase.Channel.GetSubscriptionStatus(SubscriptionStatusRequest)
    End Function

    Public Function GetSubscriptions(ByVal GetSubscriptionsRequest As SubscriptionsRequest) As SubscriptionsResponse Implements ISubscriptionManager.GetSubscriptions
        Return MyBase.Channel.GetSubscriptions(GetSubscriptionsRequest)
    End Function
End Class
End Namespace
