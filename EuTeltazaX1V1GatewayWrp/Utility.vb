' Translates between the gateway library's enumerations and the wrapper's own enumerations, one
' function per direction for SAML and SOAP versions, plus one that turns a numeric code into an
' association type. Every function falls back to a default value instead of failing when its input
' matches no case.
Imports Eu.Teltaza.X1V1Gateway

Public Module Utility
    Public Function getWrpXDSbAssociationTypeXDSbAssociationType(ByVal valore As Short) As XDSbAssociationType
        Select Case CShort(valore)
            Case 0
                Return XDSbAssociationType.HasMember
            Case 1
                Return XDSbAssociationType.Replace
            Case 2
                Return XDSbAssociationType.Transform
            ' Any code other than 0, 1 or 2, for example 7 or -1, gives HasMember, the same result
            ' as 0, so a caller cannot tell an unknown code from an explicit 0.
            Case Else
                Return XDSbAssociationType.HasMember
        End Select
    End Function

    Public Function getWrpSAMLVersionFromSAMVersion(ByVal valore As SAMLVersion) As WrpSAMLVersion

        Select Case valore
            Case SAMLVersion.SAML11
                Return WrpSAMLVersion.SAML11
            Case SAMLVersion.SAML20
                Return WrpSAMLVersion.SAML20


        End Select
        ' Reached only when valore matches neither case, such as an undefined value cast from an
        ' integer; that value then maps to SAML11.
        Return WrpSAMLVersion.SAML11
    End Function
    Public Function getSAMLVersionFromWrpSAMVersion(ByVal valore As WrpSAMLVersion) As SAMLVersion

        Select Case valore
            Case WrpSAMLVersion.SAML11
                Return SAMLVersion.SAML11
            Case WrpSAMLVersion.SAML20
                Return SAMLVersion.SAML20


        End Select
        ' Same fallback as the opposite direction: any unmatched value becomes SAML11.
        Return SAMLVersion.SAML11
    End Function


    Public Function getWrpSOAPVersionFromSOAPVersion(ByVal valore As SoapVersion) As WrpSoapVersion

        Select Case valore
            Case SoapVersion.SOAP11
                Return WrpSoapVersion.SOAP11
            Case SoapVersion.SOAP12
                Return WrpSoapVersion.SOAP12


        End Select
        ' Any value other than the two listed versions ends up as SOAP11; the reverse function
        ' below falls back the same way.
        Return WrpSoapVersion.SOAP11
    End Function

    Public Function getSOAPVersionFromWrpSOAPVersion(ByVal valore As WrpSoapVersion) As SoapVersion

        Select Case valore
            Case WrpSoapVersion.SOAP11
                Return SoapVersion.SOAP11
            Case WrpSoapVersion.SOAP12
                Return SoapVersion.SOAP12


        End Select
        Return SoapVersion.SOAP11
    End Function

End Module
