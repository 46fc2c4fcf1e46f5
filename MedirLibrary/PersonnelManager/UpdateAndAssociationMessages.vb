' Defines the WCF message contracts exchanged with the personnel-management service in the
' PersonnelManager namespace. Operations are modelled as request classes that carry call arguments
' and response classes that carry results. Every class is wrapped, so its body members travel as
' child elements of one XML element named by WrapperName in the shared urn namespace. The Order
' values fix the sequence of those children. The classes hold only public fields and constructors,
' with no logic or shared state. The file options make = on strings case-insensitive and forbid
' implicit narrowing conversions and undeclared variables.
Option Compare Text
Option Strict On
Option Explicit On


Namespace PersonnelManager
    
    ''' <summary>
    ''' The result of an organization search, carried as an array of [Structure]. The attributes
    ''' seen on every class in this file have these effects: Friend keeps the type inside this
    ''' assembly, DebuggerStepThrough makes the debugger step over its constructors, and
    ''' EditorBrowsable Advanced hides it from IntelliSense where advanced members are filtered. The
    ''' wire name is SearchOrganizationResponse from WrapperName, not from the class name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="SearchOrganizationResponse", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class SearchOrganizationResponse
        
        ''' <summary>
        ''' This is the only body member, so it is the single child of the wrapper element. As an
        ''' array it can hold zero, one or many entries. It stays Nothing until it is assigned, so
        ''' readers must handle Nothing as well as an empty array before indexing.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=0)>  _
        Public SearchOrganizationResult() As [Structure]
        
        ''' <summary>
        ''' The parameterless constructor lets the serialization runtime create an empty instance
        ''' and then assign the fields. Built this way, SearchOrganizationResult is Nothing.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Arrays are reference types, so this stores the caller's array itself. Later changes the
        ''' caller makes to its elements show up in the message.
        ''' </summary>
        Public Sub New(ByVal SearchOrganizationResult() As [Structure])
            MyBase.New
            Me.SearchOrganizationResult = SearchOrganizationResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Request for looking up a single organization by one string key. Its wrapper is named
    ''' FindOrganization, without the Request suffix, because element names on the wire come from
    ''' the attribute and not from the class name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="FindOrganization", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class FindOrganizationRequest
        
        ''' <summary>
        ''' With no explicit Name, a body member is written under its field name, so renaming this
        ''' field changes the element the service receives.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=0)>  _
        Public oid As String
        
        ''' <summary>
        ''' Leaves oid as Nothing. It is used when the runtime builds the object before filling it.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal oid As String)
            MyBase.New
            Me.oid = oid
        End Sub
    End Class
    
    ''' <summary>
    ''' Unlike SearchOrganizationResponse, the lookup result is a single [Structure] rather than an
    ''' array. Code that switches between the two operations must change how it reads the result.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="FindOrganizationResponse", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class FindOrganizationResponse
        
        ''' <summary>
        ''' The element name FindOrganizationResult follows the field name, matching the wrapper
        ''' name with Result appended.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=0)>  _
        Public FindOrganizationResult As [Structure]
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The reference passed in is stored directly. Nothing is allowed, because the constructor
        ''' does no checks.
        ''' </summary>
        Public Sub New(ByVal FindOrganizationResult As [Structure])
            MyBase.New
            Me.FindOrganizationResult = FindOrganizationResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Sends a whole Personnel object as the single argument of the UpdatePersonnelRecord
    ''' operation.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="UpdatePersonnelRecord", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class UpdatePersonnelRecordRequest
        
        ''' <summary>
        ''' VB identifiers are case-insensitive, so the field name and its type name are the same
        ''' word. The As clause still resolves to the Personnel type.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=0)>  _
        Public personnel As Personnel
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the given object reference as is, without copying or checking it.
        ''' </summary>
        Public Sub New(ByVal personnel As Personnel)
            MyBase.New
            Me.personnel = personnel
        End Sub
    End Class
    
    ''' <summary>
    ''' Declares no body members, so the reply it matches is an empty wrapper element. The class
    ''' only gives the operation a typed return value.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="UpdatePersonnelRecordResponse", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class UpdatePersonnelRecordResponse
        
        Public Sub New()
            MyBase.New
        End Sub
    End Class
    
    ''' <summary>
    ''' Carries one [Structure] as the argument of UpdateOrganizationRecord, the same type returned
    ''' by FindOrganizationResponse. A found record can therefore be edited and sent back through
    ''' this request.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="UpdateOrganizationRecord", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class UpdateOrganizationRecordRequest
        
        ''' <summary>
        ''' The square brackets escape Structure, which is a VB keyword. The field name and the type
        ''' name need them in both places.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=0)>  _
        Public [structure] As [Structure]
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The bracketed parameter shadows the field, so Me. is needed to reach the field on the
        ''' left-hand side.
        ''' </summary>
        Public Sub New(ByVal [structure] As [Structure])
            MyBase.New
            Me.[structure] = [structure]
        End Sub
    End Class
    
    ''' <summary>
    ''' Empty reply for the organization update. No fields means there is nothing to read beyond the
    ''' fact that the call returned.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="UpdateOrganizationRecordResponse", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class UpdateOrganizationRecordResponse
        
        Public Sub New()
            MyBase.New
        End Sub
    End Class
    
    ''' <summary>
    ''' Request whose wrapper name, OwnResponsibilityOperator, differs from the class name. Renaming
    ''' the class leaves the wire format unchanged, but editing WrapperName breaks the match with
    ''' the service.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="OwnResponsibilityOperator", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class SaveOwnResponsibilityOperatorRequest
        
        ''' <summary>
        ''' A raw byte array. XML serializers write it as base64 text, so the message grows by about
        ''' a third of the document size.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=0)>  _
        Public signedOwnResponsibilityDocument() As Byte
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Keeps a reference to the caller's buffer. Changing the bytes before the message is sent
        ''' changes what is sent.
        ''' </summary>
        Public Sub New(ByVal signedOwnResponsibilityDocument() As Byte)
            MyBase.New
            Me.signedOwnResponsibilityDocument = signedOwnResponsibilityDocument
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply to OwnResponsibilityOperator. Its wrapper name follows the request wrapper with
    ''' Response appended, not the class name.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="OwnResponsibilityOperatorResponse", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class SaveOwnResponsibilityOperatorResponse
        
        ''' <summary>
        ''' Boolean is a value type. An instance built with the parameterless constructor reads
        ''' False until the field is set.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=0)>  _
        Public OwnResponsibilityOperatorResult As Boolean
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal OwnResponsibilityOperatorResult As Boolean)
            MyBase.New
            Me.OwnResponsibilityOperatorResult = OwnResponsibilityOperatorResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Request with two string arguments, written in the order personnel then idFormaAssociativa.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="AssociaMedicoAFormaAssociativa", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class AssociaMedicoAFormaAssociativaRequest
        
        ''' <summary>
        ''' Here personnel is a String key, not a Personnel object as in
        ''' UpdatePersonnelRecordRequest, so callers pass an identifier rather than a record.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=0)>  _
        Public personnel As String
        
        ''' <summary>
        ''' Order 1 places this element after personnel. Swapping the Order values would reorder the
        ''' children inside the wrapper element.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=1)>  _
        Public idFormaAssociativa As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Both parameters are String, so swapping the arguments still compiles under Option Strict
        ''' and sends each value in the other's element.
        ''' </summary>
        Public Sub New(ByVal personnel As String, ByVal idFormaAssociativa As String)
            MyBase.New
            Me.personnel = personnel
            Me.idFormaAssociativa = idFormaAssociativa
        End Sub
    End Class
    
    ''' <summary>
    ''' Empty reply. The association call returns no data through this contract.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="AssociaMedicoAFormaAssociativaResponse", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class AssociaMedicoAFormaAssociativaResponse
        
        Public Sub New()
            MyBase.New
        End Sub
    End Class
    
    ''' <summary>
    ''' Sends one FormaAssociativa object to CreaFormaAssociativa. The reply class declares no
    ''' fields, so no identifier comes back through this pair.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="CreaFormaAssociativa", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class CreaFormaAssociativaRequest
        
        ''' <summary>
        ''' The stored reference can be Nothing, since no constructor checks it.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=0)>  _
        Public formaAssociativa As FormaAssociativa
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal formaAssociativa As FormaAssociativa)
            MyBase.New
            Me.formaAssociativa = formaAssociativa
        End Sub
    End Class
    
    ''' <summary>
    ''' Empty reply for the create operation.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="CreaFormaAssociativaResponse", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class CreaFormaAssociativaResponse
        
        Public Sub New()
            MyBase.New
        End Sub
    End Class
    
    ''' <summary>
    ''' Search request keyed by a single string, nomeForma. Its results come back in
    ''' CercaFormaAssociativaResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="CercaFormaAssociativa", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class CercaFormaAssociativaRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=0)>  _
        Public nomeForma As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the string as given. An empty string and Nothing both pass through unchecked.
        ''' </summary>
        Public Sub New(ByVal nomeForma As String)
            MyBase.New
            Me.nomeForma = nomeForma
        End Sub
    End Class
    
    ''' <summary>
    ''' Returns the search hits as a FormaAssociativa array, so zero, one or many matches fit the
    ''' same field.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="CercaFormaAssociativaResponse", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class CercaFormaAssociativaResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=0)>  _
        Public CercaFormaAssociativaResult() As FormaAssociativa
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Shares the caller's array reference instead of copying it.
        ''' </summary>
        Public Sub New(ByVal CercaFormaAssociativaResult() As FormaAssociativa)
            MyBase.New
            Me.CercaFormaAssociativaResult = CercaFormaAssociativaResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Asks for the Personnel entries linked to one FormaAssociativa, identified by the same
    ''' idFormaAssociativa string used in the association requests.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetElencoMediciAssociatiByFormaAssociativa", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class GetElencoMediciAssociatiByFormaAssociativaRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=0)>  _
        Public idFormaAssociativa As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Parameter and field share a name. Me. selects the field.
        ''' </summary>
        Public Sub New(ByVal idFormaAssociativa As String)
            MyBase.New
            Me.idFormaAssociativa = idFormaAssociativa
        End Sub
    End Class
    
    ''' <summary>
    ''' List reply holding an array of full Personnel objects, not the string keys that
    ''' AssociaMedicoAFormaAssociativaRequest takes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetElencoMediciAssociatiByFormaAssociativaResponse", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class GetElencoMediciAssociatiByFormaAssociativaResponse
        
        ''' <summary>
        ''' The field stays Nothing until assigned. Code that loops over it needs to test for
        ''' Nothing first.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=0)>  _
        Public GetElencoMediciAssociatiByFormaAssociativaResult() As Personnel
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetElencoMediciAssociatiByFormaAssociativaResult() As Personnel)
            MyBase.New
            Me.GetElencoMediciAssociatiByFormaAssociativaResult = GetElencoMediciAssociatiByFormaAssociativaResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Request shaped like FindOrganizationRequest, with one oid string, but for the list of
    ''' associated Personnel tied to that key.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetElencoMediciAssociatiByMedico", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class GetElencoMediciAssociatiByMedicoRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=0)>  _
        Public oid As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal oid As String)
            MyBase.New
            Me.oid = oid
        End Sub
    End Class
    
    ''' <summary>
    ''' Returns the same Personnel array type as GetElencoMediciAssociatiByFormaAssociativaResponse,
    ''' so both results can be handled by the same code.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetElencoMediciAssociatiByMedicoResponse", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class GetElencoMediciAssociatiByMedicoResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=0)>  _
        Public GetElencoMediciAssociatiByMedicoResult() As Personnel
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetElencoMediciAssociatiByMedicoResult() As Personnel)
            MyBase.New
            Me.GetElencoMediciAssociatiByMedicoResult = GetElencoMediciAssociatiByMedicoResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Status lookup keyed by one oid string. It pairs with SetPersonnelStatusRequest, which writes
    ''' a status.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetPersonnelStatus", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class GetPersonnelStatusRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=0)>  _
        Public oid As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal oid As String)
            MyBase.New
            Me.oid = oid
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply holding the status as plain text.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetPersonnelStatusResponse", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class GetPersonnelStatusResponse
        
        ''' <summary>
        ''' A String rather than an enum, so any value the service sends passes through. Comparisons
        ''' on it in this file are case-insensitive because of Option Compare Text.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=0)>  _
        Public GetPersonnelStatusResult As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetPersonnelStatusResult As String)
            MyBase.New
            Me.GetPersonnelStatusResult = GetPersonnelStatusResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Request with a string key followed by a Date, in Order 0 then 1.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetMedicoSostituto", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class GetMedicoSostitutoRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=0)>  _
        Public oid As String
        
        ''' <summary>
        ''' Date is a value type and can never be Nothing. After the parameterless constructor it
        ''' holds the default, midnight on 1 January of year 1, until assigned.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=1)>  _
        Public data As Date
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Both values are copied into the fields. The Date is copied by value, so later changes to
        ''' the caller's variable do not affect the message.
        ''' </summary>
        Public Sub New(ByVal oid As String, ByVal data As Date)
            MyBase.New
            Me.oid = oid
            Me.data = data
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply holding a single Personnel object rather than an array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetMedicoSostitutoResponse", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class GetMedicoSostitutoResponse
        
        ''' <summary>
        ''' The element name GetMedicoSostitutoResult follows the field name.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=0)>  _
        Public GetMedicoSostitutoResult As Personnel
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetMedicoSostitutoResult As Personnel)
            MyBase.New
            Me.GetMedicoSostitutoResult = GetMedicoSostitutoResult
        End Sub
    End Class
    
    ''' <summary>
    ''' One-key request whose reply is a list of Sostituzione entries.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetElencoSostituzioni", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class GetElencoSostituzioniRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=0)>  _
        Public oid As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal oid As String)
            MyBase.New
            Me.oid = oid
        End Sub
    End Class
    
    ''' <summary>
    ''' Array reply. It may hold any number of Sostituzione objects, or stay Nothing when unset.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetElencoSostituzioniResponse", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class GetElencoSostituzioniResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=0)>  _
        Public GetElencoSostituzioniResult() As Sostituzione
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the caller's array reference directly.
        ''' </summary>
        Public Sub New(ByVal GetElencoSostituzioniResult() As Sostituzione)
            MyBase.New
            Me.GetElencoSostituzioniResult = GetElencoSostituzioniResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Same shape as AssociaMedicoAFormaAssociativaRequest, with two strings in the same order, but
    ''' under the RimuoviMedicoDaFormaAssociativa wrapper. Only the wrapper name tells the two calls
    ''' apart on the wire.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="RimuoviMedicoDaFormaAssociativa", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class RimuoviMedicoDaFormaAssociativaRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=0)>  _
        Public personnel As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=1)>  _
        Public idFormaAssociativa As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' As with the association request, both arguments are strings, so passing them in the
        ''' wrong order is not caught at compile time.
        ''' </summary>
        Public Sub New(ByVal personnel As String, ByVal idFormaAssociativa As String)
            MyBase.New
            Me.personnel = personnel
            Me.idFormaAssociativa = idFormaAssociativa
        End Sub
    End Class
    
    ''' <summary>
    ''' Empty reply for the removal call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="RimuoviMedicoDaFormaAssociativaResponse", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class RimuoviMedicoDaFormaAssociativaResponse
        
        Public Sub New()
            MyBase.New
        End Sub
    End Class
    
    ''' <summary>
    ''' Status change carrying four members in Order 0 to 3: key, start date, optional end date and
    ''' new status text.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="SetPersonnelStatus", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class SetPersonnelStatusRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=0)>  _
        Public oid As String
        
        ''' <summary>
        ''' A plain Date, so a start date is always present and defaults to year 1 if left unset.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=1)>  _
        Public datainizio As Date
        
        ''' <summary>
        ''' Nullable(Of Date) lets the caller leave the end date without a value. For example,
        ''' New("k", start, Nothing, "s") leaves datafine.HasValue False, while datainizio must
        ''' still hold a real Date.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=2)>  _
        Public datafine As System.Nullable(Of Date)
        
        ''' <summary>
        ''' Free text of the same String type that GetPersonnelStatusResponse returns, so a value
        ''' read there can be sent back here.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=3)>  _
        Public nuovoStatoAttivita As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The parameter order matches the Order values, making positional construction follow the
        ''' element sequence on the wire.
        ''' </summary>
        Public Sub New(ByVal oid As String, ByVal datainizio As Date, ByVal datafine As System.Nullable(Of Date), ByVal nuovoStatoAttivita As String)
            MyBase.New
            Me.oid = oid
            Me.datainizio = datainizio
            Me.datafine = datafine
            Me.nuovoStatoAttivita = nuovoStatoAttivita
        End Sub
    End Class
    
    ''' <summary>
    ''' Empty reply for the status change.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="SetPersonnelStatusResponse", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class SetPersonnelStatusResponse
        
        Public Sub New()
            MyBase.New
        End Sub
    End Class
    
    ''' <summary>
    ''' Substitution request with two string keys followed by a required start date and an optional
    ''' end date.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="SostituisciMedico", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class SostituisciMedicoRequest
        
        ''' <summary>
        ''' Order 0 sends this key first. The constructor also takes it as its first argument.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=0)>  _
        Public oidMedicoSostituito As String
        
        ''' <summary>
        ''' Has the same type as the field above. Swapping the two constructor arguments compiles
        ''' and reverses the roles of the two keys.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=1)>  _
        Public oidMedicoSostituto As String
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=2)>  _
        Public dataInizio As Date
        
        ''' <summary>
        ''' Nullable, matching datafine in SetPersonnelStatusRequest, so the end date can be omitted
        ''' while dataInizio cannot.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=3)>  _
        Public dataFine As System.Nullable(Of Date)
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Copies the two strings and both dates into the fields. The nullable end date keeps its
        ''' HasValue state.
        ''' </summary>
        Public Sub New(ByVal oidMedicoSostituito As String, ByVal oidMedicoSostituto As String, ByVal dataInizio As Date, ByVal dataFine As System.Nullable(Of Date))
            MyBase.New
            Me.oidMedicoSostituito = oidMedicoSostituito
            Me.oidMedicoSostituto = oidMedicoSostituto
            Me.dataInizio = dataInizio
            Me.dataFine = dataFine
        End Sub
    End Class
    
    ''' <summary>
    ''' Empty reply for the substitution call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="SostituisciMedicoResponse", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class SostituisciMedicoResponse
        
        Public Sub New()
            MyBase.New
        End Sub
    End Class
    
    ''' <summary>
    ''' Request keyed by the string oidOperatore. Its wrapper name,
    ''' GetAssunzioniResponsabilitaOperatore, is the element the service expects for this call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetAssunzioniResponsabilitaOperatore", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class GetAssunzioniResponsabilitaOperatoreRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute(Namespace:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=0)>  _
        Public oidOperatore As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the key as given. Nothing or an empty string is not rejected here.
        ''' </summary>
        Public Sub New(ByVal oidOperatore As String)
            MyBase.New
            Me.oidOperatore = oidOperatore
        End Sub
    End Class
    
End Namespace
