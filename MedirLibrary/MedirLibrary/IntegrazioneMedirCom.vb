' Exposes a COM-visible facade over the regional health services. Initialize must run first: it
' builds the error manager, the SosepeSecurity session and the mapped configuration. Most public
' service methods then pass those three objects to a static interface module together with the
' caller's arguments. Failures inside Initialize are stored rather than thrown, so a COM client
' learns of them only through GetErrors. The Item classes below are the data carriers that those
' calls hand back to clients.
Imports System.Xml
Imports System.Xml.Xsl
Imports System.Text
Imports System.IO
Imports System.Security.Cryptography
Imports System.Security.Cryptography.Xml
Imports System.Security.Cryptography.X509Certificates
Imports System.Configuration
Imports System.Runtime.InteropServices
Imports MedirLibrary.MedirLibraryInterfaces
Imports Millennium.Security

Namespace MedirLibrary

    ''' <summary>
    ''' The class, interface and events GUIDs below are what registered COM clients bind to, so they
    ''' must stay constant once the component is registered. Callers see the interface that
    ''' ComClass generates.
    ''' </summary>
    <ComClass(IntegrazioneMedirCom.ClassId, IntegrazioneMedirCom.InterfaceId, IntegrazioneMedirCom.EventsId)> _
    Public Class IntegrazioneMedirCom


#Region "Attributi della Classe"

        ''' <summary>
        ''' Read only when Initialize runs, which copies it into the ErrorsManager and
        ''' SosepeSecurity instances; changing it afterwards does not reach objects that already
        ''' exist.
        ''' </summary>
        Private _debug As Boolean = False
        Private _useMessageBox As Boolean = False
        ''' <summary>
        ''' Passed to SosepeSecurity at Initialize, so it must be set before that call to have
        ''' effect.
        ''' </summary>
        Private _defaultCertPin As String = ""
        Private _smartCardReady As Boolean = False

        Private sicurezza As SosepeSecurity
        ''' <summary>
        ''' Created with the object, but its file name is filled in only by Initialize.
        ''' </summary>
        Private exeConfigurationFileMap As New ExeConfigurationFileMap()
        ''' <summary>
        ''' Stays Nothing until Initialize opens the configuration file successfully, and every
        ''' service call receives it as is.
        ''' </summary>
        Private servicesConfiguration As System.Configuration.Configuration
        ''' <summary>
        ''' Nothing until Initialize runs, so GetErrors and any service call made before Initialize
        ''' work on a null reference.
        ''' </summary>
        Private _errors As ErrorsManager


#End Region


#Region "Proprietà"

        ''' <summary>
        ''' Set this before calling Initialize, because the value is copied out to the helpers only
        ''' at that point.
        ''' </summary>
        Public Property debug As Boolean
            Get
                Return _debug
            End Get
            Set(value As Boolean)
                _debug = value
            End Set
        End Property

        Public Property useMessageBox As Boolean
            Get
                Return _useMessageBox
            End Get
            Set(value As Boolean)
                _useMessageBox = value
            End Set
        End Property

        Public Property defaultCertPin As String
            Get
                Return _defaultCertPin
            End Get
            Set(value As String)
                _defaultCertPin = value
            End Set
        End Property

        ''' <summary>
        ''' Raised by Initialize when the security layer reports a ready card; it is never lowered
        ''' there, so a later failing Initialize leaves an earlier True in place.
        ''' </summary>
        Public Property SmartCardReady As Boolean
            Get
                Return _smartCardReady
            End Get
            Set(value As Boolean)
                _smartCardReady = value
            End Set
        End Property

#End Region


#Region "Costanti"

        Public Const ClassId As String = "3b8a5387-601e-4feb-9d67-acbb50732c86"
        Public Const InterfaceId As String = "60ca485f-bb09-48d0-b608-de44bf8361c4"
        Public Const EventsId As String = "443d24fa-767c-4ff6-a8d8-3651ab7fe42c"

#End Region


#Region "Metodi Pubblici"


        ''' <summary>
        ''' Order matters here: the error manager comes first so the Catch can record failures,
        ''' security comes next, and the configuration file is opened last. Any exception is logged
        ''' into _errors and swallowed, so callers must check GetErrors afterwards.
        ''' </summary>
        Public Sub Initialize(ByVal percorsoInfoCertificati As String, ByVal codiceFiscaleMedico As String, ByVal richiestaPin As Boolean)

            Try
                'Inizializzazione Gestione Errori
                _errors = New ErrorsManager()
                _errors.debug = _debug
                _errors.useMessageBox = _useMessageBox

                'Inizializzazione SOSEPE
                sicurezza = New SosepeSecurity
                sicurezza.defaultCertPin = _defaultCertPin
                ' This local shadows the property of the same name, which is why the assignment
                ' below qualifies it with Me.
                Dim SmartCardReady As Boolean = sicurezza.Initialize(percorsoInfoCertificati, codiceFiscaleMedico, _debug, _useMessageBox, richiestaPin)
                If (SmartCardReady) Then Me.SmartCardReady = True

                'Inizializzazione Classi Libreria
                exeConfigurationFileMap.ExeConfigFilename = UtilityFiles.GetPathFileConfigurazione(_debug)
                If (_useMessageBox) Then
                    MsgBox("Configuration File: " + Me.exeConfigurationFileMap.ExeConfigFilename)
                End If
                ' Lets pending Windows messages, such as the message box above, be processed
                ' before the file check.
                System.Windows.Forms.Application.DoEvents()
                ' If the configuration file is missing, this throws, the Catch records the
                ' message, and servicesConfiguration keeps its previous value, which is Nothing on
                ' a first call.
                If (Not File.Exists(exeConfigurationFileMap.ExeConfigFilename)) Then Throw New System.Exception("Si è verificato un errore in InitializeFile di configurazione non trovato: " & exeConfigurationFileMap.ExeConfigFilename)
                servicesConfiguration = ConfigurationManager.OpenMappedExeConfiguration(exeConfigurationFileMap, ConfigurationUserLevel.None)

            Catch ex As System.Exception
                ' The exception is not rethrown, so Initialize always returns normally to the COM
                ' client.
                _errors.SetErrors("Si è verificato un errore in Initialize" & ex.Message)
            End Try
        End Sub

        Public Function GetErrors() As String
            ' Returns whatever the shared ErrorsManager has collected from Initialize and from the
            ' interface calls that received it.
            Return _errors.GetErrors()
        End Function


        ''' <summary>
        ''' No return type is declared, so the result reaches COM clients as an Object (a Variant).
        ''' </summary>
        Public Function GeneraIUP(ByVal oIdMedico As String)
            Return UtilityDocumenti.GeneraIUD(oIdMedico)
        End Function

        ''' <summary>
        ''' Reads the whole stylesheet from disk first; a missing or unreadable xslPath raises an IO
        ''' exception straight to the caller, and nothing is recorded in _errors.
        ''' </summary>
        Public Function FormatCDA2(ByVal cda2 As String, ByVal xslPath As String) As String
            Dim xsl As String = System.IO.File.ReadAllText(xslPath)
            Return UtilityDocumenti.FormatCDA2(cda2, xsl)
        End Function

        ''' <summary>
        ''' Applies the stylesheet to the document entirely in memory and returns the output text.
        ''' For example, an empty xml argument throws ArgumentException with parameter name "xml"
        ''' before any reader is created.
        ''' </summary>
        Private Function TransformXml(ByVal xml As String, ByVal xslt As String) As String
            If String.IsNullOrEmpty(xml) Then
                Throw New ArgumentException("Param cannot be null or empty", "xml")
            End If
            If String.IsNullOrEmpty(xslt) Then
                Throw New ArgumentException("Param cannot be null or empty", "xslt")
            End If

            Dim xsltReader As XmlTextReader = New XmlTextReader(New StringReader(xslt))
            Dim xmlReader As XmlTextReader = New XmlTextReader(New StringReader(xml))
            ' With no resolver, neither reader fetches external entities or DTDs referenced by the
            ' input.
            xsltReader.XmlResolver = Nothing
            xmlReader.XmlResolver = Nothing

            Dim sw As StringWriter = New StringWriter()
            Dim xmlWriter As XmlTextWriter = New XmlTextWriter(sw)
            Dim xsl As XslCompiledTransform = New XslCompiledTransform()

            Try
                xsl.Load(xsltReader)
                xsl.Transform(xmlReader, xmlWriter)
            Catch e As XmlException
                Throw
            Catch ex As XsltException
                Throw
            Catch ex As Exception
                Throw
            End Try
            Return sw.ToString()
        End Function

