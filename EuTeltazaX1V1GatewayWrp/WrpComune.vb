' Exposes one Comune from the Eu.Teltaza.X1V1Gateway library to COM clients: every public property
' reads or writes the matching member of a single held Comune, so the wrapper keeps no data of its
' own, and a value set here shows at once on the inner object, and the reverse. The Friend
' objComune property lets code in this assembly take out or swap that inner object, after which
' all public properties work on the new instance.
Imports System.Runtime.InteropServices
Imports Eu.Teltaza.X1V1Gateway

<Serializable(), _
ComClass("bbbef029-0000-0000-0000-000000000027", "bbbef029-0000-0000-0001-000000000027", "bbbef029-0000-0001-0001-000000000027")> _
Public Class WrpComune
    ''' <summary>
    ''' The three constants repeat the class, interface and events identifiers given to ComClass, in
    ''' that order; COM clients bind to these values, so any edit must keep both places the same.
    ''' </summary>
    Public Const ClassId As String = "bbbef029-0000-0000-0000-000000000027"
    Public Const InterfaceId As String = "bbbef029-0000-0000-0001-000000000027"
    Public Const EventsId As String = "bbbef029-0000-0001-0001-000000000027"

#Region "Constructors"
    ''' <summary>
    ''' COM can only create the class through a public parameterless constructor; all state comes
    ''' from the field initializer below.
    ''' </summary>
    Sub New()
    End Sub
#End Region

    Dim _Comune As New Comune

    Public Property CodiceInternoComune As Integer?
        Get
            Return _Comune.CodiceInternoComune
        End Get
        Set(ByVal value As Integer?)
            _Comune.CodiceInternoComune = value
        End Set
    End Property

    Public Property IstatComune As Integer?
        Get
            Return _Comune.IstatComune
        End Get
        Set(ByVal value As Integer?)
            _Comune.IstatComune = value
        End Set
    End Property

    Public Property CodiceCatastale As String
        Get
            Return _Comune.CodiceCatastale
        End Get
        Set(ByVal value As String)
            _Comune.CodiceCatastale = value
        End Set
    End Property

    Public Property DescrizioneComune As String
        Get
            Return _Comune.DescrizioneComune
        End Get
        Set(ByVal value As String)
            _Comune.DescrizioneComune = value
        End Set
    End Property

    Public Property DataInizioValidita As Date?
        Get
            Return _Comune.DataInizioValidita
        End Get
        Set(ByVal value As Date?)
            _Comune.DataInizioValidita = value
        End Set
    End Property

    Public Property DataFineValidita As Date?
        Get
            Return _Comune.DataFineValidita
        End Get
        Set(ByVal value As Date?)
            _Comune.DataFineValidita = value
        End Set
    End Property

    Public Property CodiceRegione As Integer?
        Get
            Return _Comune.CodiceRegione
        End Get
        Set(ByVal value As Integer?)
            _Comune.CodiceRegione = value
        End Set
    End Property

    Public Property CodiceProvincia As String
        Get
            Return _Comune.CodiceProvincia
        End Get
        Set(ByVal value As String)
            _Comune.CodiceProvincia = value
        End Set
    End Property

    Public Property FlagComuneStatoEstero As String
        Get
            Return _Comune.FlagComuneStatoEstero
        End Get
        Set(ByVal value As String)
            _Comune.FlagComuneStatoEstero = value
        End Set
    End Property

    Public Property FlagStatoEsteroUE As String
        Get
            Return _Comune.FlagStatoEsteroUE
        End Get
        Set(ByVal value As String)
            _Comune.FlagStatoEsteroUE = value
        End Set
    End Property

    ''' <summary>
    ''' Friend, so hidden from COM; assigning Nothing here makes each public property throw
    ''' NullReferenceException on its next use.
    ''' </summary>
    Friend Property objComune As Comune
        Get
            Return _Comune
        End Get
        Set(ByVal value As Comune)
            _Comune = value
        End Set
    End Property

End Class
