' Exposes one gateway Esenzione to COM clients: each public property forwards its read or write to
' the matching member of a single held Esenzione, and nullable dates and integers stay nullable,
' so an unset value comes back as Nothing. The Friend objEsenzione property gives that inner
' object to other assembly code, and WrpEsenzionePersona both reads it to link an exemption and
' writes it to show one loaded from an EsenzionePersona.
Imports System.Runtime.InteropServices
Imports Eu.Teltaza.X1V1Gateway

<Serializable(), _
ComClass("bbbef029-0000-0000-0000-000000000029", "bbbef029-0000-0000-0001-000000000029", "bbbef029-0000-0001-0001-000000000029")> _
Public Class WrpEsenzione
    Public Const ClassId As String = "bbbef029-0000-0000-0000-000000000029"
    Public Const InterfaceId As String = "bbbef029-0000-0000-0001-000000000029"
    Public Const EventsId As String = "bbbef029-0000-0001-0001-000000000029"

#Region "Constructors"
    Sub New()
    End Sub
#End Region

    ''' <summary>
    ''' Created with the wrapper, so a new WrpEsenzione always starts with its own empty Esenzione
    ''' rather than Nothing.
    ''' </summary>
    Dim _Esenzione As New Esenzione

    Public Property CodiceEsenzione As String
        Get
            Return _Esenzione.CodiceEsenzione
        End Get
        Set(ByVal value As String)
            _Esenzione.CodiceEsenzione = value
        End Set
    End Property

    Public Property DescrizioneEsenzione As String
        Get
            Return _Esenzione.DescrizioneEsenzione
        End Get
        Set(ByVal value As String)
            _Esenzione.DescrizioneEsenzione = value
        End Set
    End Property

    Public Property NoteEsenzione As String
        Get
            Return _Esenzione.NoteEsenzione
        End Get
        Set(ByVal value As String)
            _Esenzione.NoteEsenzione = value
        End Set
    End Property

    Public Property CodiceTipoEsenzione As String
        Get
            Return _Esenzione.CodiceTipoEsenzione
        End Get
        Set(ByVal value As String)
            _Esenzione.CodiceTipoEsenzione = value
        End Set
    End Property

    ''' <summary>
    ''' Kept as text exactly as the inner object holds it; no parsing or check happens here.
    ''' </summary>
    Public Property QuotaFissa As String
        Get
            Return _Esenzione.QuotaFissa
        End Get
        Set(ByVal value As String)
            _Esenzione.QuotaFissa = value
        End Set
    End Property

    Public Property DataScadenzaEsenzione As Date?
        Get
            Return _Esenzione.DataScadenzaEsenzione
        End Get
        Set(ByVal value As Date?)
            _Esenzione.DataScadenzaEsenzione = value
        End Set
    End Property

    ''' <summary>
    ''' Null stays null on both sides, so a caller can tell an unset count from zero.
    ''' </summary>
    Public Property GiorniValidita As Integer?
        Get
            Return _Esenzione.GiorniValidita
        End Get
        Set(ByVal value As Integer?)
            _Esenzione.GiorniValidita = value
        End Set
    End Property

    Public Property Prescrivibile As String
        Get
            Return _Esenzione.Prescrivibile
        End Get
        Set(ByVal value As String)
            _Esenzione.Prescrivibile = value
        End Set
    End Property

    Public Property EtaMinima As Integer?
        Get
            Return _Esenzione.EtaMinima
        End Get
        Set(ByVal value As Integer?)
            _Esenzione.EtaMinima = value
        End Set
    End Property

    Public Property EtaMassima As Integer?
        Get
            Return _Esenzione.EtaMassima
        End Get
        Set(ByVal value As Integer?)
            _Esenzione.EtaMassima = value
        End Set
    End Property

    Public Property TimestampUltimaModifica As Date?
        Get
            Return _Esenzione.TimestampUltimaModifica
        End Get
        Set(ByVal value As Date?)
            _Esenzione.TimestampUltimaModifica = value
        End Set
    End Property

    ''' <summary>
    ''' When WrpEsenzionePersona writes this, any COM client already holding this wrapper sees the
    ''' new exemption's values at once; assigning Nothing makes every public property throw
    ''' NullReferenceException.
    ''' </summary>
    Friend Property objEsenzione As Esenzione
        Get
            Return _Esenzione
        End Get
        Set(ByVal value As Esenzione)
            _Esenzione = value
        End Set
    End Property

End Class
