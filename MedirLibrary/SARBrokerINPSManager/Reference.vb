' Defines the XML-serialized data types and the message contracts for a two-operation SOAP
' service, plus a client that calls it. The data classes hold plain values and raise
' PropertyChanged from their setters. The request classes bundle those objects into wrapped
' message bodies. The response classes carry three receipt arrays and one success object.
' SARBrokerINPSPortTypeClient exposes each operation twice. One overload passes whole message
' objects straight to the channel. The other builds the request from its parts, calls the first
' overload through the interface, then splits the response into a return value and ByRef outputs.
Option Compare Text
Option Strict On
Option Explicit On


Namespace SARBrokerINPSManager
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:medir:gateway:sarBroker:inps:types:1.0")>  _
    Public Class reperibilita
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Both fields stay Nothing until set. Neither element is marked IsNullable, so
        ''' XmlSerializer leaves out an element whose field is Nothing instead of writing a nil
        ''' element.
        ''' </summary>
        Private cognomeField As String
        
        ''' <summary>
        ''' Holds the nested address by reference. Later edits made directly on that indirizzo
        ''' instance do not raise this object's PropertyChanged; only replacing the whole reference
        ''' through the property does.
        ''' </summary>
        Private indirizzoField As indirizzo
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property cognome() As String
            Get
                Return Me.cognomeField
            End Get
            Set
                Me.cognomeField = value
                ' The event fires on every assignment, even when the new value equals the old one.
                ' The medico class in the other namespace checks the reference first.
                Me.RaisePropertyChanged("cognome")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property indirizzo() As indirizzo
            Get
                Return Me.indirizzoField
            End Get
            Set
                Me.indirizzoField = value
                ' Order 1 places the address element after cognome (Order 0). Changing these
                ' numbers changes the element sequence that the other side must accept.
                Me.RaisePropertyChanged("indirizzo")
            End Set
        End Property
        
        ''' <summary>
        ''' The event is bound to the interface event through Implements. When no handler is
        ''' attached, RaiseEvent does nothing, so callers need no null check.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' The name passed must match the property name exactly, or bound listeners will not
            ' refresh that property.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:medir:gateway:sarBroker:inps:types:1.0")>  _
    Public Class indirizzo
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Order 0 through 5 on the properties fixes the XML sequence: via, civico, cap,
        ''' codiceCatastale, comune, provincia. Every field is a String with no format check here. A
        ''' value such as "00100" for cap therefore keeps its leading zeros, which a numeric type
        ''' would drop.
        ''' </summary>
        Private viaField As String
        
        Private civicoField As String
        
        Private capField As String
        
        Private codiceCatastaleField As String
        
        Private comuneField As String
        
        Private provinciaField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property via() As String
            Get
                Return Me.viaField
            End Get
            Set
                Me.viaField = value
                Me.RaisePropertyChanged("via")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=1)>  _
        Public Property civico() As String
            Get
                Return Me.civicoField
            End Get
            Set
                Me.civicoField = value
                Me.RaisePropertyChanged("civico")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=2)>  _
        Public Property cap() As String
            Get
                Return Me.capField
            End Get
            Set
                Me.capField = value
                ' Like the other setters in this class, this one notifies even if the same value
                ' is assigned again.
                Me.RaisePropertyChanged("cap")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=3)>  _
        Public Property codiceCatastale() As String
            Get
                Return Me.codiceCatastaleField
            End Get
            Set
                Me.codiceCatastaleField = value
                Me.RaisePropertyChanged("codiceCatastale")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=4)>  _
        Public Property comune() As String
            Get
                Return Me.comuneField
            End Get
            Set
                Me.comuneField = value
                Me.RaisePropertyChanged("comune")
            End Set
        End Property
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=5)>  _
        Public Property provincia() As String
            Get
                Return Me.provinciaField
            End Get
            Set
                Me.provinciaField = value
                ' Provincia is the last element (Order 5). Adding a field means giving it a new
                ' Order value so that the existing sequence stays intact.
                Me.RaisePropertyChanged("provincia")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' This helper is Protected, so a derived class can raise the event for its own added
            ' properties.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="urn:medir:gateway:sarBroker:inps:types:1.0")>  _
    Public Class lavoratore
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' The only member; it serializes as a single unqualified codiceFiscale element.
        ''' </summary>
        Private codiceFiscaleField As String
        
        '''<remarks/>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, Order:=0)>  _
        Public Property codiceFiscale() As String
            Get
                Return Me.codiceFiscaleField
            End Get
            Set
                Me.codiceFiscaleField = value
                ' This setter raises the event unconditionally, matching the other classes in this
                ' file.
                Me.RaisePropertyChanged("codiceFiscale")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' IsWrapped with WrapperName places all five body members inside one invioMalattiaRequest
    ''' element in the types namespace. That wrapper name, not the class name, is what appears in
    ''' the message.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced),  _
     Global.System.ServiceModel.MessageContractAttribute(WrapperName:="invioMalattiaRequest", WrapperNamespace:="urn:medir:gateway:sarBroker:inps:types:1.0", IsWrapped:=true)>  _
    Public Class InviaMalattiaRequest
        
        ''' <summary>
        ''' Body members are public fields, not properties, so changing them raises no
        ''' notifications. Order 0 to 4 fixes the child sequence: medico, lavoratore, residenza,
        ''' reperibilita, malattia.
        ''' </summary>
        <Global.System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateway:sarBroker:inps:types:1.0", Order:=0), _
         Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public medico As Global.MedirLibrary.SARBrokerINPSManager.redattore
        
        <Global.System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateway:sarBroker:inps:types:1.0", Order:=1), _
         Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public lavoratore As Global.MedirLibrary.SARBrokerINPSManager.lavoratore
        
        ''' <summary>
        ''' Residenza reuses the indirizzo type, so the same six-field layout appears here and again
        ''' nested inside reperibilita.
        ''' </summary>
        <Global.System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateway:sarBroker:inps:types:1.0", Order:=2), _
         Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public residenza As Global.MedirLibrary.SARBrokerINPSManager.indirizzo
        
        <Global.System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateway:sarBroker:inps:types:1.0", Order:=3), _
         Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public reperibilita As Global.MedirLibrary.SARBrokerINPSManager.reperibilita
        
        <Global.System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateway:sarBroker:inps:types:1.0", Order:=4), _
         Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public malattia As Global.MedirLibrary.SARBrokerINPSManager.malattia
        
        ''' <summary>
        ''' The serializer needs a parameterless constructor to create the object before it fills
        ''' the fields. Any field it does not receive stays Nothing.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores each argument reference as given, with no copying and no null checks. A Nothing
        ''' argument therefore reaches serialization unchanged.
        ''' </summary>
        Public Sub New(ByVal medico As Global.MedirLibrary.SARBrokerINPSManager.redattore, ByVal lavoratore As Global.MedirLibrary.SARBrokerINPSManager.lavoratore, ByVal residenza As Global.MedirLibrary.SARBrokerINPSManager.indirizzo, ByVal reperibilita As Global.MedirLibrary.SARBrokerINPSManager.reperibilita, ByVal malattia As Global.MedirLibrary.SARBrokerINPSManager.malattia)
            MyBase.New
            Me.medico = medico
            Me.lavoratore = lavoratore
            Me.residenza = residenza
            Me.reperibilita = reperibilita
            Me.malattia = malattia
        End Sub
    End Class
    
    ''' <summary>
    ''' This wrapper is invioMalattiaResponse. Its four members are read in Order 0 to 3 from inside
    ''' that element.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced),  _
     Global.System.ServiceModel.MessageContractAttribute(WrapperName:="invioMalattiaResponse", WrapperNamespace:="urn:medir:gateway:sarBroker:inps:types:1.0", IsWrapped:=true)>  _
    Public Class InviaMalattiaResponse
        
        ''' <summary>
        ''' Items in this array are named "info" explicitly, inside a ricevutaVarie wrapper element.
        ''' They are told apart from ricevutaInfo by the wrapper element, not by the item name.
        ''' IsNullable false means a null entry is not written as a nil element.
        ''' </summary>
        <Global.System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateway:sarBroker:inps:types:1.0", Order:=0), _
         Global.System.Xml.Serialization.XmlArrayAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified), _
         Global.System.Xml.Serialization.XmlArrayItemAttribute("info", Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> _
        Public ricevutaVarie() As Global.MedirLibrary.SARBrokerINPSManager.varie
        
        <Global.System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateway:sarBroker:inps:types:1.0", Order:=1), _
         Global.System.Xml.Serialization.XmlArrayAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified), _
         Global.System.Xml.Serialization.XmlArrayItemAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> _
        Public ricevutaInfo() As Global.MedirLibrary.SARBrokerINPSManager.info
        
        ''' <summary>
        ''' Any of the three arrays can be Nothing when the reply omits its wrapper element, so
        ''' callers must test each one before iterating.
        ''' </summary>
        <Global.System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateway:sarBroker:inps:types:1.0", Order:=2), _
         Global.System.Xml.Serialization.XmlArrayAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified), _
         Global.System.Xml.Serialization.XmlArrayItemAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> _
        Public ricevutaNonOk() As Global.MedirLibrary.SARBrokerINPSManager.errore
        
        ''' <summary>
        ''' A single element, not an array, that follows the three lists.
        ''' </summary>
        <Global.System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateway:sarBroker:inps:types:1.0", Order:=3), _
         Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public ricevutaOkInvioMalattia As Global.MedirLibrary.SARBrokerINPSManager.ricevutaOkInvioMalattia
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Assigns the four parts as given, with no null checks and no copying of the arrays.
        ''' </summary>
        Public Sub New(ByVal ricevutaVarie() As Global.MedirLibrary.SARBrokerINPSManager.varie, ByVal ricevutaInfo() As Global.MedirLibrary.SARBrokerINPSManager.info, ByVal ricevutaNonOk() As Global.MedirLibrary.SARBrokerINPSManager.errore, ByVal ricevutaOkInvioMalattia As Global.MedirLibrary.SARBrokerINPSManager.ricevutaOkInvioMalattia)
            MyBase.New
            Me.ricevutaVarie = ricevutaVarie
            Me.ricevutaInfo = ricevutaInfo
            Me.ricevutaNonOk = ricevutaNonOk
            Me.ricevutaOkInvioMalattia = ricevutaOkInvioMalattia
        End Sub
    End Class
    
    ''' <summary>
    ''' Carries the same medico and lavoratore parts as the send request. The target is identified
    ''' only by the idCertificato string, not by the illness data.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced),  _
     Global.System.ServiceModel.MessageContractAttribute(WrapperName:="annullamentoMalattiaRequest", WrapperNamespace:="urn:medir:gateway:sarBroker:inps:types:1.0", IsWrapped:=true)>  _
    Public Class AnnullaMalattiaRequest
        
        <Global.System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateway:sarBroker:inps:types:1.0", Order:=0), _
         Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public medico As Global.MedirLibrary.SARBrokerINPSManager.redattore
        
        <Global.System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateway:sarBroker:inps:types:1.0", Order:=1), _
         Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public lavoratore As Global.MedirLibrary.SARBrokerINPSManager.lavoratore
        
        ''' <summary>
        ''' A plain string with no format check at this level.
        ''' </summary>
        <Global.System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateway:sarBroker:inps:types:1.0", Order:=2), _
         Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public idCertificato As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Copies the three references into the body fields in the same order as their Order
        ''' values.
        ''' </summary>
        Public Sub New(ByVal medico As Global.MedirLibrary.SARBrokerINPSManager.redattore, ByVal lavoratore As Global.MedirLibrary.SARBrokerINPSManager.lavoratore, ByVal idCertificato As String)
            MyBase.New
            Me.medico = medico
            Me.lavoratore = lavoratore
            Me.idCertificato = idCertificato
        End Sub
    End Class
    
    ''' <summary>
    ''' The three arrays have the same layout as the send response. Only the last member differs:
    ''' its type is ricevutaOkAnnullamento, but it is serialized under the field name
    ''' ricevutaOkAnnullamentoMalattia.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced),  _
     Global.System.ServiceModel.MessageContractAttribute(WrapperName:="annullamentoMalattiaResponse", WrapperNamespace:="urn:medir:gateway:sarBroker:inps:types:1.0", IsWrapped:=true)>  _
    Public Class AnnullaMalattiaResponse
        
        <Global.System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateway:sarBroker:inps:types:1.0", Order:=0), _
         Global.System.Xml.Serialization.XmlArrayAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified), _
         Global.System.Xml.Serialization.XmlArrayItemAttribute("info", Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> _
        Public ricevutaVarie() As Global.MedirLibrary.SARBrokerINPSManager.varie
        
        <Global.System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateway:sarBroker:inps:types:1.0", Order:=1), _
         Global.System.Xml.Serialization.XmlArrayAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified), _
         Global.System.Xml.Serialization.XmlArrayItemAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> _
        Public ricevutaInfo() As Global.MedirLibrary.SARBrokerINPSManager.info
        
        <Global.System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateway:sarBroker:inps:types:1.0", Order:=2), _
         Global.System.Xml.Serialization.XmlArrayAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified), _
         Global.System.Xml.Serialization.XmlArrayItemAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=false)> _
        Public ricevutaNonOk() As Global.MedirLibrary.SARBrokerINPSManager.errore
        
        ''' <summary>
        ''' The element name comes from the field name, so renaming this field changes what is read
        ''' from and written to the wire.
        ''' </summary>
        <Global.System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateway:sarBroker:inps:types:1.0", Order:=3), _
         Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)> _
        Public ricevutaOkAnnullamentoMalattia As Global.MedirLibrary.SARBrokerINPSManager.ricevutaOkAnnullamento
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal ricevutaVarie() As Global.MedirLibrary.SARBrokerINPSManager.varie, ByVal ricevutaInfo() As Global.MedirLibrary.SARBrokerINPSManager.info, ByVal ricevutaNonOk() As Global.MedirLibrary.SARBrokerINPSManager.errore, ByVal ricevutaOkAnnullamentoMalattia As Global.MedirLibrary.SARBrokerINPSManager.ricevutaOkAnnullamento)
            MyBase.New
            Me.ricevutaVarie = ricevutaVarie
            Me.ricevutaInfo = ricevutaInfo
            Me.ricevutaNonOk = ricevutaNonOk
            Me.ricevutaOkAnnullamentoMalattia = ricevutaOkAnnullamentoMalattia
        End Sub
    End Class
    
    ''' <summary>
    ''' ClientBase creates and owns the communication channel that the Channel property returns. The
    ''' client keeps that channel until Close or Abort is called on it.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerStepThroughAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class SARBrokerINPSPortTypeClient
        Inherits Global.System.ServiceModel.ClientBase(Of Global.MedirLibrary.SARBrokerINPSManager.SARBrokerINPSPortType)
        Implements Global.MedirLibrary.SARBrokerINPSManager.SARBrokerINPSPortType
        
        ''' <summary>
        ''' Reads the endpoint for this contract from configuration. It fails when configuration
        ''' holds no endpoint, or more than one, for the contract.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Picks the named endpoint element from configuration.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Uses the configured binding but replaces its address with the given URI string.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As Global.System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Needs no configuration, because the binding and the address are both given in code.
        ''' </summary>
        Public Sub New(ByVal binding As Global.System.ServiceModel.Channels.Binding, ByVal remoteAddress As Global.System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function InviaMalattia(ByVal request As Global.MedirLibrary.SARBrokerINPSManager.InviaMalattiaRequest) As Global.MedirLibrary.SARBrokerINPSManager.InviaMalattiaResponse Implements Global.MedirLibrary.SARBrokerINPSManager.SARBrokerINPSPortType.InviaMalattia
            ' Sends the wrapped request over the channel. Faults and communication errors arrive
            ' as exceptions, not inside the response object.
            Return MyBase.Channel.InviaMalattia(request)
        End Function
        
        ''' <summary>
        ''' Fills a request from the separate parts and sends it. The reply is split so that
        ''' ricevutaVarie, the Order 0 member, is returned and the other three members come back
        ''' through the ByRef parameters.
        ''' </summary>
        Public Function InviaMalattia(ByVal medico As Global.MedirLibrary.SARBrokerINPSManager.redattore, ByVal lavoratore As Global.MedirLibrary.SARBrokerINPSManager.lavoratore, ByVal residenza As Global.MedirLibrary.SARBrokerINPSManager.indirizzo, ByVal reperibilita As Global.MedirLibrary.SARBrokerINPSManager.reperibilita, ByVal malattia As Global.MedirLibrary.SARBrokerINPSManager.malattia, <Global.System.Runtime.InteropServices.OutAttribute()> ByRef ricevutaInfo() As Global.MedirLibrary.SARBrokerINPSManager.info, <Global.System.Runtime.InteropServices.OutAttribute()> ByRef ricevutaNonOk() As Global.MedirLibrary.SARBrokerINPSManager.errore, <Global.System.Runtime.InteropServices.OutAttribute()> ByRef ricevutaOkInvioMalattia As Global.MedirLibrary.SARBrokerINPSManager.ricevutaOkInvioMalattia) As Global.MedirLibrary.SARBrokerINPSManager.varie()
            Dim inValue As Global.MedirLibrary.SARBrokerINPSManager.InviaMalattiaRequest = New Global.MedirLibrary.SARBrokerINPSManager.InviaMalattiaRequest()
            inValue.medico = medico
            inValue.lavoratore = lavoratore
            inValue.residenza = residenza
            inValue.reperibilita = reperibilita
            inValue.malattia = malattia
            ' The cast routes the call through the interface member above, so both overloads share
            ' the same path to the channel.
            Dim retVal As Global.MedirLibrary.SARBrokerINPSManager.InviaMalattiaResponse = CType(Me,Global.MedirLibrary.SARBrokerINPSManager.SARBrokerINPSPortType).InviaMalattia(inValue)
            ' If the call throws, these assignments never run, and the ByRef variables keep
            ' whatever the caller passed in.
            ricevutaInfo = retVal.ricevutaInfo
            ricevutaNonOk = retVal.ricevutaNonOk
            ricevutaOkInvioMalattia = retVal.ricevutaOkInvioMalattia
            ' The return value can be Nothing when the reply has no ricevutaVarie element.
            Return retVal.ricevutaVarie
        End Function
        
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function AnnullaMalattia(ByVal request As Global.MedirLibrary.SARBrokerINPSManager.AnnullaMalattiaRequest) As Global.MedirLibrary.SARBrokerINPSManager.AnnullaMalattiaResponse Implements Global.MedirLibrary.SARBrokerINPSManager.SARBrokerINPSPortType.AnnullaMalattia
            ' This is the cancellation counterpart of the send path, with the same exception
            ' behaviour.
            Return MyBase.Channel.AnnullaMalattia(request)
        End Function
        
        ''' <summary>
        ''' Works like the send overload: it builds the request from medico, lavoratore and
        ''' idCertificato, then returns ricevutaVarie and fills the three ByRef outputs from the
        ''' reply.
        ''' </summary>
        Public Function AnnullaMalattia(ByVal medico As Global.MedirLibrary.SARBrokerINPSManager.redattore, ByVal lavoratore As Global.MedirLibrary.SARBrokerINPSManager.lavoratore, ByVal idCertificato As String, <Global.System.Runtime.InteropServices.OutAttribute()> ByRef ricevutaInfo() As Global.MedirLibrary.SARBrokerINPSManager.info, <Global.System.Runtime.InteropServices.OutAttribute()> ByRef ricevutaNonOk() As Global.MedirLibrary.SARBrokerINPSManager.errore, <Global.System.Runtime.InteropServices.OutAttribute()> ByRef ricevutaOkAnnullamentoMalattia As Global.MedirLibrary.SARBrokerINPSManager.ricevutaOkAnnullamento) As Global.MedirLibrary.SARBrokerINPSManager.varie()
            Dim inValue As Global.MedirLibrary.SARBrokerINPSManager.AnnullaMalattiaRequest = New Global.MedirLibrary.SARBrokerINPSManager.AnnullaMalattiaRequest()
            inValue.medico = medico
            inValue.lavoratore = lavoratore
            inValue.idCertificato = idCertificato
            ' Goes through the interface cast, as on the send path, so every call reaches the
            ' channel through one member.
            Dim retVal As Global.MedirLibrary.SARBrokerINPSManager.AnnullaMalattiaResponse = CType(Me,Global.MedirLibrary.SARBrokerINPSManager.SARBrokerINPSPortType).AnnullaMalattia(inValue)
            ricevutaInfo = retVal.ricevutaInfo
            ricevutaNonOk = retVal.ricevutaNonOk
            ricevutaOkAnnullamentoMalattia = retVal.ricevutaOkAnnullamentoMalattia
            ' The ByRef outputs are set before this return. A Nothing array here still leaves them
            ' filled from the reply.
            Return retVal.ricevutaVarie
        End Function
    End Class
    
End Namespace
