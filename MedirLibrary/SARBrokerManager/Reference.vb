' Client-side message contracts and a proxy for a service with two operations, one that submits a
' certificate and one that cancels it. A caller can build a CheckCertificatoRequest or
' CancelCertificatoRequest and pass it to the matching request-level method of
' SARBrokerPortTypeClient. It can also call the flattened overload, which fills the request from
' its arguments and splits the response into a return value and an out parameter. Both paths end
' in the channel that the ClientBase base class opens for the chosen endpoint. Each response
' carries a positive and a negative receipt side by side, and no code here checks which one is
' filled.
Option Strict On
Option Explicit On


Namespace SARBrokerManager
    
    ''' <summary>
    ''' Request message for the submit operation. Because IsWrapped is true, the five body members
    ''' are written inside a single InvioCertificato element in the request namespace, in the
    ''' sequence given by each Order value, so changing an Order changes the XML the service
    ''' receives.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="InvioCertificato", WrapperNamespace:="urn:medir:gateway:sarBroker:requestinvcerttypes:1.0", IsWrapped:=true)>  _
    Public Class CheckCertificatoRequest
        
        '''<summary>
        '''Dati del medico
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateway:sarBroker:requestinvcerttypes:1.0", Order:=0)>  _
        Public medico As medico
        
        '''<summary>
        '''Dati del lavoratore cifrati
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateway:sarBroker:requestinvcerttypes:1.0", Order:=1)>  _
        Public lavoratore As lavoratoreCifrato
        
        '''<summary>
        '''Dati della residenza del lavoratore / domicilio abituale del lavoratore
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateway:sarBroker:requestinvcerttypes:1.0", Order:=2)>  _
        Public residenzaODomicilioAbituale As indirizzo
        
        '''<summary>
        '''Dati dell’indirizzo dove è reperibile il lavoratore
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateway:sarBroker:requestinvcerttypes:1.0", Order:=3)>  _
        Public indirizzoDiReperibilita As reperibilita
        
        '''<summary>
        '''Dati del certificato
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateway:sarBroker:requestinvcerttypes:1.0", Order:=4)>  _
        Public certificato As certificato
        
        ''' <summary>
        ''' The parameterless constructor leaves every part Nothing, and callers assign the fields
        ''' afterwards, as the flattened CheckCertificato overload does.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores each argument in the field of the same name without validation, so a Nothing
        ''' argument leaves that part Nothing.
        ''' </summary>
        Public Sub New(ByVal medico As medico, ByVal lavoratore As lavoratoreCifrato, ByVal residenzaODomicilioAbituale As indirizzo, ByVal indirizzoDiReperibilita As reperibilita, ByVal certificato As certificato)
            MyBase.New
            Me.medico = medico
            Me.lavoratore = lavoratore
            Me.residenzaODomicilioAbituale = residenzaODomicilioAbituale
            Me.indirizzoDiReperibilita = indirizzoDiReperibilita
            Me.certificato = certificato
        End Sub
    End Class
    
    '''<summary>
    '''Dati della ricevuta
    '''</summary>
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="RicevutaCertificato", WrapperNamespace:="urn:medir:gateway:sarBroker:responseinvcerttypes:1.0", IsWrapped:=true)>  _
    Public Class CheckCertificatoResponse
        
        '''<summary>
        '''Dati della ricevuta positiva
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateway:sarBroker:responseinvcerttypes:1.0", Order:=0)>  _
        Public ricevutaOk As ricevutaOk
        
        '''<summary>
        '''Dati della ricevuta negativa
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateway:sarBroker:responseinvcerttypes:1.0", Order:=1)>  _
        Public ricevutaNonOk As ricevutaNonOk
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Either receipt may be Nothing, and the constructor stores both as given.
        ''' </summary>
        Public Sub New(ByVal ricevutaOk As ricevutaOk, ByVal ricevutaNonOk As ricevutaNonOk)
            MyBase.New
            Me.ricevutaOk = ricevutaOk
            Me.ricevutaNonOk = ricevutaNonOk
        End Sub
    End Class
    
    ''' <summary>
    ''' Request message for the cancel operation, wrapped in an AnnullamentoCertificato element.
    ''' Unlike the submit request, its parts are plain strings and a date rather than nested data
    ''' types.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="AnnullamentoCertificato", WrapperNamespace:="urn:medir:gateway:sarBroker:requestanncerttypes:1.0", IsWrapped:=true)>  _
    Public Class CancelCertificatoRequest
        
        '''<summary>
        '''Codice fiscale del medico
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateway:sarBroker:requestanncerttypes:1.0", Order:=0)>  _
        Public codiceFiscaleMedico As String
        
        '''<summary>
        '''Pincode del medico
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateway:sarBroker:requestanncerttypes:1.0", Order:=1)>  _
        Public pincodeMedico As String
        
        '''<summary>
        '''Codice fiscale del lavoratore
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateway:sarBroker:requestanncerttypes:1.0", Order:=2)>  _
        Public codiceFiscaleLavoratore As String
        
        ''' <summary>
        ''' The fourth body part is the only one without a summary, and as a String it stays Nothing
        ''' unless assigned.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateway:sarBroker:requestanncerttypes:1.0", Order:=3)>  _
        Public idCertificato As String
        
        '''<summary>
        '''Data di ricezione da parte del SAR
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateway:sarBroker:requestanncerttypes:1.0", Order:=4)>  _
        Public dataRicezione As Date
        
        ''' <summary>
        ''' Leaves dataRicezione at the default Date value, because Date is a value type and cannot
        ''' be Nothing, so callers using this constructor must set it themselves.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal codiceFiscaleMedico As String, ByVal pincodeMedico As String, ByVal codiceFiscaleLavoratore As String, ByVal idCertificato As String, ByVal dataRicezione As Date)
            MyBase.New
            Me.codiceFiscaleMedico = codiceFiscaleMedico
            Me.pincodeMedico = pincodeMedico
            Me.codiceFiscaleLavoratore = codiceFiscaleLavoratore
            Me.idCertificato = idCertificato
            Me.dataRicezione = dataRicezione
        End Sub
    End Class
    
    '''<summary>
    '''Dati della ricevuta
    '''</summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="RicevutaAnnullamento", WrapperNamespace:="urn:medir:gateway:sarBroker:responseanncerttypes:1.0", IsWrapped:=true),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Public Class CancelCertificatoResponse
        
        '''<summary>
        '''Dati della ricevuta positva operazione di annullamento
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateway:sarBroker:responseanncerttypes:1.0", Order:=0)>  _
        Public ricevutaOk As ricevutaAnnullamentoOk
        
        '''<summary>
        '''Dati ricevuta negativa
        '''</summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="urn:medir:gateway:sarBroker:responseanncerttypes:1.0", Order:=1)>  _
        Public ricevutaNonOk As ricevutaNonOk
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Here ricevutaOk has type ricevutaAnnullamentoOk, not the ricevutaOk type used by the
        ''' submit response, while the ricevutaNonOk type is shared by both operations.
        ''' </summary>
        Public Sub New(ByVal ricevutaOk As ricevutaAnnullamentoOk, ByVal ricevutaNonOk As ricevutaNonOk)
            MyBase.New
            Me.ricevutaOk = ricevutaOk
            Me.ricevutaNonOk = ricevutaNonOk
        End Sub
    End Class
    
    ''' <summary>
    ''' Positive cancellation receipt as a data contract in the tctypes namespace. It keeps unknown
    ''' incoming elements in ExtensionData and notifies listeners when a property value actually
    ''' changes.
    ''' </summary>
    <System.Serializable(),  _
     System.Diagnostics.DebuggerStepThrough(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ricevutaAnnullamentoOk", [Namespace]:="urn:medir:gateway:sarBroker:tctypes:1.0"),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")>  _
    Public Class ricevutaAnnullamentoOk
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Excluded from the binary serialization that Serializable enables. Only the data contract
        ''' serializer uses it, filling it with elements it could not map to a member so that they
        ''' survive a round trip.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private dataRicezioneField As Date
        
        Private idAnnullamentoField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        '''<summary>
        '''Data di annullamento del certificato medico
        '''</summary>
        <System.Runtime.Serialization.DataMemberAttribute([IsRequired]:=true)>  _
        Public Property dataRicezione() As Date
            Get
                Return Me.dataRicezioneField
            End Get
            Set
                ' Raises PropertyChanged only when the new date differs by value, so assigning the
                ' same date is a no-op.
                If (Me.dataRicezioneField.Equals(value) <> true) Then
                    Me.dataRicezioneField = value
                    Me.RaisePropertyChanged("dataRicezione")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Because IsRequired is true, an incoming message without this element fails
        ''' deserialization, and EmitDefaultValue false means a Nothing value is not written out as
        ''' an empty element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute([IsRequired]:=true, EmitDefaultValue:=false)>  _
        Public Property idAnnullamento() As String
            Get
                Return Me.idAnnullamentoField
            End Get
            Set
                ' Compares references, not text. An equal string held in a different instance
                ' still replaces the field and raises the event, while assigning the same
                ' instance, or Nothing over Nothing, does nothing.
                If (Object.ReferenceEquals(Me.idAnnullamentoField, value) <> true) Then
                    Me.idAnnullamentoField = value
                    Me.RaisePropertyChanged("idAnnullamento")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            ' RaiseEvent with no handlers attached does nothing, so setters can call this without
            ' checking for listeners.
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Proxy over ClientBase. Each constructor chooses how the endpoint is found: from a named
    ''' entry in the application configuration, optionally with a replacement address, or from an
    ''' explicit binding and address.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class SARBrokerPortTypeClient
        Inherits System.ServiceModel.ClientBase(Of SARBrokerPortType)
        Implements SARBrokerPortType
        
        ''' <summary>
        ''' Relies on the application configuration holding an endpoint entry for the
        ''' SARBrokerPortType contract.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' The remoteAddress argument replaces the address of the named configuration entry while
        ''' keeping its binding.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function CheckCertificato(ByVal request As CheckCertificatoRequest) As CheckCertificatoResponse Implements SARBrokerPortType.CheckCertificato
            ' ClientBase creates the channel on first use, and any communication or fault
            ' exception from the call reaches the caller unchanged.
            Return MyBase.Channel.CheckCertificato(request)
        End Function
        
        ''' <summary>
        ''' Flattened form that builds the request from the arguments, sends it and splits the
        ''' reply. For example, if the reply carries only a negative receipt, the function returns
        ''' Nothing and ricevutaNonOk holds that receipt; if it carries only a positive one,
        ''' ricevutaNonOk comes back Nothing.
        ''' </summary>
        Public Function CheckCertificato(ByVal medico As medico, ByVal lavoratore As lavoratoreCifrato, ByVal residenzaODomicilioAbituale As indirizzo, ByVal indirizzoDiReperibilita As reperibilita, ByVal certificato As certificato, <System.Runtime.InteropServices.OutAttribute()> ByRef ricevutaNonOk As ricevutaNonOk) As ricevutaOk
            Dim inValue As CheckCertificatoRequest = New CheckCertificatoRequest()
            inValue.medico = medico
            inValue.lavoratore = lavoratore
            inValue.residenzaODomicilioAbituale = residenzaODomicilioAbituale
            inValue.indirizzoDiReperibilita = indirizzoDiReperibilita
            inValue.certificato = certificato
            ' Calls through the interface, so the request-level implementation above performs the
            ' actual channel call.
            Dim retVal As CheckCertificatoResponse = CType(Me,SARBrokerPortType).CheckCertificato(inValue)
            ' Both receipts are handed back without inspection, so the caller must test which one
            ' is present.
            ricevutaNonOk = retVal.ricevutaNonOk
            Return retVal.ricevutaOk
        End Function
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function CancelCertificato(ByVal request As CancelCertificatoRequest) As CancelCertificatoResponse Implements SARBrokerPortType.CancelCertificato
            Return MyBase.Channel.CancelCertificato(request)
        End Function
        
        ''' <summary>
        ''' Follows the same pattern as the submit overload, but returns ricevutaAnnullamentoOk, and
        ''' dataRicezione, being a Date, always carries some value even if the caller meant to leave
        ''' it out.
        ''' </summary>
        Public Function CancelCertificato(ByVal codiceFiscaleMedico As String, ByVal pincodeMedico As String, ByVal codiceFiscaleLavoratore As String, ByVal idCertificato As String, ByVal dataRicezione As Date, <System.Runtime.InteropServices.OutAttribute()> ByRef ricevutaNonOk As ricevutaNonOk) As ricevutaAnnullamentoOk
            Dim inValue As CancelCertificatoRequest = New CancelCertificatoRequest()
            inValue.codiceFiscaleMedico = codiceFiscaleMedico
            inValue.pincodeMedico = pincodeMedico
            inValue.codiceFiscaleLavoratore = codiceFiscaleLavoratore
            inValue.idCertificato = idCertificato
            inValue.dataRicezione = dataRicezione
            ' Goes through the interface method so this overload and the request-level one share a
            ' single call path.
            Dim retVal As CancelCertificatoResponse = CType(Me,SARBrokerPortType).CancelCertificato(inValue)
            ricevutaNonOk = retVal.ricevutaNonOk
            Return retVal.ricevutaOk
        End Function
    End Class
    
End Namespace
