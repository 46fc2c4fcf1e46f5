' Holds the URI and WSID strings for COM clients, stored as given without conversion or checks.
Imports Eu.Teltaza.X1V1Gateway

<ComClass(WrpX1V1GatewayClaim.ClassId, WrpX1V1GatewayClaim.InterfaceId, WrpX1V1GatewayClaim.EventsId)> _
Public Class WrpX1V1GatewayClaim
    Public Const ClassId As String = "bbbef029-0000-0000-0000-000000000013"
    Public Const InterfaceId As String = "bbbef029-0000-0000-0001-000000000013"
    Public Const EventsId As String = "bbbef029-0000-0001-0001-000000000013"

    Public Property URI As String
    Public Property WSID As String
End Class
