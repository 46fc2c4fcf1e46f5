' Defines a public WCF contract with two signed and encrypted request/reply operations, plus two
' data contract enums. The enums serialize by member name: tipoVisita as "A" or "D", and
' tipoCertificato as "I", "C" or "R". Renaming a member therefore changes the value exchanged with
' the service. Each operation passes one request object and gets back one response object.
Namespace SARBrokerManager
    
    ''' <summary>
    ''' ConfigurationName is what an endpoint's contract setting in configuration must name for a
    ''' channel to be built from this interface.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(Namespace:="urn:medir:gateway:sarBroker:service:1.0", ConfigurationName:="SARBrokerManager.SARBrokerPortType")>  _
    Public Interface SARBrokerPortType
        
        ''' <summary>
        ''' ReplyAction "*" lets the client accept a reply carrying any Action header.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateways:sarbroker/SARBrokerManagement/CheckCertificato", ReplyAction:="*")>  _
        Function CheckCertificato(ByVal request As SARBrokerManager.CheckCertificatoRequest) As SARBrokerManager.CheckCertificatoResponse
        
        ''' <summary>
        ''' The service routes this call by its Action ending "…/CancelCertificato", so the URI must
        ''' match exactly.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateways:sarbroker/SARBrokerManagement/CancelCertificato", ReplyAction:="*")>  _
        Function CancelCertificato(ByVal request As SARBrokerManager.CancelCertificatoRequest) As SARBrokerManager.CancelCertificatoResponse
    End Interface
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="tipoVisita", [Namespace]:="urn:medir:gateway:sarBroker:tctypes:1.0")>  _
    Public Enum tipoVisita
        
        '''<remarks/>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        A
        
        '''<remarks/>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        D
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="tipoCertificato", [Namespace]:="urn:medir:gateway:sarBroker:tctypes:1.0")>  _
    Public Enum tipoCertificato
        
        '''<remarks/>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        I
        
        '''<remarks/>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        C
        
        '''<remarks/>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        R
    End Enum
    
End Namespace
