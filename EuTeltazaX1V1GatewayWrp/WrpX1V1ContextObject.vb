' Holds an object's name, type and value for COM clients as three plain strings, stored without
' conversion or checks.
Imports Eu.Teltaza.X1V1Gateway

<ComClass(WrpX1V1ContextObject.ClassId, WrpX1V1ContextObject.InterfaceId, WrpX1V1ContextObject.EventsId)> _
Public Class WrpX1V1ContextObject
    Public Const ClassId As String = "bbbef029-0000-0000-0000-000000000010"
    Public Const InterfaceId As String = "bbbef029-0000-0000-0001-000000000010"
    Public Const EventsId As String = "bbbef029-0000-0001-0001-000000000010"

    Public Property ObjectName As String
    Public Property ObjectType As String
    Public Property ObjectValue As String
End Class
