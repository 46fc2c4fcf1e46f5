' Holds the client side of a SOAP document repository service with two operations, providing a
' document and retrieving one. Each request or response body type is carried inside an unwrapped
' message contract class. The client's public methods take a bare body object and put it in the
' matching message class. They call the channel through the port-type interface and return just
' the body member of the reply. No state is kept between calls apart from what the underlying
' client base holds, so the two operations can be called in any order.
Option Compare Text
Option Strict On
Option Explicit On


Namespace DocumentRepositoryManager
    
    ''' <summary>
    ''' With IsWrapped set to false, the single body member becomes the SOAP body element itself,
    ''' with no enclosing element named after this class.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Friend Class ProvideDocumentRequest
        
        ''' <summary>
        ''' The XML element name and namespace on the wire come from this attribute, not from the
        ''' field name. Renaming the field is harmless, but changing Name or Namespace breaks
        ''' agreement with the service.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="ProvideDocumentRequest", [Namespace]:="urn:medir:gateway:documentRepository:types:1.0", Order:=0)>  _
        Public ProvideDocumentRequest1 As ProvideDocumentRequestType
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Lets a caller build the message and set its only body member in one step; the
        ''' parameterless form leaves the body Nothing.
        ''' </summary>
        Public Sub New(ByVal ProvideDocumentRequest1 As ProvideDocumentRequestType)
            MyBase.New
            Me.ProvideDocumentRequest1 = ProvideDocumentRequest1
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply message for the provide operation; its single body member is read directly as the SOAP
    ''' body element.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Friend Class ProvideDocumentResponse
        
        ''' <summary>
        ''' Must match the response element name and namespace the service sends, or the body member
        ''' stays Nothing after deserialization.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="ProvideDocumentResponse", [Namespace]:="urn:medir:gateway:documentRepository:types:1.0", Order:=0)>  _
        Public ProvideDocumentResponse1 As ProvideDocumentResponseType
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal ProvideDocumentResponse1 As ProvideDocumentResponseType)
            MyBase.New
            Me.ProvideDocumentResponse1 = ProvideDocumentResponse1
        End Sub
    End Class
    
    ''' <summary>
    ''' Request message for the retrieve operation, built the same way as the provide request.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Friend Class RetrieveDocumentRequest
        
        ''' <summary>
        ''' Carries the retrieve request body under the repository types namespace.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="RetrieveDocumentRequest", [Namespace]:="urn:medir:gateway:documentRepository:types:1.0", Order:=0)>  _
        Public RetrieveDocumentRequest1 As RetrieveDocumentRequestType
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal RetrieveDocumentRequest1 As RetrieveDocumentRequestType)
            MyBase.New
            Me.RetrieveDocumentRequest1 = RetrieveDocumentRequest1
        End Sub
    End Class
    
    ''' <summary>
    ''' Reply message for the retrieve operation.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Friend Class RetrieveDocumentResponse
        
        ''' <summary>
        ''' The element name must match what the service returns for the retrieve reply.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="RetrieveDocumentResponse", [Namespace]:="urn:medir:gateway:documentRepository:types:1.0", Order:=0)>  _
        Public RetrieveDocumentResponse1 As RetrieveDocumentResponseType
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal RetrieveDocumentResponse1 As RetrieveDocumentResponseType)
            MyBase.New
            Me.RetrieveDocumentResponse1 = RetrieveDocumentResponse1
        End Sub
    End Class
    
    ''' <summary>
    ''' The client inherits channel creation and lifetime from ClientBase and implements the
    ''' port-type interface by forwarding to that channel.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Friend Class DocumentRepositoryPortTypeClient
        Inherits System.ServiceModel.ClientBase(Of Global.MedirLibrary.DocumentRepositoryManager.DocumentRepositoryPortType)
        Implements Global.MedirLibrary.DocumentRepositoryManager.DocumentRepositoryPortType
        
        ''' <summary>
        ''' Reads the endpoint for this contract from the application configuration.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Picks a named endpoint element from configuration, for when more than one is defined.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Uses the named configuration but replaces its address with the given URI string.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Builds the endpoint fully in code, so no configuration entry is needed.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Explicit interface implementation working at the message-contract level. It hands the
        ''' message to the channel, which the base class creates when it is first accessed.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function DocumentRepositoryManager_DocumentRepositoryPortType_ProvideDocument(ByVal request As Global.MedirLibrary.DocumentRepositoryManager.ProvideDocumentRequest) As Global.MedirLibrary.DocumentRepositoryManager.ProvideDocumentResponse Implements Global.MedirLibrary.DocumentRepositoryManager.DocumentRepositoryPortType.ProvideDocument
            Return MyBase.Channel.ProvideDocument(request)
        End Function
        
        ''' <summary>
        ''' Wraps the body in a ProvideDocumentRequest and dispatches through the interface cast to
        ''' the forwarding method above, then unwraps the reply body. Exceptions from the channel
        ''' call are not caught here and reach the caller.
        ''' </summary>
        Public Function ProvideDocument(ByVal ProvideDocumentRequest1 As ProvideDocumentRequestType) As ProvideDocumentResponseType
            Dim inValue As Global.MedirLibrary.DocumentRepositoryManager.ProvideDocumentRequest = New Global.MedirLibrary.DocumentRepositoryManager.ProvideDocumentRequest()
            inValue.ProvideDocumentRequest1 = ProvideDocumentRequest1
            Dim retVal As Global.MedirLibrary.DocumentRepositoryManager.ProvideDocumentResponse = CType(Me,Global.MedirLibrary.DocumentRepositoryManager.DocumentRepositoryPortType).ProvideDocument(inValue)
            Return retVal.ProvideDocumentResponse1
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Function DocumentRepositoryManager_DocumentRepositoryPortType_RetrieveDocument(ByVal request As Global.MedirLibrary.DocumentRepositoryManager.RetrieveDocumentRequest) As Global.MedirLibrary.DocumentRepositoryManager.RetrieveDocumentResponse Implements Global.MedirLibrary.DocumentRepositoryManager.DocumentRepositoryPortType.RetrieveDocument
            Return MyBase.Channel.RetrieveDocument(request)
        End Function
        
        ''' <summary>
        ''' Same wrap, dispatch and unwrap sequence as ProvideDocument, using the retrieve message
        ''' types.
        ''' </summary>
        Public Function RetrieveDocument(ByVal RetrieveDocumentRequest1 As RetrieveDocumentRequestType) As RetrieveDocumentResponseType
            Dim inValue As Global.MedirLibrary.DocumentRepositoryManager.RetrieveDocumentRequest = New Global.MedirLibrary.DocumentRepositoryManager.RetrieveDocumentRequest()
            inValue.RetrieveDocumentRequest1 = RetrieveDocumentRequest1
            Dim retVal As Global.MedirLibrary.DocumentRepositoryManager.RetrieveDocumentResponse = CType(Me,Global.MedirLibrary.DocumentRepositoryManager.DocumentRepositoryPortType).RetrieveDocument(inValue)
            Return retVal.RetrieveDocumentResponse1
        End Function
    End Class
End Namespace
