' Exposes one gateway Nazione to COM clients, forwarding each public property to a held Nazione;
' FlagPaeseUE alone converts its value, turning the inner text flag into a Boolean and back. The
' Friend objNazione property lets assembly code read or replace the inner object.
Imports System.Runtime.InteropServices
Imports Eu.Teltaza.X1V1Gateway

<Serializable(), _
ComClass("bbbef029-0000-0000-0000-000000000035", "bbbef029-0000-0000-0001-000000000035", "bbbef029-0000-0001-0001-000000000035")> _
Public Class WrpNazione
    Public Const ClassId As String = "bbbef029-0000-0000-0000-000000000035"
    Public Const InterfaceId As String = "bbbef029-0000-0000-0001-000000000035"
    Public Const EventsId As String = "bbbef029-0000-0001-0001-000000000035"

#Region "Constructors"
    Sub New()
    End Sub
#End Region

    ''' <summary>
    ''' Each wrapper owns a fresh Nazione from construction, so properties never start on Nothing.
    ''' </summary>
    Dim _Nazione As New Nazione

    Public Property CodiceinternoNazione As String
        Get
            Return _Nazione.CodiceinternoNazione
        End Get
        Set(ByVal value As String)
            _Nazione.CodiceinternoNazione = value
        End Set
    End Property

    Public Property DescrizioneNazione As String
        Get
            Return _Nazione.DescrizioneNazione
        End Get
        Set(ByVal value As String)
            _Nazione.DescrizioneNazione = value
        End Set
    End Property

    Public Property IstatNazione As Integer?
        Get
            Return _Nazione.IstatNazione
        End Get
        Set(ByVal value As Integer?)
            _Nazione.IstatNazione = value
        End Set
    End Property

    Public Property DataInizioValidita As Date?
        Get
            Return _Nazione.DataInizioValidita
        End Get
        Set(ByVal value As Date?)
            _Nazione.DataInizioValidita = value
        End Set
    End Property

    Public Property DataFineValidita As Date?
        Get
            Return _Nazione.DataFineValidita
        End Get
        Set(ByVal value As Date?)
            _Nazione.DataFineValidita = value
        End Set
    End Property

    Public Property FlagPaeseUE As Boolean
        Get
            ' CBool reads "True" or "False" and numeric text such as "0" (False) or "5" (True);
            ' any other text, such as an empty string, raises InvalidCastException.
            Return CBool(_Nazione.FlagPaeseUE)
        End Get
        Set(ByVal value As Boolean)
            ' CStr stores "True" or "False", so setting True and reading back gives CBool("True")
            ' = True.
            _Nazione.FlagPaeseUE = CStr(value)
        End Set
    End Property

    Friend Property objNazione As Nazione
        Get
            Return _Nazione
        End Get
        Set(ByVal value As Nazione)
            _Nazione = value
        End Set
    End Property


End Class
