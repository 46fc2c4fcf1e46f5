' Stand-in for the registry (anagrafe) data types of the X1V1 gateway library: patients, their
' query filter, municipalities, nations, local health units, doctors, exemptions, diagnoses,
' and the web service settings. Plain data, with only the members the callers use.
Namespace Eu.Teltaza.X1V1Gateway

    Public Class Asl
        Public Property CodiceRegione As Integer?
        Public Property CodiceAsl As Integer?
        Public Property DescrizioneAsl As String
    End Class

    Public Class Comune
        Public Property CodiceInternoComune As Integer?
        Public Property IstatComune As Integer?
        Public Property CodiceCatastale As String
        Public Property DescrizioneComune As String
        Public Property DataInizioValidita As Date?
        Public Property DataFineValidita As Date?
        Public Property CodiceRegione As Integer?
        Public Property CodiceProvincia As String
        Public Property FlagComuneStatoEstero As String
        Public Property FlagStatoEsteroUE As String
    End Class

    Public Class Diagnosi
        Public Property CodiceDiagnosi As String
        Public Property DescrizioneDiagnosi As String
    End Class

    Public Class Esenzione
        Public Property CodiceEsenzione As String
        Public Property DescrizioneEsenzione As String
        Public Property NoteEsenzione As String
        Public Property CodiceTipoEsenzione As String
        Public Property QuotaFissa As String
        Public Property DataScadenzaEsenzione As Date?
        Public Property GiorniValidita As Integer?
        Public Property Prescrivibile As String
        Public Property EtaMinima As Integer?
        Public Property EtaMassima As Integer?
        Public Property TimestampUltimaModifica As Date?
    End Class

    Public Class EsenzionePersona
        Public Property CodiceEsenzione As String
        Public Property CodiceDiagnosi As String
        Public Property DataInizioValidita As Date?
        Public Property DataFineValidita As Date?
        Public Property NumeroAutorizzazione As Integer?
        Public Property Esenzione As New Esenzione
        Public Property Diagnosi As New Diagnosi
    End Class

    Public Class Medico
        Public Property Codiceinterno As Integer?
        Public Property CodiceRegionale As String
        Public Property CognomeNome As String
        Public Property CodiceFiscale As String
        Public Property Sesso As String
        Public Property DataNascita As Date?
        Public Property CodiceTipoMedico As String
        Public Property DescrizioneTipoMedico As String
        Public Property DataCessazione As Date?
        Public Property CodiceDistretto As Integer?
        Public Property TelefonoPerAssistiti As String
    End Class

    Public Class Nazione
        Public Property CodiceinternoNazione As String
        Public Property DescrizioneNazione As String
        Public Property IstatNazione As Integer?
        Public Property DataInizioValidita As Date?
        Public Property DataFineValidita As Date?
        Public Property FlagPaeseUE As Boolean
    End Class

    Public Class EventCodeValue
        Public Sub New()
        End Sub

        Public Sub New(displayName As String, codingScheme As String, value As String)
            Me.DisplayName = displayName
            Me.codingScheme = codingScheme
            Me.Value = value
        End Sub

        Public Property Value As String
        Public Property DisplayName As String
        Public Property codingScheme As String
    End Class

    Public Class WebServiceConfig
        Public Property SecurityToken As X1V1SecurityToken
        Public Property Version As SoapVersion
        Public Property WSUrl As String
        Public Property SecurityUrl As String
        Public Property SendTimeout As Integer
        Public Property SecurityVersion As SoapVersion
        Public Property SecurityTimeout As Integer
    End Class

    Public Class X1V1PatientQueryFilter
        Public Property IdPersona As Long?
        Public Property IdRegionalePersona As String
        Public Property IdMaster As String
        Public Property TesseraSanitaria As String
        Public Property CodiceFiscale As String
        Public Property Cognome As String
        Public Property Nome As String
        Public Property Sesso As String
        Public Property DataNascita As Date?
        Public Property CodiceInternoComuneNascita As Integer?
        Public Property CodiceSTP As String
        Public Property CodiceTEAM As String
    End Class

    Public Class X1V1Patient
        Public Property IdPersona As Long?
        Public Property PosizioneAssistenziale As String
        Public Property TesseraSanitaria As String
        Public Property CodiceFiscale As String
        Public Property Cognome As String
        Public Property Nome As String
        Public Property Sesso As String
        Public Property DataNascita As Date?
        Public Property DataDecesso As Date?
        Public Property DataImmigrazione As Date?
        Public Property ComuneNascita As New Comune
        Public Property CodiceInternoComuneNascita As Integer?
        Public Property Nazionalita As New Nazione
        Public Property ComuneResidenza As New Comune
        Public Property CodiceInternoComuneResidenza As Integer?
        Public Property IndirizzoResidenza As String
        Public Property CodiceZonaSubcomResidenza As String
        Public Property DataDecorrenzaResidenza As Date?
        Public Property ASLResidenza As New Asl
        Public Property ASLAssistenza As New Asl
        Public Property CodiceRegioneASLResidenza As Integer?
        Public Property CodiceASLResidenza As Integer?
        Public Property CodiceRegioneASLAssistenza As Integer?
        Public Property CodiceASLAssistenza As Integer?
        Public Property CodiceDistrettoASLResidenza As String
        Public Property CodiceDistrettoASLAssistenza As String
        Public Property ComuneDomicilio As New Comune
        Public Property CodiceInternoComuneDomicilio As Integer?
        Public Property IndirizzoDomicilio As String
        Public Property CapDomicilio As String
        Public Property CodiceZonaSubcomDomicilio As String
        Public Property MedicoMMG As New Medico
        Public Property CodiceMedicoMMG As Integer?
        Public Property CodiceRegionaleMedicoMMG As String
        Public Property CognomeNomeMedicoMMG As String
        Public Property CodiceFiscaleMedicoMMG As String
        Public Property DataSceltaMedicoMMG As Date?
        Public Property DataInizioAssistenza As Date?
        Public Property DataScadenzaAssistenza As Date?
        Public Property DataTerminazioneAssistenza As Date?
        Public Property Telefono1 As String
        Public Property Telefono2 As String
        Public Property Telefono3 As String
        Public Property IdRegionalePersona As String
        Public Property IdMaster As String
        Public Property UtenteInserimento As String
        Public Property FonteInserimento As String
        Public Property TimestampInserimento As Date?
        Public Property UtenteUltimaModifica As String
        Public Property FonteUltimaModifica As String
        Public Property TimestampUltimaModifica As Date?
        Public Property TimestampUltimaSincronizzX1V1 As Date?
        Public Property EsenzioniPersona As New ObjectModel.Collection(Of EsenzionePersona)
        Public Property CodiceSTP As String
        Public Property DataInizioValiditaSTP As Date?
        Public Property DataFineValiditaSTP As Date?
        Public Property CodiceTEAM As String
        Public Property DataEmissioneTEAM As Date?
        Public Property DataScadenzaTEAM As Date?
    End Class

    Public Class AssigningAuthority
        Public Property NamespaceID As String
        Public Property UniversalID As String
        Public Property UniversalIDType As String

        Public Sub New()
        End Sub

        Public Sub New(namespaceID As String, universalID As String, universalIDType As String)
            Me.NamespaceID = namespaceID
            Me.UniversalID = universalID
            Me.UniversalIDType = universalIDType
        End Sub
    End Class

    Public Class X1V1Role
    End Class

End Namespace
