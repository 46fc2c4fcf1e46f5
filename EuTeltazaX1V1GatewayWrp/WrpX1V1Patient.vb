' Exposes one patient record from the X1V1 gateway to COM clients by wrapping a single inner
' X1V1Patient instance. Plain fields are read and written straight through to that instance.
' Birth, residence and domicile municipality, nationality, the two ASL and the family doctor are
' held as wrapper objects, and their inner objects are copied into the patient when assigned. Code
' properties such as CodiceInternoComuneNascita write to both the patient and the matching
' wrapper, so the two views stay in step. The Friend property objX1V1Patient is the hand-off
' point: reading it pushes every wrapper and the exemption collection into the patient first, and
' writing it swaps the patient and re-points the existing wrappers at its sub-objects.
Imports System.Runtime.InteropServices
Imports System.Collections.ObjectModel


''' <summary> 

''' Classe X1V1Patient per l'interfacciamento del database X1

''' </summary> 
<Serializable(), _
ComClass(WrpX1V1Patient.ClassId, WrpX1V1Patient.InterfaceId, WrpX1V1Patient.EventsId)> _
Public Class WrpX1V1Patient

    '
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    '
    Public Const ClassId As String = "bbbef029-0000-0000-0000-000000000036"
    Public Const InterfaceId As String = "bbbef029-0000-0000-0001-000000000036"
    Public Const EventsId As String = "bbbef029-0000-0001-0001-000000000036"

#Region "**************************************VARIABLES_DECLARATION********************************************"

    ''' <summary>
    ''' The one inner patient that every plain property reads and writes. The objX1V1Patient setter
    ''' replaces it wholesale, so a reference taken before that setter no longer reflects this
    ''' wrapper.
    ''' </summary>
    Private _X1V1Patient As New Eu.Teltaza.X1V1Gateway.X1V1Patient
    ''' <summary>
    ''' These wrappers are created eagerly, so ComuneNascita, ComuneResidenza, Nazionalita and the
    ''' other wrapper-typed getters never return Nothing before a value is assigned. The code
    ''' setters can also write into them at any time. The objX1V1Patient setter mutates these same
    ''' instances rather than replacing them.
    ''' </summary>
    Private _ComuneNascita As New WrpComune
    Private _ComuneResidenza As New WrpComune
    Private _ComuneDomicilio As New WrpComune
    Private _Nazionalita As New WrpNazione
    Private _ASLResidenza As New WrpAsl
    Private _ASLAssistenza As New WrpAsl
    Private _MedicoMMG As New WrpMedico
    ''' <summary>
    ''' Unlike the fields above, this starts as Nothing. EsenzioniPersona therefore returns Nothing
    ''' until it is assigned or the objX1V1Patient setter builds it. CloneEsenzioniPersona treats
    ''' Nothing as an empty list.
    ''' </summary>
    Private _EsenzioniPersona As Collection(Of WrpEsenzionePersona)

#End Region

    ''' <summary>
    ''' Public parameterless constructor, which COM clients need in order to create the class; all
    ''' initial state comes from the field initializers above.
    ''' </summary>
    Sub New()
        MyBase.New()

    End Sub

#Region "**************************************PROPERTIES*************************************************"


    ''' <summary>
    ''' Plain properties like this one keep no copy of their own. The value lives only in the inner
    ''' patient, so after objX1V1Patient is assigned they immediately report the new patient's data.
    ''' </summary>
    Public Property IdPersona() As Nullable(Of Long)
        Get
            Return _X1V1Patient.IdPersona
        End Get
        Set(ByVal value As Nullable(Of Long))
            _X1V1Patient.IdPersona = value
        End Set
    End Property
    Public Property PosizioneAssistenziale() As String
        Get
            Return _X1V1Patient.PosizioneAssistenziale
        End Get
        Set(ByVal value As String)
            _X1V1Patient.PosizioneAssistenziale = value
        End Set
    End Property
    Public Property TesseraSanitaria() As String
        Get
            Return _X1V1Patient.TesseraSanitaria
        End Get
        Set(ByVal value As String)
            _X1V1Patient.TesseraSanitaria = value
        End Set
    End Property
    Public Property CodiceFiscale() As String
        Get
            Return _X1V1Patient.CodiceFiscale
        End Get
        Set(ByVal value As String)
            _X1V1Patient.CodiceFiscale = value
        End Set
    End Property
    Public Property Cognome() As String
        Get
            Return _X1V1Patient.Cognome
        End Get
        Set(ByVal value As String)
            _X1V1Patient.Cognome = value
        End Set
    End Property
    Public Property Nome() As String
        Get
            Return _X1V1Patient.Nome
        End Get
        Set(ByVal value As String)
            _X1V1Patient.Nome = value
        End Set
    End Property
    Public Property Sesso() As String
        Get
            Return _X1V1Patient.Sesso
        End Get
        Set(ByVal value As String)
            _X1V1Patient.Sesso = value
        End Set
    End Property
    Public Property DataNascita() As Nullable(Of Date)
        Get
            Return _X1V1Patient.DataNascita
        End Get
        Set(ByVal value As Nullable(Of Date))
            _X1V1Patient.DataNascita = value
        End Set
    End Property
    Public Property DataDecesso() As Nullable(Of Date)
        Get
            Return _X1V1Patient.DataDecesso
        End Get
        Set(ByVal value As Nullable(Of Date))
            _X1V1Patient.DataDecesso = value
        End Set
    End Property
    Public Property DataImmigrazione() As Nullable(Of Date)
        Get
            Return _X1V1Patient.DataImmigrazione
        End Get
        Set(ByVal value As Nullable(Of Date))
            _X1V1Patient.DataImmigrazione = value
        End Set
    End Property
    ''' <summary>
    ''' The setter copies the wrapper's objComune into the patient and keeps the wrapper itself for
    ''' the getter. The value must not be Nothing, because objComune is read from it first. Every
    ''' other wrapper-typed property in this class follows the same pattern.
    ''' </summary>
    Public Property ComuneNascita() As WrpComune
        Get
            Return _ComuneNascita
        End Get
        Set(ByVal value As WrpComune)
            _X1V1Patient.ComuneNascita = value.objComune
            _ComuneNascita = value
        End Set
    End Property
    Public Property CodiceInternoComuneNascita() As Nullable(Of Integer)
        Get
            Return _X1V1Patient.CodiceInternoComuneNascita
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ' The getter reads the code back from the patient, but the setter also writes it into
            ' the birth-municipality wrapper so ComuneNascita stays consistent. For example,
            ' setting 42 assigns 42 to both the patient field and the wrapper's
            ' CodiceInternoComune.
            _X1V1Patient.CodiceInternoComuneNascita = value
            _ComuneNascita.CodiceInternoComune = value
        End Set
    End Property
    Public Property Nazionalita() As WrpNazione
        Get
            Return _Nazionalita
        End Get
        Set(ByVal value As WrpNazione)
            _X1V1Patient.Nazionalita = value.objNazione
            _Nazionalita = value
        End Set
    End Property
    ''' <summary>
    ''' Unlike the municipality codes, this getter reads from the nationality wrapper, not from the
    ''' patient. The setter writes through the patient's current Nazionalita object, so that object
    ''' must not be Nothing when this is set.
    ''' </summary>
    Public Property CodiceInternoNazionalita() As String
        Get
            Return _Nazionalita.CodiceinternoNazione
        End Get
        Set(ByVal value As String)
            _X1V1Patient.Nazionalita.CodiceinternoNazione = value
            _Nazionalita.CodiceinternoNazione = value
        End Set
    End Property
    Public Property ComuneResidenza() As WrpComune
        Get
            Return _ComuneResidenza
        End Get
        Set(ByVal value As WrpComune)
            _X1V1Patient.ComuneResidenza = value.objComune
            _ComuneResidenza = value
        End Set
    End Property
    ''' <summary>
    ''' Mirrors the code into the residence wrapper in the same way as the birth-municipality code.
    ''' </summary>
    Public Property CodiceInternoComuneResidenza() As Nullable(Of Integer)
        Get
            Return _X1V1Patient.CodiceInternoComuneResidenza
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _X1V1Patient.CodiceInternoComuneResidenza = value
            _ComuneResidenza.CodiceInternoComune = value
        End Set
    End Property
    Public Property IndirizzoResidenza() As String
        Get
            Return _X1V1Patient.IndirizzoResidenza
        End Get
        Set(ByVal value As String)
            _X1V1Patient.IndirizzoResidenza = value
        End Set
    End Property
    Public Property CodiceZonaSubcomResidenza() As String
        Get
            Return _X1V1Patient.CodiceZonaSubcomResidenza
        End Get
        Set(ByVal value As String)
            _X1V1Patient.CodiceZonaSubcomResidenza = value
        End Set
    End Property
    Public Property DataDecorrenzaResidenza() As Nullable(Of Date)
        Get
            Return _X1V1Patient.DataDecorrenzaResidenza
        End Get
        Set(ByVal value As Nullable(Of Date))
            _X1V1Patient.DataDecorrenzaResidenza = value
        End Set
    End Property
    Public Property ASLResidenza() As WrpAsl
        Get
            Return _ASLResidenza
        End Get
        Set(ByVal value As WrpAsl)
            _X1V1Patient.ASLResidenza = value.objAsl
            _ASLResidenza = value
        End Set
    End Property
    ''' <summary>
    ''' Residence and assistance ASL are separate wrapper fields. Assigning the same WrpAsl to both
    ''' makes both fields hold that one wrapper and its objAsl.
    ''' </summary>
    Public Property ASLAssistenza() As WrpAsl
        Get
            Return _ASLAssistenza
        End Get
        Set(ByVal value As WrpAsl)
            _X1V1Patient.ASLAssistenza = value.objAsl
            _ASLAssistenza = value
        End Set
    End Property
    ''' <summary>
    ''' Region and ASL code together identify the residence ASL. Each half is mirrored into
    ''' _ASLResidenza on its own, so setting only one of them leaves the wrapper's other field
    ''' unchanged. The assistance pair below behaves the same way with _ASLAssistenza.
    ''' </summary>
    Public Property CodiceRegioneASLResidenza() As Nullable(Of Integer)
        Get
            Return _X1V1Patient.CodiceRegioneASLResidenza
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _X1V1Patient.CodiceRegioneASLResidenza = value
            _ASLResidenza.CodiceRegione = value
        End Set
    End Property
    Public Property CodiceASLResidenza() As Nullable(Of Integer)
        Get
            Return _X1V1Patient.CodiceASLResidenza
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _X1V1Patient.CodiceASLResidenza = value
            _ASLResidenza.CodiceAsl = value
        End Set
    End Property
    Public Property CodiceRegioneASLAssistenza() As Nullable(Of Integer)
        Get
            Return _X1V1Patient.CodiceRegioneASLAssistenza
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _X1V1Patient.CodiceRegioneASLAssistenza = value
            _ASLAssistenza.CodiceRegione = value
        End Set
    End Property
    Public Property CodiceASLAssistenza() As Nullable(Of Integer)
        Get
            Return _X1V1Patient.CodiceASLAssistenza
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _X1V1Patient.CodiceASLAssistenza = value
            _ASLAssistenza.CodiceAsl = value
        End Set
    End Property
    ''' <summary>
    ''' District codes are pass-through only and are not mirrored into the ASL wrappers.
    ''' </summary>
    Public Property CodiceDistrettoASLResidenza() As String
        Get
            Return _X1V1Patient.CodiceDistrettoASLResidenza
        End Get
        Set(ByVal value As String)
            _X1V1Patient.CodiceDistrettoASLResidenza = value
        End Set
    End Property
    Public Property CodiceDistrettoASLAssistenza() As String
        Get
            Return _X1V1Patient.CodiceDistrettoASLAssistenza
        End Get
        Set(ByVal value As String)
            _X1V1Patient.CodiceDistrettoASLAssistenza = value
        End Set
    End Property
    Public Property ComuneDomicilio() As WrpComune
        Get
            Return _ComuneDomicilio
        End Get
        Set(ByVal value As WrpComune)
            _X1V1Patient.ComuneDomicilio = value.objComune
            _ComuneDomicilio = value
        End Set
    End Property
    ''' <summary>
    ''' Mirrors the code into the domicile wrapper, like the birth and residence variants.
    ''' </summary>
    Public Property CodiceInternoComuneDomicilio() As Nullable(Of Integer)
        Get
            Return _X1V1Patient.CodiceInternoComuneDomicilio
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _X1V1Patient.CodiceInternoComuneDomicilio = value
            _ComuneDomicilio.CodiceInternoComune = value
        End Set
    End Property
    Public Property IndirizzoDomicilio() As String
        Get
            Return _X1V1Patient.IndirizzoDomicilio
        End Get
        Set(ByVal value As String)
            _X1V1Patient.IndirizzoDomicilio = value
        End Set
    End Property
    Public Property CapDomicilio() As String
        Get
            Return _X1V1Patient.CapDomicilio
        End Get
        Set(ByVal value As String)
            _X1V1Patient.CapDomicilio = value
        End Set
    End Property
    Public Property CodiceZonaSubcomDomicilio() As String
        Get
            Return _X1V1Patient.CodiceZonaSubcomDomicilio
        End Get
        Set(ByVal value As String)
            _X1V1Patient.CodiceZonaSubcomDomicilio = value
        End Set
    End Property
    Public Property MedicoMMG() As WrpMedico
        Get
            Return _MedicoMMG
        End Get
        Set(ByVal value As WrpMedico)
            _X1V1Patient.MedicoMMG = value.objMedico
            _MedicoMMG = value
        End Set
    End Property
    ''' <summary>
    ''' This code and the regional code, name and fiscal code that follow are each mirrored into the
    ''' MedicoMMG wrapper field by field.
    ''' </summary>
    Public Property CodiceMedicoMMG() As Nullable(Of Integer)
        Get
            Return _X1V1Patient.CodiceMedicoMMG
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _X1V1Patient.CodiceMedicoMMG = value
            _MedicoMMG.Codiceinterno = value
        End Set
    End Property
    Public Property CodiceRegionaleMedicoMMG() As String
        Get
            Return _X1V1Patient.CodiceRegionaleMedicoMMG
        End Get
        Set(ByVal value As String)
            _X1V1Patient.CodiceRegionaleMedicoMMG = value
            _MedicoMMG.CodiceRegionale = value
        End Set
    End Property
    Public Property CognomeNomeMedicoMMG() As String
        Get
            Return _X1V1Patient.CognomeNomeMedicoMMG
        End Get
        Set(ByVal value As String)
            _X1V1Patient.CognomeNomeMedicoMMG = value
            _MedicoMMG.CognomeNome = value
        End Set
    End Property
    Public Property CodiceFiscaleMedicoMMG() As String
        Get
            Return _X1V1Patient.CodiceFiscaleMedicoMMG
        End Get
        Set(ByVal value As String)
            _X1V1Patient.CodiceFiscaleMedicoMMG = value
            _MedicoMMG.CodiceFiscale = value
        End Set
    End Property
    ''' <summary>
    ''' The choice date is stored only on the patient; the doctor wrapper is not touched.
    ''' </summary>
    Public Property DataSceltaMedicoMMG() As Nullable(Of Date)
        Get
            Return _X1V1Patient.DataSceltaMedicoMMG
        End Get
        Set(ByVal value As Nullable(Of Date))
            _X1V1Patient.DataSceltaMedicoMMG = value
        End Set
    End Property
    Public Property DataInizioAssistenza() As Nullable(Of Date)
        Get
            Return _X1V1Patient.DataInizioAssistenza
        End Get
        Set(ByVal value As Nullable(Of Date))
            _X1V1Patient.DataInizioAssistenza = value
        End Set
    End Property
    ''' <summary>
    ''' The assistance start, expiry and termination dates are stored independently, and no ordering
    ''' between them is checked here.
    ''' </summary>
    Public Property DataScadenzaAssistenza() As Nullable(Of Date)
        Get
            Return _X1V1Patient.DataScadenzaAssistenza
        End Get
        Set(ByVal value As Nullable(Of Date))
            _X1V1Patient.DataScadenzaAssistenza = value
        End Set
    End Property
    Public Property DataTerminazioneAssistenza() As Nullable(Of Date)
        Get
            Return _X1V1Patient.DataTerminazioneAssistenza
        End Get
        Set(ByVal value As Nullable(Of Date))
            _X1V1Patient.DataTerminazioneAssistenza = value
        End Set
    End Property
    Public Property Telefono1() As String
        Get
            Return _X1V1Patient.Telefono1
        End Get
        Set(ByVal value As String)
            _X1V1Patient.Telefono1 = value
        End Set
    End Property
    Public Property Telefono2() As String
        Get
            Return _X1V1Patient.Telefono2
        End Get
        Set(ByVal value As String)
            _X1V1Patient.Telefono2 = value
        End Set
    End Property
    Public Property Telefono3() As String
        Get
            Return _X1V1Patient.Telefono3
        End Get
        Set(ByVal value As String)
            _X1V1Patient.Telefono3 = value
        End Set
    End Property
    Public Property IdRegionalePersona() As String
        Get
            Return _X1V1Patient.IdRegionalePersona
        End Get
        Set(ByVal value As String)
            _X1V1Patient.IdRegionalePersona = value
        End Set
    End Property
    Public Property IdMaster() As String
        Get
            Return _X1V1Patient.IdMaster
        End Get
        Set(ByVal value As String)
            _X1V1Patient.IdMaster = value
        End Set
    End Property
    ''' <summary>
    ''' Audit fields are plain pass-through. Nothing in this class fills user, source or timestamp
    ''' automatically, so callers must set them.
    ''' </summary>
    Public Property UtenteInserimento() As String
        Get
            Return _X1V1Patient.UtenteInserimento
        End Get
        Set(ByVal value As String)
            _X1V1Patient.UtenteInserimento = value
        End Set
    End Property
    Public Property FonteInserimento() As String
        Get
            Return _X1V1Patient.FonteInserimento
        End Get
        Set(ByVal value As String)
            _X1V1Patient.FonteInserimento = value
        End Set
    End Property
    Public Property TimestampInserimento() As Nullable(Of DateTime)
        Get
            Return _X1V1Patient.TimestampInserimento
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _X1V1Patient.TimestampInserimento = value
        End Set
    End Property
    Public Property UtenteUltimaModifica() As String
        Get
            Return _X1V1Patient.UtenteUltimaModifica
        End Get
        Set(ByVal value As String)
            _X1V1Patient.UtenteUltimaModifica = value
        End Set
    End Property
    Public Property FonteUltimaModifica() As String
        Get
            Return _X1V1Patient.FonteUltimaModifica
        End Get
        Set(ByVal value As String)
            _X1V1Patient.FonteUltimaModifica = value
        End Set
    End Property
    Public Property TimestampUltimaModifica() As Nullable(Of DateTime)
        Get
            Return _X1V1Patient.TimestampUltimaModifica
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _X1V1Patient.TimestampUltimaModifica = value
        End Set
    End Property
    Public Property TimestampUltimaSincronizzX1V1() As Nullable(Of DateTime)
        Get
            Return _X1V1Patient.TimestampUltimaSincronizzX1V1
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _X1V1Patient.TimestampUltimaSincronizzX1V1 = value
        End Set
    End Property
    ''' <summary>
    ''' The getter hands out the live collection. Items added to it later reach the patient only
    ''' when CloneEsenzioniPersona runs again, which the objX1V1Patient getter does.
    ''' </summary>
    Public Property EsenzioniPersona() As Collection(Of WrpEsenzionePersona)
        Get
            Return _EsenzioniPersona
        End Get
        Set(ByVal value As Collection(Of WrpEsenzionePersona))
            _EsenzioniPersona = value
            ' Rebuilds the patient's exemption list immediately; assigning Nothing leaves that
            ' list empty.
            CloneEsenzioniPersona()
        End Set
    End Property
    ''' <summary>
    ''' The STP code and its validity dates are independent pass-through values, with no check that
    ''' the start precedes the end. The TEAM fields below behave the same way.
    ''' </summary>
    Public Property CodiceSTP() As String
        Get
            Return _X1V1Patient.CodiceSTP
        End Get
        Set(ByVal value As String)
            _X1V1Patient.CodiceSTP = value
        End Set
    End Property
    Public Property DataInizioValiditaSTP() As Nullable(Of DateTime)
        Get
            Return _X1V1Patient.DataInizioValiditaSTP
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _X1V1Patient.DataInizioValiditaSTP = value
        End Set
    End Property
    Public Property DataFineValiditaSTP() As Nullable(Of DateTime)
        Get
            Return _X1V1Patient.DataFineValiditaSTP
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _X1V1Patient.DataFineValiditaSTP = value
        End Set
    End Property
    Public Property CodiceTEAM() As String
        Get
            Return _X1V1Patient.CodiceTEAM
        End Get
        Set(ByVal value As String)
            _X1V1Patient.CodiceTEAM = value
        End Set
    End Property
    Public Property DataEmissioneTEAM() As Nullable(Of DateTime)
        Get
            Return _X1V1Patient.DataEmissioneTEAM
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _X1V1Patient.DataEmissioneTEAM = value
        End Set
    End Property
    Public Property DataScadenzaTEAM() As Nullable(Of DateTime)
        Get
            Return _X1V1Patient.DataScadenzaTEAM
        End Get
        Set(ByVal value As Nullable(Of DateTime))
            _X1V1Patient.DataScadenzaTEAM = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Friend bridge between this COM-facing wrapper and the gateway object it wraps.
    ''' </summary>
    Friend Property objX1V1Patient() As Eu.Teltaza.X1V1Gateway.X1V1Patient
        Get
            ' Re-copies every wrapper's inner object before returning. A wrapper's object may have
            ' been changed after the wrapper was assigned, and the patient must carry the current
            ' ones.
            _X1V1Patient.Nazionalita = _Nazionalita.objNazione
            _X1V1Patient.ComuneNascita = _ComuneNascita.objComune
            _X1V1Patient.ComuneResidenza = _ComuneResidenza.objComune
            _X1V1Patient.ComuneDomicilio = _ComuneDomicilio.objComune
            _X1V1Patient.ASLResidenza = _ASLResidenza.objAsl
            _X1V1Patient.ASLAssistenza = _ASLAssistenza.objAsl
            _X1V1Patient.MedicoMMG = _MedicoMMG.objMedico
            ' The exemption list is also rebuilt on every read, because the collection returned by
            ' EsenzioniPersona may have been edited in place.
            CloneEsenzioniPersona()
            Return _X1V1Patient
        End Get
        Set(ByVal value As Eu.Teltaza.X1V1Gateway.X1V1Patient)
            ' Replaces the patient, then points the existing wrapper instances at its sub-objects
            ' instead of creating new wrappers. References previously returned by ComuneNascita
            ' and the like therefore see the new data.
            _X1V1Patient = value
            _Nazionalita.objNazione = value.Nazionalita
            _ComuneNascita.objComune = value.ComuneNascita
            _ComuneResidenza.objComune = value.ComuneResidenza
            _ComuneDomicilio.objComune = value.ComuneDomicilio
            _ASLResidenza.objAsl = value.ASLResidenza
            _ASLAssistenza.objAsl = value.ASLAssistenza
            _MedicoMMG.objMedico = value.MedicoMMG
            ' Wraps each inner exemption in a fresh WrpEsenzionePersona inside a new collection,
            ' discarding the previous one. For example, a patient with three exemptions yields
            ' three wrappers in the same order. value.EsenzioniPersona must not be Nothing, or
            ' Select cannot run.
            _EsenzioniPersona = New Collection(Of WrpEsenzionePersona)(value.EsenzioniPersona.Select(Function(e) New WrpEsenzionePersona With {.objEsenzionePersona = e}).ToList())
        End Set
    End Property

    ''' <summary>
    ''' Makes the patient's exemption list mirror the wrapper collection. The list is cleared first,
    ''' so repeated calls never duplicate entries, and then refilled with each wrapper's inner
    ''' object in collection order.
    ''' </summary>
    Private Sub CloneEsenzioniPersona()
        'Clonazione collezione esenzioni
        Me._X1V1Patient.EsenzioniPersona.Clear()
        ' With no wrapper collection, the patient keeps the empty list left by Clear.
        If _EsenzioniPersona Is Nothing Then Return
        For Each Esenzione As WrpEsenzionePersona In _EsenzioniPersona
            Me._X1V1Patient.EsenzioniPersona.Add(Esenzione.objEsenzionePersona)
        Next
    End Sub

End Class
