' Defines the serializable data types and the wrapped message contracts for requests and responses
' in the urn:medir:gateways:personnelmanagement:types:1.0 namespace. Each of the four data
' contract classes keeps its values in private backing fields and exposes them through Friend
' properties marked for DataContractSerializer. Each one also stores unrecognised XML in
' ExtensionData so it can be written back out, and raises PropertyChanged only when a setter sees
' a different value. The message classes are plain holders whose public fields become ordered body
' elements inside a single wrapper element. Each has a parameterless constructor for
' deserialization and, where it has fields, a constructor that fills them in field order.
Option Strict On
Option Explicit On


Namespace PersonnelManager
    
    ''' <summary>
    ''' Carries one required byte array. The DataContract Name and Namespace set the XML type name,
    ''' not the VB class name, so renaming the class leaves the wire format alone, but changing Name
    ''' or Namespace breaks agreement with the other endpoint.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="OwnResponsibilityOperator", [Namespace]:="urn:medir:gateways:personnelmanagement:types:1.0")>  _
    Friend Class OwnResponsibilityOperator
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized keeps extension data out of SerializableAttribute-based binary
        ''' serialization. DataContractSerializer still fills and writes it through the
        ''' ExtensionData property.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Backing store for signedOwnResponsibilityDocument. Leaving it Nothing makes data
        ''' contract serialization of this object fail, as described on the property.
        ''' </summary>
        Private signedOwnResponsibilityDocumentField() As Byte
        
        ''' <summary>
        ''' Implements IExtensibleDataObject. During deserialization, elements the contract does not
        ''' know are kept here and written again on serialization, so a read-modify-write cycle does
        ''' not drop them. Browsable(false) hides the member from property grids.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' IsRequired with EmitDefaultValue false makes Nothing unusable on both sides.
        ''' DataContractSerializer throws a SerializationException when it writes this object while
        ''' the array is Nothing, and also when it reads XML that lacks the element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, EmitDefaultValue:=false)>  _
        Friend Property signedOwnResponsibilityDocument() As Byte()
            Get
                Return Me.signedOwnResponsibilityDocumentField
            End Get
            Set
                ' The comparison is by reference. Assigning the same array again raises nothing,
                ' and changing bytes inside the current array never notifies. Assign a new array
                ' to make listeners see the change.
                If (Object.ReferenceEquals(Me.signedOwnResponsibilityDocumentField, value) <> true) Then
                    Me.signedOwnResponsibilityDocumentField = value
                    Me.RaisePropertyChanged("signedOwnResponsibilityDocument")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Raised only by the property setters, and only after the stored value has actually
        ''' changed.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Does nothing when no handler is attached, because VB RaiseEvent checks for subscribers.
        ''' The string passed in must match the property name exactly, or bound listeners refresh
        ''' the wrong member.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' The class name is bracketed because Structure is a VB keyword. Members without an Order are
    ''' written alphabetically: DataFineAttivita, DataInizioAttivita, NomeAzienda, OID, PartitaIVA,
    ''' Tipologia, Ubicazione. DataInizioAttivita, NomeAzienda, OID and Tipologia must be present
    ''' when XML is read; the other three may be missing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Structure", [Namespace]:="urn:medir:gateways:personnelmanagement:types:1.0")>  _
    Friend Class [Structure]
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets binary deserialization accept a stream that lacks this field, leaving
        ''' it at its default. It does not affect the XML contract, where optionality comes from
        ''' IsRequired on the property.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DataFineAttivitaField As Date
        
        ''' <summary>
        ''' Not marked OptionalField, so a binary stream must contain it, as it must NomeAzienda,
        ''' OID and Tipologia.
        ''' </summary>
        Private DataInizioAttivitaField As Date
        
        Private NomeAziendaField As String
        
        Private OIDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private PartitaIVAField As String
        
        Private TipologiaField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private UbicazioneField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Date is a value type, so an unset value is Date.MinValue. Because EmitDefaultValue keeps
        ''' its default of true, that value is still written to the XML rather than omitted.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Friend Property DataFineAttivita() As Date
            Get
                Return Me.DataFineAttivitaField
            End Get
            Set
                ' Date.Equals compares ticks only. Assigning the same instant with a different
                ' Kind therefore raises no notification.
                If (Me.DataFineAttivitaField.Equals(value) <> true) Then
                    Me.DataFineAttivitaField = value
                    Me.RaisePropertyChanged("DataFineAttivita")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required on read, so XML without this element throws. On write, an unset value goes out
        ''' as Date.MinValue.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Friend Property DataInizioAttivita() As Date
            Get
                Return Me.DataInizioAttivitaField
            End Get
            Set
                If (Me.DataInizioAttivitaField.Equals(value) <> true) Then
                    Me.DataInizioAttivitaField = value
                    Me.RaisePropertyChanged("DataInizioAttivita")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Friend Property NomeAzienda() As String
            Get
                Return Me.NomeAziendaField
            End Get
            Set
                ' ReferenceEquals on strings means an equal string built separately still counts
                ' as a change and raises PropertyChanged. Reassigning the same instance, or
                ' Nothing over Nothing, does not.
                If (Object.ReferenceEquals(Me.NomeAziendaField, value) <> true) Then
                    Me.NomeAziendaField = value
                    Me.RaisePropertyChanged("NomeAzienda")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required only when reading. A Nothing value is still accepted on write and emitted as a
        ''' nil element, which the receiving side may then reject.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Friend Property OID() As String
            Get
                Return Me.OIDField
            End Get
            Set
                If (Object.ReferenceEquals(Me.OIDField, value) <> true) Then
                    Me.OIDField = value
                    Me.RaisePropertyChanged("OID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Optional: when the element is absent from incoming XML, the field stays Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Friend Property PartitaIVA() As String
            Get
                Return Me.PartitaIVAField
            End Get
            Set
                If (Object.ReferenceEquals(Me.PartitaIVAField, value) <> true) Then
                    Me.PartitaIVAField = value
                    Me.RaisePropertyChanged("PartitaIVA")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required on read, with the same reference-based change check as the other String
        ''' members.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Friend Property Tipologia() As String
            Get
                Return Me.TipologiaField
            End Get
            Set
                If (Object.ReferenceEquals(Me.TipologiaField, value) <> true) Then
                    Me.TipologiaField = value
                    Me.RaisePropertyChanged("Tipologia")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Optional and last in the alphabetical element order, so it is written after Tipologia.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Friend Property Ubicazione() As String
            Get
                Return Me.UbicazioneField
            End Get
            Set
                If (Object.ReferenceEquals(Me.UbicazioneField, value) <> true) Then
                    Me.UbicazioneField = value
                    Me.RaisePropertyChanged("Ubicazione")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Id and Nome have no Order, so they come first, alphabetically. Codice (Order 2) and then
    ''' TipoFormaAssociativa (Order 3) follow. The wire sequence is Id, Nome, Codice,
    ''' TipoFormaAssociativa; changing an Order, or renaming Id or Nome, changes that sequence.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="FormaAssociativa", [Namespace]:="urn:medir:gateways:personnelmanagement:types:1.0")>  _
    Friend Class FormaAssociativa
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField covers binary-stream versioning only. Id and Codice may be missing from
        ''' such a stream, but Nome and TipoFormaAssociativa may not.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private IdField As String
        
        Private NomeField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private CodiceField As String
        
        Private TipoFormaAssociativaField As TipoFormaAssociativa
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' Not required: absent in the XML leaves Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Friend Property Id() As String
            Get
                Return Me.IdField
            End Get
            Set
                If (Object.ReferenceEquals(Me.IdField, value) <> true) Then
                    Me.IdField = value
                    Me.RaisePropertyChanged("Id")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required on read. As the only unordered member besides Id, it is written second because
        ''' of alphabetical ordering.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Friend Property Nome() As String
            Get
                Return Me.NomeField
            End Get
            Set
                If (Object.ReferenceEquals(Me.NomeField, value) <> true) Then
                    Me.NomeField = value
                    Me.RaisePropertyChanged("Nome")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 2 places it after the unordered members Id and Nome. It is optional on read.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=2)>  _
        Friend Property Codice() As String
            Get
                Return Me.CodiceField
            End Get
            Set
                If (Object.ReferenceEquals(Me.CodiceField, value) <> true) Then
                    Me.CodiceField = value
                    Me.RaisePropertyChanged("Codice")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required and written last (Order 3). Unlike the String members, the setter compares with
        ''' Equals rather than by reference.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=3)>  _
        Friend Property TipoFormaAssociativa() As TipoFormaAssociativa
            Get
                Return Me.TipoFormaAssociativaField
            End Get
            Set
                If (Me.TipoFormaAssociativaField.Equals(value) <> true) Then
                    Me.TipoFormaAssociativaField = value
                    Me.RaisePropertyChanged("TipoFormaAssociativa")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Holds a DataInizio, an optional DataFine and two Personnel values. Elements go out
    ''' alphabetically: DataFine, DataInizio, MedicoSostituito, MedicoSostituto.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Sostituzione", [Namespace]:="urn:medir:gateways:personnelmanagement:types:1.0")>  _
    Friend Class Sostituzione
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Nullable(Of Date), unlike the plain Date fields of Structure, can hold no value. Nothing
        ''' is written as a nil element, and a missing element on read leaves it empty.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DataFineField As System.Nullable(Of Date)
        
        Private DataInizioField As Date
        
        Private MedicoSostituitoField As Personnel
        
        Private MedicoSostitutoField As Personnel
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Friend Property DataFine() As System.Nullable(Of Date)
            Get
                Return Me.DataFineField
            End Get
            Set
                ' Nullable Equals treats two empty values as equal, an empty value as different
                ' from any date, and two dates through Date.Equals. Clearing an already empty
                ' DataFine therefore raises nothing.
                If (Me.DataFineField.Equals(value) <> true) Then
                    Me.DataFineField = value
                    Me.RaisePropertyChanged("DataFine")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required on read, and written as Date.MinValue when never set.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Friend Property DataInizio() As Date
            Get
                Return Me.DataInizioField
            End Get
            Set
                If (Me.DataInizioField.Equals(value) <> true) Then
                    Me.DataInizioField = value
                    Me.RaisePropertyChanged("DataInizio")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required on read. The reference comparison means that editing properties of the current
        ''' Personnel object does not raise PropertyChanged here; only replacing the object does.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Friend Property MedicoSostituito() As Personnel
            Get
                Return Me.MedicoSostituitoField
            End Get
            Set
                If (Object.ReferenceEquals(Me.MedicoSostituitoField, value) <> true) Then
                    Me.MedicoSostituitoField = value
                    Me.RaisePropertyChanged("MedicoSostituito")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Same rules as MedicoSostituito. The two property names differ by one letter, so check
        ''' which one is being assigned.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Friend Property MedicoSostituto() As Personnel
            Get
                Return Me.MedicoSostitutoField
            End Get
            Set
                If (Object.ReferenceEquals(Me.MedicoSostitutoField, value) <> true) Then
                    Me.MedicoSostitutoField = value
                    Me.RaisePropertyChanged("MedicoSostituto")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' IsWrapped means the body is one element named by WrapperName in WrapperNamespace, containing
    ''' each MessageBodyMember field as a child in Order sequence. This request wraps only the oid
    ''' string.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="IdentifyPersonnel", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class IdentifyPersonnelRequest
        
        ''' <summary>
        ''' A public field, not a property. Its name becomes the child element name, so renaming the
        ''' field changes the message on the wire.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=0)>  _
        Public oid As String
        
        ''' <summary>
        ''' Used when a message is deserialized; oid stays Nothing until assigned.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal oid As String)
            MyBase.New
            Me.oid = oid
        End Sub
    End Class
    
    ''' <summary>
    ''' The response body holds a single IdentifyPersonnelResult element carrying a Personnel value.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="IdentifyPersonnelResponse", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class IdentifyPersonnelResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=0)>  _
        Public IdentifyPersonnelResult As Personnel
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal IdentifyPersonnelResult As Personnel)
            MyBase.New
            Me.IdentifyPersonnelResult = IdentifyPersonnelResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Wraps one Personnel under the child element name personnel.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="AddPersonnelRecord", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class AddPersonnelRecordRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=0)>  _
        Public personnel As Personnel
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal personnel As Personnel)
            MyBase.New
            Me.personnel = personnel
        End Sub
    End Class
    
    ''' <summary>
    ''' The wrapper is named AddPersonnelRecordResponse, but its single child is
    ''' InsertPersonnelResult, a string. The field name, not the wrapper name, must match the
    ''' element the other endpoint sends.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="AddPersonnelRecordResponse", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class AddPersonnelRecordResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=0)>  _
        Public InsertPersonnelResult As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal InsertPersonnelResult As String)
            MyBase.New
            Me.InsertPersonnelResult = InsertPersonnelResult
        End Sub
    End Class
    
    ''' <summary>
    ''' The body is one element named structure carrying a Structure data contract, which follows
    ''' that class's member order and required rules.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="AddOrganizationRecord", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class AddOrganizationRecordRequest
        
        ''' <summary>
        ''' Brackets are needed because VB keywords are case-insensitive, so structure also collides
        ''' with the keyword.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=0)>  _
        Public [structure] As [Structure]
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal [structure] As [Structure])
            MyBase.New
            Me.[structure] = [structure]
        End Sub
    End Class
    
    ''' <summary>
    ''' Has no body members, so the response is an empty wrapper element that carries no data back;
    ''' only the parameterless constructor exists.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="AddOrganizationRecordResponse", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class AddOrganizationRecordResponse
        
        Public Sub New()
            MyBase.New
        End Sub
    End Class
    
    ''' <summary>
    ''' Four string criteria written as children in Order 0 to 3: nome, cognome, asl, distretto.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="SearchPersonnel", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class SearchPersonnelRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=0)>  _
        Public nome As String
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=1)>  _
        Public cognome As String
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=2)>  _
        Public asl As String
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=3)>  _
        Public distretto As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The parameters follow the element order. Because all four are strings, passing them in
        ''' the wrong order compiles and silently swaps the criteria.
        ''' </summary>
        Public Sub New(ByVal nome As String, ByVal cognome As String, ByVal asl As String, ByVal distretto As String)
            MyBase.New
            Me.nome = nome
            Me.cognome = cognome
            Me.asl = asl
            Me.distretto = distretto
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="SearchPersonnelResponse", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class SearchPersonnelResponse
        
        ''' <summary>
        ''' A Personnel array sent as one element of repeated items. Nothing and an empty array are
        ''' distinct values that callers must each handle.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=0)>  _
        Public SearchPersonnelResult() As Personnel
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal SearchPersonnelResult() As Personnel)
            MyBase.New
            Me.SearchPersonnelResult = SearchPersonnelResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Has no body members: the request is just an empty SearchSistemaSoftware wrapper, so there
    ''' are no criteria to pass.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="SearchSistemaSoftware", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class SearchSistemaSoftwareRequest
        
        Public Sub New()
            MyBase.New
        End Sub
    End Class
    
    ''' <summary>
    ''' Same shape as SearchPersonnelResponse, but the array travels in an element named
    ''' SearchSistemaSoftwareResult.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="SearchSistemaSoftwareResponse", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class SearchSistemaSoftwareResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=0)>  _
        Public SearchSistemaSoftwareResult() As Personnel
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal SearchSistemaSoftwareResult() As Personnel)
            MyBase.New
            Me.SearchSistemaSoftwareResult = SearchSistemaSoftwareResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Three string criteria in Order 0 to 2: nomeAzienda, partitaIva, tipologia.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="SearchOrganization", WrapperNamespace:="urn:medir:gateways:personnelmanagement:types:1.0", IsWrapped:=true)>  _
    Friend Class SearchOrganizationRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=0)>  _
        Public nomeAzienda As String
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=1)>  _
        Public partitaIva As String
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateways:personnelmanagement:types:1.0", Order:=2)>  _
        Public tipologia As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' The arguments are taken in element order. All three are strings, so swapped arguments go
        ''' unnoticed by the compiler.
        ''' </summary>
        Public Sub New(ByVal nomeAzienda As String, ByVal partitaIva As String, ByVal tipologia As String)
            MyBase.New
            Me.nomeAzienda = nomeAzienda
            Me.partitaIva = partitaIva
            Me.tipologia = tipologia
        End Sub
    End Class
    
End Namespace
