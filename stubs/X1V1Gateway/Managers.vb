' Stand-in for the context manager and the MPI patient manager of the X1V1 gateway library.
' Both keep nothing locally: each call goes to the gateway server at WebServiceEndpoint.
Namespace Eu.Teltaza.X1V1Gateway

    Public Class X1V1ContextObject
        Public Property ObjectName As String
        Public Property ObjectType As String
        Public Property ObjectValue As String

        Public Sub New()
        End Sub

        Public Sub New(objectName As String, objectType As String, objectValue As String)
            Me.ObjectName = objectName
            Me.ObjectType = objectType
            Me.ObjectValue = objectValue
        End Sub
    End Class

    ''' <summary>Values kept by the gateway for a user, by name, with their type.</summary>
    Public Class X1V1ContextManager
        Inherits X1V1GatewayClientBase

        Public Sub SetValue(userId As String, contextObjects As List(Of X1V1ContextObject))
            Invoke(WebServiceEndpoint, "SetValue", userId, contextObjects)
        End Sub

        Public Function GetValue(userId As String, contextObjectNames As List(Of String)) As List(Of X1V1ContextObject)
            Return Invoke(WebServiceEndpoint, "GetValue", userId, contextObjectNames)
        End Function

        Public Function GetValue(userId As String, contextObjectName As String) As List(Of X1V1ContextObject)
            Return GetValue(userId, New List(Of String) From {contextObjectName})
        End Function

        ''' <summary>All the user's values.</summary>
        Public Function GetValue(userId As String) As List(Of X1V1ContextObject)
            Return GetValue(userId, CType(Nothing, List(Of String)))
        End Function

        Public Sub ClearAllValue(userId As String)
            Invoke(WebServiceEndpoint, "ClearAllValue", userId)
        End Sub

        Public Sub SetX1V1ContextObject(userId As String, name As String, objectType As String, objectValue As String)
            SetValue(userId, New List(Of X1V1ContextObject) From {New X1V1ContextObject(name, objectType, objectValue)})
        End Sub

        ''' <summary>Nothing when the user has no such value, or a gateway fault when returnExceptionNotFoundObject.</summary>
        Public Function GetX1V1ContextObject(userId As String, name As String, Optional returnExceptionNotFoundObject As Boolean = False) As X1V1ContextObject
            Return Invoke(WebServiceEndpoint, "GetX1V1ContextObject", userId, name, returnExceptionNotFoundObject)
        End Function

        Private Function Typed(Of T As Structure)(userId As String, name As String, returnExceptionNotFoundObject As Boolean) As T?
            Dim found = GetX1V1ContextObject(userId, name, returnExceptionNotFoundObject)
            If found Is Nothing OrElse found.ObjectValue Is Nothing Then Return Nothing
            Return CType(Convert.ChangeType(found.ObjectValue, GetType(T), Globalization.CultureInfo.InvariantCulture), T)
        End Function

        Private Sub SetTyped(Of T)(userId As String, name As String, objectValue As String)
            Dim value = CType(Convert.ChangeType(objectValue, GetType(T), Globalization.CultureInfo.InvariantCulture), T)
            SetX1V1ContextObject(userId, name, GetType(T).Name, Convert.ToString(value, Globalization.CultureInfo.InvariantCulture))
        End Sub

        Public Sub SetInt32X1V1ContextObject(userId As String, name As String, objectValue As String)
            SetTyped(Of Integer)(userId, name, objectValue)
        End Sub

        Public Function GetInt32X1V1ContextObject(userId As String, name As String, Optional returnExceptionNotFoundObject As Boolean = False) As Integer?
            Return Typed(Of Integer)(userId, name, returnExceptionNotFoundObject)
        End Function

        Public Sub SetStringX1V1ContextObject(userId As String, name As String, objectValue As String)
            SetX1V1ContextObject(userId, name, GetType(String).Name, objectValue)
        End Sub

        Public Function GetStringX1V1ContextObject(userId As String, name As String, Optional returnExceptionNotFoundObject As Boolean = False) As String
            Return GetX1V1ContextObject(userId, name, returnExceptionNotFoundObject)?.ObjectValue
        End Function

        Public Sub SetDateTimeX1V1ContextObject(userId As String, name As String, objectValue As String)
            SetTyped(Of Date)(userId, name, objectValue)
        End Sub

        Public Function GetDateTimeX1V1ContextObject(userId As String, name As String, Optional returnExceptionNotFoundObject As Boolean = False) As Date?
            Return Typed(Of Date)(userId, name, returnExceptionNotFoundObject)
        End Function

        Public Sub SetLongX1V1ContextObject(userId As String, name As String, objectValue As String)
            SetTyped(Of Long)(userId, name, objectValue)
        End Sub

        Public Function GetLongX1V1ContextObject(userId As String, name As String, Optional returnExceptionNotFoundObject As Boolean = False) As Long?
            Return Typed(Of Long)(userId, name, returnExceptionNotFoundObject)
        End Function

        Public Sub SetCharX1V1ContextObject(userId As String, name As String, objectValue As String)
            SetTyped(Of Char)(userId, name, objectValue)
        End Sub

        Public Function GetCharX1V1ContextObject(userId As String, name As String, Optional returnExceptionNotFoundObject As Boolean = False) As Char?
            Return Typed(Of Char)(userId, name, returnExceptionNotFoundObject)
        End Function

        Public Sub SetBoolX1V1ContextObject(userId As String, name As String, objectValue As String)
            SetTyped(Of Boolean)(userId, name, objectValue)
        End Sub

        Public Function GetBoolX1V1ContextObject(userId As String, name As String, Optional returnExceptionNotFoundObject As Boolean = False) As Boolean?
            Return Typed(Of Boolean)(userId, name, returnExceptionNotFoundObject)
        End Function
    End Class

    Public Enum PatientManager_AccessStrategy
        X1V1ThenLocalDatabase
        LocalDatabaseThenX1V1
        X1V1Only
    End Enum

    Public Class X1V1PatientList
        Inherits List(Of X1V1Patient)

        Public Property Table As Data.DataTable
    End Class

    ''' <summary>
    ''' Patients of the gateway's master patient index. The stand-in has no local database: the
    ''' connection strings and the access strategy are kept, every call goes to the gateway.
    ''' </summary>
    Public Class X1V1PatientManager
        Inherits X1V1GatewayClientBase

        Public Property CurrentAccessStrategy As PatientManager_AccessStrategy
        Public Property DictionariesConnectionString As String
        Public Property LocalDbConnectionString As String
        Public Property IiaActorCode As String
        Public Property AslSenderCode As String
        Public Property ModifyUser As String
        Public Property ModifySource As String

        Public Function FindPatients(filter As X1V1PatientQueryFilter, additionalInfoMask As Integer, maxResults As Integer, timeout As Integer) As X1V1PatientList
            Dim found As List(Of X1V1Patient) = Invoke(WebServiceEndpoint, "FindPatients", filter, additionalInfoMask, maxResults)
            Dim list As New X1V1PatientList
            list.AddRange(found)
            Return list
        End Function

        Public Function InsertPatient(patient As X1V1Patient, timeout As Integer) As Long?
            Return Invoke(WebServiceEndpoint, "InsertPatient", patient, ModifyUser, ModifySource)
        End Function

        Public Sub UpdatePatient(patient As X1V1Patient, timeout As Integer)
            Invoke(WebServiceEndpoint, "UpdatePatient", patient, ModifyUser, ModifySource)
        End Sub

        Public Function GetIdMasterFromIdPersona(idPersona As Long) As String
            Return Patient("IdPersona", idPersona).IdMaster
        End Function

        Public Function GetIdRegionalePersonaFromIdPersona(idPersona As Long) As String
            Return Patient("IdPersona", idPersona).IdRegionalePersona
        End Function

        Public Function GetIdPersonaFromIdMaster(idMaster As String) As Long?
            Return Patient("IdMaster", idMaster).IdPersona
        End Function

        Public Function GetIdPersonaFromIdRegionalePersona(idRegionalePersona As String) As Long?
            Return Patient("IdRegionalePersona", idRegionalePersona).IdPersona
        End Function

        Private Function Patient(idName As String, id As Object) As X1V1Patient
            Return Invoke(WebServiceEndpoint, "GetPatient", idName, id)
        End Function
    End Class

End Namespace
