' Provides a WCF client for the personnel management gateway, plus the message classes for two of
' its operations. PersonnelManagementGatewayClient inherits ClientBase, whose Channel proxy
' carries every call. Each operation appears twice on the class. One version implements the
' interface and forwards a whole request message to the channel. The other is a plain-argument
' overload that builds that request, calls the first version through the interface and returns the
' response's single result field. The request and response classes here fix the wire layout: one
' wrapper element in a fixed namespace, holding body members in a fixed order.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.ServiceModel
Imports System.Xml.Serialization


Namespace PersonnelManager
    
    ''' <summary>
    ''' Response message for GetAssunzioniResponsabilitaOperatore. With IsWrapped true, the body is
    ''' a single wrapper element of the given name and namespace, and the result is its only member.
    ''' DebuggerStepThrough makes the debugger step over this code. EditorBrowsable Advanced hides
    ''' the type from default IntelliSense listings, so callers normally see only the unwrapped
    ''' client overload. Friend keeps the type inside this assembly.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetAssunzioniResponsabilitaOperatoreResponse", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend Class GetAssunzioniResponsabilitaOperatoreResponse
        
        ''' <summary>
        ''' Order 0 makes this the first element inside the wrapper. The client overload
        ''' GetAssunzioniResponsabilitaOperatore returns this field exactly as received, even when
        ''' it is Nothing.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=0)>  _
        Public GetAssunzioniResponsabilitaOperatoreResult As OwnResponsibilityOperator
        
        ''' <summary>
        ''' The parameterless constructor leaves the result as Nothing, so the message can be
        ''' created empty and filled in afterwards.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Return
        End Sub
        
        ''' <summary>
        ''' Builds a response that already carries its result.
        ''' </summary>
        Public Sub New(ByVal GetAssunzioniResponsabilitaOperatoreResult As OwnResponsibilityOperator)
            MyBase.New
            ' The parameter has the same name as the field and hides it, so Me is needed to assign
            ' the field rather than the argument to itself.
            Me.GetAssunzioniResponsabilitaOperatoreResult = GetAssunzioniResponsabilitaOperatoreResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Request message for EsisteAssunzioneResponsibilitaTraOperatorePaziente. Its wrapper name has
    ''' no Request suffix, so on the wire the element carries the operation's own name, while the
    ''' response wrapper adds Response.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="EsisteAssunzioneResponsibilitaTraOperatorePaziente", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend Class EsisteAssunzioneResponsibilitaTraOperatorePazienteRequest
        
        ''' <summary>
        ''' Order 0 and Order 1 fix the element sequence: oidOperatore is always written before
        ''' oidPaziente inside the wrapper, whatever order the fields are assigned in.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=0)>  _
        Public oidOperatore As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=1)>  _
        Public oidPaziente As String
        
        Public Sub New()
            MyBase.New
            Return
        End Sub
        
        ''' <summary>
        ''' Sets both identifiers in one step. Both are Strings, so passing them in the wrong order
        ''' compiles but sends the patient id as the operator.
        ''' </summary>
        Public Sub New(ByVal oidOperatore As String, ByVal oidPaziente As String)
            MyBase.New
            Me.oidOperatore = oidOperatore
            Me.oidPaziente = oidPaziente
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="EsisteAssunzioneResponsibilitaTraOperatorePazienteResponse", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend Class EsisteAssunzioneResponsibilitaTraOperatorePazienteResponse
        
        ''' <summary>
        ''' The result is a value type, so it starts as False rather than Nothing, and a freshly
        ''' constructed response already reads False.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=0)>  _
        Public EsisteAssunzioneResponsibilitaTraOperatorePazienteResult As Boolean
        
        Public Sub New()
            MyBase.New
            Return
        End Sub
        
        ''' <summary>
        ''' Builds a response that already carries its Boolean result; Me is again needed because
        ''' the parameter hides the field.
        ''' </summary>
        Public Sub New(ByVal EsisteAssunzioneResponsibilitaTraOperatorePazienteResult As Boolean)
            MyBase.New
            Me.EsisteAssunzioneResponsibilitaTraOperatorePazienteResult = EsisteAssunzioneResponsibilitaTraOperatorePazienteResult
        End Sub
    End Class
    
    ''' <summary>
    ''' WCF client proxy for the PersonnelManagementGateway contract. ClientBase owns the underlying
    ''' channel and its lifetime, and callers use ClientBase members such as Close and Abort to end
    ''' it. Every operation can be reached in two ways: through the interface with message-contract
    ''' types, or through a plain-argument overload on this class.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Friend Class PersonnelManagementGatewayClient
        Inherits System.ServiceModel.ClientBase(Of PersonnelManagementGateway)
        Implements PersonnelManagementGateway
        
        ''' <summary>
        ''' Uses the endpoint for this contract from the application configuration; ClientBase
        ''' expects exactly one such endpoint there.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Selects a configured endpoint element by name, which is needed when the configuration
        ''' declares several endpoints for this contract.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Takes the binding and behaviors from the named configured endpoint but replaces its
        ''' address with the given URI string.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Same as the string overload, except that the address is an EndpointAddress, which can
        ''' also carry identity and headers.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Builds the client entirely in code from a binding and an address, without reading any
        ''' endpoint from configuration.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Interface implementation that hands the whole request message to the channel. Its
        ''' class-level name differs from the interface member's, so the overload below reaches it
        ''' through an interface cast.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function PersonnelManager_PersonnelManagementGateway_IdentifyPersonnel(ByVal request As IdentifyPersonnelRequest) As IdentifyPersonnelResponse Implements PersonnelManagementGateway.IdentifyPersonnel
            ' ClientBase creates the typed Channel proxy. Communication and fault exceptions from
            ' the service reach the caller unchanged, because nothing in this class catches them.
            Return MyBase.Channel.IdentifyPersonnel(request)
        End Function
        
        ''' <summary>
        ''' Looks up one Personnel by oid. It wraps the oid in a request, sends it through the
        ''' interface member above and returns the result field as received.
        ''' </summary>
        Public Function IdentifyPersonnel(ByVal oid As String) As Personnel
            Dim inValue As IdentifyPersonnelRequest = New IdentifyPersonnelRequest()
            inValue.oid = oid
            ' Casting Me to the interface dispatches to whichever class method carries the
            ' Implements clause, whatever its name. Every convenience overload in this class takes
            ' the same route.
            Dim retVal As IdentifyPersonnelResponse = CType(Me,PersonnelManagementGateway).IdentifyPersonnel(inValue)
            Return retVal.IdentifyPersonnelResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function PersonnelManager_PersonnelManagementGateway_AddPersonnelRecord(ByVal request As AddPersonnelRecordRequest) As AddPersonnelRecordResponse Implements PersonnelManagementGateway.AddPersonnelRecord
            Return MyBase.Channel.AddPersonnelRecord(request)
        End Function
        
        ''' <summary>
        ''' Sends a full Personnel object and returns the String the service places in the response.
        ''' </summary>
        Public Function AddPersonnelRecord(ByVal personnel As Personnel) As String
            Dim inValue As AddPersonnelRecordRequest = New AddPersonnelRecordRequest()
            inValue.personnel = personnel
            Dim retVal As AddPersonnelRecordResponse = CType(Me,PersonnelManagementGateway).AddPersonnelRecord(inValue)
            ' The result field is named InsertPersonnelResult, not AddPersonnelRecordResult, so
            ' the name of this member cannot be derived from the operation name.
            Return retVal.InsertPersonnelResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function PersonnelManager_PersonnelManagementGateway_AddOrganizationRecord(ByVal request As AddOrganizationRecordRequest) As AddOrganizationRecordResponse Implements PersonnelManagementGateway.AddOrganizationRecord
            Return MyBase.Channel.AddOrganizationRecord(request)
        End Function
        
        ''' <summary>
        ''' The brackets escape Structure, a VB keyword, in both the type name and the parameter
        ''' name. As a Sub, this overload gives the caller nothing back, so a caller learns of a
        ''' problem only through an exception.
        ''' </summary>
        Public Sub AddOrganizationRecord(ByVal [structure] As [Structure])
            Dim inValue As AddOrganizationRecordRequest = New AddOrganizationRecordRequest()
            inValue.[structure] = [structure]
            Dim retVal As AddOrganizationRecordResponse = CType(Me,PersonnelManagementGateway).AddOrganizationRecord(inValue)
        End Sub
        
        ''' <summary>
        ''' This interface implementation keeps the operation's own name; the overload below is told
        ''' apart by its parameter list.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SearchPersonnel(ByVal request As SearchPersonnelRequest) As SearchPersonnelResponse Implements PersonnelManagementGateway.SearchPersonnel
            Return MyBase.Channel.SearchPersonnel(request)
        End Function
        
        ''' <summary>
        ''' Places all four strings into the request as given, with no trimming and no Nothing
        ''' checks. Any meaning of an empty or missing value is left to the service.
        ''' </summary>
        Public Function SearchPersonnel(ByVal nome As String, ByVal cognome As String, ByVal asl As String, ByVal distretto As String) As Personnel()
            Dim inValue As SearchPersonnelRequest = New SearchPersonnelRequest()
            inValue.nome = nome
            inValue.cognome = cognome
            inValue.asl = asl
            inValue.distretto = distretto
            Dim retVal As SearchPersonnelResponse = CType(Me,PersonnelManagementGateway).SearchPersonnel(inValue)
            ' The array comes back as received, even when it is Nothing or empty.
            Return retVal.SearchPersonnelResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SearchSistemaSoftware(ByVal request As SearchSistemaSoftwareRequest) As SearchSistemaSoftwareResponse Implements PersonnelManagementGateway.SearchSistemaSoftware
            Return MyBase.Channel.SearchSistemaSoftware(request)
        End Function
        
        ''' <summary>
        ''' Sends an empty request message, since the operation takes no arguments, and returns the
        ''' Personnel array from the response.
        ''' </summary>
        Public Function SearchSistemaSoftware() As Personnel()
            Dim inValue As SearchSistemaSoftwareRequest = New SearchSistemaSoftwareRequest()
            Dim retVal As SearchSistemaSoftwareResponse = CType(Me,PersonnelManagementGateway).SearchSistemaSoftware(inValue)
            Return retVal.SearchSistemaSoftwareResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SearchOrganization(ByVal request As SearchOrganizationRequest) As SearchOrganizationResponse Implements PersonnelManagementGateway.SearchOrganization
            Return MyBase.Channel.SearchOrganization(request)
        End Function
        
        ''' <summary>
        ''' Searches by nomeAzienda, partitaIva and tipologia, each passed through unchanged, and
        ''' returns a [Structure] array.
        ''' </summary>
        Public Function SearchOrganization(ByVal nomeAzienda As String, ByVal partitaIva As String, ByVal tipologia As String) As [Structure]()
            Dim inValue As SearchOrganizationRequest = New SearchOrganizationRequest()
            inValue.nomeAzienda = nomeAzienda
            inValue.partitaIva = partitaIva
            inValue.tipologia = tipologia
            Dim retVal As SearchOrganizationResponse = CType(Me,PersonnelManagementGateway).SearchOrganization(inValue)
            Return retVal.SearchOrganizationResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function PersonnelManager_PersonnelManagementGateway_FindOrganization(ByVal request As FindOrganizationRequest) As FindOrganizationResponse Implements PersonnelManagementGateway.FindOrganization
            Return MyBase.Channel.FindOrganization(request)
        End Function
        
        ''' <summary>
        ''' Fetches a single [Structure] by oid. Unlike SearchOrganization, it returns one object
        ''' instead of an array.
        ''' </summary>
        Public Function FindOrganization(ByVal oid As String) As [Structure]
            Dim inValue As FindOrganizationRequest = New FindOrganizationRequest()
            inValue.oid = oid
            Dim retVal As FindOrganizationResponse = CType(Me,PersonnelManagementGateway).FindOrganization(inValue)
            Return retVal.FindOrganizationResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function PersonnelManager_PersonnelManagementGateway_UpdatePersonnelRecord(ByVal request As UpdatePersonnelRecordRequest) As UpdatePersonnelRecordResponse Implements PersonnelManagementGateway.UpdatePersonnelRecord
            Return MyBase.Channel.UpdatePersonnelRecord(request)
        End Function
        
        ''' <summary>
        ''' Sends an updated Personnel object. Like the other Sub overloads, it returns nothing, so
        ''' a failure reaches the caller only as an exception.
        ''' </summary>
        Public Sub UpdatePersonnelRecord(ByVal personnel As Personnel)
            Dim inValue As UpdatePersonnelRecordRequest = New UpdatePersonnelRecordRequest()
            inValue.personnel = personnel
            Dim retVal As UpdatePersonnelRecordResponse = CType(Me,PersonnelManagementGateway).UpdatePersonnelRecord(inValue)
        End Sub
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function PersonnelManager_PersonnelManagementGateway_UpdateOrganizationRecord(ByVal request As UpdateOrganizationRecordRequest) As UpdateOrganizationRecordResponse Implements PersonnelManagementGateway.UpdateOrganizationRecord
            Return MyBase.Channel.UpdateOrganizationRecord(request)
        End Function
        
        ''' <summary>
        ''' Sends an updated [Structure]; the keyword escaping and the behaviour match
        ''' AddOrganizationRecord.
        ''' </summary>
        Public Sub UpdateOrganizationRecord(ByVal [structure] As [Structure])
            Dim inValue As UpdateOrganizationRecordRequest = New UpdateOrganizationRecordRequest()
            inValue.[structure] = [structure]
            Dim retVal As UpdateOrganizationRecordResponse = CType(Me,PersonnelManagementGateway).UpdateOrganizationRecord(inValue)
        End Sub
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function PersonnelManager_PersonnelManagementGateway_SaveOwnResponsibilityOperator(ByVal request As SaveOwnResponsibilityOperatorRequest) As SaveOwnResponsibilityOperatorResponse Implements PersonnelManagementGateway.SaveOwnResponsibilityOperator
            Return MyBase.Channel.SaveOwnResponsibilityOperator(request)
        End Function
        
        ''' <summary>
        ''' Passes the byte array into the request without inspecting or validating it. The return
        ''' value is the Boolean the service puts in OwnResponsibilityOperatorResult.
        ''' </summary>
        Public Function SaveOwnResponsibilityOperator(ByVal signedOwnResponsibilityDocument() As Byte) As Boolean
            Dim inValue As SaveOwnResponsibilityOperatorRequest = New SaveOwnResponsibilityOperatorRequest()
            inValue.signedOwnResponsibilityDocument = signedOwnResponsibilityDocument
            Dim retVal As SaveOwnResponsibilityOperatorResponse = CType(Me,PersonnelManagementGateway).SaveOwnResponsibilityOperator(inValue)
            ' The response field name drops the Save prefix of the operation.
            Return retVal.OwnResponsibilityOperatorResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AssociaMedicoAFormaAssociativa(ByVal request As AssociaMedicoAFormaAssociativaRequest) As AssociaMedicoAFormaAssociativaResponse Implements PersonnelManagementGateway.AssociaMedicoAFormaAssociativa
            Return MyBase.Channel.AssociaMedicoAFormaAssociativa(request)
        End Function
        
        ''' <summary>
        ''' Both arguments are identifier Strings. Here personnel is an id, not the Personnel object
        ''' taken by AddPersonnelRecord and UpdatePersonnelRecord.
        ''' </summary>
        Public Sub AssociaMedicoAFormaAssociativa(ByVal personnel As String, ByVal idFormaAssociativa As String)
            Dim inValue As AssociaMedicoAFormaAssociativaRequest = New AssociaMedicoAFormaAssociativaRequest()
            inValue.personnel = personnel
            inValue.idFormaAssociativa = idFormaAssociativa
            Dim retVal As AssociaMedicoAFormaAssociativaResponse = CType(Me,PersonnelManagementGateway).AssociaMedicoAFormaAssociativa(inValue)
        End Sub
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function PersonnelManager_PersonnelManagementGateway_CreaFormaAssociativa(ByVal request As CreaFormaAssociativaRequest) As CreaFormaAssociativaResponse Implements PersonnelManagementGateway.CreaFormaAssociativa
            Return MyBase.Channel.CreaFormaAssociativa(request)
        End Function
        
        ''' <summary>
        ''' Sends a whole FormaAssociativa object. No identifier comes back to the caller.
        ''' </summary>
        Public Sub CreaFormaAssociativa(ByVal formaAssociativa As FormaAssociativa)
            Dim inValue As CreaFormaAssociativaRequest = New CreaFormaAssociativaRequest()
            inValue.formaAssociativa = formaAssociativa
            Dim retVal As CreaFormaAssociativaResponse = CType(Me,PersonnelManagementGateway).CreaFormaAssociativa(inValue)
        End Sub
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function PersonnelManager_PersonnelManagementGateway_CercaFormaAssociativa(ByVal request As CercaFormaAssociativaRequest) As CercaFormaAssociativaResponse Implements PersonnelManagementGateway.CercaFormaAssociativa
            Return MyBase.Channel.CercaFormaAssociativa(request)
        End Function
        
        ''' <summary>
        ''' Sends nomeForma and returns the FormaAssociativa array from the response.
        ''' </summary>
        Public Function CercaFormaAssociativa(ByVal nomeForma As String) As FormaAssociativa()
            Dim inValue As CercaFormaAssociativaRequest = New CercaFormaAssociativaRequest()
            inValue.nomeForma = nomeForma
            Dim retVal As CercaFormaAssociativaResponse = CType(Me,PersonnelManagementGateway).CercaFormaAssociativa(inValue)
            Return retVal.CercaFormaAssociativaResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function PersonnelManager_PersonnelManagementGateway_GetElencoMediciAssociatiByFormaAssociativa(ByVal request As GetElencoMediciAssociatiByFormaAssociativaRequest) As GetElencoMediciAssociatiByFormaAssociativaResponse Implements PersonnelManagementGateway.GetElencoMediciAssociatiByFormaAssociativa
            Return MyBase.Channel.GetElencoMediciAssociatiByFormaAssociativa(request)
        End Function
        
        ''' <summary>
        ''' Sends idFormaAssociativa and returns the Personnel array from the response.
        ''' </summary>
        Public Function GetElencoMediciAssociatiByFormaAssociativa(ByVal idFormaAssociativa As String) As Personnel()
            Dim inValue As GetElencoMediciAssociatiByFormaAssociativaRequest = New GetElencoMediciAssociatiByFormaAssociativaRequest()
            inValue.idFormaAssociativa = idFormaAssociativa
            Dim retVal As GetElencoMediciAssociatiByFormaAssociativaResponse = CType(Me,PersonnelManagementGateway).GetElencoMediciAssociatiByFormaAssociativa(inValue)
            Return retVal.GetElencoMediciAssociatiByFormaAssociativaResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function PersonnelManager_PersonnelManagementGateway_GetElencoMediciAssociatiByMedico(ByVal request As GetElencoMediciAssociatiByMedicoRequest) As GetElencoMediciAssociatiByMedicoResponse Implements PersonnelManagementGateway.GetElencoMediciAssociatiByMedico
            Return MyBase.Channel.GetElencoMediciAssociatiByMedico(request)
        End Function
        
        ''' <summary>
        ''' Same shape as the previous lookup, but keyed by a single oid; the result is again a
        ''' Personnel array.
        ''' </summary>
        Public Function GetElencoMediciAssociatiByMedico(ByVal oid As String) As Personnel()
            Dim inValue As GetElencoMediciAssociatiByMedicoRequest = New GetElencoMediciAssociatiByMedicoRequest()
            inValue.oid = oid
            Dim retVal As GetElencoMediciAssociatiByMedicoResponse = CType(Me,PersonnelManagementGateway).GetElencoMediciAssociatiByMedico(inValue)
            Return retVal.GetElencoMediciAssociatiByMedicoResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function PersonnelManager_PersonnelManagementGateway_GetPersonnelStatus(ByVal request As GetPersonnelStatusRequest) As GetPersonnelStatusResponse Implements PersonnelManagementGateway.GetPersonnelStatus
            Return MyBase.Channel.GetPersonnelStatus(request)
        End Function
        
        ''' <summary>
        ''' Returns the status as a plain String. SetPersonnelStatus likewise sends its new status
        ''' as a String, so nothing in this class constrains the set of values.
        ''' </summary>
        Public Function GetPersonnelStatus(ByVal oid As String) As String
            Dim inValue As GetPersonnelStatusRequest = New GetPersonnelStatusRequest()
            inValue.oid = oid
            Dim retVal As GetPersonnelStatusResponse = CType(Me,PersonnelManagementGateway).GetPersonnelStatus(inValue)
            Return retVal.GetPersonnelStatusResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetMedicoSostituto(ByVal request As GetMedicoSostitutoRequest) As GetMedicoSostitutoResponse Implements PersonnelManagementGateway.GetMedicoSostituto
            Return MyBase.Channel.GetMedicoSostituto(request)
        End Function
        
        ''' <summary>
        ''' data is a non-nullable Date, so a value must always be supplied. The full Date, time of
        ''' day included, goes into the request.
        ''' </summary>
        Public Function GetMedicoSostituto(ByVal oid As String, ByVal data As Date) As Personnel
            Dim inValue As GetMedicoSostitutoRequest = New GetMedicoSostitutoRequest()
            inValue.oid = oid
            inValue.data = data
            Dim retVal As GetMedicoSostitutoResponse = CType(Me,PersonnelManagementGateway).GetMedicoSostituto(inValue)
            Return retVal.GetMedicoSostitutoResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function PersonnelManager_PersonnelManagementGateway_GetElencoSostituzioni(ByVal request As GetElencoSostituzioniRequest) As GetElencoSostituzioniResponse Implements PersonnelManagementGateway.GetElencoSostituzioni
            Return MyBase.Channel.GetElencoSostituzioni(request)
        End Function
        
        ''' <summary>
        ''' Sends oid and returns the Sostituzione array from the response.
        ''' </summary>
        Public Function GetElencoSostituzioni(ByVal oid As String) As Sostituzione()
            Dim inValue As GetElencoSostituzioniRequest = New GetElencoSostituzioniRequest()
            inValue.oid = oid
            Dim retVal As GetElencoSostituzioniResponse = CType(Me,PersonnelManagementGateway).GetElencoSostituzioni(inValue)
            Return retVal.GetElencoSostituzioniResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function RimuoviMedicoDaFormaAssociativa(ByVal request As RimuoviMedicoDaFormaAssociativaRequest) As RimuoviMedicoDaFormaAssociativaResponse Implements PersonnelManagementGateway.RimuoviMedicoDaFormaAssociativa
            Return MyBase.Channel.RimuoviMedicoDaFormaAssociativa(request)
        End Function
        
        ''' <summary>
        ''' Takes the same two identifier Strings as AssociaMedicoAFormaAssociativa, in the same
        ''' order, and returns nothing.
        ''' </summary>
        Public Sub RimuoviMedicoDaFormaAssociativa(ByVal personnel As String, ByVal idFormaAssociativa As String)
            Dim inValue As RimuoviMedicoDaFormaAssociativaRequest = New RimuoviMedicoDaFormaAssociativaRequest()
            inValue.personnel = personnel
            inValue.idFormaAssociativa = idFormaAssociativa
            Dim retVal As RimuoviMedicoDaFormaAssociativaResponse = CType(Me,PersonnelManagementGateway).RimuoviMedicoDaFormaAssociativa(inValue)
        End Sub
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SetPersonnelStatus(ByVal request As SetPersonnelStatusRequest) As SetPersonnelStatusResponse Implements PersonnelManagementGateway.SetPersonnelStatus
            Return MyBase.Channel.SetPersonnelStatus(request)
        End Function
        
        ''' <summary>
        ''' datainizio is required, while datafine is Nullable(Of Date). For example, passing
        ''' Nothing for datafine sends a request whose datafine has no value. nuovoStatoAttivita is
        ''' sent as a free String.
        ''' </summary>
        Public Sub SetPersonnelStatus(ByVal oid As String, ByVal datainizio As Date, ByVal datafine As System.Nullable(Of Date), ByVal nuovoStatoAttivita As String)
            Dim inValue As SetPersonnelStatusRequest = New SetPersonnelStatusRequest()
            inValue.oid = oid
            inValue.datainizio = datainizio
            inValue.datafine = datafine
            inValue.nuovoStatoAttivita = nuovoStatoAttivita
            Dim retVal As SetPersonnelStatusResponse = CType(Me,PersonnelManagementGateway).SetPersonnelStatus(inValue)
        End Sub
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function SostituisciMedico(ByVal request As SostituisciMedicoRequest) As SostituisciMedicoResponse Implements PersonnelManagementGateway.SostituisciMedico
            Return MyBase.Channel.SostituisciMedico(request)
        End Function
        
        ''' <summary>
        ''' The two medico ids share one type, so swapping them still compiles but reverses the
        ''' roles. dataInizio is required, and dataFine may be Nothing.
        ''' </summary>
        Public Sub SostituisciMedico(ByVal oidMedicoSostituito As String, ByVal oidMedicoSostituto As String, ByVal dataInizio As Date, ByVal dataFine As System.Nullable(Of Date))
            Dim inValue As SostituisciMedicoRequest = New SostituisciMedicoRequest()
            inValue.oidMedicoSostituito = oidMedicoSostituito
            inValue.oidMedicoSostituto = oidMedicoSostituto
            inValue.dataInizio = dataInizio
            inValue.dataFine = dataFine
            Dim retVal As SostituisciMedicoResponse = CType(Me,PersonnelManagementGateway).SostituisciMedico(inValue)
        End Sub
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function PersonnelManager_PersonnelManagementGateway_GetAssunzioniResponsabilitaOperatore(ByVal request As GetAssunzioniResponsabilitaOperatoreRequest) As GetAssunzioniResponsabilitaOperatoreResponse Implements PersonnelManagementGateway.GetAssunzioniResponsabilitaOperatore
            Return MyBase.Channel.GetAssunzioniResponsabilitaOperatore(request)
        End Function
        
        ''' <summary>
        ''' Returns the OwnResponsibilityOperator from the response class declared at the top of
        ''' this file.
        ''' </summary>
        Public Function GetAssunzioniResponsabilitaOperatore(ByVal oidOperatore As String) As OwnResponsibilityOperator
            Dim inValue As GetAssunzioniResponsabilitaOperatoreRequest = New GetAssunzioniResponsabilitaOperatoreRequest()
            inValue.oidOperatore = oidOperatore
            Dim retVal As GetAssunzioniResponsabilitaOperatoreResponse = CType(Me,PersonnelManagementGateway).GetAssunzioniResponsabilitaOperatore(inValue)
            Return retVal.GetAssunzioniResponsabilitaOperatoreResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EsisteAssunzioneResponsibilitaTraOperatorePaziente(ByVal request As EsisteAssunzioneResponsibilitaTraOperatorePazienteRequest) As EsisteAssunzioneResponsibilitaTraOperatorePazienteResponse Implements PersonnelManagementGateway.EsisteAssunzioneResponsibilitaTraOperatorePaziente
            Return MyBase.Channel.EsisteAssunzioneResponsibilitaTraOperatorePaziente(request)
        End Function
        
        ''' <summary>
        ''' Fills the request declared above, so oidOperatore is sent before oidPaziente, as the
        ''' Order values require.
        ''' </summary>
        Public Function EsisteAssunzioneResponsibilitaTraOperatorePaziente(ByVal oidOperatore As String, ByVal oidPaziente As String) As Boolean
            Dim inValue As EsisteAssunzioneResponsibilitaTraOperatorePazienteRequest = New EsisteAssunzioneResponsibilitaTraOperatorePazienteRequest()
            inValue.oidOperatore = oidOperatore
            inValue.oidPaziente = oidPaziente
            Dim retVal As EsisteAssunzioneResponsibilitaTraOperatorePazienteResponse = CType(Me,PersonnelManagementGateway).EsisteAssunzioneResponsibilitaTraOperatorePaziente(inValue)
            ' Returns the Boolean from the response; a response whose field was never set reads
            ' False.
            Return retVal.EsisteAssunzioneResponsibilitaTraOperatorePazienteResult
        End Function
    End Class
End Namespace
