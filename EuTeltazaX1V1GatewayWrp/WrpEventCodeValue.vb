' Exposes one event code entry to COM clients by wrapping an EventCodeValue and forwarding every
' property read and write straight to it, so the wrapper holds no data of its own.
Imports Eu.Teltaza.X1V1Gateway

''' <summary>
''' A array of codeValue for newEventCodeList metadata extracted from CDA2 or EMP xDs 3.x documents
''' </summary>
<ComClass(WrpEventCodeValue.ClassId, WrpEventCodeValue.InterfaceId, WrpEventCodeValue.EventsId)> _
Public Class WrpEventCodeValue
    ''' <summary>
    ''' ClassId, InterfaceId and EventsId are the COM identities given to ComClass; changing them
    ''' changes what registered COM clients bind to.
    ''' </summary>
    Public Const ClassId As String = "bbbef029-0000-0000-0000-000000000018"
    Public Const InterfaceId As String = "bbbef029-0000-0000-0001-000000000018"
    Public Const EventsId As String = "bbbef029-0000-0001-0001-000000000018"

    Private _EventCodeValue As EventCodeValue
    Public Sub New()
        _EventCodeValue = New EventCodeValue("", "", "")
    End Sub

    Public Property Value As String
        Get
            Return _EventCodeValue.Value
        End Get
        Set(value As String)
            _EventCodeValue.Value = value
        End Set
    End Property

    Public Property DisplayName As String
        Get
            Return _EventCodeValue.DisplayName
        End Get
        Set(value As String)
            _EventCodeValue.DisplayName = value
        End Set
    End Property

    ''' <summary>
    ''' Coding Scheme Value (LOINC,ICD9CM,TELTAZA code scheme)
    ''' </summary>
    Public Property codingScheme As String
        Get
            Return _EventCodeValue.codingScheme
        End Get
        Set(value As String)
            _EventCodeValue.codingScheme = value
        End Set
    End Property

    ''' <summary>
    ''' Arguments reach EventCodeValue as display name, coding scheme, value, which differs from the
    ''' order of the properties above.
    ''' </summary>
    Public Sub New(ByVal displayName As String, ByVal codingSch As String, ByVal value As String)
        _EventCodeValue = New EventCodeValue(displayName, codingSch, value)
    End Sub
End Class
