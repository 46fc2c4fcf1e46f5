' Exposes one gateway EsenzionePersona to COM clients, forwarding its scalar properties to a held
' inner object and exposing its Esenzione and Diagnosi parts as child WrpEsenzione and WrpDiagnosi
' wrappers. The inner object and the child wrappers are kept in step at three points: the child
' setters link the inner object to the new child's inner object, the Friend getter re-links both
' before returning, and the Friend setter loads the incoming object's parts into the existing
' child wrappers.
Imports System.Runtime.InteropServices
Imports Eu.Teltaza.X1V1Gateway

<Serializable(), _
ComClass("bbbef029-0000-0000-0000-000000000030", "bbbef029-0000-0000-0001-000000000030", "bbbef029-0000-0001-0001-000000000030")> _
Public Class WrpEsenzionePersona
    Public Const ClassId As String = "bbbef029-0000-0000-0000-000000000030"
    Public Const InterfaceId As String = "bbbef029-0000-0000-0001-000000000030"
    Public Const EventsId As String = "bbbef029-0000-0001-0001-000000000030"

#Region "Constructors"
    Sub New()
    End Sub
#End Region

    Dim _EsenzionePersona As New EsenzionePersona

    Public Property CodiceEsenzione As String
        Get
            Return _EsenzionePersona.CodiceEsenzione
        End Get
        Set(ByVal value As String)
            _EsenzionePersona.CodiceEsenzione = value
        End Set
    End Property

    Public Property CodiceDiagnosi As String
        Get
            Return _EsenzionePersona.CodiceDiagnosi
        End Get
        Set(ByVal value As String)
            _EsenzionePersona.CodiceDiagnosi = value
        End Set
    End Property

    Public Property DataInizioValidita As Date?
        Get
            Return _EsenzionePersona.DataInizioValidita
        End Get
        Set(ByVal value As Date?)
            _EsenzionePersona.DataInizioValidita = value
        End Set
    End Property

    Public Property DataFineValidita As Date?
        Get
            Return _EsenzionePersona.DataFineValidita
        End Get
        Set(ByVal value As Date?)
            _EsenzionePersona.DataFineValidita = value
        End Set
    End Property

    Public Property NumeroAutorizzazione As Integer?
        Get
            Return _EsenzionePersona.NumeroAutorizzazione
        End Get
        Set(ByVal value As Integer?)
            _EsenzionePersona.NumeroAutorizzazione = value
        End Set
    End Property

    Dim _Esenzione As New WrpEsenzione
    Public Property Esenzione As WrpEsenzione
        Get
            Return _Esenzione
        End Get
        Set(ByVal value As WrpEsenzione)
            ' If value is Nothing this throws before _Esenzione changes, so the wrapper and the
            ' inner object stay matched.
            _EsenzionePersona.Esenzione = value.objEsenzione
            _Esenzione = value
        End Set
    End Property


    Dim _Diagnosi As New WrpDiagnosi
    Public Property Diagnosi As WrpDiagnosi
        Get
            Return _Diagnosi
        End Get
        Set(ByVal value As WrpDiagnosi)
            _EsenzionePersona.Diagnosi = value.objDiagnosi
            _Diagnosi = value
        End Set
    End Property

    Friend Property objEsenzionePersona As EsenzionePersona
        Get
            ' Re-linking here covers children whose inner objects were swapped through
            ' objEsenzione or objDiagnosi, and also the starting child wrappers, which no setter
            ' has linked yet.
            _EsenzionePersona.Diagnosi = Diagnosi.objDiagnosi
            _EsenzionePersona.Esenzione = Esenzione.objEsenzione
            Return _EsenzionePersona
        End Get
        Set(ByVal value As EsenzionePersona)
            ' The existing child wrappers are reused, so references a client already holds show
            ' the loaded exemption and diagnosis.
            _Esenzione.objEsenzione = value.Esenzione
            _Diagnosi.objDiagnosi = value.Diagnosi
            _EsenzionePersona = value
        End Set
    End Property

End Class
