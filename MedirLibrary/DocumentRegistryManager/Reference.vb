' Defines data classes for registry objects in the ebXML RIM 3.0 XML namespace, which
' XmlSerializer turns into elements and attributes and back. RegistryObjectType is the shared
' base: it adds name, description, version, classifications, external identifiers and three URI
' attributes to IdentifiableType, and every other class here inherits it and adds its own members.
' Each property wraps a private backing field, and every setter stores the new value before
' calling RaisePropertyChanged with the property's name, so the field already holds the value when
' that call runs. An optional value is left out of the XML in one of three ways: a null reference,
' a companion Specified flag, or a value equal to a DefaultValue that must match the field's
' initializer.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Xml.Serialization


Namespace DocumentRegistryManager
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ClassificationType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ExternalIdentifierType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AssociationType1)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AuditableEventType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ClassificationNodeType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ClassificationSchemeType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ExternalLinkType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(OrganizationType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ServiceType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ServiceBindingType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SpecificationLinkType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(UserType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PersonType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RegistryType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(FederationType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SubscriptionType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(AdhocQueryType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RegistryPackageType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ExtrinsicObjectType)),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(NotificationType))>  _
    Public Class RegistryObjectType
        Inherits IdentifiableType
        
        ''' <summary>
        ''' The XmlInclude list on this class lets XmlSerializer accept each listed subclass
        ''' wherever RegistryObjectType is the declared type, writing an xsi:type marker for it. A
        ''' new subclass must be added to that list, or serializing it through a base-typed member
        ''' fails at run time.
        ''' </summary>
        Private nameField As InternationalStringType
        
        ''' <summary>
        ''' Name and Description are separate InternationalStringType instances; a null reference
        ''' leaves the element out, and reading XML without the element leaves the field null.
        ''' </summary>
        Private descriptionField As InternationalStringType
        
        ''' <summary>
        ''' A null VersionInfo is written as no element at all, not as an empty one.
        ''' </summary>
        Private versionInfoField As VersionInfoType
        
        ''' <summary>
        ''' Classification and ExternalIdentifier entries are themselves RegistryObjectType
        ''' subclasses, so a registry object can nest other registry objects, each with its own
        ''' classifications, to any depth the XML holds.
        ''' </summary>
        Private classificationField() As ClassificationType
        
        Private externalIdentifierField() As ExternalIdentifierType
        
        ''' <summary>
        ''' lid, objectType and status are written as attributes, not elements, so they take no
        ''' Order; a null string leaves the attribute out.
        ''' </summary>
        Private lidField As String
        
        Private objectTypeField As String
        
        Private statusField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property Name() As InternationalStringType
            Get
                ' Order 0 to 4 on Name through ExternalIdentifier fixes the element sequence.
                ' XmlSerializer rejects a type where some element members have an Order and others
                ' do not, so any new element property here needs an Order value too.
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
                ' The name string is not checked by the compiler, so renaming the property means
                ' changing this literal by hand.
                Me.RaisePropertyChanged("Name")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property Description() As InternationalStringType
            Get
                Return Me.descriptionField
            End Get
            Set
                Me.descriptionField = value
                Me.RaisePropertyChanged("Description")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property VersionInfo() As VersionInfoType
            Get
                Return Me.versionInfoField
            End Get
            Set
                Me.versionInfoField = value
                Me.RaisePropertyChanged("VersionInfo")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Classification", Order:=3)>  _
        Public Property Classification() As ClassificationType()
            Get
                ' With a named XmlElement on an array, each entry becomes its own sibling
                ' Classification element with no wrapper. A null array writes nothing, and on read
                ' the serializer builds the array from the sibling elements it finds.
                Return Me.classificationField
            End Get
            Set
                Me.classificationField = value
                Me.RaisePropertyChanged("Classification")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("ExternalIdentifier", Order:=4)>  _
        Public Property ExternalIdentifier() As ExternalIdentifierType()
            Get
                ' ExternalIdentifier follows the same unwrapped, repeated-element pattern as
                ' Classification, placed after it because of its higher Order.
                Return Me.externalIdentifierField
            End Get
            Set
                Me.externalIdentifierField = value
                Me.RaisePropertyChanged("ExternalIdentifier")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
        Public Property lid() As String
            Get
                ' DataType anyURI labels the schema type; the string itself is stored as given,
                ' and nothing in this class checks its form.
                Return Me.lidField
            End Get
            Set
                Me.lidField = value
                Me.RaisePropertyChanged("lid")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
        Public Property objectType() As String
            Get
                Return Me.objectTypeField
            End Get
            Set
                Me.objectTypeField = value
                Me.RaisePropertyChanged("objectType")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
        Public Property status() As String
            Get
                ' status carries no default here, so a new object writes no status attribute until
                ' one is set.
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
                Me.RaisePropertyChanged("status")
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0")>  _
    Public Class ClassificationType
        Inherits RegistryObjectType
        
        ''' <summary>
        ''' classificationScheme, classifiedObject and classificationNode hold references as
        ''' attribute strings. Nothing in this class checks that they point to existing objects or
        ''' that they agree with one another.
        ''' </summary>
        Private classificationSchemeField As String
        
        Private classifiedObjectField As String
        
        Private classificationNodeField As String
        
        ''' <summary>
        ''' nodeRepresentation has no anyURI DataType, so it is a plain xs:string attribute rather
        ''' than a reference.
        ''' </summary>
        Private nodeRepresentationField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
        Public Property classificationScheme() As String
            Get
                Return Me.classificationSchemeField
            End Get
            Set
                Me.classificationSchemeField = value
                Me.RaisePropertyChanged("classificationScheme")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
        Public Property classifiedObject() As String
            Get
                Return Me.classifiedObjectField
            End Get
            Set
                Me.classifiedObjectField = value
                Me.RaisePropertyChanged("classifiedObject")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
        Public Property classificationNode() As String
            Get
                Return Me.classificationNodeField
            End Get
            Set
                Me.classificationNodeField = value
                Me.RaisePropertyChanged("classificationNode")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property nodeRepresentation() As String
            Get
                Return Me.nodeRepresentationField
            End Get
            Set
                Me.nodeRepresentationField = value
                Me.RaisePropertyChanged("nodeRepresentation")
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0")>  _
    Public Class ExternalIdentifierType
        Inherits RegistryObjectType
        
        ''' <summary>
        ''' registryObject and identificationScheme are reference strings written as attributes,
        ''' alongside the identifier text kept in value.
        ''' </summary>
        Private registryObjectField As String
        
        Private identificationSchemeField As String
        
        Private valueField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
        Public Property registryObject() As String
            Get
                Return Me.registryObjectField
            End Get
            Set
                Me.registryObjectField = value
                Me.RaisePropertyChanged("registryObject")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
        Public Property identificationScheme() As String
            Get
                Return Me.identificationSchemeField
            End Get
            Set
                Me.identificationSchemeField = value
                Me.RaisePropertyChanged("identificationScheme")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property value() As String
            Get
                Return Me.valueField
            End Get
            Set
                ' Inside Set, the name value refers to the setter's own parameter, not to the
                ' property (Visual Basic names are case-insensitive), so this line assigns the
                ' incoming value and does not call the property again.
                Me.valueField = value
                Me.RaisePropertyChanged("value")
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0")>  _
    Public Class NotificationType
        Inherits RegistryObjectType
        
        ''' <summary>
        ''' RegistryObjectList is typed as the root IdentifiableType, so one notification can carry
        ''' a mix of registry object kinds in a single list.
        ''' </summary>
        Private registryObjectListField() As IdentifiableType
        
        Private subscriptionField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlArrayItemAttribute("Identifiable", IsNullable:=false),  _
         System.Xml.Serialization.XmlArrayAttribute(Order:=0)>  _
        Public Property RegistryObjectList() As IdentifiableType()
            Get
                ' XmlArray makes RegistryObjectList one wrapper element whose children are each
                ' named Identifiable. IsNullable false means null entries are written as nothing,
                ' not as xsi:nil elements. Order 0 here numbers only this class's own elements;
                ' the serializer writes all inherited base elements first, so this list follows
                ' ExternalIdentifier.
                Return Me.registryObjectListField
            End Get
            Set
                Me.registryObjectListField = value
                Me.RaisePropertyChanged("RegistryObjectList")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
        Public Property subscription() As String
            Get
                ' subscription is a reference string attribute; a null value writes no attribute.
                Return Me.subscriptionField
            End Get
            Set
                Me.subscriptionField = value
                Me.RaisePropertyChanged("subscription")
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0")>  _
    Public Class AdhocQueryType
        Inherits RegistryObjectType
        
        ''' <summary>
        ''' QueryExpression is the single element this subclass adds after the inherited elements; a
        ''' null value leaves it out.
        ''' </summary>
        Private queryExpressionField As QueryExpressionType
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property QueryExpression() As QueryExpressionType
            Get
                Return Me.queryExpressionField
            End Get
            Set
                Me.queryExpressionField = value
                Me.RaisePropertyChanged("QueryExpression")
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0")>  _
    Public Class SubscriptionType
        Inherits RegistryObjectType
        
        ''' <summary>
        ''' Items is typed as the base ActionType, but each entry's element name comes from its
        ''' runtime type. A NotifyActionType entry is written as NotifyAction and any other
        ''' ActionType as Action, and on read each element name maps back to that type. Both share
        ''' Order 0 because they form one choice sequence kept in array order.
        ''' </summary>
        Private itemsField() As ActionType
        
        Private selectorField As String
        
        ''' <summary>
        ''' Date is a value type and cannot be null, so startTime and endTime each have a Specified
        ''' flag that records whether the attribute is present.
        ''' </summary>
        Private startTimeField As Date
        
        Private startTimeFieldSpecified As Boolean
        
        Private endTimeField As Date
        
        Private endTimeFieldSpecified As Boolean
        
        ''' <summary>
        ''' The initializer and the DefaultValue attribute both use "P1D", an ISO 8601 duration of
        ''' one day. The serializer skips writing the attribute when it equals the default, and a
        ''' missing attribute on read leaves this initial value, so the pair gives a stable round
        ''' trip.
        ''' </summary>
        Private notificationIntervalField As String = "P1D"
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Action", GetType(ActionType), Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute("NotifyAction", GetType(NotifyActionType), Order:=0)>  _
        Public Property Items() As ActionType()
            Get
                ' Replacing the whole array raises one notification; changing an entry inside the
                ' array calls no setter and raises none.
                Return Me.itemsField
            End Get
            Set
                Me.itemsField = value
                Me.RaisePropertyChanged("Items")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
        Public Property selector() As String
            Get
                Return Me.selectorField
            End Get
            Set
                Me.selectorField = value
                Me.RaisePropertyChanged("selector")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property startTime() As Date
            Get
                Return Me.startTimeField
            End Get
            Set
                ' Setting startTime alone does not set startTimeSpecified; a caller that wants the
                ' attribute written must also set the flag to True, or the date is dropped on
                ' output.
                Me.startTimeField = value
                Me.RaisePropertyChanged("startTime")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property startTimeSpecified() As Boolean
            Get
                ' XmlIgnore keeps this flag out of the XML. By the Specified naming convention,
                ' XmlSerializer writes startTime only when the flag is True and sets it to True
                ' when it reads the attribute.
                Return Me.startTimeFieldSpecified
            End Get
            Set
                Me.startTimeFieldSpecified = value
                Me.RaisePropertyChanged("startTimeSpecified")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property endTime() As Date
            Get
                Return Me.endTimeField
            End Get
            Set
                ' endTime is independent of startTime: nothing here checks that the end comes
                ' after the start or that both are given together.
                Me.endTimeField = value
                Me.RaisePropertyChanged("endTime")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property endTimeSpecified() As Boolean
            Get
                ' Same rule as startTimeSpecified: if False, endTime is not written and any value
                ' it holds is dropped.
                Return Me.endTimeFieldSpecified
            End Get
            Set
                Me.endTimeFieldSpecified = value
                Me.RaisePropertyChanged("endTimeSpecified")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="duration"),  _
         System.ComponentModel.DefaultValueAttribute("P1D")>  _
        Public Property notificationInterval() As String
            Get
                ' Example: a new SubscriptionType with notificationInterval left at "P1D" is
                ' written with no notificationInterval attribute and reads back as "P1D"; set to
                ' "PT12H", the attribute is written and read back unchanged.
                Return Me.notificationIntervalField
            End Get
            Set
                ' The duration DataType keeps the value as text; nothing here parses it, so a
                ' malformed duration is stored and written as is.
                Me.notificationIntervalField = value
                Me.RaisePropertyChanged("notificationInterval")
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0")>  _
    Public Class FederationType
        Inherits RegistryObjectType
        
        ''' <summary>
        ''' This default has the same paired-default rule as notificationInterval: the initializer
        ''' and the DefaultValue must stay equal, or an omitted attribute reads back as a different
        ''' value from the one that was written.
        ''' </summary>
        Private replicationSyncLatencyField As String = "P1D"
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="duration"),  _
         System.ComponentModel.DefaultValueAttribute("P1D")>  _
        Public Property replicationSyncLatency() As String
            Get
                Return Me.replicationSyncLatencyField
            End Get
            Set
                Me.replicationSyncLatencyField = value
                Me.RaisePropertyChanged("replicationSyncLatency")
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0")>  _
    Public Class RegistryType
        Inherits RegistryObjectType
        
        ''' <summary>
        ''' The backing field is a plain name; only the property needs brackets.
        ''' </summary>
        Private operatorField As String
        
        Private specificationVersionField As String
        
        ''' <summary>
        ''' RegistryType keeps its own replicationSyncLatency, separate from FederationType's,
        ''' because both classes derive directly from RegistryObjectType and share no members beyond
        ''' it.
        ''' </summary>
        Private replicationSyncLatencyField As String = "P1D"
        
        ''' <summary>
        ''' catalogingLatency follows the same default-omission rule: it is written only when it
        ''' differs from "P1D".
        ''' </summary>
        Private catalogingLatencyField As String = "P1D"
        
        ''' <summary>
        ''' The enum default here must match the DefaultValue on conformanceProfile so that an
        ''' attribute left out on write reads back as registryLite.
        ''' </summary>
        Private conformanceProfileField As RegistryTypeConformanceProfile = RegistryTypeConformanceProfile.registryLite
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="anyURI")>  _
        Public Property [operator]() As String
            Get
                ' Brackets let Operator, a Visual Basic keyword, serve as the property name; the
                ' XML attribute takes its name, operator, from the property.
                Return Me.operatorField
            End Get
            Set
                Me.operatorField = value
                Me.RaisePropertyChanged("operator")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute()>  _
        Public Property specificationVersion() As String
            Get
                ' specificationVersion has no default, so it is written only when it is not null.
                Return Me.specificationVersionField
            End Get
            Set
                Me.specificationVersionField = value
                Me.RaisePropertyChanged("specificationVersion")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="duration"),  _
         System.ComponentModel.DefaultValueAttribute("P1D")>  _
        Public Property replicationSyncLatency() As String
            Get
                Return Me.replicationSyncLatencyField
            End Get
            Set
                Me.replicationSyncLatencyField = value
                Me.RaisePropertyChanged("replicationSyncLatency")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(DataType:="duration"),  _
         System.ComponentModel.DefaultValueAttribute("P1D")>  _
        Public Property catalogingLatency() As String
            Get
                Return Me.catalogingLatencyField
            End Get
            Set
                Me.catalogingLatencyField = value
                Me.RaisePropertyChanged("catalogingLatency")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlAttributeAttribute(),  _
         System.ComponentModel.DefaultValueAttribute(RegistryTypeConformanceProfile.registryLite)>  _
        Public Property conformanceProfile() As RegistryTypeConformanceProfile
            Get
                ' An enum attribute is written using the enum member's name; when the value equals
                ' registryLite the attribute is left out entirely.
                Return Me.conformanceProfileField
            End Get
            Set
                Me.conformanceProfileField = value
                Me.RaisePropertyChanged("conformanceProfile")
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:oasis:names:tc:ebxml-regrep:xsd:rim:3.0"),  _
     System.Xml.Serialization.XmlIncludeAttribute(GetType(UserType))>  _
    Public Class PersonType
        Inherits RegistryObjectType
        
        ''' <summary>
        ''' The XmlInclude on PersonType lets a UserType instance be serialized wherever PersonType
        ''' is the declared type.
        ''' </summary>
        Private addressField() As PostalAddressType
        
        Private personNameField As PersonNameType
        
        Private telephoneNumberField() As TelephoneNumberType
        
        Private emailAddressField() As EmailAddressType
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("Address", Order:=0)>  _
        Public Property Address() As PostalAddressType()
            Get
                ' Address, TelephoneNumber and EmailAddress are repeated sibling elements without
                ' wrappers, written in the order 0, 2 and 3 around the single PersonName element.
                Return Me.addressField
            End Get
            Set
                Me.addressField = value
                Me.RaisePropertyChanged("Address")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property PersonName() As PersonNameType
            Get
                ' PersonName is a single optional element placed between the addresses and the
                ' telephone numbers; a null value leaves it out.
                Return Me.personNameField
            End Get
            Set
                Me.personNameField = value
                Me.RaisePropertyChanged("PersonName")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("TelephoneNumber", Order:=2)>  _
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
        <System.Xml.Serialization.XmlElementAttribute("EmailAddress", Order:=3)>  _
        Public Property EmailAddress() As EmailAddressType()
            Get
                ' EmailAddress comes last of this class's elements, after all inherited base
                ' elements and this class's other elements.
                Return Me.emailAddressField
            End Get
            Set
                Me.emailAddressField = value
                Me.RaisePropertyChanged("EmailAddress")
            End Set
        End Property
    End Class
    
End Namespace
