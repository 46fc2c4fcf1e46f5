' Defines the data contracts exchanged with a personnel-management gateway. Personnel is the base
' contract, Operatore and SistemaSoftware extend it, and StatoAttivita is a nested status object
' that Personnel references. Every type raises PropertyChanged only from setters that detect a
' change, and each keeps unknown XML elements through IExtensibleDataObject. The two subclasses
' inherit ExtensionData, the PropertyChanged event and RaisePropertyChanged from Personnel, so
' each object has a single extension store and a single event. Element order and required elements
' come from the Order and IsRequired settings on each member, and the base-class members are
' always written before the subclass members.
Option Compare Text
Option Strict On
Option Explicit On

Imports System.Runtime.Serialization

Namespace PersonnelManager
    
    ''' <summary>
    ''' KnownType lets a member declared as Personnel be deserialized as Operatore or
    ''' SistemaSoftware, with the concrete type named by xsi:type. Another subtype would need its
    ''' own KnownType here. Wire order: DistrettoCompetenza, then AslCompetenza (1), OID (2),
    ''' StatoAttivita (3) and CodiceFiscale (4).
    ''' </summary>
    <System.Serializable(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Personnel", [Namespace]:="urn:medir:gateways:personnelmanagement:types:1.0"),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(Global.MedirLibrary.PersonnelManager.SistemaSoftware)),  _
     System.Runtime.Serialization.KnownTypeAttribute(GetType(Global.MedirLibrary.PersonnelManager.Operatore))>  _
    Friend Class Personnel
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Only the fields marked OptionalField may be missing from a stream read by the
        ''' [Serializable] formatters. AslCompetenzaField, OIDField and CodiceFiscaleField carry no
        ''' such mark.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DistrettoCompetenzaField As String
        
        Private AslCompetenzaField As String
        
        Private OIDField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private StatoAttivitaField As Global.MedirLibrary.PersonnelManager.StatoAttivita
        
        Private CodiceFiscaleField As String
        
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
        Friend Property DistrettoCompetenza() As String
            Get
                Return Me.DistrettoCompetenzaField
            End Get
            Set
                If (object.ReferenceEquals(Me.DistrettoCompetenzaField, value) <> true) Then
                    Me.DistrettoCompetenzaField = value
                    Me.RaisePropertyChanged("DistrettoCompetenza")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' IsRequired means that reading XML without an AslCompetenza element throws a
        ''' SerializationException. OID and CodiceFiscale below behave the same way.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=1)>  _
        Friend Property AslCompetenza() As String
            Get
                Return Me.AslCompetenzaField
            End Get
            Set
                If (object.ReferenceEquals(Me.AslCompetenzaField, value) <> true) Then
                    Me.AslCompetenzaField = value
                    Me.RaisePropertyChanged("AslCompetenza")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=2)>  _
        Friend Property OID() As String
            Get
                Return Me.OIDField
            End Get
            Set
                If (object.ReferenceEquals(Me.OIDField, value) <> true) Then
                    Me.OIDField = value
                    Me.RaisePropertyChanged("OID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Holds a StatoAttivita object, so the identity check treats a new instance with equal
        ''' contents as a change. Edits made inside the held object do not raise PropertyChanged on
        ''' this Personnel.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(Order:=3)>  _
        Friend Property StatoAttivita() As Global.MedirLibrary.PersonnelManager.StatoAttivita
            Get
                Return Me.StatoAttivitaField
            End Get
            Set
                If (object.ReferenceEquals(Me.StatoAttivitaField, value) <> true) Then
                    Me.StatoAttivitaField = value
                    Me.RaisePropertyChanged("StatoAttivita")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=4)>  _
        Friend Property CodiceFiscale() As String
            Get
                Return Me.CodiceFiscaleField
            End Get
            Set
                If (object.ReferenceEquals(Me.CodiceFiscaleField, value) <> true) Then
                    Me.CodiceFiscaleField = value
                    Me.RaisePropertyChanged("CodiceFiscale")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected because the setters in Operatore and SistemaSoftware call it. Their
        ''' notifications therefore go through the event declared here.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Status value that Personnel refers to. None of its members has an Order, so they are written
    ''' alphabetically: DataFine, DataInizio, TipoStato.
    ''' </summary>
    <System.Serializable(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="StatoAttivita", [Namespace]:="urn:medir:gateways:personnelmanagement:types:1.0")>  _
    Friend Class StatoAttivita
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' Nullable, so a missing end element stays Nothing and can be told apart from a value that
        ''' is present.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DataFineField As System.Nullable(Of Date)
        
        ''' <summary>
        ''' Not nullable. If the element is missing, the field keeps the default Date value, which
        ''' cannot be told apart from a value actually sent as that default.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DataInizioField As Date
        
        Private TipoStatoField As Global.MedirLibrary.PersonnelManager.TipoStatoAttivita
        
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
                ' Nullable.Equals treats Nothing and Nothing as equal, so no event is raised,
                ' while Nothing against a date is unequal, so the event is raised.
                If (Me.DataFineField.Equals(value) <> true) Then
                    Me.DataFineField = value
                    Me.RaisePropertyChanged("DataFine")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Friend Property DataInizio() As Date
            Get
                Return Me.DataInizioField
            End Get
            Set
                ' Date.Equals compares ticks only. Two values with the same ticks but a different
                ' Kind count as equal, so the new Kind is not stored and no event is raised.
                If (Me.DataInizioField.Equals(value) <> true) Then
                    Me.DataInizioField = value
                    Me.RaisePropertyChanged("DataInizio")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Required, so XML without a TipoStato element fails to deserialize. Because the setter
        ''' uses Equals, the type's own Equals decides what counts as a change.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Friend Property TipoStato() As Global.MedirLibrary.PersonnelManager.TipoStatoAttivita
            Get
                Return Me.TipoStatoField
            End Get
            Set
                If (Me.TipoStatoField.Equals(value) <> true) Then
                    Me.TipoStatoField = value
                    Me.RaisePropertyChanged("TipoStato")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Contract for a person-type Personnel. The base members come first, then Cognome, Nome and
    ''' Sesso (no Order, so alphabetical), then LuogoNascita (3), DataNascita (4), Nazionalita (5)
    ''' and OwnResponsibilityList (6). These Order values rank only the members within this class.
    ''' </summary>
    <System.Serializable(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="Operatore", [Namespace]:="urn:medir:gateways:personnelmanagement:types:1.0")>  _
    Friend Class Operatore
        Inherits Global.MedirLibrary.PersonnelManager.Personnel
        
        Private CognomeField As String
        
        Private NomeField As String
        
        ''' <summary>
        ''' The only OptionalField among the first five fields, so only this one of them may be
        ''' missing from a [Serializable] stream.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private SessoField As Global.MedirLibrary.PersonnelManager.SessoEnum
        
        Private LuogoNascitaField As String
        
        Private DataNascitaField As Date
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NazionalitaField As String
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private OwnResponsibilityListField As Global.MedirLibrary.PersonnelManager.OwnResponsibilityOperator
        
        ''' <summary>
        ''' Cognome and Nome are required, so XML that lacks either element fails to deserialize.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Friend Property Cognome() As String
            Get
                Return Me.CognomeField
            End Get
            Set
                If (object.ReferenceEquals(Me.CognomeField, value) <> true) Then
                    Me.CognomeField = value
                    Me.RaisePropertyChanged("Cognome")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Friend Property Nome() As String
            Get
                Return Me.NomeField
            End Get
            Set
                If (object.ReferenceEquals(Me.NomeField, value) <> true) Then
                    Me.NomeField = value
                    Me.RaisePropertyChanged("Nome")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Friend Property Sesso() As Global.MedirLibrary.PersonnelManager.SessoEnum
            Get
                Return Me.SessoField
            End Get
            Set
                ' Compared with Equals rather than by reference, as in the Date setters.
                If (Me.SessoField.Equals(value) <> true) Then
                    Me.SessoField = value
                    Me.RaisePropertyChanged("Sesso")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=3)>  _
        Friend Property LuogoNascita() As String
            Get
                Return Me.LuogoNascitaField
            End Get
            Set
                If (object.ReferenceEquals(Me.LuogoNascitaField, value) <> true) Then
                    Me.LuogoNascitaField = value
                    Me.RaisePropertyChanged("LuogoNascita")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true, Order:=4)>  _
        Friend Property DataNascita() As Date
            Get
                Return Me.DataNascitaField
            End Get
            Set
                ' A missing required DataNascita fails deserialization, while a value that is
                ' present but equal to the stored one, by ticks, raises nothing.
                If (Me.DataNascitaField.Equals(value) <> true) Then
                    Me.DataNascitaField = value
                    Me.RaisePropertyChanged("DataNascita")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=5)>  _
        Friend Property Nazionalita() As String
            Get
                Return Me.NazionalitaField
            End Get
            Set
                If (object.ReferenceEquals(Me.NazionalitaField, value) <> true) Then
                    Me.NazionalitaField = value
                    Me.RaisePropertyChanged("Nazionalita")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(Order:=6)>  _
        Friend Property OwnResponsibilityList() As Global.MedirLibrary.PersonnelManager.OwnResponsibilityOperator
            Get
                Return Me.OwnResponsibilityListField
            End Get
            Set
                ' Held by reference. Replacing it with a different instance raises the event even
                ' if the contents are the same.
                If (object.ReferenceEquals(Me.OwnResponsibilityListField, value) <> true) Then
                    Me.OwnResponsibilityListField = value
                    Me.RaisePropertyChanged("OwnResponsibilityList")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Non-person Personnel subtype. Its only own member, Descrizione, is optional and is written
    ''' after all the inherited members.
    ''' </summary>
    <System.Serializable(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="SistemaSoftware", [Namespace]:="urn:medir:gateways:personnelmanagement:types:1.0")>  _
    Friend Class SistemaSoftware
        Inherits Global.MedirLibrary.PersonnelManager.Personnel
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private DescrizioneField As String
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Friend Property Descrizione() As String
            Get
                Return Me.DescrizioneField
            End Get
            Set
                ' Same reference-identity rule as the inherited string setters, and the
                ' notification is raised through Personnel.RaisePropertyChanged.
                If (object.ReferenceEquals(Me.DescrizioneField, value) <> true) Then
                    Me.DescrizioneField = value
                    Me.RaisePropertyChanged("Descrizione")
                End If
            End Set
        End Property
    End Class
    
End Namespace
