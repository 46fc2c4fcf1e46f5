' Wraps a SOAP document-registry service for the rest of the library. A caller invokes one of the
' plain-argument methods on DocumentRegistryPortTypeClient. That method packs the argument into an
' unwrapped message-contract object and routes it through the explicit DocumentRegistryPortType
' implementation to the WCF channel. It then unpacks the single body member of the reply. Every
' request and response class here holds exactly one body member, so each message body is just that
' one element in the namespace given on the member. AssociationType1 and SubmitObjectsRequest are
' XML-serialized data types whose setters store the value first and then raise a change
' notification through the base type's RaisePropertyChanged.
Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Xml.Serialization
Imports System.ServiceModel
Imports MedirLibrary.DocumentRegistryManager


Namespace DocumentRegistryManager

    ''' <summary>
    ''' Serializes an association as three xs:anyURI attributes in the rim namespace, on top of
    ''' whatever RegistryObjectType contributes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0")>  _
    Public Class AssociationType1
        Inherits RegistryObjectType

        Private associationTypeField As String

        Private sourceObjectField As String

        Private targetObjectField As String

        ''' <summary>
        ''' Written as an XML attribute rather than a child element; when the value is Nothing,
        ''' XmlSerializer leaves the attribute out.
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
        Public Property associationType() As String
            Get
                Return Me.associationTypeField
            End Get
            Set
                ' The field is assigned before the notification so that handlers reading
                ' associationType see the new value; the event fires on every set, even when the
                ' value is unchanged.
                Me.associationTypeField = value
                Me.RaisePropertyChanged("associationType")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
        Public Property sourceObject() As String
            Get
                Return Me.sourceObjectField
            End Get
            Set
                Me.sourceObjectField = value
                Me.RaisePropertyChanged("sourceObject")
            End Set
        End Property

        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
        Public Property targetObject() As String
            Get
                Return Me.targetObjectField
            End Get
            Set
                Me.targetObjectField = value
                Me.RaisePropertyChanged("targetObject")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' With IsWrapped false, the SOAP body holds the member's element directly, with no
    ''' operation-named wrapper around it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Friend Class GetMetadataClinicalDocumentRequest

        ''' <summary>
        ''' Name maps this field to the element GetMetadataClinicalDocumentRequest, so the XML name
        ''' lacks the trailing 1 that the field carries.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="GetMetadataClinicalDocumentRequest", [Namespace]:="urn:medir:gateway:documentRegistry:types:1.0", Order:=0)>  _
        Public GetMetadataClinicalDocumentRequest1 As String

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal GetMetadataClinicalDocumentRequest1 As String)
            MyBase.New
            Me.GetMetadataClinicalDocumentRequest1 = GetMetadataClinicalDocumentRequest1
        End Sub
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Friend Class GetMetadataClinicalDocumentResponse

        ''' <summary>
        ''' No Name is given, so the body element is called AdhocQueryResponse and lives in the
        ''' query namespace, not the medir types namespace.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:oasis:names:tc:ebxml-regrep:xsd:query:3.0", Order:=0)>  _
        Public AdhocQueryResponse As AdhocQueryResponse

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal AdhocQueryResponse As AdhocQueryResponse)
            MyBase.New
            Me.AdhocQueryResponse = AdhocQueryResponse
        End Sub
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Friend Class GetMetadataClinicalDocumentsRequest

        ''' <summary>
        ''' Serialized as a QueryRequest element in the medir types namespace, even though its
        ''' content is a QueryRequestType.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateway:documentRegistry:types:1.0", Order:=0)>  _
        Public QueryRequest As QueryRequestType

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal QueryRequest As QueryRequestType)
            MyBase.New
            Me.QueryRequest = QueryRequest
        End Sub
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Friend Class GetMetadataClinicalDocumentsResponse

        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:oasis:names:tc:ebxml-regrep:xsd:query:3.0", Order:=0)>  _
        Public AdhocQueryResponse As AdhocQueryResponse

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal AdhocQueryResponse As AdhocQueryResponse)
            MyBase.New
            Me.AdhocQueryResponse = AdhocQueryResponse
        End Sub
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Friend Class LocateDocumentRequest

        ''' <summary>
        ''' As with the metadata request, Name drops the trailing 1, so the wire element is
        ''' LocateDocumentRequest.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="LocateDocumentRequest", [Namespace]:="urn:medir:gateway:documentRegistry:types:1.0", Order:=0)>  _
        Public LocateDocumentRequest1 As String

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal LocateDocumentRequest1 As String)
            MyBase.New
            Me.LocateDocumentRequest1 = LocateDocumentRequest1
        End Sub
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Friend Class LocateDocumentResponse

        ''' <summary>
        ''' The reply body is a single string element, LocateDocumentResponse, which LocateDocument
        ''' hands back unchanged.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute(Name:="LocateDocumentResponse", [Namespace]:="urn:medir:gateway:documentRegistry:types:1.0", Order:=0)>  _
        Public LocateDocumentResponse1 As String

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal LocateDocumentResponse1 As String)
            MyBase.New
            Me.LocateDocumentResponse1 = LocateDocumentResponse1
        End Sub
    End Class

    ''' <summary>
    ''' AnonymousType true means the schema gives this element no named type of its own; it is the
    ''' lcm SubmitObjectsRequest element itself.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:oasis:names:tc:ebxml-regrep:xsd:lcm:3.0")>  _
    Public Class SubmitObjectsRequest
        Inherits RegistryRequestType

        Private registryObjectListField() As IdentifiableType

        ''' <summary>
        ''' Serialized as a RegistryObjectList element in the rim namespace, with one Identifiable
        ''' child per array entry; IsNullable false writes no nil element for Nothing entries.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayItemAttribute("Identifiable", IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayAttribute([Namespace]:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0", Order:=0)>  _
        Public Property RegistryObjectList() As IdentifiableType()
            Get
                Return Me.registryObjectListField
            End Get
            Set
                Me.registryObjectListField = value
                Me.RaisePropertyChanged("RegistryObjectList")
            End Set
        End Property
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Friend Class SubmissionRequestRequest

        ''' <summary>
        ''' The SubmitObjectsRequest object becomes the whole SOAP body of a submission.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:oasis:names:tc:ebxml-regrep:xsd:lcm:3.0", Order:=0)>  _
        Public SubmitObjectsRequest As SubmitObjectsRequest

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal SubmitObjectsRequest As SubmitObjectsRequest)
            MyBase.New
            Me.SubmitObjectsRequest = SubmitObjectsRequest
        End Sub
    End Class

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(IsWrapped:=false)>  _
    Friend Class SubmissionRequestResponse

        ''' <summary>
        ''' The submission reply body is a RegistryResponse element in the rs namespace.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:oasis:names:tc:ebxml-regrep:xsd:rs:3.0", Order:=0)>  _
        Public RegistryResponse As RegistryResponseType

        Public Sub New()
            MyBase.New
        End Sub

        Public Sub New(ByVal RegistryResponse As RegistryResponseType)
            MyBase.New
            Me.RegistryResponse = RegistryResponse
        End Sub
    End Class

    ''' <summary>
    ''' Bridges the parameter-style public methods to the message-contract channel; ClientBase
    ''' supplies Channel and the connection lifecycle for the endpoint chosen by the constructor.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Friend Class DocumentRegistryPortTypeClient
        Inherits System.ServiceModel.ClientBase(Of Global.MedirLibrary.DocumentRegistryManager.DocumentRegistryPortType)
        Implements Global.MedirLibrary.DocumentRegistryManager.DocumentRegistryPortType

        ''' <summary>
        ''' Uses the default endpoint for this contract from the application configuration.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Selects a named endpoint from configuration; the two-argument forms keep that endpoint's
        ''' settings but replace its address.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub

        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub

        ''' <summary>
        ''' Builds the client from code alone, without reading endpoint configuration.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub

        ''' <summary>
        ''' This is the explicit interface member; it sends the whole request message over the
        ''' channel and returns the whole response message.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function DocumentRegistryManager_DocumentRegistryPortType_GetMetadataClinicalDocument(ByVal request As Global.MedirLibrary.DocumentRegistryManager.GetMetadataClinicalDocumentRequest) As Global.MedirLibrary.DocumentRegistryManager.GetMetadataClinicalDocumentResponse Implements Global.MedirLibrary.DocumentRegistryManager.DocumentRegistryPortType.GetMetadataClinicalDocument
            Return MyBase.Channel.GetMetadataClinicalDocument(request)
        End Function

        ''' <summary>
        ''' Wraps the id string in a request message, sends it, and returns only the
        ''' AdhocQueryResponse body.
        ''' </summary>
        Public Function GetMetadataClinicalDocument(ByVal GetMetadataClinicalDocumentRequest1 As String) As Global.MedirLibrary.DocumentRegistryManager.AdhocQueryResponse
            Dim inValue As Global.MedirLibrary.DocumentRegistryManager.GetMetadataClinicalDocumentRequest = New Global.MedirLibrary.DocumentRegistryManager.GetMetadataClinicalDocumentRequest()
            inValue.GetMetadataClinicalDocumentRequest1 = GetMetadataClinicalDocumentRequest1
            ' The cast to the interface reaches the explicit implementation above, because on the
            ' class that method is visible only under its long name.
            Dim retVal As Global.MedirLibrary.DocumentRegistryManager.GetMetadataClinicalDocumentResponse = CType(Me, Global.MedirLibrary.DocumentRegistryManager.DocumentRegistryPortType).GetMetadataClinicalDocument(inValue)
            ' Only the body member is returned; any other part of the response message is not
            ' exposed to the caller.
            Return retVal.AdhocQueryResponse
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function DocumentRegistryManager_DocumentRegistryPortType_GetMetadataClinicalDocuments(ByVal request As Global.MedirLibrary.DocumentRegistryManager.GetMetadataClinicalDocumentsRequest) As Global.MedirLibrary.DocumentRegistryManager.GetMetadataClinicalDocumentsResponse Implements Global.MedirLibrary.DocumentRegistryManager.DocumentRegistryPortType.GetMetadataClinicalDocuments
            Return MyBase.Channel.GetMetadataClinicalDocuments(request)
        End Function

        ''' <summary>
        ''' Sends a caller-built QueryRequestType and returns the query response body, following the
        ''' same pack, send, unpack path as GetMetadataClinicalDocument.
        ''' </summary>
        Public Function GetMetadataClinicalDocuments(ByVal QueryRequest As QueryRequestType) As Global.MedirLibrary.DocumentRegistryManager.AdhocQueryResponse
            Dim inValue As Global.MedirLibrary.DocumentRegistryManager.GetMetadataClinicalDocumentsRequest = New Global.MedirLibrary.DocumentRegistryManager.GetMetadataClinicalDocumentsRequest()
            inValue.QueryRequest = QueryRequest
            Dim retVal As Global.MedirLibrary.DocumentRegistryManager.GetMetadataClinicalDocumentsResponse = CType(Me, Global.MedirLibrary.DocumentRegistryManager.DocumentRegistryPortType).GetMetadataClinicalDocuments(inValue)
            Return retVal.AdhocQueryResponse
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function DocumentRegistryManager_DocumentRegistryPortType_LocateDocument(ByVal request As Global.MedirLibrary.DocumentRegistryManager.LocateDocumentRequest) As Global.MedirLibrary.DocumentRegistryManager.LocateDocumentResponse Implements Global.MedirLibrary.DocumentRegistryManager.DocumentRegistryPortType.LocateDocument
            Return MyBase.Channel.LocateDocument(request)
        End Function

        ''' <summary>
        ''' Sends a single string and returns the string body of the reply; the caller never sees
        ''' the message objects.
        ''' </summary>
        Public Function LocateDocument(ByVal LocateDocumentRequest1 As String) As String
            Dim inValue As Global.MedirLibrary.DocumentRegistryManager.LocateDocumentRequest = New Global.MedirLibrary.DocumentRegistryManager.LocateDocumentRequest()
            inValue.LocateDocumentRequest1 = LocateDocumentRequest1
            Dim retVal As Global.MedirLibrary.DocumentRegistryManager.LocateDocumentResponse = CType(Me, Global.MedirLibrary.DocumentRegistryManager.DocumentRegistryPortType).LocateDocument(inValue)
            Return retVal.LocateDocumentResponse1
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function DocumentRegistryManager_DocumentRegistryPortType_SubmissionRequest(ByVal request As Global.MedirLibrary.DocumentRegistryManager.SubmissionRequestRequest) As Global.MedirLibrary.DocumentRegistryManager.SubmissionRequestResponse Implements Global.MedirLibrary.DocumentRegistryManager.DocumentRegistryPortType.SubmissionRequest
            Return MyBase.Channel.SubmissionRequest(request)
        End Function

        ''' <summary>
        ''' Submits a prepared SubmitObjectsRequest, such as one whose RegistryObjectList holds
        ''' AssociationType1 entries, and returns the registry's RegistryResponseType status body.
        ''' </summary>
        Public Function SubmissionRequest(ByVal SubmitObjectsRequest As SubmitObjectsRequest) As RegistryResponseType
            Dim inValue As Global.MedirLibrary.DocumentRegistryManager.SubmissionRequestRequest = New Global.MedirLibrary.DocumentRegistryManager.SubmissionRequestRequest()
            inValue.SubmitObjectsRequest = SubmitObjectsRequest
            Dim retVal As Global.MedirLibrary.DocumentRegistryManager.SubmissionRequestResponse = CType(Me, Global.MedirLibrary.DocumentRegistryManager.DocumentRegistryPortType).SubmissionRequest(inValue)
            Return retVal.RegistryResponse
        End Function
    End Class
End Namespace
