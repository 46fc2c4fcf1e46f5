' Data contracts for the subscription messages of a notification broker service, exchanged through
' WCF's DataContractSerializer under one shared XML namespace. Subscription is the base for
' requests. ConsumerSubscription adds delivery settings and two filter trees, and
' NotificationSubscriptionRequest and PublisherSubscriptionRequest extend its two branches.
' SubscriptionResponse, UnsubscriptionRequest and UnsubscriptionResponse each carry a
' subscription's Identifier. Every property setter stores a new value and calls the inherited
' RaisePropertyChanged with the property's own name, but only when the value differs from the
' stored one.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.CodeDom.Compiler
Imports System.Diagnostics
Imports System.Runtime.Serialization
Imports System.ServiceModel
Imports System.Xml.Serialization

Namespace SubscriptionManager
''' <summary>
''' Classe che identifica la semantica di una sottoscrizione.
''' </summary>
<Serializable(),  _
 DebuggerStepThrough(),  _
 DataContractAttribute(Name:="Subscription", [Namespace]:="urn:medir:business:notificationbroker:service:1.0"),  _
 KnownTypeAttribute(GetType(ConsumerSubscription)),  _
 KnownTypeAttribute(GetType(PublisherSubscriptionRequest)),  _
 KnownTypeAttribute(GetType(NotificationSubscriptionRequest)),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>  _
Friend Class Subscription
    Inherits MessageBase
    
    ''' <summary>
    ''' The [Serializable] field-based formatters write these backing fields. The
    ''' DataContractSerializer gives DataContract precedence and goes through the DataMember
    ''' properties instead.
    ''' </summary>
    Private ExpiresField As Expires
    
    ''' <summary>
    ''' OptionalField only affects the field-based formatters. An older stream without this field
    ''' still deserialises, and Identifier is left as Nothing.
    ''' </summary>
    <OptionalField()>  _
    Private IdentifierField As Identifier
    
    Private SubscriberIDField As String
    
    Private URNField As String
    
    ''' <summary>
    ''' IsRequired:=true means that deserialising a Subscription whose XML lacks this element throws
    ''' a SerializationException. A Nothing value is still written, as an xsi:nil element, because
    ''' EmitDefaultValue keeps its default of true.
    ''' </summary>
    <DataMemberAttribute(IsRequired:=true)>  _
    Friend Property Expires() As Expires
        Get
            Return Me.ExpiresField
        End Get
        Set
            ' ReferenceEquals is an identity test. Assigning the same object again raises no
            ' notification. A different instance with equal content, for example a second "abc"
            ' string built at run time, counts as a change and is stored and announced.
            If (Object.ReferenceEquals(Me.ExpiresField, value) <> true) Then
                Me.ExpiresField = value
                Me.RaisePropertyChanged("Expires")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Identifier is optional here, so a request without one still deserialises.
    ''' SubscriptionResponse and both unsubscription contracts require it.
    ''' </summary>
    <DataMemberAttribute()>  _
    Friend Property Identifier() As Identifier
        Get
            Return Me.IdentifierField
        End Get
        Set
            If (Object.ReferenceEquals(Me.IdentifierField, value) <> true) Then
                Me.IdentifierField = value
                Me.RaisePropertyChanged("Identifier")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' No Name or Order is given, so members are written in alphabetical order after those of
    ''' MessageBase: Expires, Identifier, SubscriberID, URN. Renaming a property changes both its
    ''' element name and its position.
    ''' </summary>
    <DataMemberAttribute(IsRequired:=true)>  _
    Friend Property SubscriberID() As String
        Get
            Return Me.SubscriberIDField
        End Get
        Set
            If (Object.ReferenceEquals(Me.SubscriberIDField, value) <> true) Then
                Me.SubscriberIDField = value
                Me.RaisePropertyChanged("SubscriberID")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Option Compare Text only changes = and Like comparisons on strings. These setters compare
    ''' references, so a URN that differs from the stored one only in letter case still counts as a
    ''' change.
    ''' </summary>
    <DataMemberAttribute(IsRequired:=true)>  _
    Friend Property URN() As String
        Get
            Return Me.URNField
        End Get
        Set
            If (Object.ReferenceEquals(Me.URNField, value) <> true) Then
                Me.URNField = value
                Me.RaisePropertyChanged("URN")
            End If
        End Set
    End Property
End Class

''' <summary>
''' Expires wraps a single Date, so it travels as a nested element holding a Value element inside
''' Subscription and SubscriptionResponse.
''' </summary>
<Serializable(),  _
 DebuggerStepThrough(),  _
 DataContractAttribute(Name:="Expires", [Namespace]:="urn:medir:business:notificationbroker:service:1.0"),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>  _
Friend Class Expires
    Inherits MessageBase
    
    Private ValueField As Date
    
    <DataMemberAttribute(IsRequired:=true)>  _
    Friend Property Value() As Date
        Get
            Return Me.ValueField
        End Get
        Set
            ' Date is a value type, so equality is tested here rather than identity. Date.Equals
            ' compares ticks only, so a value with the same ticks but a different Kind (Utc versus
            ' Local) is treated as unchanged and is not stored.
            If (Me.ValueField.Equals(value) <> true) Then
                Me.ValueField = value
                Me.RaisePropertyChanged("Value")
            End If
        End Set
    End Property
End Class

''' <summary>
''' Identifier's single required UniqueID is the one member shared by the requests, the responses
''' and both unsubscription messages.
''' </summary>
<Serializable(),  _
 DebuggerStepThrough(),  _
 DataContractAttribute(Name:="Identifier", [Namespace]:="urn:medir:business:notificationbroker:service:1.0"),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>  _
Friend Class Identifier
    Inherits MessageBase
    
    Private UniqueIDField As String
    
    <DataMemberAttribute(IsRequired:=true)>  _
    Friend Property UniqueID() As String
        Get
            Return Me.UniqueIDField
        End Get
        Set
            If (Object.ReferenceEquals(Me.UniqueIDField, value) <> true) Then
                Me.UniqueIDField = value
                Me.RaisePropertyChanged("UniqueID")
            End If
        End Set
    End Property
End Class

''' <summary>
''' NotificationSubscriptionRequest is listed here too, so that it is accepted wherever
''' ConsumerSubscription is the declared type.
''' </summary>
<Serializable(),  _
 DebuggerStepThrough(),  _
 DataContractAttribute(Name:="ConsumerSubscription", [Namespace]:="urn:medir:business:notificationbroker:service:1.0"),  _
 KnownTypeAttribute(GetType(NotificationSubscriptionRequest)),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>  _
Friend Class ConsumerSubscription
    Inherits Subscription
    
    Private DeliveryField As Delivery
    
    ''' <summary>
    ''' DocumentFilter and TopicFilter are both ExpressionNode trees and both required. A consumer
    ''' subscription must therefore send an element for each, even if only as nil.
    ''' </summary>
    Private DocumentFilterField As ExpressionNode
    
    Private TopicFilterField As ExpressionNode
    
    ''' <summary>
    ''' ConsumerSubscription's own members (Delivery, DocumentFilter, TopicFilter) follow all of
    ''' Subscription's in the XML, because base-class members are written first.
    ''' </summary>
    <DataMemberAttribute(IsRequired:=true)>  _
    Friend Property Delivery() As Delivery
        Get
            Return Me.DeliveryField
        End Get
        Set
            If (Object.ReferenceEquals(Me.DeliveryField, value) <> true) Then
                Me.DeliveryField = value
                Me.RaisePropertyChanged("Delivery")
            End If
        End Set
    End Property
    
    <DataMemberAttribute(IsRequired:=true)>  _
    Friend Property DocumentFilter() As ExpressionNode
        Get
            Return Me.DocumentFilterField
        End Get
        Set
            If (Object.ReferenceEquals(Me.DocumentFilterField, value) <> true) Then
                Me.DocumentFilterField = value
                Me.RaisePropertyChanged("DocumentFilter")
            End If
        End Set
    End Property
    
    <DataMemberAttribute(IsRequired:=true)>  _
    Friend Property TopicFilter() As ExpressionNode
        Get
            Return Me.TopicFilterField
        End Get
        Set
            If (Object.ReferenceEquals(Me.TopicFilterField, value) <> true) Then
                Me.TopicFilterField = value
                Me.RaisePropertyChanged("TopicFilter")
            End If
        End Set
    End Property
End Class

''' <summary>
''' Delivery groups how notifications are sent. BindingType and DeliveryMode are required strings
''' whose values are not checked here, and NotifyTo is optional.
''' </summary>
<Serializable(),  _
 DebuggerStepThrough(),  _
 DataContractAttribute(Name:="Delivery", [Namespace]:="urn:medir:business:notificationbroker:service:1.0"),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>  _
Friend Class Delivery
    Inherits MessageBase
    
    Private BindingTypeField As String
    
    Private DeliveryModeField As String
    
    ''' <summary>
    ''' Like Subscription's Identifier, NotifyTo is optional in both ways: through OptionalField for
    ''' the field-based formatters, and through a DataMember without IsRequired for the data
    ''' contract.
    ''' </summary>
    <OptionalField()>  _
    Private NotifyToField As String
    
    <DataMemberAttribute(IsRequired:=true)>  _
    Friend Property BindingType() As String
        Get
            Return Me.BindingTypeField
        End Get
        Set
            If (Object.ReferenceEquals(Me.BindingTypeField, value) <> true) Then
                Me.BindingTypeField = value
                Me.RaisePropertyChanged("BindingType")
            End If
        End Set
    End Property
    
    <DataMemberAttribute(IsRequired:=true)>  _
    Friend Property DeliveryMode() As String
        Get
            Return Me.DeliveryModeField
        End Get
        Set
            If (Object.ReferenceEquals(Me.DeliveryModeField, value) <> true) Then
                Me.DeliveryModeField = value
                Me.RaisePropertyChanged("DeliveryMode")
            End If
        End Set
    End Property
    
    <DataMemberAttribute()>  _
    Friend Property NotifyTo() As String
        Get
            Return Me.NotifyToField
        End Get
        Set
            If (Object.ReferenceEquals(Me.NotifyToField, value) <> true) Then
                Me.NotifyToField = value
                Me.RaisePropertyChanged("NotifyTo")
            End If
        End Set
    End Property
