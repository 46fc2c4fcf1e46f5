' Exposes a patient gateway to COM clients by wrapping one X1V1Gateway.X1V1PatientManager
' instance. The configuration and logging properties pass straight through to that instance. Each
' interface method first clears the stored error state and then fetches the instance through
' objX1V1PatientManager, so the base client's endpoints and token are copied on before the call.
' Failures are caught rather than thrown: the method returns Nothing (or just ends, for the Sub)
' and leaves the details in the LastError properties. Callers should set the configuration first,
' make a call, and then check LastError.
Imports Eu.Teltaza.X1V1Gateway


<Serializable(), ComClass(WrpX1V1PatientManager.ClassId, WrpX1V1PatientManager.InterfaceId, WrpX1V1PatientManager.EventsId)> _
Partial Public Class WrpX1V1PatientManager
    Inherits WrpX1V1GatewayClientBase

    ''' <summary>
    ''' These GUIDs are what the ComClass attribute registers for the class, its interface and its
    ''' events. Changing any of them breaks COM clients that were bound to the old identifiers.
    ''' </summary>
    Public Const ClassId As String = "bbbef029-0000-0000-0000-000000000037"
    Public Const InterfaceId As String = "bbbef029-0000-0000-0001-000000000037"
    Public Const EventsId As String = "bbbef029-0000-0001-0001-000000000037"

    ''' <summary>
    ''' This is the wrapped gateway, created in the constructor. It is replaced only through the
    ''' objX1V1PatientManager setter. Every pass-through property reads and writes this field
    ''' directly.
    ''' </summary>
    Private _X1V1PatientManager As X1V1Gateway.X1V1PatientManager

    Public Sub New()

        _X1V1PatientManager = New X1V1Gateway.X1V1PatientManager

    End Sub


#Region "Proprietà"

    ''' <summary>
    ''' This property and the ones after it keep no state of their own. Values set here live on the
    ''' wrapped instance and are lost only if the objX1V1PatientManager setter swaps that instance.
    ''' </summary>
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
    ''' The error fields are cleared at the start of every interface method and filled only when
    ''' that call fails, so they always describe the most recent call.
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

    ''' <summary>
    ''' The subcode, detail and reason are filled only from an X1V1GatewayException. Any other
    ''' exception sets LastError alone, and these three stay empty.
    ''' </summary>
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
    ''' Returns the inner exception's full ToString text, or an empty string when there is none. The
    ''' ex argument must not be Nothing, because reading its InnerException would then throw.
    ''' </summary>
    Public Function InnerExceptionTostring(ByVal ex As Exception) As String
        If (ex.InnerException IsNot Nothing) Then
            Return ex.InnerException.ToString
        Else
            Return ""
        End If
    End Function


    ''' <summary>
    ''' Without this reset, a successful call would still report the previous call's failure.
    ''' </summary>
    Private Sub initErr()

        _lastError = String.Empty
        _lastErrorCode = String.Empty
        _lastErrorSubcode = String.Empty
        _lastErrorDetail = String.Empty
        _lastErrorReason = String.Empty

    End Sub

    Private Sub manageErr(ByVal ex As X1V1GatewayException)
        ' The message and inner text are joined with a space. For example, message "Timeout" with
        ' no inner exception gives "Timeout " with a trailing space.
        _lastError = ex.Message + " " + InnerExceptionTostring(ex)
        _lastErrorCode = ex.Code
        _lastErrorSubcode = ex.Subcode
        _lastErrorDetail = ex.Detail
        _lastErrorReason = ex.Reason
    End Sub

    ''' <summary>
    ''' Reading this copies the base client's endpoints and token onto the gateway each time. Endpoints
    ''' changed on the base after construction therefore reach the next call. The setter copies
    ''' in the opposite direction.
    ''' </summary>
    Friend Shadows Property objX1V1PatientManager() As X1V1Gateway.X1V1PatientManager
        Get

            _X1V1PatientManager.WebServiceEndpoint = objX1V1GatewayClientBase.WebServiceEndpoint
            _X1V1PatientManager.SecurityEndpoint = objX1V1GatewayClientBase.SecurityEndpoint
            _X1V1PatientManager.SecurityToken = objX1V1GatewayClientBase.SecurityToken

            Return _X1V1PatientManager

        End Get
        Set(ByVal value As X1V1Gateway.X1V1PatientManager)
            _X1V1PatientManager = value
            ' Only the two endpoints flow back to the base client. The token is left as the base
            ' client already holds it.
            objX1V1GatewayClientBase.WebServiceEndpoint = value.WebServiceEndpoint
            objX1V1GatewayClientBase.SecurityEndpoint = value.SecurityEndpoint
        End Set
    End Property

#End Region


