' Exposes one gateway AssigningAuthority to COM: the three string properties read and write
' straight through to the held instance, so the wrapper keeps no values of its own. The Friend
' objAssigningAuthority gives code in this assembly the inner object itself, and setting it swaps
' what every property then reads. The GUIDs in the ComClass attribute are the ids COM clients bind
' to, so changing one breaks clients registered against the old id.
Imports Eu.Teltaza.X1V1Gateway

<ComClass(WrpAssigningAuthority.ClassId, WrpAssigningAuthority.InterfaceId, WrpAssigningAuthority.EventsId)> _
Public Class WrpAssigningAuthority
    Public Const ClassId As String = "bbbef029-0000-0000-0000-000000000012"
    Public Const InterfaceId As String = "bbbef029-0000-0000-0001-000000000012"
    Public Const EventsId As String = "bbbef029-0000-0001-0001-000000000012"

    Private _AssigningAuthority As New AssigningAuthority

    Public Sub New()
    End Sub

    Public Sub New(ByVal namespaceID As String, ByVal universalID As String, ByVal universalIDType As String)
        ' Replaces the instance that the field initializer already built with one filled from the
        ' three arguments.
        _AssigningAuthority = New AssigningAuthority(namespaceID, universalID, universalIDType)
    End Sub

    Public Property NamespaceID As String
        Get
            Return _AssigningAuthority.NamespaceID
        End Get
        Set(value As String)
            _AssigningAuthority.NamespaceID = value
        End Set
    End Property

    Public Property UniversalID As String
        Get
            Return _AssigningAuthority.UniversalID
        End Get
        Set(value As String)
            _AssigningAuthority.UniversalID = value
        End Set
    End Property

    Public Property UniversalIDType As String
        Get
            Return _AssigningAuthority.UniversalIDType
        End Get
        Set(value As String)
            _AssigningAuthority.UniversalIDType = value
        End Set
    End Property

    Friend Property objAssigningAuthority As AssigningAuthority
        Get
            Return _AssigningAuthority
        End Get
        Set(value As AssigningAuthority)
            _AssigningAuthority = value
        End Set
    End Property
End Class
