' Exposes one gateway Diagnosi to COM clients through two string properties that read and write
' straight to a held Diagnosi; the Friend objDiagnosi property lets assembly code read or replace
' that inner object, and WrpEsenzionePersona uses it to link diagnoses.
Imports System.Runtime.InteropServices
Imports Eu.Teltaza.X1V1Gateway

<Serializable(), _
ComClass("bbbef029-0000-0000-0000-000000000028", "bbbef029-0000-0000-0001-000000000028", "bbbef029-0000-0001-0001-000000000028")> _
Public Class WrpDiagnosi
    Public Const ClassId As String = "bbbef029-0000-0000-0000-000000000028"
    Public Const InterfaceId As String = "bbbef029-0000-0000-0001-000000000028"
    Public Const EventsId As String = "bbbef029-0000-0001-0001-000000000028"

#Region "Constructors"
    Sub New()
    End Sub
#End Region

    Dim _Diagnosi As New Diagnosi

    Public Property CodiceDiagnosi As String
        Get
            Return _Diagnosi.CodiceDiagnosi
        End Get
        Set(ByVal value As String)
            _Diagnosi.CodiceDiagnosi = value
        End Set
    End Property
    Public Property DescrizioneDiagnosi As String
        Get
            Return _Diagnosi.DescrizioneDiagnosi
        End Get
        Set(ByVal value As String)
            _Diagnosi.DescrizioneDiagnosi = value
        End Set
    End Property

    ''' <summary>
    ''' Replacing the inner object sends both public properties to the new one; this wrapper keeps
    ''' no reference to the old Diagnosi.
    ''' </summary>
    Friend Property objDiagnosi As Diagnosi
        Get
            Return _Diagnosi
        End Get
        Set(ByVal value As Diagnosi)
            _Diagnosi = value
        End Set
    End Property
End Class
