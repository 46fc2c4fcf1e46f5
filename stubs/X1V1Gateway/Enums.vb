' Stand-in for the enumerations of the X1V1 gateway client library.
' Both spellings of the SOAP and SAML versions are used by the callers; each pair names one value.
Namespace Eu.Teltaza.X1V1Gateway

    Public Enum SoapVersion
        Soap_v1_1 = 0
        Soap_v1_2 = 1
        SOAP11 = 0
        SOAP12 = 1
    End Enum

    Public Enum SAMLVersion
        SAML_1_1 = 0
        SAML_2_0 = 1
        SAML11 = 0
        SAML20 = 1
    End Enum

    ''' <summary>Same values as It.Cytatix.Logging.LoggingLevel.</summary>
    Public Enum LoggingLevel
        Trace = 10
        Info = 20
        Warn = 30
        [Error] = 40
        Fatal = 50
        Off = 60
    End Enum

    Public Enum XDSbStatus
        Submitted = 0
        Approved = 1
        Deprecated = 2
    End Enum

    Public Enum XDSbQueryReturnType
        LeafClass = 0
        ObjectRef = 1
    End Enum

    Public Enum XDSbAssociationType
        HasMember = 0
        Replace = 1
        Transform = 2
    End Enum

    Public Enum DSUBTopicExpression
        NewDocument = 0
    End Enum

End Namespace
