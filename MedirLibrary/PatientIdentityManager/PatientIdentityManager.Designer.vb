Option Strict On
Option Explicit On

Imports System
Imports System.Runtime.Serialization

Namespace PatientIdentityManager
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(Namespace:="urn:medir:gateways:patientmanagement:service:1.0", ConfigurationName:="PatientIdentityManager.PatientManagementGateway")>  _
    Friend Interface PatientManagementGateway
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateways:patientmanagement/PatientManagementGateway/IdentifyPatient"& _ 
            "", ReplyAction:="*")>  _
        Function IdentifyPatient(ByVal request As IdentifyPatientRequest) As IdentifyPatientResponse
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateways:patientmanagement/PatientManagementGateway/LoadScelta", ReplyAction:="*")>  _
        Function LoadScelta(ByVal request As LoadSceltaRequest) As LoadSceltaResponse
        
        '''<remarks/>
        <System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateways:patientmanagement/PatientManagementGateway/GetStatoFSE", ReplyAction:="*")>  _
        Function GetStatoFSE(ByVal request As GetStatoFSERequest) As GetStatoFSEResponse
    End Interface
    
    '''<remarks/>
    <System.Runtime.Serialization.DataContractAttribute(Name:="SessoEnum", [Namespace]:="urn:medir:gateways:patientmanagement:types:1.0"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>  _
    Friend Enum SessoEnum
        
        '''<remarks/>
        <System.Runtime.Serialization.EnumMemberAttribute(Value:="-")>  _
        GeneratedMember
        
        '''<remarks/>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        M
        
        '''<remarks/>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        F
    End Enum
End Namespace
