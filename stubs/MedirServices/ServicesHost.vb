' Stand-in host of the regional services (not the real gateway): serves the service contracts of
' MedirLibrary's own service references with basicHttpBinding on
' http://127.0.0.1:<port>/GatewayWS/ASL8/Service.svc/<service>/saml (the addresses of sardegna.config),
' keeping everything in memory. It serves until it is ended.
' Start: MedirServices.exe <port> medico:CF:CODICEREGIONALE:COGNOME:NOME ...
'        paziente:CF:OID:COGNOME:NOME:CFMEDICO:DATASCELTA(yyyy-MM-dd) ... sottoscrizione:CFSOTTOSCRITTORE:CFPAZIENTE ...
Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports System.ServiceModel.Description
Imports System.ServiceModel.Dispatcher

Namespace MedirServices

    Public Class ServicesHost
        Implements IServiceBehavior, IErrorHandler

        Private ReadOnly _hosts As New List(Of ServiceHost)

        Public ReadOnly Property BaseUrl As String

        ''' <param name="given">"medico:…", "paziente:…" and "sottoscrizione:…" entries, as at the start.</param>
        Public Sub New(port As Integer, ParamArray given As String())
            BaseUrl = "http://127.0.0.1:" & port & "/GatewayWS/ASL8/Service.svc/"
            Dim services As New Services(given)
            Dim binding As New BasicHttpBinding With {.MaxReceivedMessageSize = Integer.MaxValue}
            Dim contracts As New Dictionary(Of String, Type) From {
                {"PersonnelManager", GetType(PersonnelManager.PersonnelManagementGateway)}, {"PatientIdentityManager", GetType(PatientIdentityManager.PatientManagementGateway)},
                {"DocumentRepository", GetType(DocumentRepositoryManager.DocumentRepositoryPortType)}, {"DocumentRegistry", GetType(DocumentRegistryManager.DocumentRegistryPortType)},
                {"SubscriptionManager", GetType(SubscriptionManager.ISubscriptionManager)}, {"NotificationBroker", GetType(NotificationBroker.INotificationBroker)},
                {"SARBrokerINPS", GetType(SARBrokerINPSManager.SARBrokerINPSPortType)}}
            ' One host a contract: Mono's HTTP transport listens on the first address of a host only.
            For Each contract In contracts
                Dim host As New ServiceHost(services)
                host.Description.Behaviors.Add(Me)
                host.AddServiceEndpoint(contract.Value, binding, BaseUrl & contract.Key & "/saml")
                _hosts.Add(host)
            Next
        End Sub

        Public Shared Sub Main(args As String())
            Dim host As New ServicesHost(If(args.Length > 0, CInt(args(0)), 8090), args.Skip(1).ToArray())
            host.Start()
            Console.WriteLine("Regional services stand-in on " & host.BaseUrl & " - serving until it is ended")
            Threading.Thread.Sleep(Threading.Timeout.Infinite)
        End Sub

        Public Sub Start()
            _hosts.ForEach(Sub(h) h.Open())
        End Sub

        Public Sub [Stop]()
            _hosts.ForEach(Sub(h) h.Close())
        End Sub

        ' A FaultException thrown by a service becomes the SOAP fault sent back (Mono's dispatcher
        ' would answer every exception with the same internal-error fault).
        Public Sub ProvideFault([error] As Exception, version As MessageVersion, ByRef fault As Message) Implements IErrorHandler.ProvideFault
            Dim faultException = TryCast([error], FaultException)
            If faultException IsNot Nothing Then fault = Message.CreateMessage(version, faultException.CreateMessageFault(), faultException.Action)
        End Sub

        Public Function HandleError([error] As Exception) As Boolean Implements IErrorHandler.HandleError
            Return TypeOf [error] Is FaultException
        End Function

        Public Sub ApplyDispatchBehavior(description As ServiceDescription, host As ServiceHostBase) Implements IServiceBehavior.ApplyDispatchBehavior
            For Each dispatcher As ChannelDispatcher In host.ChannelDispatchers
                dispatcher.ErrorHandlers.Add(Me)
            Next
        End Sub

        Public Sub AddBindingParameters(description As ServiceDescription, host As ServiceHostBase, endpoints As ObjectModel.Collection(Of ServiceEndpoint), parameters As BindingParameterCollection) Implements IServiceBehavior.AddBindingParameters
        End Sub

        Public Sub Validate(description As ServiceDescription, host As ServiceHostBase) Implements IServiceBehavior.Validate
        End Sub
    End Class

End Namespace
