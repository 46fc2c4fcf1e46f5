Imports Eu.Teltaza.X1V1Gateway

Partial Public Class WrpX1V1PatientManager

#Region "Interface Methods"

    ''' <summary>
    ''' Returns Nothing on any failure, never a partial or empty list. An empty list means the
    ''' search succeeded with no matches. Callers must check LastError to tell the two apart.
    ''' </summary>
    Public Function FindPatients(ByVal filter As WrpX1V1PatientQueryFilter, ByVal AdditionalInfoMask As WrpPatientManager_AdditionalInfo, ByVal maxResults As Integer) As WrpX1V1PatientList

        Dim list = New WrpX1V1PatientList
        Try
            initErr()

            ' Reassigning through the property refreshes the web service and security
            ' endpoints before the gateway call. Skipping it would use whatever endpoints were
            ' set earlier.
            _X1V1PatientManager = objX1V1PatientManager
            Dim res = _X1V1PatientManager.FindPatients(filter.objX1V1PatientQueryFilter, AdditionalInfoMask, maxResults, 0)

            ' Each gateway patient is wrapped so COM callers only ever receive wrapper types.
            For Each item In res
                Dim itm = New WrpX1V1Patient
                itm.objX1V1Patient = item
                list.Add(itm)
            Next

            Return list

        Catch ex As X1V1GatewayException
            manageErr(ex)
            Return Nothing

        Catch ex As Exception
            _lastError = ex.Message + " " + InnerExceptionTostring(ex)
            Return Nothing

        End Try

    End Function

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
    ''' Nothing means failure here. A Nothing returned by the gateway itself looks the same, so
    ''' an empty LastError is the only sign of success.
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
            Return _X1V1PatientManager.GetIdPersonaFromIdMaster(idRegionalePersona)

        Catch ex As X1V1GatewayException
            manageErr(ex)
            Return Nothing
        Catch ex As Exception
            _lastError = ex.Message + " " + InnerExceptionTostring(ex)
            Return Nothing
        End Try
    End Function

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
    ''' There is no return value. A failed update shows only through the error properties, so
    ''' callers must read LastError after each call.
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
    ''' These accessors use the field directly, not objX1V1PatientManager, so they do not
    ''' refresh the endpoints.
    ''' </summary>
    Public Property LocalDbConnectionString() As String
        Get
            Return _X1V1PatientManager.LocalDbConnectionString
        End Get
        Set(ByVal value As String)
            _X1V1PatientManager.LocalDbConnectionString = value
        End Set
    End Property

    ''' <summary>
    ''' DirectCast throws InvalidCastException if the gateway object is not a LoggableClass. No
    ''' Try surrounds these accessors, so that exception reaches the caller instead of
    ''' LastError.
    ''' </summary>
    Public Property LogConnectionString() As String
        Get
            Return DirectCast(_X1V1PatientManager, X1V1Gateway.LoggableClass).LogConnectionString
        End Get
        Set(ByVal value As String)
            DirectCast(_X1V1PatientManager, X1V1Gateway.LoggableClass).LogConnectionString = value
        End Set
    End Property

    Public Property LogLevel_Database() As WrpLoggingLevel
        Get
            Return DirectCast(_X1V1PatientManager, X1V1Gateway.LoggableClass).LogLevel_Database
        End Get
        Set(ByVal value As WrpLoggingLevel)
            DirectCast(_X1V1PatientManager, X1V1Gateway.LoggableClass).LogLevel_Database = value
        End Set
    End Property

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
