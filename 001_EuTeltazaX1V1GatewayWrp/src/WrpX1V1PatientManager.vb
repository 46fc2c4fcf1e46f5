Imports Eu.Teltaza.X1V1Gateway


<Serializable(), ComClass(WrpX1V1PatientManager.ClassId, WrpX1V1PatientManager.InterfaceId, WrpX1V1PatientManager.EventsId)> _
Partial Public Class WrpX1V1PatientManager
    Inherits WrpX1V1GatewayClientBase

    ''' <summary>
    ''' These GUIDs are the class's COM identity. Changing any of them breaks clients already
    ''' registered against the old values.
    ''' </summary>
    Public Const ClassId As String = "bbbef029-0000-0000-0000-000000000037"
    Public Const InterfaceId As String = "bbbef029-0000-0000-0001-000000000037"
    Public Const EventsId As String = "bbbef029-0000-0001-0001-000000000037"

    ''' <summary>
    ''' Every property and operation of this wrapper forwards to this gateway object.
    ''' </summary>
    Private _X1V1PatientManager As X1V1Gateway.X1V1PatientManager

    ''' <summary>
    ''' COM creation needs this parameterless constructor. Building the gateway object here
    ''' gives the property setters a target before any operation runs.
    ''' </summary>
    Public Sub New()

        _X1V1PatientManager = New X1V1Gateway.X1V1PatientManager

    End Sub


#Region "Proprietà"

    Public Property CurrentAccessStrategy() As WrpPatientManager_AccessStrategy
        Get
            Return _X1V1PatientManager.CurrentAccessStrategy
        End Get
        Set(ByVal value As WrpPatientManager_AccessStrategy)
            _X1V1PatientManager.CurrentAccessStrategy = value
        End Set
    End Property

    Public Property DictionariesConnectionString() As String
        Get
            Return _X1V1PatientManager.DictionariesConnectionString
        End Get
        Set(ByVal value As String)
            _X1V1PatientManager.DictionariesConnectionString = value
        End Set
    End Property


    Public Property IiaActorCode() As String
        Get
            Return _X1V1PatientManager.IiaActorCode
        End Get
        Set(ByVal value As String)
            _X1V1PatientManager.IiaActorCode = value
        End Set
    End Property

    Public Property AslSenderCode() As String
        Get
            Return _X1V1PatientManager.AslSenderCode
        End Get
        Set(ByVal value As String)
            _X1V1PatientManager.AslSenderCode = value
        End Set
    End Property

    Public Property ModifyUser() As String
        Get
            Return _X1V1PatientManager.ModifyUser
        End Get
        Set(ByVal value As String)
            _X1V1PatientManager.ModifyUser = value
        End Set
    End Property

    Public Property ModifySource() As String

        Get
            Return _X1V1PatientManager.ModifySource
        End Get
        Set(ByVal value As String)
            _X1V1PatientManager.ModifySource = value
        End Set
    End Property

    ''' <summary>
    ''' These start empty, are cleared at the start of each operation and are filled only when
    ''' that operation fails.
    ''' </summary>
    Private _lastError As String = String.Empty
    Private _lastErrorCode As String = String.Empty
    Private _lastErrorSubcode As String = String.Empty
    Private _lastErrorDetail As String = String.Empty
    Private _lastErrorReason As String = String.Empty


    Public ReadOnly Property LastError() As String
        Get
            Return _lastError
        End Get
    End Property

    Public ReadOnly Property LastErrorCode() As String
        Get
            Return _lastErrorCode
        End Get
    End Property

    Public ReadOnly Property LastErrorSubcodePatient() As String
        Get
            Return _lastErrorSubcode
        End Get
    End Property

    Public ReadOnly Property LastErrorDetailPatient() As String
        Get
            Return _lastErrorDetail
        End Get
    End Property

    Public ReadOnly Property LastErrorReasonPatient() As String
        Get
            Return _lastErrorReason
        End Get
    End Property

    ''' <summary>
    ''' Returns an empty string when there is no inner exception. LastError then ends in a
    ''' single space, e.g. "Timeout ".
    ''' </summary>
    Public Function InnerExceptionTostring(ByVal ex As Exception) As String
        If (ex.InnerException IsNot Nothing) Then
            Return ex.InnerException.ToString
        Else
            Return ""
        End If
    End Function


    ''' <summary>
    ''' Runs first in every operation, so the error properties describe only the most recent
    ''' call.
    ''' </summary>
    Private Sub initErr()

        _lastError = String.Empty
        _lastErrorCode = String.Empty
        _lastErrorSubcode = String.Empty
        _lastErrorDetail = String.Empty
        _lastErrorReason = String.Empty

    End Sub

    ''' <summary>
    ''' Only gateway exceptions fill the code, subcode, detail and reason. Any other exception
    ''' sets LastError alone, and the other four stay empty.
    ''' </summary>
    Private Sub manageErr(ByVal ex As X1V1GatewayException)
        _lastError = ex.Message + " " + InnerExceptionTostring(ex)
        _lastErrorCode = ex.Code
        _lastErrorSubcode = ex.Subcode
        _lastErrorDetail = ex.Detail
        _lastErrorReason = ex.Reason
    End Sub

    ''' <summary>
    ''' Reading this copies the base client's endpoints onto the gateway each time. Endpoints
    ''' changed on the base after construction therefore reach the next call. The setter copies
    ''' in the opposite direction.
    ''' </summary>
    Friend Shadows Property objX1V1PatientManager() As X1V1Gateway.X1V1PatientManager
        Get

            _X1V1PatientManager.WebServiceEndpoint = objX1V1GatewayClientBase.WebServiceEndpoint
            _X1V1PatientManager.SecurityEndpoint = objX1V1GatewayClientBase.SecurityEndpoint

            Return _X1V1PatientManager

        End Get
        Set(ByVal value As X1V1Gateway.X1V1PatientManager)
            _X1V1PatientManager = value
            objX1V1GatewayClientBase.WebServiceEndpoint = value.WebServiceEndpoint
            objX1V1GatewayClientBase.SecurityEndpoint = value.SecurityEndpoint
        End Set
    End Property

#End Region

End Class