End Class

''' <summary>
''' This class adds no members and differs from ConsumerSubscription only by its contract name. The
''' serializer writes that name as the xsi:type, so the receiver can tell the two apart by it alone.
''' </summary>
<Serializable(),  _
 DebuggerStepThrough(),  _
 DataContractAttribute(Name:="NotificationSubscriptionRequest", [Namespace]:="urn:medir:business:notificationbroker:service:1.0"),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>  _
Friend Class NotificationSubscriptionRequest
    Inherits ConsumerSubscription
End Class

''' <summary>
''' PublisherSubscriptionRequest derives directly from Subscription, so it carries no Delivery or
''' filters. It is registered as a known type on Subscription only.
''' </summary>
<Serializable(),  _
 DebuggerStepThrough(),  _
 DataContractAttribute(Name:="PublisherSubscriptionRequest", [Namespace]:="urn:medir:business:notificationbroker:service:1.0"),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>  _
Friend Class PublisherSubscriptionRequest
    Inherits Subscription
End Class

''' <summary>
''' SubscriptionResponse lists both response subclasses as known types, so an operation declared to
''' return SubscriptionResponse can send either of them.
''' </summary>
<Serializable(),  _
 DebuggerStepThrough(),  _
 DataContractAttribute(Name:="SubscriptionResponse", [Namespace]:="urn:medir:business:notificationbroker:service:1.0"),  _
 KnownTypeAttribute(GetType(PublishSubscriptionResponse)),  _
 KnownTypeAttribute(GetType(NotificationSubscriptionResponse)),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>  _
