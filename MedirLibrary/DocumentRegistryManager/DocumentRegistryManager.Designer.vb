Option Strict On
Option Explicit On

Imports System

Namespace DocumentRegistryManager
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(Namespace:="urn:medir:gateway:documentRegistry:service:1.0", ConfigurationName:="DocumentRegistryManager.DocumentRegistryPortType")>  _
    Friend Interface DocumentRegistryPortType
        
        '''<remarks/>
        <System.ServiceModel.ServiceKnownTypeAttribute(GetType(RegistryRequestType)),  _
         System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateway:documentRegistry:bindings:1.0:DocumentRegistryPortType#GetMetad"& _ 
            "ataClinicalDocument", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetMetadataClinicalDocument(ByVal request As GetMetadataClinicalDocumentRequest) As GetMetadataClinicalDocumentResponse
        
        '''<remarks/>
        <System.ServiceModel.ServiceKnownTypeAttribute(GetType(RegistryRequestType)),  _
         System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateway:documentRegistry:bindings:1.0:DocumentRegistryPortType#GetMetad"& _ 
            "ataClinicalDocuments", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetMetadataClinicalDocuments(ByVal request As GetMetadataClinicalDocumentsRequest) As GetMetadataClinicalDocumentsResponse
        
        '''<remarks/>
        <System.ServiceModel.ServiceKnownTypeAttribute(GetType(RegistryRequestType)),  _
         System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateway:documentRegistry:bindings:1.0:DocumentRegistryPortType#LocateDoc"& _ 
            "ument", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function LocateDocument(ByVal request As LocateDocumentRequest) As LocateDocumentResponse
        
        '''<remarks/>
        <System.ServiceModel.ServiceKnownTypeAttribute(GetType(RegistryRequestType)),  _
         System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateway:documentRegistry:bindings:1.0:DocumentRegistryPortType#Submissi"& _ 
            "onRequest", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function SubmissionRequest(ByVal request As SubmissionRequestRequest) As SubmissionRequestResponse
    End Interface
    
    '''<remarks/>
    <System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, Namespace:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234")>  _
    Public Enum RegistryTypeConformanceProfile
        
        '''<remarks/>
        registryFull
        
        '''<remarks/>
        registryLite
    End Enum
End Namespace
