' Exposes the gateway's per-user context store to COM clients by wrapping one X1V1ContextManager
' for context reads and writes and a separate X1V1GatewayClientBase for obtaining security tokens.
' The expected order is: configure endpoints with AddWebServiceEndpoint and AddSecurityEndpoint,
' obtain a token with RequestSecurityToken, hand it to the SecurityToken property, then use the
' Set, Get and Clear methods. Wrapper objects are translated into gateway objects on the way in
' and copied back field by field on the way out. Instead of throwing, most members clear five
' shared error fields on entry, fill them on failure and return Nothing from functions, so a COM
' caller checks LastError after each call.
Imports System.CodeDom.Compiler
Imports System.Runtime.InteropServices
Imports Eu.Teltaza.X1V1Gateway

''' <summary>
''' The three GUIDs here repeat the constants below and fix the class, interface and events identity
''' that registered COM clients bind to, so the attribute and the constants must stay identical.
''' </summary>
<ComClass("bbbef029-0000-0000-0000-000000000033", "bbbef029-0000-0000-0001-000000000033", "bbbef029-0000-0001-0001-000000000033")> _
Public Class WrpX1V1ContextManager

#Region "COM GUIDs"
    Public Const ClassId As String = "bbbef029-0000-0000-0000-000000000033"
    Public Const InterfaceId As String = "bbbef029-0000-0000-0001-000000000033"
    Public Const EventsId As String = "bbbef029-0000-0001-0001-000000000033"
#End Region

#Region "Fields"
    ''' <summary>
    ''' Error state shared by the wrapped calls. It is cleared on entry by initErr, or inline in
    ''' RequestSecurityToken, and filled on failure. The four code fields are set only from an
    ''' X1V1GatewayException, so after any other exception they stay empty while LastError holds
    ''' text.
    ''' </summary>
    Private _lastError As String = String.Empty
    Private _lastErrorCode As String = String.Empty
    Private _lastErrorSubcode As String = String.Empty
    Private _lastErrorDetail As String = String.Empty
    Private _lastErrorReason As String = String.Empty

    ''' <summary>
    ''' These are two independent gateway objects. The context manager holds the web service
    ''' endpoint, security token, SSL flags and logging used by every context call. The client base
    ''' is used only by RequestSecurityToken and gets its security endpoint only through
    ''' AddSecurityEndpoint.
    ''' </summary>
    Private _X1V1ContextManager As X1V1ContextManager = New X1V1ContextManager
    Private _X1V1GatewayClientBase As X1V1GatewayClientBase = New X1V1GatewayClientBase

    ''' <summary>
    ''' Wrapper-side copies returned by the endpoint and token getters; the gateway objects hold
    ''' their own converted values.
    ''' </summary>
    Private _WebServiceEndpoint As WrpEndpointConfiguration
    Private _SecurityEndpoint As WrpEndpointConfiguration
    Private _WrpSecurityToken As WrpX1V1SecurityToken
#End Region