Friend Class SubscriptionResponse
    Inherits MessageBase
    
    Private ExpiresField As Expires
    
    ''' <summary>
    ''' Unlike in Subscription, Identifier is required here, so a response without one fails to
    ''' deserialise.
    ''' </summary>
    Private IdentifierField As Identifier
    
    <DataMemberAttribute(IsRequired:=true)>  _
    Friend Property Expires() As Expires
        Get
            Return Me.ExpiresField
        End Get
        Set
            If (Object.ReferenceEquals(Me.ExpiresField, value) <> true) Then
                Me.ExpiresField = value
                Me.RaisePropertyChanged("Expires")
            End If
        End Set
    End Property
    
    <DataMemberAttribute(IsRequired:=true)>  _
    Friend Property Identifier() As Identifier
        Get
            Return Me.IdentifierField
        End Get
        Set
            If (Object.ReferenceEquals(Me.IdentifierField, value) <> true) Then
                Me.IdentifierField = value
                Me.RaisePropertyChanged("Identifier")
            End If
        End Set
    End Property
End Class

''' <summary>
''' This empty subclass is distinguished only by its contract name, in the same way as the request
''' subclasses.
''' </summary>
<Serializable(),  _
 DebuggerStepThrough(),  _
 DataContractAttribute(Name:="NotificationSubscriptionResponse", [Namespace]:="urn:medir:business:notificationbroker:service:1.0"),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>  _
