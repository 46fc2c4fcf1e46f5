' Holds XML-serializable classes for an ebXML registry query response. AdhocQueryResponse carries
' a paging window and a list of registry objects of mixed kinds, all typed through the common base
' IdentifiableType. XmlSerializer uses these mappings in both directions. On read, the element
' name of each list item picks its concrete class. On write, the XmlInclude list on the base lets
' subclasses appear wherever the base type is declared. Every property setter stores the value
' first and then raises PropertyChanged with the property's name, so listeners always see the
' updated field.
Option Compare Text

Imports System.Xml
Imports System.Xml.XPath
Imports System.Xml.Schema
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.ServiceModel

Namespace DocumentRegistryManager

    ''' <summary>
    ''' Anonymous type in the query namespace. It maps the content of the AdhocQueryResponse element
    ''' itself, while the object list below is written in the rim namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute(AnonymousType:=true, [Namespace]:="urn:oasis:names:tc:ebxml-regrep:xsd:query:3.0")>  _
    Public Class AdhocQueryResponse
        Inherits RegistryResponseType
        
        ''' <summary>
        ''' Holds objects of different concrete subclasses side by side. When it is Nothing, the
        ''' wrapping RegistryObjectList element is left out on write.
        ''' </summary>
        Private registryObjectListField() As IdentifiableType
        
        ''' <summary>
        ''' Kept as text because xsd:integer is mapped to String by XmlSerializer. The initial "0"
        ''' matches the DefaultValue declared on the property, so a new response and a response read
        ''' without the attribute agree.
        ''' </summary>
        Private startIndexField As String = "0"
        
        ''' <summary>
        ''' Stays Nothing until it is set or read from XML. No numeric check is made on the text,
        ''' here or in the setter.
        ''' </summary>
        Private totalResultCountField As String
        
        ''' <summary>
        ''' Each XmlArrayItem pairs an element name with a class. On read, an
        ''' &lt;ExtrinsicObject&gt; child of &lt;RegistryObjectList&gt; becomes an
        ''' ExtrinsicObjectType. On write, each item's runtime class picks its element name. The
        ''' "Identifiable" entry names no type, so it stands for the declared item type,
        ''' IdentifiableType itself.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute([Namespace]:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0", Order:=0),  _
         System.Xml.Serialization.XmlArrayItemAttribute("AdhocQuery", GetType(AdhocQueryType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("ClassificationNode", GetType(ClassificationNodeType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("ClassificationScheme", GetType(ClassificationSchemeType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Identifiable", IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("ExtrinsicObject", GetType(ExtrinsicObjectType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("ExternalLink", GetType(ExternalLinkType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Organization", GetType(OrganizationType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("RegistryPackage", GetType(RegistryPackageType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Person", GetType(PersonType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("User", GetType(UserType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Association", GetType(AssociationType1), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("ObjectRef", GetType(ObjectRefType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("Classification", GetType(ClassificationType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("ExternalIdentifier", GetType(ExternalIdentifierType), IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayItemAttribute("RegistryObject", GetType(RegistryObjectType), IsNullable:=false)>  _
        Public Property RegistryObjectList() As IdentifiableType()
            Get
                Return Me.registryObjectListField
            End Get
            Set
                Me.registryObjectListField = value
                Me.RaisePropertyChanged("RegistryObjectList")
            End Set
        End Property
        
        ''' <summary>
        ''' Because the DefaultValue is "0", XmlSerializer omits the attribute whenever the value
        ''' equals "0". A first-page response therefore writes no startIndex at all, and a document
        ''' without the attribute keeps the field's initial "0".
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer"),  _
         System.ComponentModel.DefaultValueAttribute("0")>  _
        Public Property startIndex() As String
            Get
                Return Me.startIndexField
            End Get
            Set
                Me.startIndexField = Value
                Me.RaisePropertyChanged("startIndex")
            End Set
        End Property
        
        ''' <summary>
        ''' Has no DefaultValue, so the attribute is written whenever the value is not Nothing,
        ''' including "0".
        ''' </summary>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="integer")>  _
        Public Property totalResultCount() As String
            Get
                Return Me.totalResultCountField
            End Get
            Set
                Me.totalResultCountField = Value
                Me.RaisePropertyChanged("totalResultCount")
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Base of every registry object. The XmlInclude list tells XmlSerializer which subclasses may
    ''' stand where IdentifiableType is declared. They are then written with an xsi:type marker
    ''' instead of being rejected as unknown types.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RegistryType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(FederationType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SubscriptionType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(NotificationType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AdhocQueryType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ObjectRefType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ClassificationType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ExternalIdentifierType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AssociationType1)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AuditableEventType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ClassificationNodeType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ClassificationSchemeType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ExternalLinkType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ExtrinsicObjectType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(OrganizationType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RegistryPackageType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RegistryObjectType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SpecificationLinkType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(UserType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ServiceType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ServiceBindingType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PersonType))>  _
    Public Class IdentifiableType
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Written as repeated Slot elements directly under the object, with no wrapping list
        ''' element. Order 0 places them before any child elements that subclasses add.
        ''' </summary>
        Private slotField() As SlotType1
        
        ''' <summary>
        ''' Both id and home are plain strings. The anyURI data type only affects XML mapping and is
        ''' not checked on assignment.
        ''' </summary>
        Private idField As String
        
        Private homeField As String
        
        <System.Xml.Serialization.XmlElementAttribute("Slot", Order:=0)>  _
        Public Property Slot() As SlotType1()
            Get
                Return Me.slotField
            End Get
            Set
                Me.slotField = value
                Me.RaisePropertyChanged("Slot")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
        Public Property id() As String
            Get
                Return Me.idField
            End Get
            Set
                Me.idField = Value
                Me.RaisePropertyChanged("id")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
        Public Property home() As String
            Get
                Return Me.homeField
            End Get
            Set
                Me.homeField = Value
                Me.RaisePropertyChanged("home")
            End Set
        End Property
        
        ''' <summary>
        ''' Shared by every setter in this class and its subclasses. VB's RaiseEvent does nothing
        ''' when no handler is attached, so no subscriber check is needed.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    
End Namespace