#Region "Public methods"

    ''' <summary>
    ''' Methods invoked before
    ''' </summary>
    ''' <param name="WrpSecurityEndpoint"></param>
    Public Sub AddSecurityEndpoint(ByVal WrpSecurityEndpoint As WrpEndpointConfiguration)
        ' Going through the property setter first copies Url, Version and SendTimeout into the
        ' context manager's existing security endpoint and records any failure in LastError. The
        ' next line then gives the client base a new EndpointConfiguration with the same values,
        ' which is what RequestSecurityToken uses.
        Me.SecurityEndpoint = WrpSecurityEndpoint
        ' This line is outside any Try, so an exception here, for example from a Nothing argument,
        ' reaches the COM caller instead of LastError.
        Me._X1V1GatewayClientBase.SecurityEndpoint = New EndpointConfiguration(WrpSecurityEndpoint.Url, WrpSecurityEndpoint.Version, WrpSecurityEndpoint.SendTimeout)
    End Sub

    ''' <summary>
    ''' Methods invoked before
    ''' </summary>
    ''' <param name="WrpWebServiceEndpoint"></param>
    Public Sub AddWebServiceEndpoint(ByVal WrpWebServiceEndpoint As WrpEndpointConfiguration)
        ' The property setter copies the values into whatever endpoint object the context manager
        ' currently holds. This line then replaces that object with a new EndpointConfiguration
        ' built from the same three values, so after this call the manager owns a fresh instance.
        Me.WebServiceEndpoint = WrpWebServiceEndpoint
        Me._X1V1ContextManager.WebServiceEndpoint = New EndpointConfiguration(WrpWebServiceEndpoint.Url, WrpWebServiceEndpoint.Version, WrpWebServiceEndpoint.SendTimeout)
    End Sub

    Public Property SecurityToken() As WrpX1V1SecurityToken
        Get
            Return Me._WrpSecurityToken

        End Get
        Set(ByVal value As WrpX1V1SecurityToken)
            ' The wrapper token is stored before its inner gateway token is forwarded. There is no
            ' Try here, so a Nothing value raises NullReferenceException to the caller with
            ' _WrpSecurityToken already set to Nothing.
            Me._WrpSecurityToken = value
            ' RequestSecurityToken does not set this property, so assigning its result here is
            ' what passes the token to the context manager for later context calls.
            Me._X1V1ContextManager.SecurityToken = value.X1V1SecurityToken

        End Set
    End Property


    ''' <summary>
    ''' Asks the client base for a SAML token of the given version, using the endpoint from
    ''' AddSecurityEndpoint, and wraps it. The wrapper is only returned, not stored, and failures
    ''' return Nothing.
    ''' </summary>
    Public Function RequestSecurityToken(ByVal Username As String, ByVal Password As String, ByVal Version As WrpSAMLVersion) As WrpX1V1SecurityToken
        Dim wrpToken As WrpX1V1SecurityToken = Nothing
        Dim X1V1SecurityToken As X1V1SecurityToken
        Try
            ' Same clearing as initErr, written out inline.
            Me._lastError = String.Empty
            Me._lastErrorCode = String.Empty
            Me._lastErrorSubcode = String.Empty
            Me._lastErrorDetail = String.Empty
            Me._lastErrorReason = String.Empty
            X1V1SecurityToken = Me._X1V1GatewayClientBase.RequestSecurityToken(Username, Password, Version)
            wrpToken = New WrpX1V1SecurityToken
            wrpToken.X1V1SecurityToken = X1V1SecurityToken
            Return wrpToken
        Catch ex As X1V1GatewayException
            ' Unlike manageErr, this stores ex.ToString, which includes the type name and stack
            ' trace, rather than Message plus the inner exception text.
            Me._lastError = ex.ToString
            Me._lastErrorCode = ex.Code
            Me._lastErrorSubcode = ex.Subcode
            Me._lastErrorDetail = ex.Detail
            Me._lastErrorReason = ex.Reason
            Return Nothing
        Catch ex1 As Exception
            ' A non-gateway failure sets only LastError; the code fields keep the empty values
            ' assigned above.
            Me._lastError = ex1.ToString
            Return Nothing
        End Try
    End Function

    Public Sub SetLogLevel_File(ByVal Level As WrpLoggingLevel)

        ' This assignment neither clears nor records errors, so a failure throws to the caller and
        ' LastError keeps the previous call's text.
        Me._X1V1ContextManager.LogLevel_File = Level
    End Sub
    ''' <summary>
    ''' Methods invoked after
    ''' </summary>
    ''' <param name="userId"></param>
    ''' <param name="WrpContextObjectList"></param>
    Public Sub SetValue(ByVal userId As String, ByVal WrpContextObjectList As List(Of WrpX1V1ContextObject))
        Try
            ' Every wrapper object is converted before the single gateway call. A failure during
            ' conversion, such as a Nothing list raising NullReferenceException in the loop, means
            ' nothing is sent.
            Dim contextObjectList As List(Of X1V1ContextObject) = New List(Of X1V1ContextObject)
            initErr()
            For Each contextObjectWrp As WrpX1V1ContextObject In WrpContextObjectList
                Dim contextObjectGw As X1V1ContextObject = New X1V1ContextObject(contextObjectWrp.ObjectName, contextObjectWrp.ObjectType, contextObjectWrp.ObjectValue)
                contextObjectList.Add(contextObjectGw)
            Next
            ' All converted objects for the user go in one call, in list order; the wrapper passes
            ' duplicate names through unchanged.
            Me._X1V1ContextManager.SetValue(userId, contextObjectList)
        Catch ex As X1V1GatewayException
            manageErr(ex)
        Catch ex2 As Exception
            ' For general failures LastError gets the message, a space, and the inner exception
            ' text when there is one.
            Me._lastError = ex2.Message & " " & InnerExceptionTostring(ex2)
        End Try
    End Sub
    ''' <summary>
    ''' Methods invoked after
    ''' </summary>
    ''' <param name="userId"></param>
    ''' <param name="contextObjectNames"></param>
    Public Function GetValue(ByVal userId As String, ByVal contextObjectNames As List(Of String)) As List(Of WrpX1V1ContextObject)
        ' The result list is created before the Try but returned only on success; any failure
        ' returns Nothing. An empty list therefore means the gateway returned no objects, while
        ' Nothing means the caller must read LastError.
        Dim contextObjectWrpList As List(Of WrpX1V1ContextObject) = New List(Of WrpX1V1ContextObject)
        Try
            initErr()
            Dim contextObjectGwList As List(Of X1V1ContextObject) = Me._X1V1ContextManager.GetValue(userId, contextObjectNames)
            ' Each gateway object is copied field by field into a new wrapper. If the gateway
            ' returns Nothing, the loop raises NullReferenceException, which the general Catch
            ' records.
            For Each contextObjectGw In contextObjectGwList
                Dim contextObjectWrp = New WrpX1V1ContextObject()
                contextObjectWrp.ObjectName = contextObjectGw.ObjectName
                contextObjectWrp.ObjectType = contextObjectGw.ObjectType
                contextObjectWrp.ObjectValue = contextObjectGw.ObjectValue
                contextObjectWrpList.Add(contextObjectWrp)
            Next
            Return contextObjectWrpList
        Catch ex As X1V1GatewayException
            manageErr(ex)
            Return Nothing
        Catch ex2 As Exception
            Me._lastError = ex2.Message & " " & InnerExceptionTostring(ex2)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Methods invoked after
    ''' </summary>
    ''' <param name="userId"></param>
    ''' <param name="contextObjectName"></param>
    Public Function GetValue(ByVal userId As String, ByVal contextObjectName As String) As List(Of WrpX1V1ContextObject)
        ' Same shape as the list overload, but with one name; the result is still a list, and
        ' every element the gateway returns is copied.
        Dim contextObjectWrpList As List(Of WrpX1V1ContextObject) = New List(Of WrpX1V1ContextObject)
        Try
            initErr()
            Dim contextObjectGwList As List(Of X1V1ContextObject) = Me._X1V1ContextManager.GetValue(userId, contextObjectName)
            For Each contextObjectGw In contextObjectGwList
                Dim contextObjectWrp = New WrpX1V1ContextObject()
                contextObjectWrp.ObjectName = contextObjectGw.ObjectName
                contextObjectWrp.ObjectType = contextObjectGw.ObjectType
                contextObjectWrp.ObjectValue = contextObjectGw.ObjectValue
                contextObjectWrpList.Add(contextObjectWrp)
            Next
            Return contextObjectWrpList
        Catch ex As X1V1GatewayException
            manageErr(ex)
            Return Nothing
        Catch ex2 As Exception
            Me._lastError = ex2.Message & " " & InnerExceptionTostring(ex2)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Methods invoked after
    ''' </summary>
    ''' <param name="userId"></param>
    Public Function GetValue(ByVal userId As String) As List(Of WrpX1V1ContextObject)
        ' With only the user id, every returned object is copied. The empty-list versus Nothing
        ' rule matches the other overloads.
        Dim contextObjectWrpList As List(Of WrpX1V1ContextObject) = New List(Of WrpX1V1ContextObject)
        Try
            initErr()
            Dim contextObjectGwList As List(Of X1V1ContextObject) = Me._X1V1ContextManager.GetValue(userId)
            For Each contextObjectGw In contextObjectGwList
                Dim contextObjectWrp = New WrpX1V1ContextObject()
                contextObjectWrp.ObjectName = contextObjectGw.ObjectName
                contextObjectWrp.ObjectType = contextObjectGw.ObjectType
                contextObjectWrp.ObjectValue = contextObjectGw.ObjectValue
                contextObjectWrpList.Add(contextObjectWrp)
            Next
            Return contextObjectWrpList
        Catch ex As X1V1GatewayException
            manageErr(ex)
            Return Nothing
        Catch ex2 As Exception
            Me._lastError = ex2.Message & " " & InnerExceptionTostring(ex2)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Methods invoked after
    ''' </summary>
    ''' <param name="userId"></param>
    Public Sub ClearAllValue(ByVal userId As String)
        Try
            initErr()
            ' As a Sub, this reports failure only through the error properties, so success means
            ' LastError is still empty after the call.
            Me._X1V1ContextManager.ClearAllValue(userId)
        Catch ex As X1V1GatewayException
            manageErr(ex)
        Catch ex2 As Exception
            Me._lastError = ex2.Message & " " & InnerExceptionTostring(ex2)

        End Try

    End Sub

    ''' <summary>
    ''' Empty after a successful wrapped call. Otherwise it holds text in the format built by
    ''' manageErr or the general Catch, or ex.ToString from RequestSecurityToken.
    ''' </summary>
    Public ReadOnly Property LastError() As String
        Get
            Return Me._lastError
        End Get
    End Property

    ''' <summary>
    ''' Filled only from an X1V1GatewayException; it stays empty for other failures even when
    ''' LastError is set.
    ''' </summary>
    Public ReadOnly Property LastErrorCode() As String
        Get
            Return Me._lastErrorCode
        End Get
    End Property

    ''' <summary>
    ''' This and the next two properties return the subcode, detail and reason copied by manageErr;
    ''' the Context suffix does not change what they hold.
    ''' </summary>
    Public ReadOnly Property LastErrorSubcodeContext() As String
        Get
            Return Me._lastErrorSubcode
        End Get
    End Property

    Public ReadOnly Property LastErrorDetailContext() As String
        Get
            Return Me._lastErrorDetail
        End Get
    End Property

    Public ReadOnly Property LastErrorReasonContext() As String
        Get
            Return Me._lastErrorReason
        End Get
    End Property

    'inizializzo gli attributi errori
    Private Sub initErr()
        ' Called first in each wrapped member so the five fields describe only the latest call.
        ' Without it, an earlier failure would linger after a later success.
        Me._lastError = String.Empty
        Me._lastErrorCode = String.Empty
        Me._lastErrorSubcode = String.Empty
        Me._lastErrorDetail = String.Empty
        Me._lastErrorReason = String.Empty
    End Sub

    ''' <summary>
    ''' Copies every gateway error part. The LastError text is Message, a space, then whatever
    ''' InnerExceptionTostring returns.
    ''' </summary>
    Private Sub manageErr(ByVal ex As X1V1GatewayException)
        Me._lastError = ex.Message & " " & InnerExceptionTostring(ex)
        Me._lastErrorCode = ex.Code
        Me._lastErrorSubcode = ex.Subcode
        Me._lastErrorDetail = ex.Detail
        Me._lastErrorReason = ex.Reason
    End Sub
    ''' <summary>
    ''' Returns the inner exception's full ToString, or an empty string when there is none. For
    ''' example, Message "Timeout" with no inner exception gives LastError "Timeout " with a
    ''' trailing space.
    ''' </summary>
    Public Function InnerExceptionTostring(ByVal ex As Exception) As String
        If ex.InnerException IsNot Nothing Then
            Return ex.InnerException.ToString
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' property webservice end point
    ''' </summary>
    Public Property WebServiceEndpoint() As WrpEndpointConfiguration
        Get
            Return Me._WebServiceEndpoint
        End Get
        Set(ByVal value As WrpEndpointConfiguration)
            ' This writes into the endpoint object the context manager already holds instead of
            ' replacing it. If that object or value is Nothing, the NullReferenceException lands
            ' in LastError, but _WebServiceEndpoint has already been assigned.
            Try
                initErr()
                Me._WebServiceEndpoint = value
                Me._X1V1ContextManager.WebServiceEndpoint.Url = value.Url
                Me._X1V1ContextManager.WebServiceEndpoint.Version = value.Version
                Me._X1V1ContextManager.WebServiceEndpoint.SendTimeout = value.SendTimeout
            Catch ex As X1V1GatewayException
                manageErr(ex)
            Catch ex2 As Exception
                Me._lastError = ex2.Message & " " & InnerExceptionTostring(ex2)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' property security end point
    ''' </summary>
    Public Property SecurityEndpoint() As WrpEndpointConfiguration
        Get
            Return Me._SecurityEndpoint
        End Get
        Set(ByVal value As WrpEndpointConfiguration)
            ' This updates only the context manager's security endpoint. The client base used by
            ' RequestSecurityToken changes only through AddSecurityEndpoint, so setting this
            ' property alone leaves token requests on the old endpoint.
            Try
                initErr()
                Me._SecurityEndpoint = value
                Me._X1V1ContextManager.SecurityEndpoint.Url = value.Url
                Me._X1V1ContextManager.SecurityEndpoint.Version = value.Version
                Me._X1V1ContextManager.SecurityEndpoint.SendTimeout = value.SendTimeout
            Catch ex As X1V1GatewayException
                manageErr(ex)
            Catch ex2 As Exception
                Me._lastError = ex2.Message & " " & InnerExceptionTostring(ex2)
            End Try
        End Set
    End Property

    Public Property SSLCertificateValidation() As Boolean
        Get
            ' Reads straight from the context manager, so it reflects the gateway's current flag
            ' rather than a wrapper copy, and it does not touch the error fields.
            Return Me._X1V1ContextManager.SSLCertificateValidation

        End Get
        Set(ByVal value As Boolean)
            Try
                initErr()
                Me._X1V1ContextManager.SSLCertificateValidation = value
            Catch ex As X1V1GatewayException
                manageErr(ex)
            Catch ex2 As Exception
                Me._lastError = ex2.Message & " " & InnerExceptionTostring(ex2)
            End Try
        End Set
    End Property

    Public Property SSLForceSsl3Protocol() As String
        Get
            ' The gateway flag is Boolean but exposed as String; CStr turns it into "True" or
            ' "False".
            Return CStr(Me._X1V1ContextManager.SSLForceSsl3Protocol)

        End Get
        Set(ByVal value As String)
            Try
                initErr()
                ' CBool accepts "True" or "False" in any case and numeric text, so "1" becomes
                ' True and "0" becomes False. Text such as "yes" raises InvalidCastException,
                ' which is recorded in LastError with the flag unchanged.
                Me._X1V1ContextManager.SSLForceSsl3Protocol = CBool(value)
            Catch ex As X1V1GatewayException
                manageErr(ex)

            Catch ex2 As Exception
                Me._lastError = ex2.Message & " " & InnerExceptionTostring(ex2)

            End Try
        End Set
    End Property

    ''' <summary>
    ''' Declared without a type, so it is exposed as Object holding whatever the context manager
    ''' reports; it does not touch the error fields.
    ''' </summary>
    Public ReadOnly Property GatewayDLLVersion()
        Get
            Return Me._X1V1ContextManager.GatewayDLLVersion
        End Get
    End Property


    Public Sub DelegateLogCall(ByVal DelegateLogCall As LogFunction)
        ' The parameter shares the method's name. The delegate is handed to the context manager,
        ' and failures are recorded instead of thrown.
        Try
            initErr()
            Me._X1V1ContextManager.DelegateLogCall = DelegateLogCall
        Catch ex As X1V1GatewayException
            manageErr(ex)
        Catch ex2 As Exception
            Me._lastError = ex2.Message & " " & InnerExceptionTostring(ex2)
        End Try
    End Sub

    Public Sub SetX1V1ContextObject(ByVal userid As String, ByVal name As String, ByVal objectType As String, ByVal objectValue As String)
        Try
            initErr()
            ' Name, type text and value text go to the gateway as given. The typed setters below
            ' also take the value as text, and the wrapper does no conversion of its own in any of
            ' them.
            Me._X1V1ContextManager.SetX1V1ContextObject(userid, name, objectType, objectValue)

        Catch ex As X1V1GatewayException
            manageErr(ex)
        Catch ex2 As Exception
            Me._lastError = ex2.Message & " " & InnerExceptionTostring(ex2)
        End Try
    End Sub

    ''' <summary>
    ''' The flag is passed through unchanged. If the gateway returns Nothing, reading its fields
    ''' raises NullReferenceException, which the general Catch records, so the caller gets Nothing
    ''' with LastError set.
    ''' </summary>
    Public Function GetX1V1ContextObject(ByVal userId As String, ByVal contextObjectName As String, ByVal ReturnExceptionNotFoundObject As Boolean) As WrpX1V1ContextObject
        Dim wrpContext As WrpX1V1ContextObject = New WrpX1V1ContextObject
        Try
            initErr()
            Dim gwContext As X1V1ContextObject = Me._X1V1ContextManager.GetX1V1ContextObject(userId, contextObjectName, ReturnExceptionNotFoundObject)
            wrpContext.ObjectName = gwContext.ObjectName
            wrpContext.ObjectType = gwContext.ObjectType
            wrpContext.ObjectValue = gwContext.ObjectValue
            Return wrpContext
        Catch ex As X1V1GatewayException
            manageErr(ex)
            Return Nothing
        Catch ex2 As Exception
            Me._lastError = ex2.Message & " " & InnerExceptionTostring(ex2)
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' This two-argument overload calls the gateway's matching overload without the not-found flag;
    ''' result copying and error handling are identical.
    ''' </summary>
    Public Function GetX1V1ContextObject(ByVal userId As String, ByVal contextObjectName As String) As WrpX1V1ContextObject
        Dim wrpContext As WrpX1V1ContextObject = New WrpX1V1ContextObject
        Try
            initErr()
            Dim gwContext As X1V1ContextObject = Me._X1V1ContextManager.GetX1V1ContextObject(userId, contextObjectName)
            wrpContext.ObjectName = gwContext.ObjectName
            wrpContext.ObjectType = gwContext.ObjectType
            wrpContext.ObjectValue = gwContext.ObjectValue
            Return wrpContext
        Catch ex As X1V1GatewayException
            manageErr(ex)
            Return Nothing
        Catch ex2 As Exception
            Me._lastError = ex2.Message & " " & InnerExceptionTostring(ex2)
            Return Nothing
        End Try
    End Function

    Public Sub SetInt32X1V1ContextObject(ByVal userid As String, ByVal name As String, ByVal objectValue As String)
        Try
            initErr()
            ' The value is forwarded as text without parsing; any exception from the gateway is
            ' recorded by its type, as elsewhere.
            Me._X1V1ContextManager.SetInt32X1V1ContextObject(userid, name, objectValue)
        Catch ex As X1V1GatewayException
            manageErr(ex)
        Catch ex2 As Exception
            Me._lastError = ex2.Message & " " & InnerExceptionTostring(ex2)

        End Try
    End Sub

    Public Function GetInt32X1V1ContextObject(ByVal userId As String, ByVal contextObjectName As String, ByVal ReturnExceptionNotFoundObject As Boolean) As Int32?
        Try
            initErr()
            ' In a function typed Int32?, Return Nothing yields a nullable with no value. Every
            ' failure produces that, so a caller checks LastError before trusting a missing value.
            Return Me._X1V1ContextManager.GetInt32X1V1ContextObject(userId, contextObjectName, ReturnExceptionNotFoundObject)
        Catch ex As X1V1GatewayException
            manageErr(ex)
            Return Nothing
        Catch ex2 As Exception
            Me._lastError = ex2.Message & " " & InnerExceptionTostring(ex2)
            Return Nothing
        End Try
    End Function


    Public Function GetInt32X1V1ContextObject(ByVal userId As String, ByVal contextObjectName As String) As Int32?
        Try
            initErr()
            ' Same nullable-on-failure rule as the overload above, using the gateway's own default
            ' for objects that are not found.
            Return Me._X1V1ContextManager.GetInt32X1V1ContextObject(userId, contextObjectName)
        Catch ex As X1V1GatewayException
            manageErr(ex)
            Return Nothing
        Catch ex2 As Exception
            Me._lastError = ex2.Message & " " & InnerExceptionTostring(ex2)
            Return Nothing
        End Try
    End Function

    Public Sub SetStringX1V1ContextObject(ByVal userid As String, ByVal name As String, ByVal objectValue As String)
        Try
            initErr()
            ' The text is forwarded unchanged to the gateway's string setter.
            Me._X1V1ContextManager.SetStringX1V1ContextObject(userid, name, objectValue)
        Catch ex As X1V1GatewayException
            manageErr(ex)
        Catch ex2 As Exception
            Me._lastError = ex2.Message & " " & InnerExceptionTostring(ex2)

        End Try
    End Sub

    Public Function GetStringX1V1ContextObject(ByVal userId As String, ByVal contextObjectName As String, ByVal ReturnExceptionNotFoundObject As Boolean) As String

        Try
            initErr()
            ' A failure returns Nothing, so check LastError before treating Nothing as a stored
            ' value.
            Return Me._X1V1ContextManager.GetStringX1V1ContextObject(userId, contextObjectName, ReturnExceptionNotFoundObject)
        Catch ex As X1V1GatewayException
            manageErr(ex)
            Return Nothing
        Catch ex2 As Exception
            Me._lastError = ex2.Message & " " & InnerExceptionTostring(ex2)
            Return Nothing
        End Try
    End Function


    Public Function GetStringX1V1ContextObject(ByVal userId As String, ByVal contextObjectName As String) As String

        Try
            initErr()
            Return Me._X1V1ContextManager.GetStringX1V1ContextObject(userId, contextObjectName)
        Catch ex As X1V1GatewayException
            manageErr(ex)
            Return Nothing
        Catch ex2 As Exception
            Me._lastError = ex2.Message & " " & InnerExceptionTostring(ex2)
            Return Nothing
        End Try
    End Function

    Public Sub SetDateTimeX1V1ContextObject(ByVal userid As String, ByVal name As String, ByVal objectValue As String)
        Try
            initErr()
            ' The date arrives as text and the wrapper passes it unchanged, without parsing.
            Me._X1V1ContextManager.SetDateTimeX1V1ContextObject(userid, name, objectValue)
        Catch ex As X1V1GatewayException
            manageErr(ex)
        Catch ex2 As Exception
            Me._lastError = ex2.Message & " " & InnerExceptionTostring(ex2)

        End Try
    End Sub

    Public Function GetDateTimeX1V1ContextObject(ByVal userId As String, ByVal contextObjectName As String, ByVal ReturnExceptionNotFoundObject As Boolean) As DateTime?

        Try
            initErr()
            ' DateTime? follows the Int32 rule: no value plus a non-empty LastError marks a
            ' failure.
            Return Me._X1V1ContextManager.GetDateTimeX1V1ContextObject(userId, contextObjectName, ReturnExceptionNotFoundObject)
        Catch ex As X1V1GatewayException
            manageErr(ex)
            Return Nothing
        Catch ex2 As Exception
            Me._lastError = ex2.Message & " " & InnerExceptionTostring(ex2)
            Return Nothing
        End Try
    End Function


    Public Function GetDateTimeX1V1ContextObject(ByVal userId As String, ByVal contextObjectName As String) As DateTime?

        Try
            initErr()
            Return Me._X1V1ContextManager.GetDateTimeX1V1ContextObject(userId, contextObjectName)
        Catch ex As X1V1GatewayException
            manageErr(ex)
            Return Nothing
        Catch ex2 As Exception
            Me._lastError = ex2.Message & " " & InnerExceptionTostring(ex2)
            Return Nothing
        End Try
    End Function

    Public Sub SetLongX1V1ContextObject(ByVal userid As String, ByVal name As String, ByVal objectValue As String)

        Try
            initErr()
            ' Same text-forwarding pattern as the other typed setters, for a Long entry.
            Me._X1V1ContextManager.SetLongX1V1ContextObject(userid, name, objectValue)
        Catch ex As X1V1GatewayException
            manageErr(ex)
        Catch ex2 As Exception
            Me._lastError = ex2.Message & " " & InnerExceptionTostring(ex2)

        End Try
    End Sub

    Public Function GetLongX1V1ContextObject(ByVal userId As String, ByVal contextObjectName As String, ByVal ReturnExceptionNotFoundObject As Boolean) As Long?
        Try
            initErr()
            ' Long? result; failure and error handling mirror the Int32 pair.
            Return Me._X1V1ContextManager.GetLongX1V1ContextObject(userId, contextObjectName, ReturnExceptionNotFoundObject)
        Catch ex As X1V1GatewayException
            manageErr(ex)
            Return Nothing
        Catch ex2 As Exception
            Me._lastError = ex2.Message & " " & InnerExceptionTostring(ex2)
            Return Nothing
        End Try
    End Function


    Public Function GetLongX1V1ContextObject(ByVal userId As String, ByVal contextObjectName As String) As Long?

        Try
            initErr()
            Return Me._X1V1ContextManager.GetLongX1V1ContextObject(userId, contextObjectName)
        Catch ex As X1V1GatewayException
            manageErr(ex)
            Return Nothing
        Catch ex2 As Exception
            Me._lastError = ex2.Message & " " & InnerExceptionTostring(ex2)
            Return Nothing
        End Try
    End Function

    Public Sub SetCharX1V1ContextObject(ByVal userid As String, ByVal name As String, ByVal objectValue As String)
        Try
            initErr()
            ' The character value is forwarded as text; no length check happens in the wrapper.
            Me._X1V1ContextManager.SetCharX1V1ContextObject(userid, name, objectValue)
        Catch ex As X1V1GatewayException
            manageErr(ex)
        Catch ex2 As Exception
            Me._lastError = ex2.Message & " " & InnerExceptionTostring(ex2)

        End Try
    End Sub

    Public Function GetCharX1V1ContextObject(ByVal userId As String, ByVal contextObjectName As String, ByVal ReturnExceptionNotFoundObject As Boolean) As Char?
        Try
            initErr()
            ' Char? result, following the same no-value-on-failure rule.
            Return Me._X1V1ContextManager.GetCharX1V1ContextObject(userId, contextObjectName, ReturnExceptionNotFoundObject)
        Catch ex As X1V1GatewayException
            manageErr(ex)
            Return Nothing
        Catch ex2 As Exception
            Me._lastError = ex2.Message & " " & InnerExceptionTostring(ex2)
            Return Nothing
        End Try

    End Function

    Public Function GetCharX1V1ContextObject(ByVal userId As String, ByVal contextObjectName As String) As Char?

        Try
            initErr()
            Return Me._X1V1ContextManager.GetCharX1V1ContextObject(userId, contextObjectName)
        Catch ex As X1V1GatewayException
            manageErr(ex)
            Return Nothing
        Catch ex2 As Exception
            Me._lastError = ex2.Message & " " & InnerExceptionTostring(ex2)
            Return Nothing
        End Try

    End Function

    Public Sub SetBoolX1V1ContextObject(ByVal userid As String, ByVal name As String, ByVal objectValue As String)
        Try
            initErr()
            ' Value text is forwarded unchanged; unlike SSLForceSsl3Protocol, no CBool happens in
            ' the wrapper.
            Me._X1V1ContextManager.SetBoolX1V1ContextObject(userid, name, objectValue)
        Catch ex As X1V1GatewayException
            manageErr(ex)
        Catch ex2 As Exception
            Me._lastError = ex2.Message & " " & InnerExceptionTostring(ex2)

        End Try
    End Sub

    Public Function GetBoolX1V1ContextObject(ByVal userId As String, ByVal contextObjectName As String, ByVal ReturnExceptionNotFoundObject As Boolean) As Boolean?

        Try
            initErr()
            ' Boolean? lets a failure come back with no value rather than False, so a False result
            ' is always a value returned by the gateway.
            Return Me._X1V1ContextManager.GetBoolX1V1ContextObject(userId, contextObjectName, ReturnExceptionNotFoundObject)
        Catch ex As X1V1GatewayException
            manageErr(ex)
            Return Nothing
        Catch ex2 As Exception
            Me._lastError = ex2.Message & " " & InnerExceptionTostring(ex2)
            Return Nothing
        End Try
    End Function


    Public Function GetBoolX1V1ContextObject(ByVal userId As String, ByVal contextObjectName As String) As Boolean?

        Try
            initErr()
            ' Two-argument form of the Boolean getter, ending the typed pairs with the same error
            ' handling as the rest.
            Return Me._X1V1ContextManager.GetBoolX1V1ContextObject(userId, contextObjectName)
        Catch ex As X1V1GatewayException
            manageErr(ex)
            Return Nothing
        Catch ex2 As Exception
            Me._lastError = ex2.Message & " " & InnerExceptionTostring(ex2)
            Return Nothing
        End Try
    End Function

#End Region

End Class
