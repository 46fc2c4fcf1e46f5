Option Strict On
Option Explicit On

Imports System

Namespace DocumentRepositoryManager
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(Namespace:="urn:medir:gateway:documentRepository:service:1.0", ConfigurationName:="DocumentRepositoryManager.DocumentRepositoryPortType")>  _
    Friend Interface DocumentRepositoryPortType
        
        '''<remarks/>
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateway:documentRepository:bindings:1.0:DocumentRepositoryPortType#Provi"& _ 
            "deDocument", ReplyAction:="*")>  _
        Function ProvideDocument(ByVal request As ProvideDocumentRequest) As ProvideDocumentResponse
        
        '''<remarks/>
        <System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true),  _
         System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateway:documentRepository:bindings:1.0:DocumentRepositoryPortType#Retri"& _ 
            "eveDocument", ReplyAction:="*")>  _
        Function RetrieveDocument(ByVal request As RetrieveDocumentRequest) As RetrieveDocumentResponse
    End Interface
End Namespace