#Region "SARSISS"

#Region "Personnel Manager"

        ''' <summary>
        ''' Loads the CDA file with external resolution off and re-encodes its InnerXml as
        ''' ISO-8859-1 bytes. Characters outside Latin-1 are replaced by '?' under that encoding's
        ''' default fallback.
        ''' </summary>
        Public Function InviaAssunzioneResponsabilitaOperatore(ByVal pathDocumento As String, ByVal codiceFiscaleMedico As String, ByVal oidMedico As String) As String
            Dim documentoCda2 As New XmlDocument
            documentoCda2.XmlResolver = Nothing
            Dim iso_8859_1 As Encoding = Encoding.GetEncoding("iso-8859-1")
            documentoCda2.Load(pathDocumento)
            Dim byteContesto As Byte() = iso_8859_1.GetBytes(documentoCda2.InnerXml)

            Return PersonnelManagerInterface.InviaAssunzioneResponsabilitaOperatore(sicurezza, _errors, byteContesto, codiceFiscaleMedico, oidMedico, servicesConfiguration)
        End Function

        ''' <summary>
        ''' Like every service call below, it relies on Initialize having set sicurezza and
        ''' servicesConfiguration.
        ''' </summary>
        Public Function GetAssunzioniResponsabilitaOperatore(ByVal codiceFiscaleMedico As String, ByVal oIdOperatore As String) As Byte()
            Return PersonnelManagerInterface.GetAssunzioniResponsabilitaOperatore(sicurezza, _errors, codiceFiscaleMedico, oIdOperatore, servicesConfiguration)
        End Function

        Public Function GetCodiceRegionaleMedico(ByVal codiceFiscaleMedico As String) As String
            Return PersonnelManagerInterface.GetCodiceRegionaleMedico(sicurezza, _errors, codiceFiscaleMedico, servicesConfiguration)
        End Function


#End Region

#Region "Patient Identity"

        Public Function CaricaSceltaPaziente(ByVal oidPaziente As String, ByVal codiceFiscaleMedico As String) As ItemScelta
            Return PatientIdentityInterface.CaricaSceltaPaziente(sicurezza, _errors, oidPaziente, codiceFiscaleMedico, servicesConfiguration)
        End Function

        Public Function IdentificaPaziente(ByVal codiceFiscalePaziente As String, ByVal codiceFiscaleMedico As String) As ItemAnagrafica
            Return PatientIdentityInterface.IdentificaPaziente(sicurezza, _errors, codiceFiscalePaziente, codiceFiscaleMedico, servicesConfiguration)
        End Function

#End Region

#Region "Document Repository"

        ''' <summary>
        ''' The signing certificate is read from the security session at call time, so it reflects
        ''' whatever Initialize and later card activity left there. The result reaches COM as an
        ''' Object because no return type is declared.
        ''' </summary>
        Public Function FirmaDocumentoBlackBox(ByVal pathCda2DaFirmare As String, ByVal pathCda2Firmato As String, ByVal codiceFiscaleMedico As String, ByVal oidMedico As String)
            Return DocumentRepositoryInterface.FirmaDocumentoBlackBox(sicurezza, _errors, pathCda2DaFirmare, pathCda2Firmato, sicurezza.certificatoFirma, codiceFiscaleMedico, oidMedico, servicesConfiguration)
        End Function

        Public Function FirmaAssunzioneBlackBox(ByVal pathCda2DaFirmare As String, ByVal pathCda2Firmato As String, ByVal codiceFiscaleMedico As String, ByVal oidMedico As String)
            Return DocumentRepositoryInterface.FirmaAssunzioneBlackBox(sicurezza, _errors, pathCda2DaFirmare, pathCda2Firmato, sicurezza.certificatoFirma, codiceFiscaleMedico, oidMedico, servicesConfiguration)
        End Function


        Public Function FirmaDocumento(ByVal pathCda2DaFirmare As String, ByVal pathCda2Firmato As String, ByVal codiceFiscaleMedico As String, ByVal oidMedico As String)
            Return DocumentRepositoryInterface.FirmaDocumento(sicurezza, _errors, pathCda2DaFirmare, pathCda2Firmato, sicurezza.certificatoFirma, codiceFiscaleMedico, oidMedico, servicesConfiguration)
        End Function

        Public Function FirmaAssunzione(ByVal pathCda2DaFirmare As String, ByVal pathCda2Firmato As String, ByVal codiceFiscaleMedico As String, ByVal oidMedico As String)
            Return DocumentRepositoryInterface.FirmaAssunzione(sicurezza, _errors, pathCda2DaFirmare, pathCda2Firmato, sicurezza.certificatoFirma, codiceFiscaleMedico, oidMedico, servicesConfiguration)
        End Function

        ''' <summary>
        ''' Prepares the payload the same way as InviaAssunzioneResponsabilitaOperatore: the file is
        ''' loaded, external resolution is off, and the content is converted to ISO-8859-1 bytes
        ''' before it is sent.
        ''' </summary>
        Public Function InviaDocumento(ByVal pathDocumento As String, ByVal codiceFiscaleMedico As String, ByVal oidMedico As String) As String()
            Dim documentoCda2 As New XmlDocument
            documentoCda2.XmlResolver = Nothing
            Dim iso_8859_1 As Encoding = Encoding.GetEncoding("iso-8859-1")
            documentoCda2.Load(pathDocumento)
            Dim byteContesto As Byte() = iso_8859_1.GetBytes(documentoCda2.InnerXml)

            Return DocumentRepositoryInterface.InviaDocumento(sicurezza, _errors, byteContesto, codiceFiscaleMedico, oidMedico, servicesConfiguration)
        End Function


        ''' <summary>
        ''' The presenzaPaziente flag picks between two registry calls that take identical
        ''' arguments. True goes to RecuperaDocumentiPazientePresente and False to
        ''' RecuperaDocumenti.
        ''' </summary>
        Public Function RecuperaDocumenti(ByVal codiceFiscaleMedico As String, ByVal oidMedico As String, ByVal codiceFiscalePaziente As String, ByVal oidPaziente As String, ByVal tipoDocumento As String, ByVal statoDocumento As String, ByVal dataInizio As String, ByVal dataFine As String, ByVal numeroDocumenti As String, ByVal presenzaPaziente As Boolean) As Collection
            If presenzaPaziente Then
                Return DocumentRegistryManagerInterface.RecuperaDocumentiPazientePresente(sicurezza, _errors, codiceFiscaleMedico, oidMedico, codiceFiscalePaziente, oidPaziente, tipoDocumento, statoDocumento, dataInizio, dataFine, numeroDocumenti, servicesConfiguration)
            Else
                Return DocumentRegistryManagerInterface.RecuperaDocumenti(sicurezza, _errors, codiceFiscaleMedico, oidMedico, codiceFiscalePaziente, oidPaziente, tipoDocumento, statoDocumento, dataInizio, dataFine, numeroDocumenti, servicesConfiguration)
            End If
        End Function


        Public Function RecuperaDocumento(ByVal codiceFiscaleMedico As String, ByVal oIdMedico As String, ByVal documentId As String, ByVal repositoryId As String, ByVal codificaMedir As String) As String
            ' The id sent to the repository is codificaMedir prefixed directly to documentId with
            ' no separator, so "A" and "123" become "A123".
            Return DocumentRepositoryInterface.RecuperaDocumento(sicurezza, _errors, codificaMedir & documentId, repositoryId, codiceFiscaleMedico, oIdMedico, servicesConfiguration)
        End Function


