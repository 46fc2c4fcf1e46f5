' Defines the WCF service contract used to call a personnel management gateway, plus three data
' contract enums used in its messages. Each operation is a blocking request/reply call that takes
' one request object and returns one response object. Every operation's messages must be signed
' and encrypted. Each message is routed by its explicit Action URI, not by the method name. The
' enums use EnumMember without a Value, so members go on the wire under their own names ("A", "S",
' "G" and so on). The one exception is SessoEnum.Item_, which is written and read as "-", so
' renaming a member changes what the service receives.
Namespace PersonnelManager
    
    ''' <summary>
    ''' ConfigurationName is the key an endpoint's contract setting in configuration must match.
    ''' Namespace qualifies the contract in its service description. Being Friend, the interface can
    ''' only be used to build channels from code in this assembly.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(Namespace:="urn:medir:gateways:personnelmanagement:service:1.0", ConfigurationName:="PersonnelManager.PersonnelManagementGateway")>  _
    Friend Interface PersonnelManagementGateway
        
        ''' <summary>
        ''' The two literals are joined at compile time into one Action, for example
        ''' "…/IdentifyPers" &amp; "onnel" gives "…/PersonnelManagementGateway/IdentifyPersonnel".
        ''' Editing either piece changes the action the service dispatches on, and the call would no
        ''' longer reach its operation.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateways:personnelmanagement/PersonnelManagementGateway/IdentifyPers"& _ 
            "onnel", ReplyAction:="*")>  _
        Function IdentifyPersonnel(ByVal request As PersonnelManager.IdentifyPersonnelRequest) As PersonnelManager.IdentifyPersonnelResponse
        
        ''' <summary>
        ''' EncryptAndSign requires the binding to provide both signing and encryption. If it
        ''' cannot, WCF fails when the channel or host is built, not at the first call.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateways:personnelmanagement/PersonnelManagementGateway/AddPersonnel"& _ 
            "Record", ReplyAction:="*")>  _
        Function AddPersonnelRecord(ByVal request As PersonnelManager.AddPersonnelRecordRequest) As PersonnelManager.AddPersonnelRecordResponse
        
        ''' <summary>
        ''' ReplyAction "*" means the client does not check the Action header of the reply, so any
        ''' reply message is accepted as this operation's response.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateways:personnelmanagement/PersonnelManagementGateway/AddOrganiz"& _ 
            "ationRecord", ReplyAction:="*")>  _
        Function AddOrganizationRecord(ByVal request As PersonnelManager.AddOrganizationRecordRequest) As PersonnelManager.AddOrganizationRecordResponse
        
        ''' <summary>
        ''' The Action joins to "…/SearchPersonnel". Because the action is explicit, renaming the VB
        ''' function does not change how the message is routed.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateways:personnelmanagement/PersonnelManagementGateway/SearchPers"& _ 
            "onnel", ReplyAction:="*")>  _
        Function SearchPersonnel(ByVal request As PersonnelManager.SearchPersonnelRequest) As PersonnelManager.SearchPersonnelResponse
        
        ''' <summary>
        ''' The Action is split as "SearchSiste" &amp; "maSoftware" and joins to
        ''' "…/SearchSistemaSoftware".
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateways:personnelmanagement/PersonnelManagementGateway/SearchSiste"& _ 
            "maSoftware", ReplyAction:="*")>  _
        Function SearchSistemaSoftware(ByVal request As PersonnelManager.SearchSistemaSoftwareRequest) As PersonnelManager.SearchSistemaSoftwareResponse
        
        ''' <summary>
        ''' The Action joins to "…/SearchOrganization". It differs from FindOrganization's action
        ''' below only in its last segment, so each of the two pieces must be kept exact.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateways:personnelmanagement/PersonnelManagementGateway/SearchOrgan"& _ 
            "ization", ReplyAction:="*")>  _
        Function SearchOrganization(ByVal request As PersonnelManager.SearchOrganizationRequest) As PersonnelManager.SearchOrganizationResponse
        
        ''' <summary>
        ''' The pieces "FindOrganizat" &amp; "ion" give "…/FindOrganization".
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateways:personnelmanagement/PersonnelManagementGateway/FindOrganizat"& _ 
            "ion", ReplyAction:="*")>  _
        Function FindOrganization(ByVal request As PersonnelManager.FindOrganizationRequest) As PersonnelManager.FindOrganizationResponse
        
        ''' <summary>
        ''' This Action is written as one literal. It follows the same
        ''' "…/PersonnelManagementGateway/&lt;operation&gt;" pattern as the split ones.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateways:personnelmanagement/PersonnelManagementGateway/UpdatePersonnelRecord", ReplyAction:="*")>  _
        Function UpdatePersonnelRecord(ByVal request As PersonnelManager.UpdatePersonnelRecordRequest) As PersonnelManager.UpdatePersonnelRecordResponse
        
        ''' <summary>
        ''' The Action joins to "…/UpdateOrganizationRecord".
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateways:personnelmanagement/PersonnelManagementGateway/UpdateOrgani"& _ 
            "zationRecord", ReplyAction:="*")>  _
        Function UpdateOrganizationRecord(ByVal request As PersonnelManager.UpdateOrganizationRecordRequest) As PersonnelManager.UpdateOrganizationRecordResponse
        
        ''' <summary>
        ''' The pieces "SaveOwnRespo" &amp; "nsibilityOperator" give
        ''' "…/SaveOwnResponsibilityOperator".
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateways:personnelmanagement/PersonnelManagementGateway/SaveOwnRespo"& _ 
            "nsibilityOperator", ReplyAction:="*")>  _
        Function SaveOwnResponsibilityOperator(ByVal request As PersonnelManager.SaveOwnResponsibilityOperatorRequest) As PersonnelManager.SaveOwnResponsibilityOperatorResponse
        
        ''' <summary>
        ''' The Action joins to "…/AssociaMedicoAFormaAssociativa". The second piece starts with
        ''' "A", so dropping or doubling a character at the split breaks the match.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateways:personnelmanagement/PersonnelManagementGateway/AssociaMedico"& _ 
            "AFormaAssociativa", ReplyAction:="*")>  _
        Function AssociaMedicoAFormaAssociativa(ByVal request As PersonnelManager.AssociaMedicoAFormaAssociativaRequest) As PersonnelManager.AssociaMedicoAFormaAssociativaResponse
        
        ''' <summary>
        ''' The Action joins to "…/CreaFormaAssociativa".
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateways:personnelmanagement/PersonnelManagementGateway/CreaForma"& _ 
            "Associativa", ReplyAction:="*")>  _
        Function CreaFormaAssociativa(ByVal request As PersonnelManager.CreaFormaAssociativaRequest) As PersonnelManager.CreaFormaAssociativaResponse
        
        ''' <summary>
        ''' The Action joins to "…/CercaFormaAssociativa". It shares its "Associativa" suffix with
        ''' CreaFormaAssociativa, so the two are told apart only by their first piece.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateways:personnelmanagement/PersonnelManagementGateway/CercaForma"& _ 
            "Associativa", ReplyAction:="*")>  _
        Function CercaFormaAssociativa(ByVal request As PersonnelManager.CercaFormaAssociativaRequest) As PersonnelManager.CercaFormaAssociativaResponse
        
        ''' <summary>
        ''' The Action joins to "…/GetElencoMediciAssociatiByFormaAssociativa". Its first piece,
        ''' "GetElencoMe", is identical to the next operation's.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateways:personnelmanagement/PersonnelManagementGateway/GetElencoMe"& _ 
            "diciAssociatiByFormaAssociativa", ReplyAction:="*")>  _
        Function GetElencoMediciAssociatiByFormaAssociativa(ByVal request As PersonnelManager.GetElencoMediciAssociatiByFormaAssociativaRequest) As PersonnelManager.GetElencoMediciAssociatiByFormaAssociativaResponse
        
        ''' <summary>
        ''' The Action joins to "…/GetElencoMediciAssociatiByMedico".
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateways:personnelmanagement/PersonnelManagementGateway/GetElencoMe"& _ 
            "diciAssociatiByMedico", ReplyAction:="*")>  _
        Function GetElencoMediciAssociatiByMedico(ByVal request As PersonnelManager.GetElencoMediciAssociatiByMedicoRequest) As PersonnelManager.GetElencoMediciAssociatiByMedicoResponse
        
        ''' <summary>
        ''' The Action joins to "…/GetPersonnelStatus". This is the read side of SetPersonnelStatus
        ''' further down.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateways:personnelmanagement/PersonnelManagementGateway/GetPersonn"& _ 
            "elStatus", ReplyAction:="*")>  _
        Function GetPersonnelStatus(ByVal request As PersonnelManager.GetPersonnelStatusRequest) As PersonnelManager.GetPersonnelStatusResponse
        
        ''' <summary>
        ''' The pieces "GetMedicoSo" &amp; "stituto" give "…/GetMedicoSostituto".
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateways:personnelmanagement/PersonnelManagementGateway/GetMedicoSo"& _ 
            "stituto", ReplyAction:="*")>  _
        Function GetMedicoSostituto(ByVal request As PersonnelManager.GetMedicoSostitutoRequest) As PersonnelManager.GetMedicoSostitutoResponse
        
        ''' <summary>
        ''' The Action joins to "…/GetElencoSostituzioni".
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateways:personnelmanagement/PersonnelManagementGateway/GetElencoSo"& _ 
            "stituzioni", ReplyAction:="*")>  _
        Function GetElencoSostituzioni(ByVal request As PersonnelManager.GetElencoSostituzioniRequest) As PersonnelManager.GetElencoSostituzioniResponse
        
        ''' <summary>
        ''' The Action joins to "…/RimuoviMedicoDaFormaAssociativa". This is the counterpart of
        ''' AssociaMedicoAFormaAssociativa.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateways:personnelmanagement/PersonnelManagementGateway/RimuoviMe"& _ 
            "dicoDaFormaAssociativa", ReplyAction:="*")>  _
        Function RimuoviMedicoDaFormaAssociativa(ByVal request As PersonnelManager.RimuoviMedicoDaFormaAssociativaRequest) As PersonnelManager.RimuoviMedicoDaFormaAssociativaResponse
        
        ''' <summary>
        ''' The pieces "SetPersonn" &amp; "elStatus" give "…/SetPersonnelStatus".
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateways:personnelmanagement/PersonnelManagementGateway/SetPersonn"& _ 
            "elStatus", ReplyAction:="*")>  _
        Function SetPersonnelStatus(ByVal request As PersonnelManager.SetPersonnelStatusRequest) As PersonnelManager.SetPersonnelStatusResponse
        
        ''' <summary>
        ''' The Action joins to "…/SostituisciMedico".
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateways:personnelmanagement/PersonnelManagementGateway/SostituisciM"& _ 
            "edico", ReplyAction:="*")>  _
        Function SostituisciMedico(ByVal request As PersonnelManager.SostituisciMedicoRequest) As PersonnelManager.SostituisciMedicoResponse
        
        ''' <summary>
        ''' The Action joins to "…/GetAssunzioniResponsabilitaOperatore".
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateways:personnelmanagement/PersonnelManagementGateway/GetAssunzio"& _ 
            "niResponsabilitaOperatore", ReplyAction:="*")>  _
        Function GetAssunzioniResponsabilitaOperatore(ByVal request As PersonnelManager.GetAssunzioniResponsabilitaOperatoreRequest) As PersonnelManager.GetAssunzioniResponsabilitaOperatoreResponse
        
        ''' <summary>
        ''' The Action joins to "…/EsisteAssunzioneResponsibilitaTraOperatorePaziente". It spells
        ''' "Responsibilita" exactly as the method name does, and the service matches that spelling.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(ProtectionLevel:=System.Net.Security.ProtectionLevel.EncryptAndSign, Action:="urn:medir:gateways:personnelmanagement/PersonnelManagementGateway/EsisteAss"& _ 
            "unzioneResponsibilitaTraOperatorePaziente", ReplyAction:="*")>  _
        Function EsisteAssunzioneResponsibilitaTraOperatorePaziente(ByVal request As PersonnelManager.EsisteAssunzioneResponsibilitaTraOperatorePazienteRequest) As PersonnelManager.EsisteAssunzioneResponsibilitaTraOperatorePazienteResponse
    End Interface
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="TipoStatoAttivita", [Namespace]:="urn:medir:gateways:personnelmanagement:types:1.0")>  _
    Friend Enum TipoStatoAttivita
        
        '''<remarks/>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        A
        
        '''<remarks/>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        S
        
        '''<remarks/>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        P
        
        '''<remarks/>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        R
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="TipoFormaAssociativa", [Namespace]:="urn:medir:gateways:personnelmanagement:types:1.0")>  _
    Friend Enum TipoFormaAssociativa
        
        '''<remarks/>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        A
        
        '''<remarks/>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        G
        
        '''<remarks/>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        R
    End Enum
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SessoEnum", [Namespace]:="urn:medir:gateways:personnelmanagement:types:1.0")>  _
    Friend Enum SessoEnum
        
        '''<remarks/>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        M
        
        '''<remarks/>
        <System.Runtime.Serialization.EnumMemberAttribute()>  _
        F
        
        '''<remarks/>
        <System.Runtime.Serialization.EnumMemberAttribute(Value:="-")>  _
        Item_
    End Enum
    
End Namespace
