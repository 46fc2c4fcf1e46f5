' Exposes one gateway Medico to COM clients, forwarding each public property to the matching
' member of a held Medico; the Friend objMedico property lets assembly code read or replace that
' inner object. Two dates are exposed as plain Date although the inner values are nullable, so
' they behave differently from the other members.
Imports System.Runtime.InteropServices
Imports Eu.Teltaza.X1V1Gateway

<Serializable(), _
ComClass("bbbef029-0000-0000-0000-000000000034", "bbbef029-0000-0000-0001-000000000034", "bbbef029-0000-0001-0001-000000000034")> _
Public Class WrpMedico
    Public Const ClassId As String = "bbbef029-0000-0000-0000-000000000034"
    Public Const InterfaceId As String = "bbbef029-0000-0000-0001-000000000034"
    Public Const EventsId As String = "bbbef029-0000-0001-0001-000000000034"

#Region "Constructors"
    Sub New()
    End Sub
#End Region

    ''' <summary>
    ''' Created with the wrapper, so every property works on a fresh empty Medico until objMedico
    ''' replaces it.
    ''' </summary>
    Dim _Medico As New Medico

    Public Property Codiceinterno As Integer?
        Get
            Return _Medico.Codiceinterno
        End Get
        Set(ByVal value As Integer?)
            _Medico.Codiceinterno = value
        End Set
    End Property

    Public Property CodiceRegionale As String
        Get
            Return _Medico.CodiceRegionale
        End Get
        Set(ByVal value As String)
            _Medico.CodiceRegionale = value
        End Set
    End Property

    Public Property CognomeNome As String
        Get
            Return _Medico.CognomeNome
        End Get
        Set(ByVal value As String)
            _Medico.CognomeNome = value
        End Set
    End Property

    Public Property CodiceFiscale As String
        Get
            Return _Medico.CodiceFiscale
        End Get
        Set(ByVal value As String)
            _Medico.CodiceFiscale = value
        End Set
    End Property

    Public Property Sesso As String
        Get
            Return _Medico.Sesso
        End Get
        Set(ByVal value As String)
            _Medico.Sesso = value
        End Set
    End Property

    ''' <summary>
    ''' Reading unwraps the inner nullable date with Value, which throws InvalidOperationException
    ''' while it is null; writing always stores a date, so a value set here reads back unchanged.
    ''' </summary>
    Public Property DataNascita As Date
        Get
            Return _Medico.DataNascita.Value
        End Get
        Set(ByVal value As Date)
            _Medico.DataNascita = value
        End Set
    End Property

    Public Property CodiceTipoMedico As String
        Get
            Return _Medico.CodiceTipoMedico
        End Get
        Set(ByVal value As String)
            _Medico.CodiceTipoMedico = value
        End Set
    End Property

    Public Property DescrizioneTipoMedico As String
        Get
            Return _Medico.DescrizioneTipoMedico
        End Get
        Set(ByVal value As String)
            _Medico.DescrizioneTipoMedico = value
        End Set
    End Property

    ''' <summary>
    ''' Same rule as DataNascita: a Medico with no cessation date makes this getter throw
    ''' InvalidOperationException, and the setter cannot clear the date, since Nothing for a Date
    ''' becomes its default value.
    ''' </summary>
    Public Property DataCessazione As Date
        Get
            Return _Medico.DataCessazione.Value
        End Get
        Set(ByVal value As Date)
            _Medico.DataCessazione = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the two dates above, this stays nullable, so an unset district comes back as Nothing.
    ''' </summary>
    Public Property CodiceDistretto As Integer?
        Get
            Return _Medico.CodiceDistretto
        End Get
        Set(ByVal value As Integer?)
            _Medico.CodiceDistretto = value
        End Set
    End Property

    Public Property TelefonoPerAssistiti As String
        Get
            Return _Medico.TelefonoPerAssistiti
        End Get
        Set(ByVal value As String)
            _Medico.TelefonoPerAssistiti = value
        End Set
    End Property

    ''' <summary>
    ''' Assigning Nothing makes each public property throw NullReferenceException on its next use.
    ''' </summary>
    Friend Property objMedico As Medico
        Get
            Return _Medico
        End Get
        Set(ByVal value As Medico)
            _Medico = value
        End Set
    End Property

End Class
