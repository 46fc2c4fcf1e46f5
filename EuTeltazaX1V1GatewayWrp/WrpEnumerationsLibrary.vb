Imports System.Runtime.InteropServices

' <summary>
' Livello di logging
' </summary>
<ComVisible(True)> _
Public Enum WrpLoggingLevel
    Trace = LogLevel.Trace
    Info = LogLevel.Info
    Warn = LogLevel.Warn
    WrpError = LogLevel.Error
    Fatal = LogLevel.Fatal
    Off = LogLevel.Off
End Enum

<ComVisible(True)> _
Public Enum LogLevel
    Trace = 10
    Info = 20
    Warn = 30
    [Error] = 40
    Fatal = 50
    Off = 60
End Enum

' <summary>
' Selezione della versione soap
' </summary>
<ComVisible(True)> _
Public Enum WrpSoapVersion
    SOAP11
    SOAP12
End Enum

' <summary>
' Selezione della versione SAML del token
' </summary>
<ComVisible(True)> _
Public Enum WrpSAMLVersion
    SAML11
    SAML20
End Enum

' <summary>
' Strategia di accesso ai dati del paziente
' </summary>
<ComVisible(True)> _
Public Enum WrpPatientManager_AccessStrategy
    ''' <summary>
    ''' Indica di accedere per primo al Patient Registry e successivamente, qualora non disponibile, alla base dati locale
    ''' </summary>
    X1V1ThenLocalDatabase
    ''' <summary>
    ''' Indica di accedere per prima alla base dati locale e successivamente, qualora non disponibile, al Patient Registry
    ''' </summary>
    LocalDatabaseThenX1V1
    ''' <summary>
    ''' Indica di accedere esclusivamente al Patient Registry
    ''' </summary>
    X1V1Only
End Enum

Friend Structure WrpProperty
    ''' <summary>
    ''' Valore della proprietà
    ''' </summary>
    Public value As String
    ''' <summary>
    ''' Descrizione della proprietà
    ''' </summary>
    Public description As String
End Structure

<ComVisible(True)> _
Public Enum WrpPatientManager_AdditionalInfo
    None = 0
    ComuneNascita = 1
    ComuneResidenza = 2
    ComuneDomicilio = 4
    Nazionalita = 8
    AslResidenza = 16
    AslAssistenza = 32
    Medico = 64
    EsenzioniDiagnosi = 128
    ' Tutte le info aggiuntive
    ' N.B. non usare All = -1, visto che nel codice il valore è trattato come uint 32
    All = Int32.MaxValue
End Enum

<ComVisible(True)> _
Public Enum WrpXDSbAssociationType
    HasMember
    RPLC
    APND
End Enum

<ComVisible(True)> _
Public Enum WrpXDSbQueryReturnType
    LeafClass
    ObjectRef
End Enum
<ComVisible(True)> _
Public Enum WrpXDSbStatus
    Submitted
    Approved
    Deprecated
End Enum

<ComVisible(True)> _
Public Enum WrpXDSMetadataUpdateObject
    DocumentEntry
    Folder
End Enum
