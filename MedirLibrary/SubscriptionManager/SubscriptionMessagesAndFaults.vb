' Defines the data contracts for a subscription service. Request and response messages cover
' renewing a subscription, reading one subscription's status and listing a subscriber's
' subscriptions, and a family of fault payloads covers errors. Message classes inherit
' MessageBase, which supplies RaisePropertyChanged, and the fault classes inherit
' FaultExceptionBase. Each setter stores a value only when it differs from the current one and
' then raises a change notification carrying the property's name. Option Compare Text makes string
' comparisons with = case-insensitive, but the setters compare with ReferenceEquals or Equals and
' are unaffected by it.
Option Compare Text
Option Strict On
Option Explicit On


Namespace SubscriptionManager
    
    ''' <summary>
    ''' Request to renew a subscription. The contract name and namespace are what the serializer
    ''' matches on the wire, so renaming the class is harmless but changing either attribute value
    ''' breaks exchange with the other side.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SubscriptionRenewRequest", [Namespace]:="urn:medir:business:notificationbroker:service:1.0"),  _
     System.SerializableAttribute()>  _
    Friend Class SubscriptionRenewRequest
        Inherits MessageBase
        
        ''' <summary>
        ''' Backing fields are read and written only through the properties below, so every change
        ''' goes through the notification logic.
        ''' </summary>
        Private ExpiresField As Expires
        
        Private IdentifierField As Identifier
        
        ''' <summary>
        ''' IsRequired makes DataContractSerializer throw when an incoming message lacks this
        ''' element, rather than leaving the field Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Friend Property Expires() As Expires
            Get
                Return Me.ExpiresField
            End Get
            Set
                ' The comparison is by reference. Assigning the same instance again is a no-op
                ' with no event, while a different instance with equal contents replaces the field
                ' and raises PropertyChanged.
                If (Object.ReferenceEquals(Me.ExpiresField, value) <> true) Then
                    Me.ExpiresField = value
                    Me.RaisePropertyChanged("Expires")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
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
    ''' Response to a renewal, with the same two required members as the request, so a caller can
    ''' read back the expiry the service granted for the identified subscription.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SubscriptionRenewResponse", [Namespace]:="urn:medir:business:notificationbroker:service:1.0"),  _
     System.SerializableAttribute()>  _
    Friend Class SubscriptionRenewResponse
        Inherits MessageBase
        
        Private ExpiresField As Expires
        
        Private IdentifierField As Identifier
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Friend Property Expires() As Expires
            Get
                Return Me.ExpiresField
            End Get
            Set
                ' The same reference test as the request, so re-assigning the deserialized
                ' instance does not raise a second notification.
                If (Object.ReferenceEquals(Me.ExpiresField, value) <> true) Then
                    Me.ExpiresField = value
                    Me.RaisePropertyChanged("Expires")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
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
    ''' Full description of one subscription as returned by a status query. Four members are
    ''' required: Expires, Identifier, IsPublisher and SubscriberID. Delivery, the two filters and
    ''' the remaining message count may be absent.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SubscriptionStatus", [Namespace]:="urn:medir:business:notificationbroker:service:1.0"),  _
     System.SerializableAttribute()>  _
    Friend Class SubscriptionStatus
        Inherits MessageBase
        
        ''' <summary>
        ''' OptionalField lets the formatter-based serializer, enabled by SerializableAttribute,
        ''' read older streams that lack this field without throwing. The plain DataMember attribute
        ''' on the property gives the same tolerance to DataContractSerializer.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DeliveryField As Delivery
        
        ''' <summary>
        ''' Document and topic filters share the ExpressionNode type; either may be Nothing when the
        ''' subscription has no such filter.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DocumentFilterField As ExpressionNode
        
        Private ExpiresField As Expires
        
        Private IdentifierField As Identifier
        
        Private IsPublisherField As Boolean
        
        ''' <summary>
        ''' When the element is absent this stays at the Integer default of 0, so a missing count
        ''' and an explicit zero look the same to readers.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RemainingMessagesNumField As Integer
        
        ''' <summary>
        ''' Required, unlike the optional members, so a status without a subscriber identifier fails
        ''' to deserialize.
        ''' </summary>
        Private SubscriberIDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private TopicFilterField As ExpressionNode
        
        ''' <summary>
        ''' Not marked IsRequired, so deserialization leaves Nothing here when the element is
        ''' missing; readers must check before use.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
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
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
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
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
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
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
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
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Friend Property IsPublisher() As Boolean
            Get
                Return Me.IsPublisherField
            End Get
            Set
                ' Boolean is a value type, so Equals is used. ReferenceEquals would box both
                ' operands into distinct objects, return False every time, and raise the event on
                ' every assignment.
                If (Me.IsPublisherField.Equals(value) <> true) Then
                    Me.IsPublisherField = value
                    Me.RaisePropertyChanged("IsPublisher")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Friend Property RemainingMessagesNum() As Integer
            Get
                Return Me.RemainingMessagesNumField
            End Get
            Set
                ' Same value comparison as IsPublisher. Setting 5 when the field already holds 5
                ' raises nothing, while setting 0 over 5 raises RemainingMessagesNum once.
                If (Me.RemainingMessagesNumField.Equals(value) <> true) Then
                    Me.RemainingMessagesNumField = value
                    Me.RaisePropertyChanged("RemainingMessagesNum")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Friend Property SubscriberID() As String
            Get
                Return Me.SubscriberIDField
            End Get
            Set
                ' Strings are compared by reference, not by content. Two separately built strings
                ' both holding the same text count as different and trigger a notification, and
                ' Option Compare Text plays no part.
                If (Object.ReferenceEquals(Me.SubscriberIDField, value) <> true) Then
                    Me.SubscriberIDField = value
                    Me.RaisePropertyChanged("SubscriberID")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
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
    ''' Request to list every subscription of one subscriber. SubscriberID is its only member and is
    ''' required.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SubscriptionsRequest", [Namespace]:="urn:medir:business:notificationbroker:service:1.0"),  _
     System.SerializableAttribute()>  _
    Friend Class SubscriptionsRequest
        Inherits MessageBase
        
        Private SubscriberIDField As String
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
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
    End Class
    
    ''' <summary>
    ''' Response carrying the subscriptions found for a subscriber as an array; the contract
    ''' requires the element, but how many entries it holds is left to the service.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SubscriptionsResponse", [Namespace]:="urn:medir:business:notificationbroker:service:1.0"),  _
     System.SerializableAttribute()>  _
    Friend Class SubscriptionsResponse
        Inherits MessageBase
        
        ''' <summary>
        ''' Array field. Replacing an element inside the existing array changes no reference and so
        ''' raises no PropertyChanged; only assigning a new array does.
        ''' </summary>
        Private SubscriptionsField() As Subscription
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Friend Property Subscriptions() As Subscription()
            Get
                Return Me.SubscriptionsField
            End Get
            Set
                If (Object.ReferenceEquals(Me.SubscriptionsField, value) <> true) Then
                    Me.SubscriptionsField = value
                    Me.RaisePropertyChanged("Subscriptions")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Request for the status of one subscription, identified by the same Identifier type used in
    ''' renew messages; the answer has the shape of SubscriptionStatus.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SubscriptionStatusRequest", [Namespace]:="urn:medir:business:notificationbroker:service:1.0"),  _
     System.SerializableAttribute()>  _
    Friend Class SubscriptionStatusRequest
        Inherits MessageBase
        
        Private IdentifierField As Identifier
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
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
    ''' Common shape of the service's fault details. The four KnownType attributes let a value
    ''' declared as FaultExceptionBase deserialize as any of the listed subclasses; a new subclass
    ''' needs its own entry here or it cannot be read through the base type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ExpirationFaultException)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(RenewFaultException)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(SupportedDeliveryModeFaultException)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(SupportedDialectFaultException)),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="FaultExceptionBase", [Namespace]:="urn:medir:business:notificationbroker:service:1.0"),  _
     System.SerializableAttribute()>  _
    Friend Class FaultExceptionBase
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds XML elements the contract does not know, so they survive a read-then-write round
        ''' trip through DataContractSerializer. NonSerialized keeps this holder out of the
        ''' formatter-based path.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Required human-readable text of the fault; a fault payload without it fails to
        ''' deserialize.
        ''' </summary>
        Private DescriptionField As String
        
        ''' <summary>
        ''' Optional extra text; OptionalField and the plain DataMember let it be missing in both
        ''' serializer paths.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NativeMessageField As String
        
        ''' <summary>
        ''' Part of IExtensibleDataObject and set by the serializer, so its setter stores the value
        ''' without raising PropertyChanged.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Friend Property Description() As String
            Get
                Return Me.DescriptionField
            End Get
            Set
                If (Object.ReferenceEquals(Me.DescriptionField, value) <> true) Then
                    Me.DescriptionField = value
                    Me.RaisePropertyChanged("Description")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Friend Property NativeMessage() As String
            Get
                Return Me.NativeMessageField
            End Get
            Set
                ' Reference comparison as in the message classes, so an equal string held by
                ' another instance still counts as a change.
                If (Object.ReferenceEquals(Me.NativeMessageField, value) <> true) Then
                    Me.NativeMessageField = value
                    Me.RaisePropertyChanged("NativeMessage")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The fault base implements INotifyPropertyChanged itself because it inherits Object, not
        ''' MessageBase.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Sends Me as the sender and the given name, which callers pass as the literal property
        ''' name so bound listeners can match it. RaiseEvent does nothing when no handler is
        ''' attached.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Adds no members. Only the contract name tells this fault apart from its siblings on the
    ''' wire.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SupportedDeliveryModeFaultException", [Namespace]:="urn:medir:business:notificationbroker:service:1.0"),  _
     System.SerializableAttribute()>  _
    Friend Class SupportedDeliveryModeFaultException
        Inherits FaultExceptionBase
    End Class
    
    ''' <summary>
    ''' Carries only the inherited Description and NativeMessage; the contract name is the sole
    ''' difference from the other faults.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SupportedDialectFaultException", [Namespace]:="urn:medir:business:notificationbroker:service:1.0"),  _
     System.SerializableAttribute()>  _
    Friend Class SupportedDialectFaultException
        Inherits FaultExceptionBase
    End Class
    
    ''' <summary>
    ''' Fault type distinguished by contract name alone, registered as a known type on the base.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="RenewFaultException", [Namespace]:="urn:medir:business:notificationbroker:service:1.0"),  _
     System.SerializableAttribute()>  _
    Friend Class RenewFaultException
        Inherits FaultExceptionBase
    End Class
    
    ''' <summary>
    ''' Last of the four subclasses listed in the base's KnownType attributes, with no members of
    ''' its own.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ExpirationFaultException", [Namespace]:="urn:medir:business:notificationbroker:service:1.0"),  _
     System.SerializableAttribute()>  _
    Friend Class ExpirationFaultException
        Inherits FaultExceptionBase
    End Class
End Namespace
