Imports Eu.Teltaza.X1V1Gateway

<ComClass(WrpXDSbDocumentMetadata.ClassId, WrpXDSbDocumentMetadata.InterfaceId, WrpXDSbDocumentMetadata.EventsId)> _
Public Class WrpXDSbDocumentMetadata
    Public Const ClassId As String = "bbbef029-0000-0000-0000-000000000007"
    Public Const InterfaceId As String = "bbbef029-0000-0000-0001-000000000007"
    Public Const EventsId As String = "bbbef029-0000-0001-0001-000000000007"

End Class
