' Holds an identification scheme and its value for COM clients as two plain strings, with no inner
' gateway object.
Imports Eu.Teltaza.X1V1Gateway

<ComClass(WrpExternalIdentifier.ClassId, WrpExternalIdentifier.InterfaceId, WrpExternalIdentifier.EventsId)> _
Public Class WrpExternalIdentifier
    Public Const ClassId As String = "bbbef029-0000-0000-0000-000000000014"
    Public Const InterfaceId As String = "bbbef029-0000-0000-0001-000000000014"
    Public Const EventsId As String = "bbbef029-0000-0001-0001-000000000014"

    Public Property IdentificationScheme As String
    Public Property Value As String

    Public Sub New()
    End Sub

    Public Sub New(ByVal identificationScheme As String, ByVal value As String)
        ' Me. is needed because VB names ignore case, so the parameters hide the properties.
        Me.IdentificationScheme = identificationScheme
        Me.Value = value
    End Sub
End Class