#End Region

#Region "Subscription Manger"

        Public Function ScaricaSottoscrizioni(ByVal codiceFiscaleMedico As String, ByVal codiceFiscaleSoggetto As String) As Collection
            Return SubscriptionManagerInterface.ScaricaSottoscrizioni(sicurezza, _errors, codiceFiscaleMedico, codiceFiscaleSoggetto, servicesConfiguration)
        End Function

#End Region

#Region "Notification Broker"

        ''' <summary>
        ''' maxNumMessages and allMessages are passed through unchanged, and no range check happens
        ''' here.
        ''' </summary>
        Public Function GetNotifiche(ByVal codiceFiscaleMedico As String, ByVal allMessages As Boolean, ByVal maxNumMessages As Integer, ByVal identificativoSottoscrizione As String) As Collection
            Return NotificationBrokerInterface.GetNotifiche(sicurezza, _errors, codiceFiscaleMedico, allMessages, maxNumMessages, identificativoSottoscrizione, servicesConfiguration)
        End Function

#End Region

#End Region

#Region "SARSARDEGNA"

#Region "GESTIONE DELLA MALATTIA"

        ''' <summary>
        ''' All 27 text fields are forwarded by position in the same order, so a parameter added or
        ''' reordered here must also be matched in the SARBrokerINPSInterface call.
        ''' </summary>
        Public Function InviaMalattia(ByVal medCDF As String, ByVal medASL As String, ByVal medREG As String, _
                ByVal lavCDF As String, ByVal indVia As String, ByVal indNro As String, ByVal indCAP As String, ByVal indCAT As String, ByVal indCom As String, ByVal indPro As String, _
                ByVal repCog As String, ByVal repVia As String, ByVal repCAP As String, ByVal repCAT As String, ByVal repCom As String, ByVal repPro As String, _
                ByVal crtCDg As String, ByVal crtNDg As String, ByVal crtDTR As String, ByVal crtDTI As String, ByVal crtDTF As String, ByVal crtTPO As String, ByVal crtVIS As String, ByVal crtRdM As String, _
                ByVal crtGLv As String, ByVal crtTrm As String, ByVal crtAgz As String) As String()

            Return SARBrokerINPSInterface.InviaMalattia(sicurezza, _errors, medCDF, medASL, medREG, lavCDF, indVia, indNro, indCAP, indCAT, indCom, indPro, repCog, repVia, repCAP, repCAT, repCom, repPro, crtCDg, crtNDg, crtDTR, crtDTI, crtDTF, crtTPO, crtVIS, crtRdM, crtGLv, crtTrm, crtAgz, servicesConfiguration)

        End Function

        ''' <summary>
        ''' Forwards the identifiers and the cancellation fields unchanged, with no validation at
        ''' this level.
        ''' </summary>
        Public Function AnnullaMalattia(ByVal medCDF As String, ByVal medASL As String, ByVal medREG As String, _
                ByVal lavCDF As String, ByVal crtIDs As String, ByVal crtDTR As String) As String()

            Return SARBrokerINPSInterface.AnnullaMalattia(sicurezza, _errors, medCDF, medASL, medREG, lavCDF, crtIDs, crtDTR, servicesConfiguration)

        End Function

