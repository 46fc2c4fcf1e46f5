' Defines a data contract for one physician record with four string values. It supports WCF
' data-contract serialization and binary serialization, and it raises PropertyChanged only when a
' setter receives a different string instance. Unknown elements received in a message are kept in
' ExtensionData and written back out when the object is serialized again.
Option Compare Text
Option Strict On
Option Explicit On

Imports System.Runtime.Serialization

Namespace SARBrokerManager
    
    <System.Runtime.Serialization.DataContractAttribute(Name:="medico", [Namespace]:="urn:medir:gateway:sarBroker:tctypes:1.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>  _
    Public Class medico
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized keeps the extension data out of binary serialization. It still round-trips
        ''' under the data-contract serializer through IExtensibleDataObject.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets binary deserialization succeed when an older stream lacks these
        ''' fields.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private codiceFiscaleField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private pincodeField As String
        
        ''' <summary>
        ''' Members without an Order are serialized first, alphabetically, so the element sequence
        ''' is codiceFiscale, pincode, codiceRegione, codiceAsl.
        ''' </summary>
        Private codiceRegioneField As String
        
        Private codiceAslField As String
        
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property codiceFiscale() As String
            Get
                Return Me.codiceFiscaleField
            End Get
            Set
                ' The test compares references, not text, so Option Compare Text does not apply.
                ' Assigning the same instance raises nothing, but an equal string held in a
                ' different instance still raises the event.
                If (Object.ReferenceEquals(Me.codiceFiscaleField, value)<>true) Then
                    Me.codiceFiscaleField = value
                    Me.RaisePropertyChanged("codiceFiscale")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property pincode() As String
            Get
                Return Me.pincodeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.pincodeField, value) <> true) Then
                    Me.pincodeField = value
                    Me.RaisePropertyChanged("pincode")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' IsRequired together with EmitDefaultValue false makes serialization fail when this value
        ''' is Nothing. Deserialization also fails if the element is missing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false, Order:=2)>  _
        Public Property codiceRegione() As String
            Get
                Return Me.codiceRegioneField
            End Get
            Set
                If (Object.ReferenceEquals(Me.codiceRegioneField, value) <> true) Then
                    Me.codiceRegioneField = value
                    Me.RaisePropertyChanged("codiceRegione")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false, Order:=3)>  _
        Public Property codiceAsl() As String
            Get
                Return Me.codiceAslField
            End Get
            Set
                ' Same reference check as the other setters; codiceAsl is required on the same
                ' terms as codiceRegione.
                If (Object.ReferenceEquals(Me.codiceAslField, value) <> true) Then
                    Me.codiceAslField = value
                    Me.RaisePropertyChanged("codiceAsl")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
End Namespace
