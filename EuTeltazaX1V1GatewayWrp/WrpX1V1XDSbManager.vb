Imports Eu.Teltaza.X1V1Gateway

''' <summary>
''' COM-visible facade over the gateway's XDS.b manager. Methods catch gateway and other exceptions
''' and either return Nothing or return silently, leaving details in the LastError*XDSb properties
''' that each call resets. RetrieveDocumentSet is the exception, because its gateway call has no
''' handler.
''' </summary>
<ComClass(WrpX1V1XDSbManager.ClassId, WrpX1V1XDSbManager.InterfaceId, WrpX1V1XDSbManager.EventsId)> _
Public Class WrpX1V1XDSbManager
    Inherits WrpX1V1GatewayClientBase

    ' Classi, interfacce e ID eventi per interoperabilità COM
    Public Const ClassId As String = "bbbef029-0000-0000-0000-000000000019"
    ''' <summary>
    ''' These GUIDs identify the class, interface and events to COM clients. Changing any of them
    ''' breaks existing registrations and clients bound to the old values.
    ''' </summary>
    Public Const InterfaceId As String = "bbbef029-0000-0000-0001-000000000019"
    Public Const EventsId As String = "bbbef029-0000-0001-0001-000000000019"

    ' Oggetto X1V1XDSbManager originale
    Private _X1V1XDSbManager As X1V1XDSbManager
    ''' <summary>
    ''' This error state is per instance and shared by every method. Calls made from several threads
    ''' on one instance overwrite each other's values.
    ''' </summary>
    Private _lastError As String = String.Empty
    Private _lastErrorCode As String = String.Empty
    Private _lastErrorSubcode As String = String.Empty
    Private _lastErrorDetail As String = String.Empty
    Private _lastErrorReason As String = String.Empty

    Private _password As String = String.Empty
    Private _version As WrpSAMLVersion = WrpSAMLVersion.SAML11

    ''' <summary>
    ''' Imposta il livello di logging
    ''' </summary>
    ''' <param name="Level"></param>
    Public Sub XDSbSetLevelLog(ByVal Level As WrpLoggingLevel)
        ' Written straight to the inner manager rather than through initClient, so it applies at
        ' once and stays in effect for later calls.
        _X1V1XDSbManager.LogLevel_File = Level
    End Sub

    ''' <summary>
    ''' Restituisce la descrizione dell'ultima eccezione generata dal gateway
    ''' </summary>
    Public ReadOnly Property LastErrorXDSb() As String
        Get
            Return _lastError
        End Get
    End Property

    ''' <summary>
    ''' Restituisce il codice dell'ultima eccezione generata dal gateway
    ''' </summary>
    Public ReadOnly Property LastErrorCodeXDSb() As String
        Get
            Return _lastErrorCode
        End Get
    End Property

    ''' <summary>
    ''' Restituisce il codice secondario dell'ultima eccezione generata dal gateway
    ''' </summary>
    Public ReadOnly Property LastErrorSubcodeXDSb() As String
        Get
            Return _lastErrorSubcode
        End Get
    End Property

    ''' <summary>
    ''' Restituisce il dettaglio dell'ultima eccezione generata dal gateway
    ''' </summary>
    Public ReadOnly Property LastErrorDetailXDSb() As String
        Get
            Return _lastErrorDetail
        End Get
    End Property

    ''' <summary>
    ''' Restituisce la motivazione dell'ultima eccezione generata dal gateway
    ''' </summary>
    Public ReadOnly Property LastErrorReasonXDSb() As String
        Get
            Return _lastErrorReason
        End Get
    End Property

#Region "Public Methods"

    ''' <summary>
    ''' Costruttore senza parametri
    ''' </summary>
    Public Sub New()
        ' A single inner manager is created per wrapper and reused by every call. initClient
        ' refreshes its settings each time.
        MyBase.New()

        'costruisco l'oggetto originale
        _X1V1XDSbManager = New X1V1XDSbManager()
    End Sub

    ''' <summary>
    ''' Restituisce un documento dell'Affinity Domain, sfruttando XDS.b per rintracciarlo tramite i suoi metadati<br/>
    ''' Se il documento non viene trovato, restituisce una proprietà WrpXDSbDocument == Nothing
    ''' </summary>
    ''' <param name="Filter">Il filtro da utilizzare nella ricerca del documento</param>
    ''' <returns></returns>
    Public Function GetXDSbDocument(ByVal Filter As WrpStoredQueryFilter) As WrpXDSbDocumentMetadata

        ' inizializzo gli oggetti wrapper
        Dim wrpXDSbDocumentMetadata As New WrpXDSbDocumentMetadata()
        Dim xDSbDocumentMetadata As New XDSbDocumentMetadata()

        Try
            'inizializzo il client
            initClient()
            ' These resets run after initClient, so they also erase any "Errore Init:" text it
            ' stored. A setup failure then shows up only if the gateway call itself throws.
            _lastError = String.Empty
            _lastErrorCode = String.Empty
            _lastErrorSubcode = String.Empty
            _lastErrorDetail = String.Empty
            _lastErrorReason = String.Empty
            ' A Nothing Filter fails here, and the method returns Nothing with the text in
            ' LastErrorXDSb.
            xDSbDocumentMetadata = _X1V1XDSbManager.GetDocuments(Filter.GetStoredQueryFilter)

            ' imposta l'identificativo sorgente dell'ultimo paziente identificato
            wrpXDSbDocumentMetadata.sourcePatientId.objPatientIdentifier = xDSbDocumentMetadata.sourcePatientId

            ' imposta l'identificativo del paziente a cui si riferiscono i metadati
            wrpXDSbDocumentMetadata.patientId.objPatientIdentifier = xDSbDocumentMetadata.patientId

            ' imposta le informazioni anagrafiche dell'ultimo paziente identificato
            wrpXDSbDocumentMetadata.sourcePatientInfo.objSourcePatientInfo = xDSbDocumentMetadata.sourcePatientInfo

            ' imposta la data ed ora dell'operazione
            wrpXDSbDocumentMetadata.creationTime = xDSbDocumentMetadata.creationTime

            ' imposta la descrizione del documento
            wrpXDSbDocumentMetadata.Description = xDSbDocumentMetadata.Description

            ' imposta il codice lingua del documento
            wrpXDSbDocumentMetadata.languageCode = xDSbDocumentMetadata.languageCode

            ' imposta il nome del documento
            wrpXDSbDocumentMetadata.Name = xDSbDocumentMetadata.Name

            ' imposta l'identificativo ordine nell'entrata XDS del documento
            wrpXDSbDocumentMetadata.XDSDocumentEntryIdentificativoOrdine = xDSbDocumentMetadata.XDSDocumentEntryIdentificativoOrdine

            ' imposta l'identificativo di pronto soccorso nell'entrata XDS del documento
            wrpXDSbDocumentMetadata.XDSDocumentEntryIdProntoSoccorso = xDSbDocumentMetadata.XDSDocumentEntryIdProntoSoccorso

            ' imposta il nosologico nell'entrata XDS del documento
            wrpXDSbDocumentMetadata.XDSDocumentEntryNosologico = xDSbDocumentMetadata.XDSDocumentEntryNosologico

            ' scorre tutti gli autori del documento
            For Each xDSbAuthor As Eu.Teltaza.X1V1Gateway.XDSbAuthor In xDSbDocumentMetadata.Authors
                ' This field-by-field author mapping is repeated in
                ' GetWrpXDSbDocumentFromXDSbDocument, FindDocuments, RegistryStoredQuery and
                ' GetDocumentsAndAssociations. A new author field must be added in all of them.
                Dim wrpXDSbAuthor As New WrpXDSbAuthor

                wrpXDSbAuthor.authorInstitution = xDSbAuthor.authorInstitution
                wrpXDSbAuthor.authorRole = xDSbAuthor.authorRole
                wrpXDSbAuthor.authorSpecialty = xDSbAuthor.authorSpecialty
                wrpXDSbAuthor.authorTelecommunication = xDSbAuthor.authorTelecommunication
                wrpXDSbAuthor.DomainId = xDSbAuthor.DomainId
                wrpXDSbAuthor.FamilyName = xDSbAuthor.FamilyName
                wrpXDSbAuthor.GivenName = xDSbAuthor.GivenName
                wrpXDSbAuthor.Id = xDSbAuthor.Id

                ' aggiunge l'autore
                wrpXDSbDocumentMetadata.authors.Add(wrpXDSbAuthor)
            Next

            ' A missing affinity map is skipped rather than treated as an error. The same applies
            ' to the two optional maps below.
            If (xDSbDocumentMetadata.AffinityDomainMetadata IsNot Nothing) Then
                For Each kvp As KeyValuePair(Of String, AffinityDomainMetadataValue) In xDSbDocumentMetadata.AffinityDomainMetadata
                    Dim wrpAffinityDomainMetadataValue As New WrpAffinityDomainMetadataValue(kvp.Key, kvp.Value.DisplayName, kvp.Value.codingScheme, kvp.Value.Value)
                    wrpXDSbDocumentMetadata.Set_WrpAffinityDomaiMetadata(wrpAffinityDomainMetadataValue)
                Next
            End If

            If (xDSbDocumentMetadata.AdditionalExternalIdentifiers IsNot Nothing) Then
                For Each kvp As KeyValuePair(Of String, ExternalIdentifier) In xDSbDocumentMetadata.AdditionalExternalIdentifiers
                    Dim externalIdentifier As New WrpExternalIdentifier(kvp.Value.IdentificationScheme, kvp.Value.Value)
                    wrpXDSbDocumentMetadata.additionalExternalIdentifiers.Add(kvp.Key, externalIdentifier)
                Next
            End If

            ' aggiunge eventuali slot aggiuntivi (riferimenti normativi)
            If (xDSbDocumentMetadata.AdditionalSlots IsNot Nothing) Then
                For Each kvp As KeyValuePair(Of String, List(Of String)) In xDSbDocumentMetadata.AdditionalSlots
                    wrpXDSbDocumentMetadata.additionalSlots.Add(kvp.Key, kvp.Value)
                Next
            End If

            Return wrpXDSbDocumentMetadata

            'Catch di gestione delle eccezione del gateway
        Catch ex As X1V1GatewayException
            _lastError = ex.ToString()
            _lastErrorCode = ex.Code
            _lastErrorSubcode = ex.Subcode
            _lastErrorDetail = ex.Detail
            _lastErrorReason = ex.Reason
            Return Nothing

            'Catch di gestione delle eccezione generiche
        Catch ex As Exception
            _lastError = ex.ToString()
            ' Only the text is set. Code, subcode, detail and reason keep the empty values from
            ' the reset above.
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Invia un insieme documentale al repository, sfruttando la regola di sincronizzazione XDS.b<br/>
    ''' In caso di errore valorizza le proprietà dell'ultimo errore
    ''' </summary>
    ''' <param name="WrpXDSDocSet">L'insieme documentale da inviare</param>
    ''' <param name="Relation">L'eventuale tipo di relazione tra il documento ed un altro documento</param>
    ''' <param name="RelatedExtrinsicObj">L'eventuale oggetto con cui il documento potrebbe essere in relazione</param>
    Public Sub ProvideAndRegisterDocumentSet(ByVal WrpXDSDocSet As WrpXDSbDocumentSet, Optional ByVal Relation As WrpXDSbAssociationType = WrpXDSbAssociationType.HasMember, Optional ByVal RelatedExtrinsicObj As String = "", Optional ByVal UseObsoleteRelationNamespace As Boolean = False)

        ' This Sub reports failure only through the last-error properties, so callers must read
        ' LastErrorXDSb and LastErrorCodeXDSb after each call. A non-gateway error sets the code
        ' to "ERRORE:" and leaves subcode, detail and reason empty.
        Dim objXDSDocumentSet As XDSbDocumentSet

        Try
            'inizializzo il client
            initClient()
            _lastError = String.Empty
            _lastErrorCode = String.Empty
            _lastErrorSubcode = String.Empty
            _lastErrorDetail = String.Empty
            _lastErrorReason = String.Empty
            ' genera lo shallow copy dell'oggetto
            objXDSDocumentSet = WrpXDSDocSet.ShallowCopyInternalClass

            objXDSDocumentSet.ContentTypeCode = WrpXDSDocSet.ContentTypeCode.objAffinityDomainMetadataValue
            ' Any entries the shallow copy carries are dropped, so the list is rebuilt only from
            ' the wrapper entries. The positional copy-back after the gateway call depends on the
            ' two lists lining up one to one.
            objXDSDocumentSet.DocumentEntries.Clear()

            ' aggiunge i documenti alla lista
            For Each wrpXDSbDocument As WrpXDSbDocument In WrpXDSDocSet.DocumentEntries
                ' On failure the converter records its own error and rethrows, so the call ends
                ' through the catch below and no set with a missing entry is sent.
                objXDSDocumentSet.DocumentEntries.Add(GetXDSbDocumentFromWrpXDSbDocument(wrpXDSbDocument))
            Next

            ' chiama il metodo
            _X1V1XDSbManager.ProvideAndRegisterDocumentSet(objXDSDocumentSet, Relation, RelatedExtrinsicObj, UseObsoleteRelationNamespace)

            ' Both lists are indexed by position. This holds only because the loop above cleared
            ' the native list and then added exactly one converted entry per wrapper entry, in the
            ' same order. The ids the native entries hold after the gateway call are copied back
            ' here, so the caller's wrapper entries carry them.
            For i As Integer = 0 To objXDSDocumentSet.DocumentEntries.Count - 1
                'aggiorna i metadati univoci
                WrpXDSDocSet.DocumentEntries(i).DocumentUniqueId = objXDSDocumentSet.DocumentEntries(i).DocumentUniqueId
                WrpXDSDocSet.DocumentEntries(i).ExtrinsicObjectId = objXDSDocumentSet.DocumentEntries(i).ExtrinsicObjectId
                WrpXDSDocSet.DocumentEntries(i).RepositoryUniqueId = objXDSDocumentSet.DocumentEntries(i).RepositoryUniqueId
            Next

        Catch ex As X1V1GatewayException
            _lastError = ex.ToString()
            _lastErrorCode = ex.Code
            _lastErrorSubcode = ex.Subcode
            _lastErrorDetail = ex.Detail
            _lastErrorReason = ex.Reason

        Catch ex As Exception
            _lastError = ex.ToString
            ' Subcode, detail and reason keep the empty values set at the start of the call.
            _lastErrorCode = "ERRORE:"
        End Try

    End Sub

    ''' <summary>
    ''' Invia un insieme documentale al repository, sfruttando la regola di sincronizzazione XDS.b<br/>
    ''' Non prevede relazioni tra documenti domestici<br />
    ''' In caso di errore valorizza le proprietà dell'ultimo errore
    ''' </summary>
    ''' <param name="XDSDocSet"></param>
    Public Sub ProvideAndRegisterDS(ByVal XDSDocSet As WrpXDSbDocumentSet)

        ' Equivalent to calling the full method with its defaults: HasMember, no related object,
        ' and UseObsoleteRelationNamespace left False.
        ProvideAndRegisterDocumentSet(XDSDocSet, WrpXDSbAssociationType.HasMember, "")

    End Sub

    ''' <summary>
    ''' Inizializza il client
    ''' </summary>
    Private Sub initClient()

        ' Copies the base-class settings onto the inner manager before every call, so changes to
        ' the base properties take effect on the next call. Any exception is caught here: only
        ' "Errore Init: " plus its text goes into _lastError, nothing is thrown, and the caller
        ' carries on with whatever settings were applied before the failure.
        Try
            ' inizializza il client
            _X1V1XDSbManager.SSLCertificateValidation = Me.SSLCertificateValidation
            _X1V1XDSbManager.SSLForceSsl3Protocol = Me.SSLForceSsl3Protocol

            ' web service endpoint
            _X1V1XDSbManager.WebServiceEndpoint.Url = Me.WebServiceEndpoint.Url
            _X1V1XDSbManager.WebServiceEndpoint.Version = Me.WebServiceEndpoint.Version
            _X1V1XDSbManager.WebServiceEndpoint.SendTimeout = Me.WebServiceEndpoint.SendTimeout

            ' security endpoint
            _X1V1XDSbManager.SecurityEndpoint.Url = Me.SecurityEndpoint.Url
            _X1V1XDSbManager.SecurityEndpoint.Version = Me.SecurityEndpoint.Version
            _X1V1XDSbManager.SecurityEndpoint.SendTimeout = Me.SecurityEndpoint.SendTimeout

            ' logging verso callback
            _X1V1XDSbManager.DelegateLogCall = DelegateLogCall

            ' If Me.SecurityToken is Nothing, this line throws and the inner manager keeps the
            ' token it held before. The SSL, endpoint and callback settings above have already
            ' been applied by then.
            _X1V1XDSbManager.SecurityToken = Me.SecurityToken.X1V1SecurityToken
        Catch ex As Exception
            _lastError = "Errore Init: " & ex.ToString()
        End Try
    End Sub

    ''' <summary>
    ''' Invia un insieme documentale al repository, sfruttando la regola di sincronizzazione XDS.b<br/>
    ''' Questo è il metodo equivalente di ProvideAndRegisterDocumentSet presente in versioni precedenti alla v4<br />
    ''' In caso di errore restituisce Nothing e valorizza le proprietà dell'ultimo errore
    ''' </summary>
    ''' <param name="XDSDocSet">L'insieme documentale da inviare</param>
    ''' <param name="Relation">L'eventuale tipo di relazione tra il documento ed un altro documento</param>
    ''' <param name="RelatedExtrinsicObj">L'eventuale oggetto con cui il documento potrebbe essere in relazione</param>
    ''' <returns></returns>
    Public Function ProvideAndRegisterDocumentSet_S(ByVal XDSDocSet As WrpXDSbDocumentSet, Optional ByVal Relation As WrpXDSbAssociationType = WrpXDSbAssociationType.HasMember, Optional ByVal RelatedExtrinsicObj As String = "", Optional ByVal UseObsoleteRelationNamespace As Boolean = False) As String

        Dim objXDSDocumentSet As XDSbDocumentSet

        Try
            ' inizializza il client
            initClient()
            _lastError = String.Empty
            _lastErrorCode = String.Empty
            _lastErrorSubcode = String.Empty
            _lastErrorDetail = String.Empty
            _lastErrorReason = String.Empty

            ' genera lo shallow copy dell'oggetto
            objXDSDocumentSet = XDSDocSet.ShallowCopyInternalClass

            objXDSDocumentSet.ContentTypeCode = XDSDocSet.ContentTypeCode.objAffinityDomainMetadataValue
            objXDSDocumentSet.DocumentEntries.Clear()

            ' aggiunge i documenti alla lista
            For Each wrpXDSbDocument As WrpXDSbDocument In XDSDocSet.DocumentEntries
                objXDSDocumentSet.DocumentEntries.Add(GetXDSbDocumentFromWrpXDSbDocument(wrpXDSbDocument))
            Next

            ' The gateway's string result is returned unchanged, and Nothing means failure. Unlike
            ' ProvideAndRegisterDocumentSet, no ids are copied back onto the wrapper entries.
            Return _X1V1XDSbManager.ProvideAndRegisterDocumentSet_S(objXDSDocumentSet, Relation, RelatedExtrinsicObj, UseObsoleteRelationNamespace)

            'Catch di gestione delle eccezione del gateway
        Catch ex As X1V1GatewayException
            _lastError = ex.ToString()
            _lastErrorCode = ex.Code
            _lastErrorSubcode = ex.Subcode
            _lastErrorDetail = ex.Detail
            _lastErrorReason = ex.Reason
            Return Nothing

            'Catch di gestione delle eccezione generiche
        Catch ex As Exception
            _lastError = ex.ToString()
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Richiede un documento sfruttando la regola delle transazioni XDS.b<br />
    ''' Se il documento non viene trovato, restituisce una proprietà WrpXDSbDocument == Nothing
    ''' </summary>
    ''' <param name="DocumentUniqueId">L'identificatore univoco del documento all'interno del Repository</param>
    ''' <param name="RepositoryUniqueId">L'identificatore univoco del Repository</param>
    ''' <returns></returns>
    Public Function RetrieveDocumentSet(ByVal DocumentUniqueId As String, ByVal RepositoryUniqueId As String) As WrpXDSbDocument

        ' This method has no Try block, so an exception from the gateway call reaches the COM
        ' caller directly. In that case the last-error fields keep their earlier values, since
        ' only the converter resets them. If the gateway returns Nothing, the converter fails on
        ' its first member access and returns Nothing, with the text in LastErrorXDSb.
        Dim objXDSDocument As XDSbDocument

        'inizializza il client
        initClient()

        ' ritorna l'insieme documentale
        objXDSDocument = _X1V1XDSbManager.RetrieveDocumentSet(DocumentUniqueId, RepositoryUniqueId)
        'ritorna il solo documento
        Return GetWrpXDSbDocumentFromXDSbDocument(objXDSDocument)

    End Function

    ''' <summary>
    ''' Converte XDSbDocument in WrpXDSbDocument
    ''' </summary>
    ''' <param name="Doc"></param>
    ''' <returns></returns>
    Private Function GetWrpXDSbDocumentFromXDSbDocument(ByVal Doc As XDSbDocument) As WrpXDSbDocument

        ' Returns Nothing on any failure and leaves the text in LastErrorXDSb. A Nothing Doc, or a
        ' Nothing collection on it, fails at first access and ends in the generic catch.
        Try
            _lastError = String.Empty
            _lastErrorCode = String.Empty
            _lastErrorSubcode = String.Empty
            _lastErrorDetail = String.Empty
            _lastErrorReason = String.Empty

            ' definisce il documento wrapper
            Dim wrpDoc As New WrpXDSbDocument()

            ' assegna i metadati dell'Affinity Domain
            wrpDoc.WrpAffinityDomainMetadataValue = wrpDoc.GetWrpAffinityDomain(Doc.AffinityDomainMetadata)

            ' assegna gli identificatori esterni alternativi
            For Each kvp As KeyValuePair(Of String, ExternalIdentifier) In Doc.AdditionalExternalIdentifiers
                wrpDoc.AdditionalExternalIdentifiers.Add(kvp.Key, New WrpExternalIdentifier(kvp.Value.IdentificationScheme, kvp.Value.Value))
            Next

            ' assegna gli Additional Slots
            For Each kvp As KeyValuePair(Of String, List(Of String)) In Doc.AdditionalSlots
                wrpDoc.AddAdditionalSlot(kvp.Key, kvp.Value)
            Next

            ' assegna la lista degli autori
            For Each xDSbAuthor As Eu.Teltaza.X1V1Gateway.XDSbAuthor In Doc.Authors
                Dim wrpAuthor As New WrpXDSbAuthor
                wrpAuthor.authorInstitution = xDSbAuthor.authorInstitution
                wrpAuthor.authorRole = xDSbAuthor.authorRole
                wrpAuthor.authorSpecialty = xDSbAuthor.authorSpecialty
                wrpAuthor.authorTelecommunication = xDSbAuthor.authorTelecommunication
                wrpAuthor.DomainId = xDSbAuthor.DomainId
                wrpAuthor.FamilyName = xDSbAuthor.FamilyName
                wrpAuthor.GivenName = xDSbAuthor.GivenName
                wrpAuthor.Id = xDSbAuthor.Id
                ' aggiunge l'autore
                wrpDoc.Authors.Add(wrpAuthor)
            Next

            ' assegna la data ed ora dell'operazione
            wrpDoc.creationTime = Doc.creationTime

            ' assegna la descrizione del documento
            wrpDoc.DocumentDescription = Doc.DocumentDescription

            ' assegna il linguaggio del documento
            wrpDoc.DocumentLanguage = Doc.DocumentLanguage

            ' assegna il nome del documento
            wrpDoc.DocumentName = Doc.DocumentName

            ' assegna gli eventi clinici
            For Each xDSbEventCodeList As Eu.Teltaza.X1V1Gateway.EventCodeValue In Doc.EventCodeList
                wrpDoc.EventCodeList.Add(New WrpEventCodeValue(xDSbEventCodeList.DisplayName, xDSbEventCodeList.codingScheme, xDSbEventCodeList.Value))
            Next

            ' assegna il contenuto del documento
            wrpDoc.FileByteStream = Doc.FileByteStream

            ' assegna il tipo mime
            wrpDoc.mimeType = Doc.mimeType

            ' assegna il patientId
            wrpDoc.patientId.objPatientIdentifier = Doc.patientId

            ' assegna l'identificativo del repository
            wrpDoc.RepositoryUniqueId = Doc.RepositoryUniqueId

            ' assegna il sourcePatientId
            wrpDoc.sourcePatientId.objPatientIdentifier = Doc.sourcePatientId

            ' assegna i sourcePatientInfo
            wrpDoc.sourcePatientInfo.objSourcePatientInfo = Doc.sourcePatientInfo

            Return wrpDoc

        Catch ex As X1V1GatewayException
            _lastError = ex.ToString()
            _lastErrorCode = ex.Code
            _lastErrorSubcode = ex.Subcode
            _lastErrorDetail = ex.Detail
            _lastErrorReason = ex.Reason
            Return Nothing

        Catch ex As Exception
            _lastError = ex.ToString

            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Converte WrpXDSbDocument in XDSbDocument
    ''' </summary>
    ''' <param name="WrpDoc"></param>
    ''' <returns></returns>
    Private Function GetXDSbDocumentFromWrpXDSbDocument(ByVal WrpDoc As WrpXDSbDocument) As XDSbDocument

        ' Clears the last-error fields on every call, including each per-entry call during a
        ' submission. On failure it records its own error and rethrows, ending the caller's call.
        Try
            _lastError = String.Empty
            _lastErrorCode = String.Empty
            _lastErrorSubcode = String.Empty
            _lastErrorDetail = String.Empty
            _lastErrorReason = String.Empty

            ' definisce il documento nativo
            Dim objDoc As XDSbDocument = WrpDoc.ShallowCopyInternalDocument()

            ' gestisce i metadati
            Dim objXDSbDocumentMetadata As XDSbDocumentMetadata = WrpDoc.ShallowCopyInternalMetadata()
            objDoc.Metadata = objXDSbDocumentMetadata

            ' assegna i metadati dell'Affinity Domain
            objDoc.AffinityDomainMetadata.Clear()
            ' The native affinity metadata was cleared just above, so it holds only the wrapper's
            ' values, each keyed by the value's own Key.
            For Each wrpXDSMetadataValue As WrpAffinityDomainMetadataValue In WrpDoc.WrpAffinityDomainMetadata
                objDoc.AffinityDomainMetadata.Add(wrpXDSMetadataValue.Key, wrpXDSMetadataValue.objAffinityDomainMetadataValue)
            Next

            ' assegna gli identificatori esterni alternativi
            For Each kvp As KeyValuePair(Of String, WrpExternalIdentifier) In WrpDoc.AdditionalExternalIdentifiers
                objDoc.AdditionalExternalIdentifiers.Add(kvp.Key, New ExternalIdentifier(kvp.Value.IdentificationScheme, kvp.Value.Value))
            Next

            ' assegna gli Additional Slots
            objDoc.AdditionalSlots.Clear()
            For Each kvp As KeyValuePair(Of String, List(Of String)) In WrpDoc.AdditionalSlots
                objDoc.AdditionalSlots.Add(kvp.Key, kvp.Value)
            Next

            ' assegna la lista degli autori
            Dim xDSbAuthor As New XDSbAuthor()
            For Each wrpxDSbAuthor As WrpXDSbAuthor In WrpDoc.Authors
                ' Each author is built by the wrapper author's own copy method. The opposite
                ' direction copies author fields one by one.
                objDoc.Authors.Add(wrpxDSbAuthor.ShallowCopyInternalClass)
            Next

            ' assegna gli eventi clinici
            For Each objWrpEventCodeValue In WrpDoc.EventCodeList
                objDoc.EventCodeList.Add(New EventCodeValue(objWrpEventCodeValue.DisplayName, objWrpEventCodeValue.CodingScheme, objWrpEventCodeValue.Value))
            Next

            'assegna il patientID
            objDoc.patientId = WrpDoc.patientId.objPatientIdentifier
            'assegna il sourcePatientID
            objDoc.sourcePatientId = WrpDoc.sourcePatientId.objPatientIdentifier
            'assegna i sourcePatientInfo
            objDoc.sourcePatientInfo = WrpDoc.sourcePatientInfo.objSourcePatientInfo

            'assegna il patientID
            objDoc.patientId = WrpDoc.patientId.ShallowCopyInternalClass()
            'assegna il sourcePatientID
            objDoc.sourcePatientId = WrpDoc.sourcePatientId.ShallowCopyInternalClass()
            'assegna i sourcePatientInfo
            objDoc.sourcePatientInfo = WrpDoc.sourcePatientInfo.ShallowCopyInternalClass()

            Return objDoc

        Catch ex As X1V1GatewayException
            _lastError = ex.ToString()
            _lastErrorCode = ex.Code
            _lastErrorSubcode = ex.Subcode
            _lastErrorDetail = ex.Detail
            _lastErrorReason = ex.Reason

            Throw

        Catch ex As Exception
            _lastError = ex.ToString

            Throw
        End Try

    End Function

    ''' <summary>
    ''' Richiede la lista dei documenti filtrandoli per tipo<br />
    ''' Sfrutta la regola XDS.b della Registry Stored Query
    ''' </summary>
    ''' <param name="Filter">Il filtro della ricerca</param>
    ''' <param name="returnType">Definisce se valorizzare gli XDSDocumentEntry oppure gli XDSFolder o XDSSubmissionSet</param>
    ''' <returns></returns>
    Public Function FindDocuments(ByVal Filter As WrpStoredQueryFilter, Optional ByVal returnType As WrpXDSbQueryReturnType = WrpXDSbQueryReturnType.LeafClass) As List(Of WrpXDSbDocumentMetadata)

        ' Here the resets come before initClient. An "Errore Init:" message written during setup
        ' therefore stays in LastErrorXDSb even when the query then succeeds.
        Try
            _lastError = String.Empty
            _lastErrorCode = String.Empty
            _lastErrorSubcode = String.Empty
            _lastErrorDetail = String.Empty
            _lastErrorReason = String.Empty

            'inizializza il client
            initClient()

            Dim objDocuments As List(Of XDSbDocumentMetadata) = _X1V1XDSbManager.FindDocuments(Filter.GetStoredQueryFilter, returnType)

            ' definisce la lista da restituire come Wrapper
            Dim wrpDocuments As New List(Of WrpXDSbDocumentMetadata)()

            ' scorre la lista ritornata dal gateway
            For Each objDocument As XDSbDocumentMetadata In objDocuments

                ' prepara un oggetto a cui appoggiare i metadati
                Dim wrpDocument As New WrpXDSbDocumentMetadata()

                ' prepara gli identificatori esterni alternativi
                For Each kvp As KeyValuePair(Of String, ExternalIdentifier) In objDocument.AdditionalExternalIdentifiers
                    wrpDocument.additionalExternalIdentifiers.Add(kvp.Key, New WrpExternalIdentifier(kvp.Value.IdentificationScheme, kvp.Value.Value))
                Next

                ' prepara gli Additional Slots
                wrpDocument.additionalSlots = objDocument.AdditionalSlots

                ' prepara la lista degli autori
                For Each xDSbAuthor As Eu.Teltaza.X1V1Gateway.XDSbAuthor In objDocument.Authors
                    Dim wrpAuthor As New WrpXDSbAuthor

                    wrpAuthor.authorInstitution = xDSbAuthor.authorInstitution
                    wrpAuthor.authorRole = xDSbAuthor.authorRole
                    wrpAuthor.authorSpecialty = xDSbAuthor.authorSpecialty
                    wrpAuthor.authorTelecommunication = xDSbAuthor.authorTelecommunication
                    wrpAuthor.DomainId = xDSbAuthor.DomainId
                    wrpAuthor.FamilyName = xDSbAuthor.FamilyName
                    wrpAuthor.GivenName = xDSbAuthor.GivenName
                    wrpAuthor.Id = xDSbAuthor.Id

                    ' aggiunge l'autore
                    wrpDocument.authors.Add(wrpAuthor)
                Next

                ' prepara la data ed ora dell'operazione
                wrpDocument.creationTime = objDocument.creationTime

                ' prepara la descrizione del documento
                wrpDocument.Description = objDocument.Description

                ' prepara l'elenco degli eventi clinici
                For Each xDSbEventCodeList As Eu.Teltaza.X1V1Gateway.EventCodeValue In objDocument.EventCodeList
                    wrpDocument.eventCodeList.Add(New WrpEventCodeValue(xDSbEventCodeList.DisplayName, xDSbEventCodeList.codingScheme, xDSbEventCodeList.Value))
                Next

                ' prepara il linguaggio del documento
                wrpDocument.languageCode = objDocument.languageCode

                ' prepara il nome del documento
                wrpDocument.Name = objDocument.Name

                ' prepara il patientId
                wrpDocument.patientId.objPatientIdentifier = objDocument.patientId

                ' prepara il sourcePatientId
                wrpDocument.sourcePatientId.objPatientIdentifier = objDocument.sourcePatientId

                ' prepara le informazioni anagrafiche del paziente
                wrpDocument.sourcePatientInfo.objSourcePatientInfo = objDocument.sourcePatientInfo

                ' prepara l'identificativo ordine
                wrpDocument.XDSDocumentEntryIdentificativoOrdine = objDocument.XDSDocumentEntryIdentificativoOrdine

                ' prepara l'identificativo di pronto soccorso
                wrpDocument.XDSDocumentEntryIdProntoSoccorso = objDocument.XDSDocumentEntryIdProntoSoccorso

                ' prepara il nosologico
                wrpDocument.XDSDocumentEntryNosologico = objDocument.XDSDocumentEntryNosologico

                ' Status, extrinsicObjectId and DocumentUniqueId are not copied in this mapping.
                ' Among the methods shown, only GetDocumentsAndAssociations fills them.
                wrpDocuments.Add(wrpDocument)
            Next

            Return wrpDocuments

            'Catch di gestione delle eccezione del gateway
        Catch ex As X1V1GatewayException
            _lastError = ex.ToString()
            _lastErrorCode = ex.Code
            _lastErrorSubcode = ex.Subcode
            _lastErrorDetail = ex.Detail
            _lastErrorReason = ex.Reason
            Return Nothing

            'Catch di gestione delle eccezione generiche
        Catch ex As Exception
            _lastError = ex.ToString()
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Richiede la lista dei documenti filtrandoli tramite StoredQuery<br />
    ''' Sfrutta la regola XDS.b della Registry Stored Query
    ''' </summary>
    ''' <param name="Filter">Il filtro della ricerca</param>
    ''' <param name="QueryId">ID della Stored Query</param>
    ''' <param name="returnType">Definisce se valorizzare gli XDSDocumentEntry oppure gli XDSFolder o XDSSubmissionSet</param>
    ''' <returns></returns>
    Public Function RegistryStoredQuery(ByVal Filter As WrpStoredQueryFilter, ByVal QueryId As String, ByVal returnType As WrpXDSbQueryReturnType) As List(Of WrpXDSbDocumentMetadata)

        Dim objDocuments As List(Of XDSbDocumentMetadata)

        Try
            'inizializza il client
            initClient()
            _lastError = String.Empty
            _lastErrorCode = String.Empty
            _lastErrorSubcode = String.Empty
            _lastErrorDetail = String.Empty
            _lastErrorReason = String.Empty

            ' QueryId and returnType go to the gateway as given. Unlike FindDocuments, returnType
            ' has no default here.
            objDocuments = _X1V1XDSbManager.RegistryStoredQuery(Filter.GetStoredQueryFilter, QueryId, returnType)

            ' definisce la lista da restituire come Wrapper
            Dim wrpDocuments As New List(Of WrpXDSbDocumentMetadata)()

            ' scorre la lista ritornata dal gateway
            For Each objDocument As XDSbDocumentMetadata In objDocuments

                ' prepara un oggetto a cui appoggiare i metadati
                Dim wrpDocument As New WrpXDSbDocumentMetadata()

                ' prepara gli identificatori esterni alternativi
                For Each kvp As KeyValuePair(Of String, ExternalIdentifier) In objDocument.AdditionalExternalIdentifiers
                    wrpDocument.additionalExternalIdentifiers.Add(kvp.Key, New WrpExternalIdentifier(kvp.Value.IdentificationScheme, kvp.Value.Value))
                Next

                ' prepara gli Additional Slots
                wrpDocument.additionalSlots = objDocument.AdditionalSlots

                ' prepara la lista degli autori
                For Each xDSbAuthor As Eu.Teltaza.X1V1Gateway.XDSbAuthor In objDocument.Authors
                    Dim wrpAuthor As New WrpXDSbAuthor

                    wrpAuthor.authorInstitution = xDSbAuthor.authorInstitution
                    wrpAuthor.authorRole = xDSbAuthor.authorRole
                    wrpAuthor.authorSpecialty = xDSbAuthor.authorSpecialty
                    wrpAuthor.authorTelecommunication = xDSbAuthor.authorTelecommunication
                    wrpAuthor.DomainId = xDSbAuthor.DomainId
                    wrpAuthor.FamilyName = xDSbAuthor.FamilyName
                    wrpAuthor.GivenName = xDSbAuthor.GivenName
                    wrpAuthor.Id = xDSbAuthor.Id

                    ' aggiunge l'autore
                    wrpDocument.authors.Add(wrpAuthor)
                Next

                ' prepara la data ed ora dell'operazione
                wrpDocument.creationTime = objDocument.creationTime

                ' prepara la descrizione del documento
                wrpDocument.Description = objDocument.Description

                ' prepara l'elenco degli eventi clinici
                For Each xDSbEventCodeList As Eu.Teltaza.X1V1Gateway.EventCodeValue In objDocument.EventCodeList
                    wrpDocument.eventCodeList.Add(New WrpEventCodeValue(xDSbEventCodeList.DisplayName, xDSbEventCodeList.codingScheme, xDSbEventCodeList.Value))
                Next

                ' prepara il linguaggio del documento
                wrpDocument.languageCode = objDocument.languageCode

                ' prepara il nome del documento
                wrpDocument.Name = objDocument.Name

                ' prepara il patientId
                wrpDocument.patientId.objPatientIdentifier = objDocument.patientId

                ' prepara il sourcePatientId
                wrpDocument.sourcePatientId.objPatientIdentifier = objDocument.sourcePatientId

                ' prepara le informazioni anagrafiche del paziente
                wrpDocument.sourcePatientInfo.objSourcePatientInfo = objDocument.sourcePatientInfo

                ' prepara l'identificativo ordine
                wrpDocument.XDSDocumentEntryIdentificativoOrdine = objDocument.XDSDocumentEntryIdentificativoOrdine

                ' prepara l'identificativo di pronto soccorso
                wrpDocument.XDSDocumentEntryIdProntoSoccorso = objDocument.XDSDocumentEntryIdProntoSoccorso

                ' prepara il nosologico
                wrpDocument.XDSDocumentEntryNosologico = objDocument.XDSDocumentEntryNosologico

                ' Same mapping as FindDocuments, so Status, extrinsicObjectId and DocumentUniqueId
                ' are left unset here too.
                wrpDocuments.Add(wrpDocument)
            Next

            Return wrpDocuments

            'Catch di gestione delle eccezione del gateway
        Catch ex As X1V1GatewayException
            _lastError = ex.ToString()
            _lastErrorCode = ex.Code
            _lastErrorSubcode = ex.Subcode
            _lastErrorDetail = ex.Detail
            _lastErrorReason = ex.Reason
            Return Nothing

            'Catch di gestione delle eccezione generiche
        Catch ex As Exception
            _lastError = ex.ToString()
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Richiede associazioni valide filtrandole per tipo<br />
    ''' Sfrutta la regola XDS.b della Registry Object List Query
    ''' </summary>
    ''' <param name="Filter">Il filtro della ricerca</param>
    ''' <returns></returns>
    Public Function GetResponseDocumentsAndAssociations(ByVal Filter As WrpStoredQueryFilter) As String
        Dim response As String = String.Empty

        ' prepara l'oggetto delle associazioni
        Dim objAssociations As New XDSbAssociations()

        ' As in FindDocuments, the resets run before initClient, so a setup message written by
        ' initClient survives the call.
        _lastError = String.Empty
        _lastErrorCode = String.Empty
        _lastErrorSubcode = String.Empty
        _lastErrorDetail = String.Empty
        _lastErrorReason = String.Empty

        Try
            'inizializza il client
            initClient()

            _X1V1XDSbManager.GetDocumentsAndAssociations(Filter.GetStoredQueryFilter, objAssociations)
            Return response

            'Catch di gestione delle eccezione del gateway
        Catch ex As X1V1GatewayException
            _lastError = ex.ToString()
            _lastErrorCode = ex.Code
            _lastErrorSubcode = ex.Subcode
            _lastErrorDetail = ex.Detail
            _lastErrorReason = ex.Reason
            Return Nothing

            'Catch di gestione delle eccezione generiche
        Catch ex As Exception
            _lastError = ex.ToString()
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Richiede la lista degli oggetti associati ad uno specifico documento, filtrandoli per tipo<br />
    ''' Sfrutta la regola XDS.b della Registry Stored Query e Registry Object List Query
    ''' </summary>
    ''' <param name="Filter">Il filtro della ricerca</param>
    ''' <returns></returns>
    Public Function GetDocumentsAndAssociations(ByVal Filter As WrpStoredQueryFilter, ByRef Associations As WrpXDSbAssociation) As WrpXDSbDocumentMetadata

        ' Associations is passed ByRef and is read before the query. A Nothing argument fails at
        ' that first read, and the method returns Nothing.
        Try
            ' inizializza il client
            initClient()
            _lastError = String.Empty
            _lastErrorCode = String.Empty
            _lastErrorSubcode = String.Empty
            _lastErrorDetail = String.Empty
            _lastErrorReason = String.Empty

            ' definisce l'oggetto dalla classe wrapper in quello della classe nativa per tenere la firma del metodo
            Dim objAssociations As New XDSbAssociations()
            ' All four association fields are taken from the caller's object before the query is
            ' sent.
            objAssociations.HasAppend = Associations.HasAppend
            objAssociations.IsAppendedTo = Associations.IsAppendedTo
            objAssociations.IsReplacedBy = Associations.IsReplacedBy
            objAssociations.Replaces = Associations.Replaces

            ' esegue la chiamata al gateway nativo
            Dim objDocument As XDSbDocumentMetadata = _X1V1XDSbManager.GetDocumentsAndAssociations(Filter.GetStoredQueryFilter, objAssociations)

            ' prepara un oggetto a cui appoggiare i metadati
            Dim wrpDocument As New WrpXDSbDocumentMetadata()

            ' prepara gli identificatori esterni alternativi
            For Each kvp As KeyValuePair(Of String, ExternalIdentifier) In objDocument.AdditionalExternalIdentifiers
                wrpDocument.additionalExternalIdentifiers.Add(kvp.Key, New WrpExternalIdentifier(kvp.Value.IdentificationScheme, kvp.Value.Value))
            Next

            ' prepara gli Additional Slots
            wrpDocument.additionalSlots = objDocument.AdditionalSlots

            ' prepara la lista degli autori
            For Each xDSbAuthor As Eu.Teltaza.X1V1Gateway.XDSbAuthor In objDocument.Authors
                Dim wrpAuthor As New WrpXDSbAuthor

                wrpAuthor.authorInstitution = xDSbAuthor.authorInstitution
                wrpAuthor.authorRole = xDSbAuthor.authorRole
                wrpAuthor.authorSpecialty = xDSbAuthor.authorSpecialty
                wrpAuthor.authorTelecommunication = xDSbAuthor.authorTelecommunication
                wrpAuthor.DomainId = xDSbAuthor.DomainId
                wrpAuthor.FamilyName = xDSbAuthor.FamilyName
                wrpAuthor.GivenName = xDSbAuthor.GivenName
                wrpAuthor.Id = xDSbAuthor.Id

                ' aggiunge l'autore
                wrpDocument.authors.Add(wrpAuthor)
            Next

            ' prepara la data ed ora dell'operazione
            wrpDocument.creationTime = objDocument.creationTime

            ' prepara la descrizione del documento
            wrpDocument.Description = objDocument.Description

            ' prepara l'elenco degli eventi clinici
            For Each xDSbEventCodeList As Eu.Teltaza.X1V1Gateway.EventCodeValue In objDocument.EventCodeList
                wrpDocument.eventCodeList.Add(New WrpEventCodeValue(xDSbEventCodeList.DisplayName, xDSbEventCodeList.codingScheme, xDSbEventCodeList.Value))
            Next

            ' prepara il linguaggio del documento
            wrpDocument.languageCode = objDocument.languageCode

            ' prepara il nome del documento
            wrpDocument.Name = objDocument.Name

            ' prepara il patientId
            wrpDocument.patientId.objPatientIdentifier = objDocument.patientId

            ' prepara il sourcePatientId
            wrpDocument.sourcePatientId.objPatientIdentifier = objDocument.sourcePatientId

            ' prepara le informazioni anagrafiche del paziente
            wrpDocument.sourcePatientInfo.objSourcePatientInfo = objDocument.sourcePatientInfo

            ' prepara lo stato del documento
            wrpDocument._Status = objDocument.Status

            ' prepara l'identificativo ordine
            wrpDocument.XDSDocumentEntryIdentificativoOrdine = objDocument.XDSDocumentEntryIdentificativoOrdine

            ' prepara l'identificativo di pronto soccorso
            wrpDocument.XDSDocumentEntryIdProntoSoccorso = objDocument.XDSDocumentEntryIdProntoSoccorso

            ' prepara il nosologico
            wrpDocument.XDSDocumentEntryNosologico = objDocument.XDSDocumentEntryNosologico

            'Modificato il 01/02/2012 durante progetto FSE come richiesto dalla via elettronica
            wrpDocument.extrinsicObjectId = objDocument.extrinsicObjectId

            'Modificato il 01/02/2012 durante progetto FSE come richiesto dalla via elettronica
            wrpDocument.DocumentUniqueId = objDocument.DocumentUniqueId

            'copy back
            Associations.HasAppend = objAssociations.HasAppend
            ' Together with the line above, this writes results back to the caller only on the
            ' success path. On any exception the caller's Associations keeps the values it had on
            ' entry.
            Associations.IsAppendedTo = objAssociations.IsAppendedTo
            Associations.IsReplacedBy = objAssociations.IsReplacedBy
            Associations.Replaces = objAssociations.Replaces

            Return wrpDocument

            'Catch di gestione delle eccezione del gateway
        Catch ex As X1V1GatewayException
            _lastError = ex.ToString()
            _lastErrorCode = ex.Code
            _lastErrorSubcode = ex.Subcode
            _lastErrorDetail = ex.Detail
            _lastErrorReason = ex.Reason
            Return Nothing

            'Catch di gestione delle eccezione generiche
        Catch ex As Exception
            _lastError = ex.ToString()
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Richiede la lista degli oggetti associati ad uno specifico documento, filtrandoli per tipo<br />
    ''' Sfrutta la regola XDS.b della Registry Stored Query e Registry Object List Query
    ''' </summary>
    ''' <param name="Filter">Il filtro della ricerca</param>
    ''' <returns></returns>
    Public Function GetDocumentXDSbDocumentMetadata(ByVal Filter As WrpStoredQueryFilter) As WrpXDSbDocumentMetadata
        ' The associations fetched by the shared call are thrown away; only the metadata is
        ' returned.
        Dim objAssociations As New WrpXDSbAssociation()
        Return GetDocumentsAndAssociations(Filter, objAssociations)
    End Function

    ''' <summary>
    ''' Richiede associazioni valide filtrandole per tipo<br />
    ''' Sfrutta la regola XDS.b della Registry Object List Query
    ''' </summary>
    ''' <param name="Filter">Il filtro della ricerca</param>
    ''' <returns></returns>
    Public Function GetDocumentAssociations(ByVal Filter As WrpStoredQueryFilter) As WrpXDSbAssociation
        Dim objAssociations As New WrpXDSbAssociation()
        ' The metadata result is discarded. The associations object is returned even when the call
        ' failed, still holding its initial values, so failure shows only in the last-error
        ' properties.
        GetDocumentsAndAssociations(Filter, objAssociations)
        Return objAssociations
    End Function

    ''' <summary>
    ''' Aggiunge un endpoint per gestire il Security Token Service
    ''' </summary>
    ''' <param name="WrpSecurityEndpoint"></param>
    Public Sub AddSecurityEndpoint(ByVal WrpSecurityEndpoint As WrpEndpointConfiguration)

        ' The base property must be set as well, because initClient copies Url, Version and
        ' SendTimeout from it before every call. An endpoint set only on the inner manager would
        ' be overwritten by the base values on the next call.
        MyBase.SecurityEndpoint = WrpSecurityEndpoint

        ' Setting the inner manager directly makes the endpoint usable at once by
        ' X1V1XDSbRequestSecurityToken, which does not run initClient.
        Me._X1V1XDSbManager.SecurityEndpoint = New EndpointConfiguration(WrpSecurityEndpoint.Url, WrpSecurityEndpoint.Version, WrpSecurityEndpoint.SendTimeout)
    End Sub

    ''' <summary>
    ''' Aggiunge un endpoint per gestire il Web Service
    ''' </summary>
    ''' <param name="WrpWebServiceEndpoint"></param>
    Public Sub AddWebServiceEndpoint(ByVal WrpWebServiceEndpoint As WrpEndpointConfiguration)

        ' Same pairing as AddSecurityEndpoint: initClient copies the base endpoint's fields onto
        ' the inner one on every call.
        MyBase.WebServiceEndpoint = WrpWebServiceEndpoint

        Me._X1V1XDSbManager.WebServiceEndpoint = New EndpointConfiguration(WrpWebServiceEndpoint.Url, WrpWebServiceEndpoint.Version, WrpWebServiceEndpoint.SendTimeout)

    End Sub

    ''' <summary>
    ''' Richiede un security token prima di effettuare le chiamate alle web services<br />
    ''' Essendo questo metodo non thread-safe, l'assegnazione del Security Token riguarda
    ''' solo l'oggetto attuale. L'oggetto Security Token viene restituito anche come valore di ritorno
    ''' </summary>
    ''' <param name="Username">Username da utilizzare</param>
    ''' <param name="Password">Password da utilizzare</param>
    ''' <param name="Version">Versione SAML da richiedere</param>
    ''' <returns>Security Token, else Nothing</returns>
    Public Function X1V1XDSbRequestSecurityToken(ByVal Username As String, ByVal Password As String, ByVal Version As WrpSAMLVersion) As WrpX1V1SecurityToken
        Dim objSecurityToken As WrpX1V1SecurityToken = Nothing
        ' There is no initClient call in this method. The token request uses whatever security
        ' endpoint and SSL settings the inner manager already holds, either set directly by
        ' AddSecurityEndpoint or copied in by an earlier call.
        Try
            _lastError = String.Empty
            _lastErrorCode = String.Empty
            _lastErrorSubcode = String.Empty
            _lastErrorDetail = String.Empty
            _lastErrorReason = String.Empty
            ' recupera il token aggiornando anche il security token corrente
            Dim X1V1Token As X1V1SecurityToken = _X1V1XDSbManager.RequestSecurityToken(Username, Password, Version)

            ' deve creare un nuovo oggetto per evitare side effects
            objSecurityToken = New WrpX1V1SecurityToken()
            objSecurityToken.X1V1SecurityToken = X1V1Token

            ' assegnazione dell'oggetto
            Me.SecurityToken = objSecurityToken

            ' assegnazione dell'oggetto security token
            Me.SecurityToken.X1V1SecurityToken = X1V1Token

            ' The token is stored only after the gateway has returned one. On any exception,
            ' Nothing is returned and Me.SecurityToken keeps its previous value.
            Return objSecurityToken

        Catch ex As X1V1GatewayException
            _lastError = ex.ToString()
            _lastErrorCode = ex.Code
            _lastErrorSubcode = ex.Subcode
            _lastErrorDetail = ex.Detail
            _lastErrorReason = ex.Reason
            Return Nothing
            'Catch di gestione delle eccezione generiche
        Catch ex As Exception
            _lastError = ex.ToString()
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Stabilisce l'invio di un metadato da aggiornare relativo ad un insieme documentale<br/>
    ''' Vengono comunque verificati tutti i requisiti necessari alla gestione delle regole
    ''' relative al patientId del sistema logico sorgente<br/>
    ''' Necessita che il sourceDocumentU che il sourceDocumentUniqueId sia presente nella lista delle entries
    ''' </summary>
    ''' <param name="WrpXDSDocSet">Rappresenta l'insieme documentale di riferimento per l'invio del metadato da aggiornare</param>
    ''' <param name="RepositoryUniqueId">Rappresenta il nome logico del repository a cui fa riferimento l'unique id dell'insieme documentale</param>
    ''' <param name="LId">Identificativo logico dell'insieme documentale da aggiornare di cui viene stabilito l'invio<br/>
    ''' Corrisponde esattamente ad un identificativo univoco di un oggetto XDS (XDSDocumentEntry, XDSFolder, XDSSubmissionSet, Association, ClassificationNode)</param>
    ''' <param name="PreviousVersion">Rappresenta la versione attuale del metadato lid. Deve restituire true come risultato del metodo RequestedLidMetadataVersionIsValid</param>
    ''' <param name="AssociationPropagation">Questo attributo stabilisce la propagazione (solo se valorizzata a true) dell'aggiornamento alle eventuali associations collegate nella stessa sottomissione</param> 
    Public Sub MetadataUpdateDocumentSet(ByVal WrpXDSDocSet As WrpXDSbDocumentSet, ByVal RepositoryUniqueId As String, ByVal LId As String, ByVal PreviousVersion As Integer, Optional ByVal AssociationPropagation As Boolean? = Nothing)
        ' Errors are recorded rather than thrown, as in ProvideAndRegisterDocumentSet.
        ' AssociationPropagation is a nullable Boolean and is forwarded as is, so Nothing reaches
        ' the gateway as "not set" rather than as False.
        Dim objXDSDocumentSet As XDSbDocumentSet

        Try
            'inizializza il client
            initClient()
            _lastError = String.Empty
            _lastErrorCode = String.Empty
            _lastErrorSubcode = String.Empty
            _lastErrorDetail = String.Empty
            _lastErrorReason = String.Empty
            ' genera lo shallow copy dell'oggetto
            objXDSDocumentSet = WrpXDSDocSet.ShallowCopyInternalClass

            objXDSDocumentSet.ContentTypeCode = WrpXDSDocSet.ContentTypeCode.objAffinityDomainMetadataValue
            ' Entries are rebuilt from the wrapper list as in ProvideAndRegisterDocumentSet, but
            ' no ids are copied back after this call.
            objXDSDocumentSet.DocumentEntries.Clear()

            ' aggiunge i documenti alla lista
            For Each wrpXDSbDocument As WrpXDSbDocument In WrpXDSDocSet.DocumentEntries
                objXDSDocumentSet.DocumentEntries.Add(GetXDSbDocumentFromWrpXDSbDocument(wrpXDSbDocument))
            Next

            ' chiama il metodo: necessita che il sourceDocumentUniqueId sia presente nella lista delle entry
            _X1V1XDSbManager.MetadataUpdateDocumentSet(objXDSDocumentSet, RepositoryUniqueId, LId, PreviousVersion, AssociationPropagation)

        Catch ex As X1V1GatewayException
            _lastError = ex.ToString()
            _lastErrorCode = ex.Code
            _lastErrorSubcode = ex.Subcode
            _lastErrorDetail = ex.Detail
            _lastErrorReason = ex.Reason

        Catch ex As Exception
            _lastError = ex.ToString
            _lastErrorCode = "ERRORE:"
        End Try

    End Sub

    ''' <summary>
    ''' Stabilisce l'invio di un aggiornamento attinente al metadato status di un oggetto Registry all'interno di una transazione XDS di update metadata<br/>
    ''' Necessita che il sourceDocumentU che il sourceDocumentUniqueId sia presente nella lista delle entries
    ''' </summary>
    ''' <param name="WrpXDSDocSet">Rappresenta l'insieme documentale di riferimento per l'invio del metadato da aggiornare</param>
    ''' <param name="PatientIdentifier">Identificativo sorgente del paziente a cui è riferito l'insieme documentale e che  permette la risoluzione delle omonimie durante il processo di identificazione</param>
    ''' <param name="TargetObject">Identificativo univoco dell'oggetto di cui aggiornare gli attributi.<br/>
    ''' Questo attributo fa riferimento all'identificazione veicolata dal client e deve corrispondere ad un 
    ''' elemento all’interno dell’insieme documentale contenuto nella sottomissione
    ''' </param>
    ''' <param name="OriginalStatus">Rappresenta lo stato precedente dell'oggetto XDSb che viene richiesto di aggiornare attraverso la StatusUpdate</param>
    ''' <param name="NewStatus">Rappresenta il nuovo stato dell'oggetto XDSb che viene richiesto di aggiornare attraverso la StatusUpdate</param>
    Public Sub StatusUpdateDocumentSet(ByVal WrpXDSDocSet As WrpXDSbDocumentSet, ByVal PatientIdentifier As WrpPatientIdentifier, ByVal TargetObject As String, ByVal OriginalStatus As WrpXDSbStatus, ByVal NewStatus As WrpXDSbStatus)
        ' Errors are recorded rather than thrown. Every document entry is converted before the
        ' patient identifier, and a conversion error on any entry ends the call.
        Dim objXDSDocumentSet As XDSbDocumentSet
        Dim objPatientIdentifier As PatientIdentifier

        Try
            'inizializza il client
            initClient()
            _lastError = String.Empty
            _lastErrorCode = String.Empty
            _lastErrorSubcode = String.Empty
            _lastErrorDetail = String.Empty
            _lastErrorReason = String.Empty
            ' genera lo shallow copy dell'oggetto
            objXDSDocumentSet = WrpXDSDocSet.ShallowCopyInternalClass

            objXDSDocumentSet.ContentTypeCode = WrpXDSDocSet.ContentTypeCode.objAffinityDomainMetadataValue
            objXDSDocumentSet.DocumentEntries.Clear()

            ' aggiunge i documenti alla lista
            For Each wrpXDSbDocument As WrpXDSbDocument In WrpXDSDocSet.DocumentEntries
                objXDSDocumentSet.DocumentEntries.Add(GetXDSbDocumentFromWrpXDSbDocument(wrpXDSbDocument))
            Next

            ' trasforma l'oggetto
            objPatientIdentifier = PatientIdentifier.ShallowCopyInternalClass()

            ' chiama il metodo: necessita che il sourceDocumentUniqueId sia presente nella lista delle entry
            _X1V1XDSbManager.StatusUpdateDocumentSet(objXDSDocumentSet, objPatientIdentifier, TargetObject, OriginalStatus, NewStatus)

        Catch ex As X1V1GatewayException
            _lastError = ex.ToString()
            _lastErrorCode = ex.Code
            _lastErrorSubcode = ex.Subcode
            _lastErrorDetail = ex.Detail
            _lastErrorReason = ex.Reason

        Catch ex As Exception
            _lastError = ex.ToString
            _lastErrorCode = "ERRORE:"

        End Try

    End Sub

    ''' <summary>
    ''' Stabilisce l'invio di un aggiornamento attinente alla logica di APND di un oggetto Registry all'interno di una transazione XDS di submit association<br/>
    ''' Necessita che il sourceDocumentU che il sourceDocumentUniqueId sia presente nella lista delle entries<br/>
    ''' NOTA: la chiamata a questo metodo deve essere sempre seguita dalla chiamata alla transazione Provide and register document set
    ''' </summary>
    ''' <param name="WrpXDSDocSet">Rappresenta l'insieme documentale di riferimento per l'invio del metadato da aggiornare</param>
    ''' <param name="PatientIdentifier"></param>
    ''' <param name="SubmitAssAPNDSourceObj">Identificativo univoco dell'oggetto Registry sottomesso attraverso la Submit Association presente all’interno della sottomissione</param>
    ''' <param name="SubmitAssAPNDTargetObj">Identificativo univoco dell'oggetto Registry correlato alla sottomissione ed interessato dall'appendice attuata</param>
    Public Sub SubmitAssociationUpdateDocumentSet(ByVal WrpXDSDocSet As WrpXDSbDocumentSet, ByVal PatientIdentifier As WrpPatientIdentifier, ByVal SubmitAssAPNDSourceObj As String, ByVal SubmitAssAPNDTargetObj As String)
        ' Same flow and error handling as StatusUpdateDocumentSet: entries are converted, then the
        ' patient identifier, then the gateway is called.
        Dim objXDSDocumentSet As XDSbDocumentSet
        Dim objPatientIdentifier As PatientIdentifier

        Try
            'inizializza il client
            initClient()
            _lastError = String.Empty
            _lastErrorCode = String.Empty
            _lastErrorSubcode = String.Empty
            _lastErrorDetail = String.Empty
            _lastErrorReason = String.Empty
            ' genera lo shallow copy dell'oggetto
            objXDSDocumentSet = WrpXDSDocSet.ShallowCopyInternalClass

            objXDSDocumentSet.ContentTypeCode = WrpXDSDocSet.ContentTypeCode.objAffinityDomainMetadataValue
            objXDSDocumentSet.DocumentEntries.Clear()

            ' aggiunge i documenti alla lista
            For Each wrpXDSbDocument As WrpXDSbDocument In WrpXDSDocSet.DocumentEntries
                objXDSDocumentSet.DocumentEntries.Add(GetXDSbDocumentFromWrpXDSbDocument(wrpXDSbDocument))
            Next

            ' A Nothing PatientIdentifier throws here and ends in the generic catch before the
            ' gateway call.
            objPatientIdentifier = PatientIdentifier.ShallowCopyInternalClass()

            ' chiama il metodo: necessita che il sourceDocumentUniqueId sia presente nella lista delle entry
            _X1V1XDSbManager.SubmitAssociationUpdateDocumentSet(objXDSDocumentSet, objPatientIdentifier, SubmitAssAPNDSourceObj, SubmitAssAPNDTargetObj)

        Catch ex As X1V1GatewayException
            _lastError = ex.ToString()
            _lastErrorCode = ex.Code
            _lastErrorSubcode = ex.Subcode
            _lastErrorDetail = ex.Detail
            _lastErrorReason = ex.Reason

        Catch ex As Exception
            _lastError = ex.ToString
            _lastErrorCode = "ERRORE:"

        End Try

    End Sub
#End Region

End Class
