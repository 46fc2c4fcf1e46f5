' Defines the client side of a WCF patient-management service for the three operations this client
' calls: IdentifyPatient, LoadScelta and GetStatoFSE, each keyed by one OID string. Each operation
' has a request and response message-contract pair whose single body member is the OID going out
' or the result coming back, and StatoFSE is the data contract returned by GetStatoFSE. For each
' operation, PatientManagementGatewayClient offers a convenience method that wraps the OID in a
' request and sends it through the contract interface to an implementing method. That method
' forwards the request to the WCF channel, and the convenience method unwraps the result. All
' calls on one client instance share the channel that ClientBase holds, so a channel that is
' closed or faulted affects every later call on that instance.
Option Compare Text
Option Strict On
Option Explicit On

Imports System.Runtime.Serialization

Namespace PatientIdentityManager
    
    ''' <summary>
    ''' Data contract for the GetStatoFSE result. The serializer writes its elements as GivenConsent
    ''' first (it has no Order), then DocumentIDPSEDS (Order 1) and RepositoryIDPSEDS (Order 2).
    ''' None of the three is required, so a reply that lacks any of them leaves that property
    ''' Nothing. Because the class implements IExtensibleDataObject, elements that this class does
    ''' not know about are kept and written back when the object is serialized again.
    ''' </summary>
    <System.Serializable(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="StatoFSE", [Namespace]:="urn:medir:gateways:patientmanagement:types:1.0")>  _
    Friend Class StatoFSE
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Left out of [Serializable] formatter output. Only DataContractSerializer fills and reads
        ''' this field through ExtensionData.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets the [Serializable] formatters read a stream that lacks this field and
        ''' leave it Nothing. The same holds for the two fields below.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private GivenConsentField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DocumentIDPSEDSField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RepositoryIDPSEDSField As String
        
        ''' <summary>
        ''' DataContractSerializer stores unknown incoming elements here and writes them back out.
        ''' Browsable(false) keeps the property out of property grids.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Friend Property GivenConsent() As String
            Get
                Return Me.GivenConsentField
            End Get
            Set
                ' Uses reference identity, not string equality. Assigning a different String
                ' instance with the same text still stores it and raises PropertyChanged, while
                ' assigning the same instance, or Nothing over Nothing, does neither.
                If (object.ReferenceEquals(Me.GivenConsentField, value) <> true) Then
                    Me.GivenConsentField = value
                    ' Raised after the field is updated, so a handler that reads the property sees
                    ' the new value.
                    Me.RaisePropertyChanged("GivenConsent")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=1)>  _
        Friend Property DocumentIDPSEDS() As String
            Get
                Return Me.DocumentIDPSEDSField
            End Get
            Set
                If (object.ReferenceEquals(Me.DocumentIDPSEDSField, value) <> true) Then
                    Me.DocumentIDPSEDSField = value
                    Me.RaisePropertyChanged("DocumentIDPSEDS")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Friend Property RepositoryIDPSEDS() As String
            Get
                Return Me.RepositoryIDPSEDSField
            End Get
            Set
                ' Same reference-identity check as the other setters. A newly deserialized string
                ' always counts as a change.
                If (object.ReferenceEquals(Me.RepositoryIDPSEDSField, value) <> true) Then
                    Me.RepositoryIDPSEDSField = value
                    Me.RaisePropertyChanged("RepositoryIDPSEDS")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected so that derived types can notify through the same event. RaiseEvent with no
        ''' subscribers does nothing, and handlers run synchronously on the thread of the setter.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' With IsWrapped, the body is one IdentifyPatient element in the types namespace that contains
    ''' the OID element. The wrapper name and namespace have to match what the service expects for
    ''' the operation.
    ''' </summary>
    <System.ServiceModel.MessageContractAttribute(WrapperName:="IdentifyPatient", WrapperNamespace:="urn:medir:gateways:patientmanagement:types:1.0", IsWrapped:=true),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend Class IdentifyPatientRequest
        
        ''' <summary>
        ''' Order 0 and the explicit namespace make OID the first element inside the wrapper,
        ''' qualified with the types namespace.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateways:patientmanagement:types:1.0", Order:=0)>  _
        Public OID As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Convenience constructor. The client methods below instead use the parameterless
        ''' constructor and set OID afterwards.
        ''' </summary>
        Public Sub New(ByVal OID As String)
            MyBase.New
            Me.OID = OID
        End Sub
    End Class
    
    ''' <summary>
    ''' The reply is read from an IdentifyPatientResponse wrapper. If the IdentifyPatientResult
    ''' element is absent, the field stays Nothing.
    ''' </summary>
    <System.ServiceModel.MessageContractAttribute(WrapperName:="IdentifyPatientResponse", WrapperNamespace:="urn:medir:gateways:patientmanagement:types:1.0", IsWrapped:=true),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend Class IdentifyPatientResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateways:patientmanagement:types:1.0", Order:=0)>  _
        Public IdentifyPatientResult As Patient
        
        ''' <summary>
        ''' The parameterless constructor is what WCF uses to create the response object before it
        ''' fills the body member.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal IdentifyPatientResult As Patient)
            MyBase.New
            Me.IdentifyPatientResult = IdentifyPatientResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Request for LoadScelta, with the same shape as IdentifyPatientRequest: one OID element
    ''' inside a LoadScelta wrapper.
    ''' </summary>
    <System.ServiceModel.MessageContractAttribute(WrapperName:="LoadScelta", WrapperNamespace:="urn:medir:gateways:patientmanagement:types:1.0", IsWrapped:=true),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend Class LoadSceltaRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateways:patientmanagement:types:1.0", Order:=0)>  _
        Public OID As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal OID As String)
            MyBase.New
            Me.OID = OID
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply wrapper for LoadScelta. Its single member holds the Scelta result, or Nothing if the
    ''' element is missing.
    ''' </summary>
    <System.ServiceModel.MessageContractAttribute(WrapperName:="LoadSceltaResponse", WrapperNamespace:="urn:medir:gateways:patientmanagement:types:1.0", IsWrapped:=true),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend Class LoadSceltaResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateways:patientmanagement:types:1.0", Order:=0)>  _
        Public LoadSceltaResult As Scelta
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal LoadSceltaResult As Scelta)
            MyBase.New
            Me.LoadSceltaResult = LoadSceltaResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Request for GetStatoFSE, built the same way: one OID element inside a GetStatoFSE wrapper.
    ''' </summary>
    <System.ServiceModel.MessageContractAttribute(WrapperName:="GetStatoFSE", WrapperNamespace:="urn:medir:gateways:patientmanagement:types:1.0", IsWrapped:=true),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend Class GetStatoFSERequest
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateways:patientmanagement:types:1.0", Order:=0)>  _
        Public OID As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal OID As String)
            MyBase.New
            Me.OID = OID
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply wrapper for GetStatoFSE. Its member carries the StatoFSE data contract defined above.
    ''' </summary>
    <System.ServiceModel.MessageContractAttribute(WrapperName:="GetStatoFSEResponse", WrapperNamespace:="urn:medir:gateways:patientmanagement:types:1.0", IsWrapped:=true),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Friend Class GetStatoFSEResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateways:patientmanagement:types:1.0", Order:=0)>  _
        Public GetStatoFSEResult As StatoFSE
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetStatoFSEResult As StatoFSE)
            MyBase.New
            Me.GetStatoFSEResult = GetStatoFSEResult
        End Sub
    End Class
    
    ''' <summary>
    ''' WCF proxy for the patient-management gateway. It implements the contract interface through
    ''' renamed methods and adds OID-only overloads that build and unwrap the message contracts.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Friend Class PatientManagementGatewayClient
        Inherits System.ServiceModel.ClientBase(Of Global.MedirLibrary.PatientIdentityManager.PatientManagementGateway)
        Implements Global.MedirLibrary.PatientIdentityManager.PatientManagementGateway
        
        ''' <summary>
        ''' Takes binding and address from the one endpoint in configuration for this contract. WCF
        ''' fails here if it cannot pick an endpoint unambiguously.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Selects a named endpoint element from configuration.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Uses the named configuration endpoint but replaces its address with this URI string.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Builds the client entirely in code, with no configuration lookup.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function PatientIdentityManager_PatientManagementGateway_IdentifyPatient(ByVal request As Global.MedirLibrary.PatientIdentityManager.IdentifyPatientRequest) As Global.MedirLibrary.PatientIdentityManager.IdentifyPatientResponse Implements Global.MedirLibrary.PatientIdentityManager.PatientManagementGateway.IdentifyPatient
            ' ClientBase creates and opens the channel on first access to Channel and reuses it
            ' for later calls. Exceptions from the transport or from service faults propagate
            ' unchanged.
            Return MyBase.Channel.IdentifyPatient(request)
        End Function
        
        Public Function IdentifyPatient(ByVal OID As String) As Global.MedirLibrary.PatientIdentityManager.Patient
            Dim inValue As Global.MedirLibrary.PatientIdentityManager.IdentifyPatientRequest = New Global.MedirLibrary.PatientIdentityManager.IdentifyPatientRequest()
            inValue.OID = OID
            ' The cast to the interface is needed because this class's own IdentifyPatient takes a
            ' String. Through the interface, the call binds to the implementing method above.
            ' Example: IdentifyPatient("x") creates a request with OID "x", sends it through that
            ' method to Channel.IdentifyPatient, and returns the IdentifyPatientResult of the
            ' reply.
            Dim retVal As Global.MedirLibrary.PatientIdentityManager.IdentifyPatientResponse = CType(Me,Global.MedirLibrary.PatientIdentityManager.PatientManagementGateway).IdentifyPatient(inValue)
            ' Returns Nothing when the reply carried no result element.
            Return retVal.IdentifyPatientResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function PatientIdentityManager_PatientManagementGateway_LoadScelta(ByVal request As Global.MedirLibrary.PatientIdentityManager.LoadSceltaRequest) As Global.MedirLibrary.PatientIdentityManager.LoadSceltaResponse Implements Global.MedirLibrary.PatientIdentityManager.PatientManagementGateway.LoadScelta
            Return MyBase.Channel.LoadScelta(request)
        End Function
        
        Public Function LoadScelta(ByVal OID As String) As Global.MedirLibrary.PatientIdentityManager.Scelta
            Dim inValue As Global.MedirLibrary.PatientIdentityManager.LoadSceltaRequest = New Global.MedirLibrary.PatientIdentityManager.LoadSceltaRequest()
            inValue.OID = OID
            ' Same route as IdentifyPatient: the interface cast reaches the implementing method,
            ' which forwards the request to the channel.
            Dim retVal As Global.MedirLibrary.PatientIdentityManager.LoadSceltaResponse = CType(Me,Global.MedirLibrary.PatientIdentityManager.PatientManagementGateway).LoadScelta(inValue)
            Return retVal.LoadSceltaResult
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function PatientIdentityManager_PatientManagementGateway_GetStatoFSE(ByVal request As Global.MedirLibrary.PatientIdentityManager.GetStatoFSERequest) As Global.MedirLibrary.PatientIdentityManager.GetStatoFSEResponse Implements Global.MedirLibrary.PatientIdentityManager.PatientManagementGateway.GetStatoFSE
            Return MyBase.Channel.GetStatoFSE(request)
        End Function
        
        Public Function GetStatoFSE(ByVal OID As String) As Global.MedirLibrary.PatientIdentityManager.StatoFSE
            Dim inValue As Global.MedirLibrary.PatientIdentityManager.GetStatoFSERequest = New Global.MedirLibrary.PatientIdentityManager.GetStatoFSERequest()
            inValue.OID = OID
            ' Same route again. The StatoFSE it returns was built by DataContractSerializer, so
            ' any unknown elements sit in its ExtensionData.
            Dim retVal As Global.MedirLibrary.PatientIdentityManager.GetStatoFSEResponse = CType(Me,Global.MedirLibrary.PatientIdentityManager.PatientManagementGateway).GetStatoFSE(inValue)
            Return retVal.GetStatoFSEResult
        End Function
    End Class
End Namespace
