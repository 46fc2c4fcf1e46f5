' Plain data classes describe XML payloads: each public property maps to one unqualified child
' element, and XmlSerializer writes and reads those elements in the sequence fixed by their Order
' values. Every class repeats one pattern: a private backing field per property, a setter that
' stores the value and then raises PropertyChanged with the property's name, and a protected
' helper that fires the event. malattia holds a nested diagnosi object. info pairs each optional
' date with a Boolean Specified flag that decides whether that date appears in the XML. varie is a
' single key and value pair of strings.
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace SARBrokerINPSManager
    
    ''' <summary>
    ''' The class holds a reception date and the identifier in idCertificato. XmlType binds the type
    ''' to the given URN while its child elements stay unqualified, so changing that namespace
    ''' string or the Order values changes the XML that is produced and accepted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:medir:gateway:sarBroker:inps:types:1.0")>  _
    Public Class ricevutaOkInvioMalattia
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Date is a value type, so an unassigned value stays Date.MinValue. With no Specified
        ''' companion, XmlSerializer always writes this element, even when nothing was assigned.
        ''' </summary>
        Private dataRicezioneField As Date
        
        ''' <summary>
        ''' Left as Nothing, this string is skipped when serializing, because XmlSerializer omits
        ''' null reference members that are not marked nullable; on reading, a missing element
        ''' leaves it Nothing.
        ''' </summary>
        Private idCertificatoField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property dataRicezione() As Date
            Get
                Return Me.dataRicezioneField
            End Get
            Set
                ' The store happens before the notification, so a listener that reads the property
                ' inside its handler already sees the new value.
                Me.dataRicezioneField = value
                ' The event fires on every assignment, including one that repeats the current
                ' value, so listeners must tolerate duplicate notifications. The literal must
                ' match the property name exactly, because bindings look properties up by this
                ' string and would miss a renamed one.
                Me.RaisePropertyChanged("dataRicezione")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property idCertificato() As String
            Get
                Return Me.idCertificatoField
            End Get
            Set
                Me.idCertificatoField = value
                Me.RaisePropertyChanged("idCertificato")
            End Set
        End Property
        
        ''' <summary>
        ''' Each class declares its own event, so every instance keeps its own subscriber list and
        ''' nothing is shared between classes.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Protected, so a derived class can send notifications for properties it adds, using the
        ''' same event.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' In Visual Basic, RaiseEvent with no subscribers does nothing, so objects built by
            ' the deserializer without listeners need no null check.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:medir:gateway:sarBroker:inps:types:1.0")>  _
    Public Class ricevutaOkAnnullamento
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Same shape as the receipt above, with idAnnullamento as the second element; this date is
        ''' likewise always written and defaults to Date.MinValue.
        ''' </summary>
        Private dataRicezioneField As Date
        
        Private idAnnullamentoField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property dataRicezione() As Date
            Get
                Return Me.dataRicezioneField
            End Get
            Set
                ' Deserialization assigns through this setter as well, so listeners attached
                ' before a read are notified as each element is parsed.
                Me.dataRicezioneField = value
                Me.RaisePropertyChanged("dataRicezione")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property idAnnullamento() As String
            Get
                Return Me.idAnnullamentoField
            End Get
            Set
                ' No validation runs here; an empty string is written as an empty element, while
                ' Nothing leaves the element out.
                Me.idAnnullamentoField = value
                Me.RaisePropertyChanged("idAnnullamento")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:medir:gateway:sarBroker:inps:types:1.0")>  _
    Public Class errore
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' All three members are strings in Order 0 to 2. When reading, only the elements present
        ''' are assigned, so absent ones stay Nothing, and callers should check for that before
        ''' using the text.
        ''' </summary>
        Private tipoErroreField As String
        
        Private sezioneErrataField As String
        
        Private descrizioneField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property tipoErrore() As String
            Get
                Return Me.tipoErroreField
            End Get
            Set
                ' Setting a member to the same text again still raises PropertyChanged, as in the
                ' other classes.
                Me.tipoErroreField = value
                Me.RaisePropertyChanged("tipoErrore")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property sezioneErrata() As String
            Get
                Return Me.sezioneErrataField
            End Get
            Set
                Me.sezioneErrataField = value
                Me.RaisePropertyChanged("sezioneErrata")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property descrizione() As String
            Get
                Return Me.descrizioneField
            End Get
            Set
                ' The description is stored as given; any length or characters allowed by XML pass
                ' through unchanged.
                Me.descrizioneField = value
                Me.RaisePropertyChanged("descrizione")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Same helper as in the other classes; a subclass would raise notifications through it
        ''' rather than through the event directly.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:medir:gateway:sarBroker:inps:types:1.0")>  _
    Public Class malattia
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Every date here is a String, not a Date, so the serializer performs no parsing or format
        ''' check: the text assigned is written verbatim and read back unchanged, and callers are
        ''' responsible for its format.
        ''' </summary>
        Private ruoloMedicoField As String
        
        Private dataRilascioField As String
        
        Private dataInizioField As String
        
        Private dataFineField As String
        
        Private visitaField As String
        
        Private tipoCertificatoField As String
        
        ''' <summary>
        ''' A nested object serialized as a child element with its own codiceDiagnosi and
        ''' noteDiagnosi; when Nothing, the whole diagnosi element is omitted.
        ''' </summary>
        Private diagnosiField As diagnosi
        
        Private giornataLavorataField As String
        
        Private traumaField As String
        
        ''' <summary>
        ''' Last in the sequence at Order 9; a new member would need the next Order value, because
        ''' XmlSerializer writes and expects elements in that order.
        ''' </summary>
        Private agevolazioniField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property ruoloMedico() As String
            Get
                Return Me.ruoloMedicoField
            End Get
            Set
                Me.ruoloMedicoField = value
                Me.RaisePropertyChanged("ruoloMedico")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property dataRilascio() As String
            Get
                Return Me.dataRilascioField
            End Get
            Set
                Me.dataRilascioField = value
                Me.RaisePropertyChanged("dataRilascio")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property dataInizio() As String
            Get
                Return Me.dataInizioField
            End Get
            Set
                ' Holding text rather than a Date means an invalid or empty value cannot fail
                ' here; it only surfaces wherever the XML is later checked.
                Me.dataInizioField = value
                Me.RaisePropertyChanged("dataInizio")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property dataFine() As String
            Get
                Return Me.dataFineField
            End Get
            Set
                Me.dataFineField = value
                Me.RaisePropertyChanged("dataFine")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
        Public Property visita() As String
            Get
                Return Me.visitaField
            End Get
            Set
                Me.visitaField = value
                Me.RaisePropertyChanged("visita")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>  _
        Public Property tipoCertificato() As String
            Get
                Return Me.tipoCertificatoField
            End Get
            Set
                Me.tipoCertificatoField = value
                Me.RaisePropertyChanged("tipoCertificato")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=6)>  _
        Public Property diagnosi() As diagnosi
            Get
                Return Me.diagnosiField
            End Get
            Set
                ' Only replacing the whole diagnosi object notifies listeners of malattia. Editing
                ' codiceDiagnosi on the held instance raises PropertyChanged on that diagnosi
                ' object alone, not here.
                Me.diagnosiField = value
                ' The notified name is the property name diagnosi, which is also the name of its
                ' type.
                Me.RaisePropertyChanged("diagnosi")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=7)>  _
        Public Property giornataLavorata() As String
            Get
                Return Me.giornataLavorataField
            End Get
            Set
                Me.giornataLavorataField = value
                Me.RaisePropertyChanged("giornataLavorata")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=8)>  _
        Public Property trauma() As String
            Get
                Return Me.traumaField
            End Get
            Set
                Me.traumaField = value
                Me.RaisePropertyChanged("trauma")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=9)>  _
        Public Property agevolazioni() As String
            Get
                Return Me.agevolazioniField
            End Get
            Set
                Me.agevolazioniField = value
                Me.RaisePropertyChanged("agevolazioni")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:medir:gateway:sarBroker:inps:types:1.0")>  _
    Public Class diagnosi
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Both members are plain strings with no link to each other, so either may be set without
        ''' the other, and each missing one is omitted from the XML.
        ''' </summary>
        Private codiceDiagnosiField As String
        
        Private noteDiagnosiField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property codiceDiagnosi() As String
            Get
                Return Me.codiceDiagnosiField
            End Get
            Set
                Me.codiceDiagnosiField = value
                Me.RaisePropertyChanged("codiceDiagnosi")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property noteDiagnosi() As String
            Get
                Return Me.noteDiagnosiField
            End Get
            Set
                Me.noteDiagnosiField = value
                Me.RaisePropertyChanged("noteDiagnosi")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:medir:gateway:sarBroker:inps:types:1.0")>  _
    Public Class info
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Three optional dates each use a paired Boolean flag, because a Date can never be Nothing
        ''' and so cannot show absence on its own.
        ''' </summary>
        Private codiceField As String
        
        Private dataInserimentoField As Date
        
        ''' <summary>
        ''' When False, the matching date element is left out of the XML entirely; when True, the
        ''' date is written even if it still holds Date.MinValue.
        ''' </summary>
        Private dataInserimentoFieldSpecified As Boolean
        
        Private info1Field As String
        
        Private dataInizioValField As Date
        
        Private dataInizioValFieldSpecified As Boolean
        
        Private dataFineValField As Date
        
        Private dataFineValFieldSpecified As Boolean
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property codice() As String
            Get
                Return Me.codiceField
            End Get
            Set
                Me.codiceField = value
                Me.RaisePropertyChanged("codice")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property dataInserimento() As Date
            Get
                Return Me.dataInserimentoField
            End Get
            Set
                ' Assigning the date does not touch dataInserimentoSpecified. For example, setting
                ' dataInserimento to a real date while the flag stays False produces XML with no
                ' dataInserimento element, so callers must set both.
                Me.dataInserimentoField = value
                Me.RaisePropertyChanged("dataInserimento")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property dataInserimentoSpecified() As Boolean
            Get
                Return Me.dataInserimentoFieldSpecified
            End Get
            Set
                ' On deserialization the serializer sets this True when the element is present, so
                ' a False value after reading means the element was absent.
                Me.dataInserimentoFieldSpecified = value
                Me.RaisePropertyChanged("dataInserimentoSpecified")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute("info", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property info1() As String
            Get
                Return Me.info1Field
            End Get
            Set
                Me.info1Field = value
                Me.RaisePropertyChanged("info1")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property dataInizioVal() As Date
            Get
                Return Me.dataInizioValField
            End Get
            Set
                ' Works like dataInserimento: this value is written only when
                ' dataInizioValSpecified is True.
                Me.dataInizioValField = value
                Me.RaisePropertyChanged("dataInizioVal")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property dataInizioValSpecified() As Boolean
            Get
                ' Paired with dataInizioVal by name, in the same way as dataInserimentoSpecified.
                Return Me.dataInizioValFieldSpecified
            End Get
            Set
                Me.dataInizioValFieldSpecified = value
                Me.RaisePropertyChanged("dataInizioValSpecified")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
        Public Property dataFineVal() As Date
            Get
                Return Me.dataFineValField
            End Get
            Set
                ' Written only when dataFineValSpecified is True. No check relates this date to
                ' dataInizioVal, so an end date earlier than the start date passes through
                ' unchanged.
                Me.dataFineValField = value
                Me.RaisePropertyChanged("dataFineVal")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlIgnoreAttribute()>  _
        Public Property dataFineValSpecified() As Boolean
            Get
                ' Paired with dataFineVal by name; XmlIgnore keeps it out of the XML.
                Return Me.dataFineValFieldSpecified
            End Get
            Set
                Me.dataFineValFieldSpecified = value
                Me.RaisePropertyChanged("dataFineValSpecified")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:medir:gateway:sarBroker:inps:types:1.0")>  _
    Public Class varie
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds one string key and one string value. Nothing here enforces a unique key or a
        ''' non-empty value, so duplicates across several instances are kept as given.
        ''' </summary>
        Private chiaveField As String
        
        Private valoreField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property chiave() As String
            Get
                Return Me.chiaveField
            End Get
            Set
                Me.chiaveField = value
                Me.RaisePropertyChanged("chiave")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property valore() As String
            Get
                Return Me.valoreField
            End Get
            Set
                ' As in every class, the notification follows the store, so handlers read the
                ' updated value.
                Me.valoreField = value
                Me.RaisePropertyChanged("valore")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Same notification helper as the other classes; each property setter in varie calls it
        ''' after storing its value.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
End Namespace