#Region "Interface Methods"

    ''' <summary>
    ''' Each gateway result is wrapped in a new WrpX1V1Patient, in the order the gateway returns
    ''' them. The fourth argument is always passed as 0. A filter of Nothing fails on the member
    ''' access and lands in the general catch.
    ''' </summary>
    Public Function FindPatients(ByVal filter As WrpX1V1PatientQueryFilter, ByVal AdditionalInfoMask As WrpPatientManager_AdditionalInfo, ByVal maxResults As Integer) As WrpX1V1PatientList

        Dim list = New WrpX1V1PatientList
        Try
            initErr()

            ' Reading the property copies the current endpoints and token onto the instance. The
            ' assignment stores that same instance back in the field.
            _X1V1PatientManager = objX1V1PatientManager
            Dim res = _X1V1PatientManager.FindPatients(filter.objX1V1PatientQueryFilter, AdditionalInfoMask, maxResults, 0)

            For Each item In res
                Dim itm = New WrpX1V1Patient
                itm.objX1V1Patient = item
                list.Add(itm)
            Next

            Return list

        Catch ex As X1V1GatewayException
            manageErr(ex)
            ' On failure the method returns Nothing, while a search with no matches returns an
            ' empty list, so callers can tell the two apart.
            Return Nothing

        Catch ex As Exception
            ' For non-gateway exceptions only LastError is set, and LastErrorCode stays empty.
            _lastError = ex.Message + " " + InnerExceptionTostring(ex)
            Return Nothing

        End Try

    End Function

    ''' <summary>
    ''' A Nothing result can mean either a failure or a Nothing value from the gateway, so callers
    ''' should check LastError to tell which.
    ''' </summary>
    Public Function GetIdMasterFromIdPersona(ByVal idPersona As Long) As String
        Try
            initErr()

            _X1V1PatientManager = objX1V1PatientManager
            Return _X1V1PatientManager.GetIdMasterFromIdPersona(idPersona)

        Catch ex As X1V1GatewayException
            manageErr(ex)
            Return Nothing
        Catch ex As Exception
            _lastError = ex.Message + " " + InnerExceptionTostring(ex)
            Return Nothing
        End Try

    End Function

    Public Function GetIdRegionalePersonaFromIdPersona(ByVal idPersona As Long) As String
        Try
            initErr()

            _X1V1PatientManager = objX1V1PatientManager
            Return _X1V1PatientManager.GetIdRegionalePersonaFromIdPersona(idPersona)

        Catch ex As X1V1GatewayException
            manageErr(ex)
            Return Nothing
        Catch ex As Exception
            _lastError = ex.Message + " " + InnerExceptionTostring(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The nullable return lets a failure come back as no value instead of 0.
    ''' </summary>
    Public Function GetIdPersonaFromIdMaster(ByVal idMaster As String) As Long?
        Try
            initErr()

            _X1V1PatientManager = objX1V1PatientManager
            Return _X1V1PatientManager.GetIdPersonaFromIdMaster(idMaster)

        Catch ex As X1V1GatewayException
            manageErr(ex)
            Return Nothing
        Catch ex As Exception
            _lastError = ex.Message + " " + InnerExceptionTostring(ex)
            Return Nothing
        End Try
    End Function

    Public Function GetIdPersonaFromIdRegionalePersona(ByVal idRegionalePersona As String) As Long?
        Try
            initErr()

            _X1V1PatientManager = objX1V1PatientManager
            Return _X1V1PatientManager.GetIdPersonaFromIdRegionalePersona(idRegionalePersona)

        Catch ex As X1V1GatewayException
            manageErr(ex)
            Return Nothing
        Catch ex As Exception
            _lastError = ex.Message + " " + InnerExceptionTostring(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Passes the wrapped gateway patient with a fixed 0 as the second argument. The nullable value
    ''' returned comes from the gateway, or is Nothing when the call fails.
    ''' </summary>
    Public Function InsertPatient(ByVal patient As WrpX1V1Patient) As Long?
        Try
            initErr()

            _X1V1PatientManager = objX1V1PatientManager
            Return _X1V1PatientManager.InsertPatient(patient.objX1V1Patient, 0)

        Catch ex As X1V1GatewayException
            manageErr(ex)
            Return Nothing
        Catch ex As Exception
            _lastError = ex.Message + " " + InnerExceptionTostring(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Because this is a Sub, a non-empty LastError is the only sign that the update failed.
    ''' </summary>
    Public Sub UpdatePatient(ByVal patient As WrpX1V1Patient)
        Try
            initErr()

            _X1V1PatientManager = objX1V1PatientManager
            _X1V1PatientManager.UpdatePatient(patient.objX1V1Patient, 0)

        Catch ex As X1V1GatewayException
            manageErr(ex)
        Catch ex As Exception
            _lastError = ex.Message + " " + InnerExceptionTostring(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This reads and writes the field directly rather than going through objX1V1PatientManager, so
    ''' no endpoints or token are copied here.
    ''' </summary>
    Public Property LocalDbConnectionString() As String
        Get
            Return _X1V1PatientManager.LocalDbConnectionString
        End Get
        Set(ByVal value As String)
            _X1V1PatientManager.LocalDbConnectionString = value
        End Set
    End Property

    Public Property LogConnectionString() As String
        Get
            ' The DirectCast requires the gateway instance to be a LoggableClass. If it is not, an
            ' InvalidCastException reaches the caller, because these logging properties sit
            ' outside any Try block.
            Return DirectCast(_X1V1PatientManager, X1V1Gateway.LoggableClass).LogConnectionString
        End Get
        Set(ByVal value As String)
            DirectCast(_X1V1PatientManager, X1V1Gateway.LoggableClass).LogConnectionString = value
        End Set
    End Property

    ''' <summary>
    ''' This cast is as strict as the one above, and the value passes straight through to the
    ''' gateway's database logging level.
    ''' </summary>
    Public Property LogLevel_Database() As WrpLoggingLevel
        Get
            Return DirectCast(_X1V1PatientManager, X1V1Gateway.LoggableClass).LogLevel_Database
        End Get
        Set(ByVal value As WrpLoggingLevel)
            DirectCast(_X1V1PatientManager, X1V1Gateway.LoggableClass).LogLevel_Database = value
        End Set
    End Property

    ''' <summary>
    ''' The file logging level is forwarded the same way, with the same cast requirement.
    ''' </summary>
    Public Property LogLevel_File() As WrpLoggingLevel
        Get
            Return DirectCast(_X1V1PatientManager, X1V1Gateway.LoggableClass).LogLevel_File
        End Get
        Set(ByVal value As WrpLoggingLevel)
            DirectCast(_X1V1PatientManager, X1V1Gateway.LoggableClass).LogLevel_File = value
        End Set
    End Property

#End Region

End Class
