' Defines a Friend WCF contract for querying subscriptions over signed and encrypted request/reply
' calls. Only GetSubscriptionStatus declares a typed fault.
Namespace SubscriptionManager
    
    ''' <summary>
    ''' The explicit Actions below use a different URI prefix than this contract namespace; routing
    ''' follows the Actions.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(Namespace:="urn:medir:business:notificationbroker:service:1.0", ConfigurationName:="SubscriptionManager.ISubscriptionManager")>  _
    Friend Interface ISubscriptionManager
        
        ''' <summary>
        ''' A service-side ExpirationFaultException reaches the caller as a FaultException(Of
        ''' ExpirationFaultException), which can be caught separately from untyped faults.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateway:notificationbroker:service:1.0:GetSubscriptionStatus", ReplyAction:="*"),  _
         System.ServiceModel.FaultContractAttribute(GetType(SubscriptionManager.ExpirationFaultException), Action:="urn:medir:gateway:notificationbroker:service:1.0:GetSubscriptionStatus", ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Name:="ExpirationFaultException")>  _
        Function GetSubscriptionStatus(ByVal SubscriptionStatusRequest As SubscriptionManager.SubscriptionStatusRequest) As SubscriptionManager.SubscriptionStatus
        
        ''' <summary>
        ''' No fault contract is declared here, so any fault arrives as an untyped FaultException.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateway:notificationbroker:service:1.0:GetSubscriptions", ReplyAction:="*")>  _
        Function GetSubscriptions(ByVal GetSubscriptionsRequest As SubscriptionManager.SubscriptionsRequest) As SubscriptionManager.SubscriptionsResponse
    End Interface
    
End Namespace
