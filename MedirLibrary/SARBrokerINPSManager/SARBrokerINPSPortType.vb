' Defines a public WCF contract with two signed and encrypted request/reply operations. Their
' messages are serialized with XmlSerializer rather than the data contract serializer.
Namespace SARBrokerINPSManager
    
    ''' <summary>
    ''' The Action URIs below are given explicitly, so they do not follow this contract namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(Namespace:="urn:medir:gateway:sarBroker:inps:service:1.0", ConfigurationName:="SARBrokerINPSManager.SARBrokerINPSPortType")>  _
    Public Interface SARBrokerINPSPortType
        
        ''' <summary>
        ''' XmlSerializerFormat with SupportFaults set to true makes WCF serialize SOAP faults for
        ''' this call with XmlSerializer as well.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateways:sarbroker:inps/SARBrokerINPSManagement/InviaMalattia", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function InviaMalattia(ByVal request As SARBrokerINPSManager.InviaMalattiaRequest) As SARBrokerINPSManager.InviaMalattiaResponse
        
        ''' <summary>
        ''' This call has the same protection, serializer and fault settings as InviaMalattia. It
        ''' differs only in its Action and its message types.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateways:sarbroker:inps/SARBrokerINPSManagement/AnnullaMalattia", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function AnnullaMalattia(ByVal request As SARBrokerINPSManager.AnnullaMalattiaRequest) As SARBrokerINPSManager.AnnullaMalattiaResponse
    End Interface
    
End Namespace
