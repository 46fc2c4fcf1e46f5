' Data contracts for filter expressions used by a notification broker subscription service. Every
' class derives from MessageBase, which keeps unrecognised XML in ExtensionData and raises
' PropertyChanged from setters. ExpressionNode adds a negation flag, XPathFilter is a leaf that
' carries an XPath string, and ExpressionNodeCollection holds an array of child nodes. And and Or
' are the collection's only derived kinds, so a filter forms a tree in which each node's kind is
' known only from its data contract name. The KnownType lists let the serializer accept any of
' these derived types where a base type is declared.
Option Strict On
Option Explicit On


Namespace SubscriptionManager
    
    ''' <summary>
    ''' Root of the hierarchy. The KnownType list tells the data contract serializer which derived
    ''' contracts may appear wherever MessageBase is declared, and an incoming derived type missing
    ''' from that list would be rejected.
    ''' </summary>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThrough(),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(SubscriptionResponse)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(SubscriptionStatusRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(SubscriptionsResponse)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(SubscriptionsRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(SubscriptionStatus)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(SubscriptionRenewResponse)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(SubscriptionRenewRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(UnsubscriptionResponse)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(UnsubscriptionRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(PublishSubscriptionResponse)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(NotificationSubscriptionResponse)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(Expires)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(PublisherSubscriptionRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(NotificationSubscriptionRequest)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(Delivery)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ConsumerSubscription)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(Identifier)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType([Or])),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(Subscription)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType([And])),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(XPathFilter)),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="MessageBase", [Namespace]:="urn:medir:business:notificationbroker:service:1.0"),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ExpressionNodeCollection)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ExpressionNode))>  _
    Friend Class MessageBase
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Skipped by binary serialization; the data contract serializer fills it with unmapped
        ''' elements so they are written back on resend.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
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
        ''' Protected so that derived setters such as IsNegated and XPathMessageFilter can raise the
        ''' base class event.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Repeats the relevant KnownType entries so that members typed as ExpressionNode, such as the
    ''' collection's array elements, accept XPathFilter, And, Or and nested collections.
    ''' </summary>
    <System.Serializable(),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType([And])),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(ExpressionNodeCollection)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(XPathFilter)),  _
     System.Diagnostics.DebuggerStepThrough(),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType([Or])),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ExpressionNode", [Namespace]:="urn:medir:business:notificationbroker:service:1.0"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>  _
    Friend Class ExpressionNode
        Inherits MessageBase
        
        Private IsNegatedField As Boolean
        
        <System.Runtime.Serialization.DataMemberAttribute([IsRequired]:=true)>  _
        Friend Property IsNegated() As Boolean
            Get
                Return Me.IsNegatedField
            End Get
            Set
                ' Raises the event only when the flag actually flips, for example from False to
                ' True, and never on a repeated assignment.
                If (Me.IsNegatedField.Equals(value) <> true) Then
                    Me.IsNegatedField = value
                    Me.RaisePropertyChanged("IsNegated")
                End If
            End Set
        End Property
    End Class
    
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThrough(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="XPathFilter", [Namespace]:="urn:medir:business:notificationbroker:service:1.0")>  _
    Friend Class XPathFilter
        Inherits ExpressionNode
        
        ''' <summary>
        ''' OptionalField lets binary deserialization of data that lacks this field succeed, leaving
        ''' the filter string Nothing.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private XPathMessageFilterField As String
        
        ''' <summary>
        ''' Unlike IsNegated, this member is not marked required, so an incoming filter may omit the
        ''' XPath element and deserialize with Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Friend Property XPathMessageFilter() As String
            Get
                Return Me.XPathMessageFilterField
            End Get
            Set
                If (Object.ReferenceEquals(Me.XPathMessageFilterField, value) <> true) Then
                    Me.XPathMessageFilterField = value
                    Me.RaisePropertyChanged("XPathMessageFilter")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Interior node of the filter tree whose children are ExpressionNode instances of any known
    ''' kind.
    ''' </summary>
    <System.Serializable(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ExpressionNodeCollection", [Namespace]:="urn:medir:business:notificationbroker:service:1.0"),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType([And])),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType([Or])),  _
     System.Diagnostics.DebuggerStepThrough(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>  _
    Friend Class ExpressionNodeCollection
        Inherits ExpressionNode
        
        ''' <summary>
        ''' Elements may be any ExpressionNode subtype, including nested And and Or nodes. For
        ''' example, Or(a, And(b, c)) is an Or whose array holds XPathFilter a and an And whose
        ''' array holds XPathFilter b and c.
        ''' </summary>
        Private ExpressionNodesAccessorField() As ExpressionNode
        
        <System.Runtime.Serialization.DataMemberAttribute([IsRequired]:=true)>  _
        Friend Property ExpressionNodesAccessor() As ExpressionNode()
            Get
                Return Me.ExpressionNodesAccessorField
            End Get
            Set
                ' Uses reference comparison, so changing elements inside the existing array raises
                ' no event; only assigning a different array instance does.
                If (Object.ReferenceEquals(Me.ExpressionNodesAccessorField, value) <> true) Then
                    Me.ExpressionNodesAccessorField = value
                    Me.RaisePropertyChanged("ExpressionNodesAccessor")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Adds no members, so its distinct Or contract name is the only thing that marks the node kind
    ''' on the wire, and how its children are combined is not decided here.
    ''' </summary>
    <System.Serializable(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThrough(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Or", [Namespace]:="urn:medir:business:notificationbroker:service:1.0")>  _
    Friend Class [Or]
        Inherits ExpressionNodeCollection
    End Class
    
    ''' <summary>
    ''' Like Or, it adds no members, and the And contract name alone distinguishes it from the other
    ''' collection kind.
    ''' </summary>
    <System.Serializable(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="And", [Namespace]:="urn:medir:business:notificationbroker:service:1.0"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThrough()>  _
    Friend Class [And]
        Inherits ExpressionNodeCollection
    End Class
    
End Namespace
