' Defines the data contracts for a patient record exchanged with a patient management gateway.
' Patient embeds one Scelta and an array of TutoreLegale. Each class keeps unknown XML elements in
' ExtensionData so they can be written back out. Each also raises PropertyChanged from its setters
' when the stored value changes. Strings, Scelta and the array are compared by reference, while
' the nullable dates and the enum are compared by value, so what counts as a change differs from
' property to property. Members marked IsRequired must be present when the DataContractSerializer
' reads a message, and Order fixes where each element appears on the wire.
Option Compare Text

Namespace PatientIdentityManager
    ''' <summary>
    ''' Element order on the wire: members without Order come first in alphabetical order, so
    ''' ASLCompetenza then OID. They are followed by CF at Order 2 through TutoriLegali at Order 12.
    ''' The properties are Friend, so only code in this assembly can read or set them, but the
    ''' serializer still reaches them through DataMember.
    ''' </summary>
    <System.Serializable(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.Runtime.Serialization.DataContractAttribute(NameSpace:="urn:medir:gateways:patientmanagement:types:1.0", Name:="Patient")>
    Class Patient
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        ''' <summary>
        ''' Incoming elements that Patient does not define land here and are emitted again when the
        ''' object is reserialized. NonSerialized excludes them from binary serialization.
        ''' </summary>
        <System.NonSerializedAttribute()> _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        ''' <summary>
        ''' Fields marked OptionalField may be missing from a binary stream without failing
        ''' deserialization. The unmarked fields must be present for that format.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()> _
        Private ASLCompetenzaField As String
        Private OIDField As String
        Private CFField As String
        Private CognomeField As String
        Private NomeField As String
        ''' <summary>
        ''' A value type, so a new Patient starts with the enum's zero value rather than Nothing.
        ''' Because Sesso is required, that value is written even if never set.
        ''' </summary>
        Private SessoField As Global.MedirLibrary.PatientIdentityManager.SessoEnum
        <System.Runtime.Serialization.OptionalFieldAttribute()> _
        Private ComuneNascitaField As String
        ''' <summary>
        ''' Nullable, so the birth date can be unknown in memory. DataNascita is still IsRequired,
        ''' so the element must appear in an incoming message, and Nothing is written as a nil
        ''' element rather than omitted.
        ''' </summary>
        Private DataNascitaField As Date?
        <System.Runtime.Serialization.OptionalFieldAttribute()> _
        Private ComuneResidenzaField As String
        <System.Runtime.Serialization.OptionalFieldAttribute()> _
        Private ProvinciaResidenzaField As String
        Private SceltaField As Global.MedirLibrary.PatientIdentityManager.Scelta
        <System.Runtime.Serialization.OptionalFieldAttribute()> _
        Private GivenConsentField As String
        <System.Runtime.Serialization.OptionalFieldAttribute()> _
        Private TutoriLegaliField() As Global.MedirLibrary.PatientIdentityManager.TutoreLegale

        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(ByVal value As System.Runtime.Serialization.ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()> _
        Friend Property ASLCompetenza() As String
            Get
                Return Me.ASLCompetenzaField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.ASLCompetenzaField, value) <> True) Then
                    Me.ASLCompetenzaField = value
                    Me.RaisePropertyChanged("ASLCompetenza")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Required and without Order, so OID is written second, right after ASLCompetenza and
        ''' before CF at Order 2.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)> _
        Friend Property OID() As String
            Get
                Return Me.OIDField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.OIDField, value) <> True) Then
                    Me.OIDField = value
                    Me.RaisePropertyChanged("OID")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=2)> _
        Friend Property CF() As String
            Get
                Return Me.CFField
            End Get
            Set(ByVal value As String)
                ' As with every string property here, the check compares references. A CF with the
                ' same characters held in a new string instance still raises PropertyChanged.
                If (Object.ReferenceEquals(Me.CFField, value) <> True) Then
                    Me.CFField = value
                    Me.RaisePropertyChanged("CF")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=3)> _
        Friend Property Cognome() As String
            Get
                Return Me.CognomeField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.CognomeField, value) <> True) Then
                    Me.CognomeField = value
                    Me.RaisePropertyChanged("Cognome")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=4)> _
        Friend Property Nome() As String
            Get
                Return Me.NomeField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.NomeField, value) <> True) Then
                    Me.NomeField = value
                    Me.RaisePropertyChanged("Nome")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=5)> _
        Friend Property Sesso() As Global.MedirLibrary.PatientIdentityManager.SessoEnum
            Get
                Return Me.SessoField
            End Get
            Set(ByVal value As Global.MedirLibrary.PatientIdentityManager.SessoEnum)
                ' Enum values are compared with Equals. Setting the same Sesso value twice raises
                ' PropertyChanged only on the first assignment, and only if that value differed
                ' from the one before.
                If (Me.SessoField.Equals(value) <> True) Then
                    Me.SessoField = value
                    Me.RaisePropertyChanged("Sesso")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(Order:=6)> _
        Friend Property ComuneNascita() As String
            Get
                Return Me.ComuneNascitaField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.ComuneNascitaField, value) <> True) Then
                    Me.ComuneNascitaField = value
                    Me.RaisePropertyChanged("ComuneNascita")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=7)> _
        Friend Property DataNascita() As Date?
            Get
                Return Me.DataNascitaField
            End Get
            Set(ByVal value As Date?)
                ' Nullable Equals compares values. Nothing against Nothing is no change, and two
                ' Date values with the same ticks are equal, so neither case raises the event.
                If (Me.DataNascitaField.Equals(value) <> True) Then
                    Me.DataNascitaField = value
                    Me.RaisePropertyChanged("DataNascita")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(Order:=8)> _
        Friend Property ComuneResidenza() As String
            Get
                Return Me.ComuneResidenzaField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.ComuneResidenzaField, value) <> True) Then
                    Me.ComuneResidenzaField = value
                    Me.RaisePropertyChanged("ComuneResidenza")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(Order:=9)> _
        Friend Property ProvinciaResidenza() As String
            Get
                Return Me.ProvinciaResidenzaField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.ProvinciaResidenzaField, value) <> True) Then
                    Me.ProvinciaResidenzaField = value
                    Me.RaisePropertyChanged("ProvinciaResidenza")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True, Order:=10)> _
        Friend Property Scelta() As Global.MedirLibrary.PatientIdentityManager.Scelta
            Get
                Return Me.SceltaField
            End Get
            Set(ByVal value As Global.MedirLibrary.PatientIdentityManager.Scelta)
                ' Scelta is compared by reference. Edits made inside the current Scelta instance
                ' raise that object's own PropertyChanged, not Patient's. Only assigning a
                ' different instance, or Nothing, raises Scelta here.
                If (Object.ReferenceEquals(Me.SceltaField, value) <> True) Then
                    Me.SceltaField = value
                    Me.RaisePropertyChanged("Scelta")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(Order:=11)> _
        Friend Property GivenConsent() As String
            Get
                Return Me.GivenConsentField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.GivenConsentField, value) <> True) Then
                    Me.GivenConsentField = value
                    Me.RaisePropertyChanged("GivenConsent")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(Order:=12)> _
        Friend Property TutoriLegali() As Global.MedirLibrary.PatientIdentityManager.TutoreLegale()
            Get
                Return Me.TutoriLegaliField
            End Get
            Set(ByVal value() As Global.MedirLibrary.PatientIdentityManager.TutoreLegale)
                ' Replacing elements inside the same array raises nothing. PropertyChanged fires
                ' only when a different array reference is assigned.
                If (Object.ReferenceEquals(Me.TutoriLegaliField, value) <> True) Then
                    Me.TutoriLegaliField = value
                    Me.RaisePropertyChanged("TutoriLegali")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Runs after the field has been updated, so handlers already see the new value when they
        ''' read the property.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Describes the patient's assignment. CfMMG, CognomeMMG and NomeMMG carry no Order, so they
    ''' are written first in alphabetical order, followed by DataAssociazione at Order 3. All three
    ''' names are required, while the date may be omitted.
    ''' </summary>
    <System.Serializable(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
    System.Diagnostics.DebuggerStepThroughAttribute(),
    System.Runtime.Serialization.DataContractAttribute(Name:="Scelta", NameSpace:="urn:medir:gateways:patientmanagement:types:1.0")>
    Class Scelta
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        <System.NonSerializedAttribute()> _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        Private CfMMGField As String
        Private CognomeMMGField As String
        Private NomeMMGField As String
        ''' <summary>
        ''' Both OptionalField and nullable. A missing element leaves it as Nothing, and a binary
        ''' stream lacking the field still deserializes.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()> _
        Private DataAssociazioneField As Date?

        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(ByVal value As System.Runtime.Serialization.ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)> _
        Friend Property CfMMG() As String
            Get
                Return Me.CfMMGField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.CfMMGField, value) <> True) Then
                    Me.CfMMGField = value
                    Me.RaisePropertyChanged("CfMMG")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)> _
        Friend Property CognomeMMG() As String
            Get
                Return Me.CognomeMMGField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.CognomeMMGField, value) <> True) Then
                    Me.CognomeMMGField = value
                    Me.RaisePropertyChanged("CognomeMMG")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)> _
        Friend Property NomeMMG() As String
            Get
                Return Me.NomeMMGField
            End Get
            Set(ByVal value As String)
                If (Object.ReferenceEquals(Me.NomeMMGField, value) <> True) Then
                    Me.NomeMMGField = value
                    Me.RaisePropertyChanged("NomeMMG")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(Order:=3)> _
        Friend Property DataAssociazione() As Date?
            Get
                Return Me.DataAssociazioneField
            End Get
            Set(ByVal value As Date?)
                ' Value comparison on the nullable date, so reassigning Nothing or an identical
                ' Date raises no event.
                If (Me.DataAssociazioneField.Equals(value) <> True) Then
                    Me.DataAssociazioneField = value
                    Me.RaisePropertyChanged("DataAssociazione")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class

    ''' <summary>
    ''' Holds only a required Id string. Patient.TutoriLegali refers to each legal guardian through
    ''' an instance of this type.
    ''' </summary>
    <System.Serializable(),
    System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),
    System.Diagnostics.DebuggerStepThroughAttribute(),
    System.Runtime.Serialization.DataContractAttribute(NameSpace:="urn:medir:gateways:patientmanagement:types:1.0", Name:="TutoreLegale")>
    Class TutoreLegale
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged

        <System.NonSerializedAttribute()> _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        Private IdField As String

        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set(ByVal value As System.Runtime.Serialization.ExtensionDataObject)
                Me.extensionDataField = value
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=True)> _
        Friend Property Id() As String
            Get
                Return Me.IdField
            End Get
            Set(ByVal value As String)
                ' Reference comparison: an Id with the same characters in a different string
                ' instance still counts as a change and raises PropertyChanged.
                If (Object.ReferenceEquals(Me.IdField, value) <> True) Then
                    Me.IdField = value
                    Me.RaisePropertyChanged("Id")
                End If
            End Set
        End Property

        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
