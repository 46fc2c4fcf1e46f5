' Defines the data contracts exchanged with a notification broker service, all under one XML
' namespace. MessageBase gives every contract a store for unrecognised XML so it survives a round
' trip, plus a PropertyChanged event. Each derived type raises that event from its setters only
' when the stored value differs. NotificationRequest names a requester through an Identifier, sets
' a message limit and may add Delivery settings. NotificationResponse and Notification carry
' arrays of NotificationMessage; the response also reports how many messages remain.
Option Compare Text
Option Strict On
Option Explicit On


Namespace NotificationBroker
    
    ''' <summary>
    ''' The KnownType list lets the DataContractSerializer accept any of the six derived contracts
    ''' where a MessageBase is declared. A new subclass would need its own entry here to deserialize
    ''' polymorphically.
    ''' </summary>
    <System.Runtime.Serialization.DataContractAttribute(Name:="MessageBase", [Namespace]:="urn:medir:business:notificationbroker:service:1.0"),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(Notification)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(Delivery)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(Identifier)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(NotificationMessage)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(NotificationResponse)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(NotificationRequest)),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>  _
    Friend Class MessageBase
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Marked NonSerialized so the binary formatter skips it. The DataContractSerializer fills
        ''' it through the ExtensionData property with elements this contract does not define, and
        ''' writes them back out on serialization.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Part of IExtensibleDataObject: the serializer reads and writes this, so application code
        ''' normally leaves it alone.
        ''' </summary>
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Subclass setters call this after storing a new value. The name passed must equal the
        ''' property name exactly, or bound listeners will not match it. RaiseEvent with no
        ''' subscribers does nothing.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Delivery settings: two required strings and an optional NotifyTo string.
    ''' </summary>
    <System.Runtime.Serialization.DataContractAttribute(Name:="Delivery", [Namespace]:="urn:medir:business:notificationbroker:service:1.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>  _
    Friend Class Delivery
        Inherits Global.MedirLibrary.NotificationBroker.MessageBase
        
        ''' <summary>
        ''' The DataMember attributes sit on the properties, so element names come from the property
        ''' names rather than these field names.
        ''' </summary>
        Private BindingTypeField As String
        
        Private DeliveryModeField As String
        
        ''' <summary>
        ''' OptionalField only affects version tolerance under the Serializable formatter. For the
        ''' data contract it is the missing IsRequired on NotifyTo that makes the element optional.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NotifyToField As String
        
        ''' <summary>
        ''' IsRequired set to true makes deserialization fail when the BindingType element is
        ''' absent.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Friend Property BindingType() As String
            Get
                Return Me.BindingTypeField
            End Get
            Set
                ' Strings are compared by reference, not by content. Assigning a different
                ' instance holding the same text still stores it and raises the event; assigning
                ' the identical instance does nothing.
                If (Object.ReferenceEquals(Me.BindingTypeField, value) <> true) Then
                    Me.BindingTypeField = value
                    Me.RaisePropertyChanged("BindingType")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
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
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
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
    ''' Wraps a single required UniqueID string; used for requester, message and producer
    ''' identities.
    ''' </summary>
    <System.Runtime.Serialization.DataContractAttribute(Name:="Identifier", [Namespace]:="urn:medir:business:notificationbroker:service:1.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>  _
    Friend Class Identifier
        Inherits Global.MedirLibrary.NotificationBroker.MessageBase
        
        Private UniqueIDField As String
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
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
    ''' Reply to a notification request: a batch of messages plus a count, with both elements
    ''' optional.
    ''' </summary>
    <System.Runtime.Serialization.DataContractAttribute(Name:="NotificationResponse", [Namespace]:="urn:medir:business:notificationbroker:service:1.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>  _
    Friend Class NotificationResponse
        Inherits Global.MedirLibrary.NotificationBroker.MessageBase
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NotificationMessagesField() As NotificationMessage
        
        ''' <summary>
        ''' Integer field, so an absent element deserializes as 0.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private RemainingMessagesNumField As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Friend Property NotificationMessages() As NotificationMessage()
            Get
                Return Me.NotificationMessagesField
            End Get
            Set
                ' Arrays are compared by reference, so changing an element inside the same array
                ' and reassigning it raises no event.
                If (Object.ReferenceEquals(Me.NotificationMessagesField, value) <> true) Then
                    Me.NotificationMessagesField = value
                    Me.RaisePropertyChanged("NotificationMessages")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Friend Property RemainingMessagesNum() As Integer
            Get
                Return Me.RemainingMessagesNumField
            End Get
            Set
                ' Value comparison: setting 5 when the field already holds 5 skips both the store
                ' and the event; setting 6 raises the event once.
                If (Me.RemainingMessagesNumField.Equals(value) <> true) Then
                    Me.RemainingMessagesNumField = value
                    Me.RaisePropertyChanged("RemainingMessagesNum")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' One message with a required body and topic, and an optional identifier and status.
    ''' </summary>
    <System.Runtime.Serialization.DataContractAttribute(Name:="NotificationMessage", [Namespace]:="urn:medir:business:notificationbroker:service:1.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>  _
    Friend Class NotificationMessage
        Inherits Global.MedirLibrary.NotificationBroker.MessageBase
        
        Private MessageBodyField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private MessageIdentifierField As Identifier
        
        Private MessageTopicField As String
        
        ''' <summary>
        ''' If the element is absent, Status keeps the default value of its type.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private StatusField As NotificationMessageStatus
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Friend Property MessageBody() As String
            Get
                Return Me.MessageBodyField
            End Get
            Set
                If (Object.ReferenceEquals(Me.MessageBodyField, value) <> true) Then
                    Me.MessageBodyField = value
                    Me.RaisePropertyChanged("MessageBody")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Optional, so a message can arrive with MessageIdentifier left as Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Friend Property MessageIdentifier() As Identifier
            Get
                Return Me.MessageIdentifierField
            End Get
            Set
                If (Object.ReferenceEquals(Me.MessageIdentifierField, value) <> true) Then
                    Me.MessageIdentifierField = value
                    Me.RaisePropertyChanged("MessageIdentifier")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Friend Property MessageTopic() As String
            Get
                Return Me.MessageTopicField
            End Get
            Set
                If (Object.ReferenceEquals(Me.MessageTopicField, value) <> true) Then
                    Me.MessageTopicField = value
                    Me.RaisePropertyChanged("MessageTopic")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Friend Property Status() As NotificationMessageStatus
            Get
                Return Me.StatusField
            End Get
            Set
                ' Uses Equals rather than ReferenceEquals, so the comparison is by value.
                If (Me.StatusField.Equals(value) <> true) Then
                    Me.StatusField = value
                    Me.RaisePropertyChanged("Status")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Groups messages under an optional producer identity; both members may be absent.
    ''' </summary>
    <System.Runtime.Serialization.DataContractAttribute(Name:="Notification", [Namespace]:="urn:medir:business:notificationbroker:service:1.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>  _
    Friend Class Notification
        Inherits Global.MedirLibrary.NotificationBroker.MessageBase
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NotificationMessagesField() As NotificationMessage
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ProducerIdentifierField As Identifier
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Friend Property NotificationMessages() As NotificationMessage()
            Get
                Return Me.NotificationMessagesField
            End Get
            Set
                If (Object.ReferenceEquals(Me.NotificationMessagesField, value) <> true) Then
                    Me.NotificationMessagesField = value
                    Me.RaisePropertyChanged("NotificationMessages")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Friend Property ProducerIdentifier() As Identifier
            Get
                Return Me.ProducerIdentifierField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ProducerIdentifierField, value) <> true) Then
                    Me.ProducerIdentifierField = value
                    Me.RaisePropertyChanged("ProducerIdentifier")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Request sent to the broker. Identifier and MaxNumMessages are required; AllMessages and
    ''' Delivery may be omitted.
    ''' </summary>
    <System.Runtime.Serialization.DataContractAttribute(Name:="NotificationRequest", [Namespace]:="urn:medir:business:notificationbroker:service:1.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>  _
    Friend Class NotificationRequest
        Inherits Global.MedirLibrary.NotificationBroker.MessageBase
        
        ''' <summary>
        ''' Defaults to False when the element is absent.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private AllMessagesField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DeliveryField As Delivery
        
        Private IdentifierField As Identifier
        
        Private MaxNumMessagesField As Integer
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Friend Property AllMessages() As Boolean
            Get
                Return Me.AllMessagesField
            End Get
            Set
                If (Me.AllMessagesField.Equals(value) <> true) Then
                    Me.AllMessagesField = value
                    Me.RaisePropertyChanged("AllMessages")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The property shares its name with its type. Inside this class, "As Delivery" still
        ''' resolves to the Delivery class because it is used in a type position.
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
        
        ''' <summary>
        ''' Deserialization rejects a request without an Identifier element.
        ''' </summary>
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
        
        ''' <summary>
        ''' Because this is an Integer, an instance that never had it set still holds 0, and that 0
        ''' is what gets sent, since the required element is always written.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Friend Property MaxNumMessages() As Integer
            Get
                Return Me.MaxNumMessagesField
            End Get
            Set
                If (Me.MaxNumMessagesField.Equals(value) <> true) Then
                    Me.MaxNumMessagesField = value
                    Me.RaisePropertyChanged("MaxNumMessages")
                End If
            End Set
        End Property
    End Class
End Namespace
