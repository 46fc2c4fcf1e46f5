Option Strict On
Option Explicit On

Imports System
Imports System.Runtime.Serialization

Namespace NotificationBroker
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(Namespace:="urn:medir:business:notificationbroker:service:1.0", ConfigurationName:="NotificationBroker.INotificationBroker")>  _
    Friend Interface INotificationBroker
        
        '''<remarks/>
        <System.ServiceModel.FaultContractAttribute(GetType(ExpirationFaultException), Action:="urn:medir:gateway:notificationbroker:service:1.0:GetNotifications", Name:="ExpirationFaultException", ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign),  _
         System.ServiceModel.FaultContractAttribute(GetType(GetNotificationsFaultException), Action:="urn:medir:gateway:notificationbroker:service:1.0:GetNotifications", Name:="GetNotificationsFaultException", ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign),  _
         System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateway:notificationbroker:service:1.0:GetNotifications", ReplyAction:="*")>  _
        Function GetNotifications(ByVal notificationRequest As NotificationRequest) As NotificationResponse
    End Interface

    Friend Interface INotificationBrokerChannel
        Inherits INotificationBroker, System.ServiceModel.IClientChannel
    End Interface
    
    <System.Runtime.Serialization.DataContractAttribute(Name:="NotificationMessageStatus", [Namespace]:="urn:medir:business:notificationbroker:service:1.0"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>  _
    Friend Enum NotificationMessageStatus
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        SUSPENDED
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        WRITING
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        READY
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        SENT
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        FETCH
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        EXECUTE
        
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        READ
    End Enum
End Namespace