Friend Class NotificationSubscriptionResponse
    Inherits SubscriptionResponse
End Class

<Serializable(),  _
 DebuggerStepThrough(),  _
 DataContractAttribute(Name:="PublishSubscriptionResponse", [Namespace]:="urn:medir:business:notificationbroker:service:1.0"),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>  _
Friend Class PublishSubscriptionResponse
    Inherits SubscriptionResponse
End Class

''' <summary>
''' UnsubscriptionRequest carries only an Identifier. No expiry, subscriber or URN is sent with it.
''' </summary>
<Serializable(),  _
 DebuggerStepThrough(),  _
 DataContractAttribute(Name:="UnsubscriptionRequest", [Namespace]:="urn:medir:business:notificationbroker:service:1.0"),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>  _
Friend Class UnsubscriptionRequest
    Inherits MessageBase
    
    Private IdentifierField As Identifier
    
    <DataMemberAttribute(IsRequired:=true)>  _
    Friend Property Identifier() As Identifier
        Get
            Return Me.IdentifierField
        End Get
        Set
            If (Object.ReferenceEquals(Me.IdentifierField, value) <> true) Then
                Me.IdentifierField = value
                Me.RaisePropertyChanged("Identifier")
            End If
        End Set
    End Property
End Class

''' <summary>
''' UnsubscriptionResponse has the same single required Identifier as the request, so the two XML
''' bodies have the same shape and differ only in contract name.
''' </summary>
<Serializable(),  _
 DebuggerStepThrough(),  _
 DataContractAttribute(Name:="UnsubscriptionResponse", [Namespace]:="urn:medir:business:notificationbroker:service:1.0"),  _
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>  _
Friend Class UnsubscriptionResponse
    Inherits MessageBase
    
    Private IdentifierField As Identifier
    
    <DataMemberAttribute(IsRequired:=true)>  _
    Friend Property Identifier() As Identifier
        Get
            Return Me.IdentifierField
        End Get
        Set
            If (Object.ReferenceEquals(Me.IdentifierField, value) <> true) Then
                Me.IdentifierField = value
                Me.RaisePropertyChanged("Identifier")
            End If
        End Set
    End Property
End Class
End Namespace
