' Defines the XML-serializable registry object classes of the ebXML RIM 3.0 namespace: users,
' services and their bindings and specification links, packages, organizations, extrinsic objects,
' external links, classification schemes and nodes, and auditable events. Each class stores its
' data in private fields behind properties, and every setter stores the value and then calls
' RaisePropertyChanged with that property's own name. The serialization attributes decide the wire
' shape: XmlElement properties become child elements in the sequence given by Order, and
' XmlAttribute properties become attributes on the owning element. Objects nest through typed
' fields: a service holds bindings, a binding holds specification links, and a classification
' scheme holds nodes that can hold further nodes.
Option Compare Text
Option Strict On
Option Explicit On


Namespace DocumentRegistryManager

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0")>  _
    Public Class UserType
        Inherits PersonType

    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0")>  _
    Public Class SpecificationLinkType
        Inherits RegistryObjectType

        ''' <summary>
        ''' Localized text that is written as the first child element of a specification link, ahead
        ''' of any UsageParameter elements.
        ''' </summary>
        Private usageDescriptionField As InternationalStringType

        ''' <summary>
        ''' Each entry is written as its own sibling UsageParameter element with no wrapper element,
        ''' so a Nothing array produces no UsageParameter elements at all.
        ''' </summary>
        Private usageParameterField() As String

        ''' <summary>
        ''' Kept as a plain string even though it is serialized with the anyURI data type, so
        ''' nothing here checks that the text is a well-formed URI.
        ''' </summary>
        Private serviceBindingField As String

        Private specificationObjectField As String

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute([Order]:=0)>  _
        Public Property UsageDescription() As InternationalStringType
            Get
                Return Me.usageDescriptionField
            End Get
            Set
                Me.usageDescriptionField = value
                ' No equality check comes before the notification, so assigning the value the
                ' property already holds still raises a change for UsageDescription.
                Me.RaisePropertyChanged("UsageDescription")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("UsageParameter", [Order]:=1)>  _
        Public Property UsageParameter() As String()
            Get
                Return Me.usageParameterField
            End Get
            Set
                ' The caller's array is stored by reference. Later edits to its elements change
                ' this object without passing through the setter, so they raise no change
                ' notification.
                Me.usageParameterField = value
                Me.RaisePropertyChanged("UsageParameter")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
        Public Property serviceBinding() As String
            Get
                Return Me.serviceBindingField
            End Get
            Set
                Me.serviceBindingField = value
                ' The name passed here must match the property's exact casing, serviceBinding,
                ' because it is the only link between the notification and the property.
                Me.RaisePropertyChanged("serviceBinding")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
        Public Property specificationObject() As String
            Get
                Return Me.specificationObjectField
            End Get
            Set
                Me.specificationObjectField = value
                Me.RaisePropertyChanged("specificationObject")
            End Set
        End Property

    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0")>  _
    Public Class ServiceBindingType
        Inherits RegistryObjectType

        ''' <summary>
        ''' Serialized as repeated SpecificationLink children placed directly under the binding
        ''' element, with no enclosing list element.
        ''' </summary>
        Private specificationLinkField() As SpecificationLinkType

        Private serviceField As String

        ''' <summary>
        ''' Written as an attribute. Like the other anyURI attributes, a value of Nothing leaves the
        ''' attribute out of the output.
        ''' </summary>
        Private accessURIField As String

        Private targetBindingField As String

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("SpecificationLink", [Order]:=0)>  _
        Public Property SpecificationLink() As SpecificationLinkType()
            Get
                Return Me.specificationLinkField
            End Get
            Set
                Me.specificationLinkField = value
                Me.RaisePropertyChanged("SpecificationLink")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
        Public Property service() As String
            Get
                Return Me.serviceField
            End Get
            Set
                Me.serviceField = value
                Me.RaisePropertyChanged("service")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
        Public Property accessURI() As String
            Get
                Return Me.accessURIField
            End Get
            Set
                Me.accessURIField = value
                Me.RaisePropertyChanged("accessURI")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
        Public Property targetBinding() As String
            Get
                Return Me.targetBindingField
            End Get
            Set
                Me.targetBindingField = value
                Me.RaisePropertyChanged("targetBinding")
            End Set
        End Property

    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0")>  _
    Public Class ServiceType
        Inherits RegistryObjectType

        ''' <summary>
        ''' A service owns its bindings by containment. Each ServiceBindingType carries its own
        ''' SpecificationLink array, which gives service, then binding, then link nesting in the
        ''' XML.
        ''' </summary>
        Private serviceBindingField() As ServiceBindingType

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("ServiceBinding", [Order]:=0)>  _
        Public Property ServiceBinding() As ServiceBindingType()
            Get
                Return Me.serviceBindingField
            End Get
            Set
                Me.serviceBindingField = value
                Me.RaisePropertyChanged("ServiceBinding")
            End Set
        End Property

    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0")>  _
    Public Class RegistryPackageType
        Inherits RegistryObjectType

        ''' <summary>
        ''' Typed as IdentifiableType, so the array can hold any subtype the serializer knows about.
        ''' Which element name each subtype is written under depends on how IdentifiableType and its
        ''' subtypes are declared.
        ''' </summary>
        Private registryObjectListField() As IdentifiableType

        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("Identifiable", IsNullable:=False),  _
         System.Xml.Serialization.XmlArrayAttribute([Order]:=0)>  _
        Public Property RegistryObjectList() As IdentifiableType()
            Get
                ' Unlike the flat arrays in the other classes, this one uses XmlArray plus
                ' XmlArrayItem: the entries sit inside a single RegistryObjectList wrapper
                ' element, and each entry is named Identifiable.
                Return Me.registryObjectListField
            End Get
            Set
                ' Because IsNullable is False on the item attribute, an entry that is Nothing is
                ' not written as an element marked nil.
                Me.registryObjectListField = value
                Me.RaisePropertyChanged("RegistryObjectList")
            End Set
        End Property

    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0")>  _
    Public Class OrganizationType
        Inherits RegistryObjectType

        ''' <summary>
        ''' The three contact arrays are written in Order 0, 1, 2: every Address, then every
        ''' TelephoneNumber, then every EmailAddress. This sequence must match the one the schema
        ''' expects.
        ''' </summary>
        Private addressField() As PostalAddressType

        Private telephoneNumberField() As TelephoneNumberType

        Private emailAddressField() As EmailAddressType

        ''' <summary>
        ''' Holds a reference to another organization as a URI string rather than an object, so
        ''' nothing here resolves it or checks for cycles.
        ''' </summary>
        Private parentField As String

        ''' <summary>
        ''' Also a URI reference, not an embedded person object. Resolving it is left to the caller.
        ''' </summary>
        Private primaryContactField As String

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Address", [Order]:=0)>  _
        Public Property Address() As PostalAddressType()
            Get
                Return Me.addressField
            End Get
            Set
                Me.addressField = value
                Me.RaisePropertyChanged("Address")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("TelephoneNumber", [Order]:=1)>  _
        Public Property TelephoneNumber() As TelephoneNumberType()
            Get
                Return Me.telephoneNumberField
            End Get
            Set
                Me.telephoneNumberField = value
                Me.RaisePropertyChanged("TelephoneNumber")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("EmailAddress", [Order]:=2)>  _
        Public Property EmailAddress() As EmailAddressType()
            Get
                Return Me.emailAddressField
            End Get
            Set
                Me.emailAddressField = value
                Me.RaisePropertyChanged("EmailAddress")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
        Public Property parent() As String
            Get
                Return Me.parentField
            End Get
            Set
                Me.parentField = value
                Me.RaisePropertyChanged("parent")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
        Public Property primaryContact() As String
            Get
                Return Me.primaryContactField
            End Get
            Set
                Me.primaryContactField = value
                Me.RaisePropertyChanged("primaryContact")
            End Set
        End Property

    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0")>  _
    Public Class ExtrinsicObjectType
        Inherits RegistryObjectType

        ''' <summary>
        ''' Optional version details written as the only child element specific to this type.
        ''' Nothing leaves the element out.
        ''' </summary>
        Private contentVersionInfoField As VersionInfoType

        Private mimeTypeField As String

        Private isOpaqueField As Boolean

        '''<remarks/>
        Public Sub New()
            ' The base constructor runs first, so the defaults set below are applied after
            ' whatever state RegistryObjectType initializes.
            MyBase.New
            ' Must stay equal to the DefaultValueAttribute on mimeType. The serializer leaves the
            ' attribute out when the value equals that default, and reading XML with no mimeType
            ' attribute keeps this constructor value. For example, a new object serializes with no
            ' mimeType attribute until it is set to something like "text/xml".
            Me.mimeTypeField = "application/octet-stream"
            ' Matches DefaultValue(false) on isOpaque, so opaque is written only when it is True.
            ' When the attribute is absent on input, the object stays False.
            Me.isOpaqueField = false
        End Sub

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute([Order]:=0)>  _
        Public Property ContentVersionInfo() As VersionInfoType
            Get
                Return Me.contentVersionInfoField
            End Get
            Set
                Me.contentVersionInfoField = value
                Me.RaisePropertyChanged("ContentVersionInfo")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(),  _
         System.ComponentModel.DefaultValueAttribute("application/octet-stream")>  _
        Public Property mimeType() As String
            Get
                Return Me.mimeTypeField
            End Get
            Set
                ' Setting mimeType back to the default string keeps the field in sync, but the
                ' attribute then drops out of the serialized output again.
                Me.mimeTypeField = value
                Me.RaisePropertyChanged("mimeType")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(),  _
         System.ComponentModel.DefaultValueAttribute(false)>  _
        Public Property isOpaque() As Boolean
            Get
                Return Me.isOpaqueField
            End Get
            Set
                ' A Boolean cannot be Nothing, so unlike the string attributes this value is never
                ' absent from the object. It only disappears from the XML through the
                ' default-value rule.
                Me.isOpaqueField = value
                Me.RaisePropertyChanged("isOpaque")
            End Set
        End Property

    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0")>  _
    Public Class ExternalLinkType
        Inherits RegistryObjectType

        ''' <summary>
        ''' The single piece of data this type adds to the base type: an anyURI attribute naming the
        ''' external resource.
        ''' </summary>
        Private externalURIField As String

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
        Public Property externalURI() As String
            Get
                Return Me.externalURIField
            End Get
            Set
                Me.externalURIField = value
                Me.RaisePropertyChanged("externalURI")
            End Set
        End Property

    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0")>  _
    Public Class ClassificationSchemeType
        Inherits RegistryObjectType

        ''' <summary>
        ''' Holds only the top-level nodes of the scheme. Deeper levels live in each node's own
        ''' ClassificationNode array.
        ''' </summary>
        Private classificationNodeField() As ClassificationNodeType

        ''' <summary>
        ''' Has no DefaultValueAttribute, unlike isOpaque, so the serializer has no default to
        ''' compare against and writes the attribute with False or True.
        ''' </summary>
        Private isInternalField As Boolean

        ''' <summary>
        ''' Stored as a URI string written as an attribute. No check ties it to the nodes actually
        ''' held in ClassificationNode.
        ''' </summary>
        Private nodeTypeField As String

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("ClassificationNode", [Order]:=0)>  _
        Public Property ClassificationNode() As ClassificationNodeType()
            Get
                Return Me.classificationNodeField
            End Get
            Set
                Me.classificationNodeField = value
                Me.RaisePropertyChanged("ClassificationNode")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property isInternal() As Boolean
            Get
                Return Me.isInternalField
            End Get
            Set
                Me.isInternalField = value
                Me.RaisePropertyChanged("isInternal")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
        Public Property nodeType() As String
            Get
                Return Me.nodeTypeField
            End Get
            Set
                Me.nodeTypeField = value
                Me.RaisePropertyChanged("nodeType")
            End Set
        End Property

    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0")>  _
    Public Class ClassificationNodeType
        Inherits RegistryObjectType

        ''' <summary>
        ''' The type refers to itself, so nodes form a tree of any depth that serializes as nested
        ''' ClassificationNode elements. A node placed inside its own descendants would make the
        ''' object graph cyclic.
        ''' </summary>
        Private classificationNodeField() As ClassificationNodeType

        ''' <summary>
        ''' A URI reference to the parent. It is kept apart from the containment array, and nothing
        ''' here makes the two agree.
        ''' </summary>
        Private parentField As String

        ''' <summary>
        ''' A plain attribute with no DataType, so any string is accepted and written as is.
        ''' </summary>
        Private codeField As String

        ''' <summary>
        ''' Stored exactly as assigned. Nothing here builds it from parent or code, so callers must
        ''' keep it consistent when they move or rename a node.
        ''' </summary>
        Private pathField As String

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("ClassificationNode", [Order]:=0)>  _
        Public Property ClassificationNode() As ClassificationNodeType()
            Get
                Return Me.classificationNodeField
            End Get
            Set
                Me.classificationNodeField = value
                Me.RaisePropertyChanged("ClassificationNode")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
        Public Property parent() As String
            Get
                Return Me.parentField
            End Get
            Set
                Me.parentField = value
                Me.RaisePropertyChanged("parent")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property code() As String
            Get
                Return Me.codeField
            End Get
            Set
                Me.codeField = value
                Me.RaisePropertyChanged("code")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property path() As String
            Get
                Return Me.pathField
            End Get
            Set
                Me.pathField = value
                Me.RaisePropertyChanged("path")
            End Set
        End Property

    End Class

    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0")>  _
    Public Class AuditableEventType
        Inherits RegistryObjectType

        ''' <summary>
        ''' Unlike most collections in this file, the affected objects are a single
        ''' ObjectRefListType child element, not a bare array, so the list element itself can be
        ''' Nothing.
        ''' </summary>
        Private affectedObjectsField As ObjectRefListType

        Private eventTypeField As String

        ''' <summary>
        ''' A Date value type that defaults to Date.MinValue when never set. Because it has no
        ''' DefaultValueAttribute, the serializer writes that minimum date rather than leaving the
        ''' attribute out.
        ''' </summary>
        Private timestampField As Date

        ''' <summary>
        ''' The acting user is referenced by a URI string, not by a UserType instance, so the event
        ''' does not embed the user's details.
        ''' </summary>
        Private userField As String

        Private requestIdField As String

        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute([Order]:=0)>  _
        Public Property affectedObjects() As ObjectRefListType
            Get
                Return Me.affectedObjectsField
            End Get
            Set
                Me.affectedObjectsField = value
                Me.RaisePropertyChanged("affectedObjects")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
        Public Property eventType() As String
            Get
                Return Me.eventTypeField
            End Get
            Set
                Me.eventTypeField = value
                Me.RaisePropertyChanged("eventType")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property timestamp() As Date
            Get
                Return Me.timestampField
            End Get
            Set
                ' The Date is stored as given. Its Kind (local, UTC or unspecified) affects how
                ' the serializer formats the attribute, so callers that need a fixed offset should
                ' set the Kind before assigning.
                Me.timestampField = value
                Me.RaisePropertyChanged("timestamp")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
        Public Property user() As String
            Get
                Return Me.userField
            End Get
            Set
                Me.userField = value
                Me.RaisePropertyChanged("user")
            End Set
        End Property

        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
        Public Property requestId() As String
            Get
                Return Me.requestIdField
            End Get
            Set
                ' Like the other anyURI attributes here, a value of Nothing leaves requestId out
                ' of the serialized event entirely.
                Me.requestIdField = value
                Me.RaisePropertyChanged("requestId")
            End Set
        End Property

    End Class

End Namespace