#End Region

#End Region


#End Region


#Region "Metodi Privati"


#End Region


    End Class


    ''' <summary>
    ''' The fields have no declared types, so each one is an Object and accepts any value a client
    ''' assigns.
    ''' </summary>
    Public Class ItemIndirizzo
        Public indirizzo
        Public ncivico
        Public codCatastale
        Public comune
        Public comuneIstat
        Public provincia
        Public cap

        Public IDregione
        Public regione
        Public regioneIstat

        Public nASL
        Public nazione
        Public nazioneIstat
    End Class

    Public Class ItemAnagrafica
        Public guID
        Public OID
        Public cognome
        Public nome
        Public datan
        Public sesso
        Public cra
        Public cf

        ''' <summary>
        ''' The nested address and choice objects are created with each instance, so a new
        ''' ItemAnagrafica never has them as Nothing.
        ''' </summary>
        Public natoA As New ItemIndirizzo
        Public domicilio As New ItemIndirizzo
        Public residenza As New ItemIndirizzo

        Public email
        Public telefono4

        Public dataInizioAssistenza
        Public dataFineAssistenza

        Public scelta As New ItemScelta
    End Class

    Public Class ItemDocumento

        Public prescriptionId As String ' Eventuale CHIAVE identificativa della Pied
        Public repositoryId As String
        Public dataCreazione As String
        Public tipoDocumento As String
        ''' <summary>
        ''' This is recomputed from tipoDocumento on every read, so it always matches the current
        ''' code value.
        ''' </summary>
        ReadOnly Property TipoDocumentoDescrizione As String
            Get
                Return UtilityDocumenti.decodificaTipoDocumento(tipoDocumento)
            End Get
        End Property
        Public statoDocumento As String
        Public visibilitaDocumento As String
        Public versioneDocumento As String
        Public documento As String
        Public CodificaMedir As String
    End Class

    Public Class ItemSottoscrizione
        Public URN
        Public IdSottoscrittore
        Public Scadenza
        Public Identificatore
    End Class

    Public Class ItemNotifica

        ''' <summary>
        ''' A value-type structure, so copying RawData copies its three Object fields rather than
        ''' sharing them.
        ''' </summary>
        Public RawData As stRawData
        Structure stRawData
            Dim Titolo
            Dim Messaggio
            Dim Status
        End Structure

        Public Identificatore
        Public PrescriptionId As String ' Eventuale CHIAVE identificativa della Pied
        Public RepositoryId As String
        Public TipoDocumento As String
        ReadOnly Property TipoDocumentoDescrizione As String
            Get
                Return UtilityDocumenti.decodificaTipoDocumento(TipoDocumento)
            End Get
        End Property
        Public DataCreazione As String
        Public StatoNotifica As Integer
        Public StatoDocumento As String
        Public VisibilitaDocumento As String
        Public CodificaMedir As String
        Public PatientId As String
    End Class

    Public Class ItemScelta
        Public nomeMMG
        Public cognomeMMG
        ''' <summary>
        ''' It is the only typed member here and defaults to Date.MinValue when nothing assigns it.
        ''' </summary>
        Public dataAssociazione As Date
        Public CFMMG
    End Class


End Namespace
