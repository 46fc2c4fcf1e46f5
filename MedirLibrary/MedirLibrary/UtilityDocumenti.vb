' Shared helpers for the document layer: fixed lists of document-type codes with a decoder from
' code to Italian label, an XML signature template, a generator and checker for 16-character
' document identifiers written in base 61, and an XSLT renderer that wraps a CDA2 document as
' HTML. No state changes between calls; the only module fields are the read-only alphabet and its
' length, so the functions can be called in any order. GeneraIUD and VerificaIud must stay in
' step, because both sum alphabet positions mod 61 to get the final check character.
Option Compare Text

Imports System.IO
Imports System.Xml
Imports System.Xml.Xsl

Namespace MedirLibrary
    Module UtilityDocumenti
        ''' <summary>
        ''' Selector values are fixed at 1 to 12 with no gaps, so renumbering a member changes every
        ''' value compared or stored as an integer.
        ''' </summary>
        Public Enum TipoDocumenti
            ElencoReferti = 1
            ElencoPrescrizioni = 2
            ElencoPatientSummary = 3
            ElencoOspedale = 4
            ElencoCertificati = 5
            ElencoCompleto = 6
            ElencoSoloLaboratorio = 7
            ElencoSoloAnatomiaPatologica = 8
            ElencoSoloRadiologia = 9
            ElencoSoloProntoSoccorso = 10
            ElencoSoloGenerici = 11
            ElencoSoloLaboratorioSenzaAnnulli = 12

        End Enum

        Public Function createRootId(ByVal codifica As String, ByVal codice As String)
            If Not codifica.EndsWith(".") Then
                Return codifica & "." & codice
            Else
                Return codifica & codice
            End If
        End Function

#Region "Tipo Documenti"

        ''' <summary>
        ''' Each entry is a shared root prefix, a dot and a bare type code; those bare codes are
        ''' what decodificaTipoDocumento maps to labels. Every list except the laboratory
        ''' "SenzaAnnulli" one also carries 11506-3, which the decoder names "Documento di
        ''' Annullamento", so cancellation documents come back with each category.
        ''' </summary>
        Friend Function getTipoDocumentiPrescrizioni() As String()
            Dim arrayDocumenti(3) As String

            arrayDocumenti(0) = "2.16.840.1.113883.6.1.29305-0"
            arrayDocumenti(1) = "2.16.840.1.113883.6.1.11488-4"
            arrayDocumenti(2) = "2.16.840.1.113883.6.1.34112-3"
            arrayDocumenti(3) = "2.16.840.1.113883.6.1.11506-3"

            Return arrayDocumenti
        End Function

        Friend Function getTipoDocumentiReferti() As String()
            Dim arrayDocumenti(5) As String
            arrayDocumenti(0) = "2.16.840.1.113883.6.1.47045-0"
            arrayDocumenti(1) = "2.16.840.1.113883.6.1.18748-4"
            arrayDocumenti(2) = "2.16.840.1.113883.6.1.11502-2"
            arrayDocumenti(3) = "2.16.840.1.113883.6.1.22034-3"
            arrayDocumenti(4) = "2.16.840.1.113883.6.1.28568-4"
            arrayDocumenti(5) = "2.16.840.1.113883.6.1.11506-3"

            Return arrayDocumenti
        End Function
        Friend Function getTipoDocumentiRefertiGEN() As String()
            Dim arrayDocumenti(2) As String
            arrayDocumenti(0) = "2.16.840.1.113883.6.1.47045-0"
            arrayDocumenti(1) = "2.16.840.1.113883.6.1.11506-3"
            Return arrayDocumenti
        End Function

        Friend Function getTipoDocumentiRefertiLAB() As String()
            Dim arrayDocumenti(2) As String
            arrayDocumenti(0) = "2.16.840.1.113883.6.1.11502-2"
            arrayDocumenti(1) = "2.16.840.1.113883.6.1.11506-3"
            Return arrayDocumenti
        End Function

        ''' <summary>
        ''' Holds the laboratory code alone, without 11506-3, so cancellation documents are left out
        ''' of this list.
        ''' </summary>
        Friend Function getTipoDocumentiRefertiLABSenzaAnnulli() As String()
            Dim arrayDocumenti(1) As String
            arrayDocumenti(0) = "2.16.840.1.113883.6.1.11502-2"
            Return arrayDocumenti
        End Function

        Friend Function getTipoDocumentiRefertiANP() As String()
            Dim arrayDocumenti(2) As String
            arrayDocumenti(0) = "2.16.840.1.113883.6.1.22034-3"
            arrayDocumenti(1) = "2.16.840.1.113883.6.1.11506-3"
            Return arrayDocumenti
        End Function
        Friend Function getTipoDocumentiRefertiRAD() As String()
            Dim arrayDocumenti(2) As String
            arrayDocumenti(0) = "2.16.840.1.113883.6.1.18748-4"
            arrayDocumenti(1) = "2.16.840.1.113883.6.1.11506-3"
            Return arrayDocumenti
        End Function
        Friend Function getTipoDocumentiRefertiPRS() As String()
            Dim arrayDocumenti(2) As String
            arrayDocumenti(0) = "2.16.840.1.113883.6.1.28568-4"
            arrayDocumenti(1) = "2.16.840.1.113883.6.1.11506-3"
            Return arrayDocumenti
        End Function

        Friend Function getTipoDocumentiPatientSummary() As String()
            Dim arrayDocumenti(2) As String

            arrayDocumenti(0) = "2.16.840.1.113883.6.1.34133-9"
            arrayDocumenti(1) = "2.16.840.1.113883.6.1.34878-9"
            arrayDocumenti(2) = "2.16.840.1.113883.6.1.11506-3"

            Return arrayDocumenti
        End Function
        Friend Function getTipoDocumentiOspedale() As String()
            Dim arrayDocumenti(3) As String

            arrayDocumenti(0) = "2.16.840.1.113883.6.1.34105-7"
            arrayDocumenti(1) = "2.16.840.1.113883.6.1.28574-2"
            arrayDocumenti(2) = "2.16.840.1.113883.6.1.47039-3"
            arrayDocumenti(3) = "2.16.840.1.113883.6.1.11506-3"

            Return arrayDocumenti
        End Function

        Friend Function getTipoDocumentiCertificati() As String()
            Dim arrayDocumenti(2) As String

            arrayDocumenti(0) = "2.16.840.1.113883.6.1.28653-4"
            arrayDocumenti(1) = "2.16.840.1.113883.6.1.28578-3"
            arrayDocumenti(2) = "2.16.840.1.113883.6.1.11506-3"

            Return arrayDocumenti
        End Function

        ''' <summary>
        ''' The 20 entries are the prescription, report, patient summary, hospital and certificate
        ''' lists concatenated in that order (4+6+3+4+3), so 11506-3 appears five times; a change to
        ''' any single list must be repeated here.
        ''' </summary>
        Friend Function getTipoDocumentiCOMPLETO() As String()
            Dim arrayDocumenti(19) As String

            arrayDocumenti(0) = "2.16.840.1.113883.6.1.29305-0"
            arrayDocumenti(1) = "2.16.840.1.113883.6.1.11488-4"
            arrayDocumenti(2) = "2.16.840.1.113883.6.1.34112-3"
            arrayDocumenti(3) = "2.16.840.1.113883.6.1.11506-3"
            arrayDocumenti(4) = "2.16.840.1.113883.6.1.47045-0"
            arrayDocumenti(5) = "2.16.840.1.113883.6.1.18748-4"
            arrayDocumenti(6) = "2.16.840.1.113883.6.1.11502-2"
            arrayDocumenti(7) = "2.16.840.1.113883.6.1.22034-3"
            arrayDocumenti(8) = "2.16.840.1.113883.6.1.28568-4"
            arrayDocumenti(9) = "2.16.840.1.113883.6.1.11506-3"
            arrayDocumenti(10) = "2.16.840.1.113883.6.1.34133-9"
            arrayDocumenti(11) = "2.16.840.1.113883.6.1.34878-9"
            arrayDocumenti(12) = "2.16.840.1.113883.6.1.11506-3"
            arrayDocumenti(13) = "2.16.840.1.113883.6.1.34105-7"
            arrayDocumenti(14) = "2.16.840.1.113883.6.1.28574-2"
            arrayDocumenti(15) = "2.16.840.1.113883.6.1.47039-3"
            arrayDocumenti(16) = "2.16.840.1.113883.6.1.11506-3"
            arrayDocumenti(17) = "2.16.840.1.113883.6.1.28653-4"
            arrayDocumenti(18) = "2.16.840.1.113883.6.1.28578-3"
            arrayDocumenti(19) = "2.16.840.1.113883.6.1.11506-3"

            Return arrayDocumenti
        End Function

        ''' <summary>
        ''' Expects the bare code without the root prefix; any code not listed, including a full
        ''' prefixed identifier, returns an empty string.
        ''' </summary>
        Friend Function decodificaTipoDocumento(ByVal tipo As String) As String
            Dim decodifica As String = ""
            Select Case tipo
                Case "47045-0"
                    decodifica = "Referto Generico"
                Case "18748-4"
                    decodifica = "Referto Radiologia"
                Case "11502-2"
                    decodifica = "Referto di Laboratorio - Analisi"
                Case "22034-3"
                    decodifica = "Referto di Anatomia Patologica"
                Case "28568-4"
                    decodifica = "Referto di Pronto Soccorso"

                Case "29305-0"
                    decodifica = "Prescrizione farmaceutica"
                Case "11488-4"
                    decodifica = "Prescrizione specialistica"
                Case "34112-3"
                    decodifica = "Prescrizione di ricovero"

                Case "34133-9"
                    decodifica = "SCHEDA SANITARIA INDIVIDUALE"
                Case "34878-9"
                    decodifica = "EMERGENCY DATA SET"

                Case "34105-7"
                    decodifica = "Lettera di Dimissione"
                Case "28574-2"
                    decodifica = "Scheda di Dimissione Ospedaliera (SDO)"
                Case "47039-3"
                    decodifica = "Accettazione Ospedaliera"

                Case "11506-3"
                    decodifica = "Documento di Annullamento"

                Case "28653-4"
                    decodifica = "Certificati INPS"
                Case "28578-3"
                    decodifica = "Certificati INAL"

            End Select


            Return decodifica
        End Function
#End Region

#Region "Codici Fiscali"

#End Region

#Region "Signature"
        ''' <summary>
        ''' The QualifyingProperties Target matches the Signature Id, and the second Reference URI
        ''' points at the SignedProperties Id, so these identifiers must change together.
        ''' DigestValue, SignatureValue and X509Certificate are left empty; no digest or signature
        ''' is computed here. SigningTime uses the local clock, where "zz" gives the signed hour
        ''' offset and "00" is literal, e.g. an offset of +1 hour yields "...+0100".
        ''' </summary>
        Friend Function MedirSignatureTags() As String
            Dim signatureTemplate As String = ""
            signatureTemplate &= "<Signature xmlns=^http://www.w3.org/2000/09/xmldsig#^ Id=^xmldsig-sign-node-id^ > " & vbCrLf & _
                    "<SignedInfo>" & vbCrLf & _
                    "<CanonicalizationMethod Algorithm=^http://www.w3.org/2006/12/xml-c14n11#WithComments^/>" & vbCrLf & _
                    "<SignatureMethod Algorithm=^http://www.w3.org/2001/04/xmldsig-more#rsa-sha256^/>" & vbCrLf & _
                    "<Reference Id=^rootReference^ URI=^#xpointer(/)^>" & vbCrLf & _
                    "<Transforms>" & vbCrLf & _
                    "<Transform Algorithm=^http://www.w3.org/2000/09/xmldsig#enveloped-signature^/>" & vbCrLf & _
                    "</Transforms>" & vbCrLf & _
                    "<DigestMethod Algorithm=^http://www.w3.org/2001/04/xmlenc#sha256^/>" & vbCrLf & _
                    "<DigestValue/>" & vbCrLf & _
                    "</Reference>" & vbCrLf & _
                    "<Reference Id=^idSignedPropertiesReference^ URI=^#idSignedProperties^>" & vbCrLf & _
                    "<DigestMethod Algorithm=^http://www.w3.org/2001/04/xmlenc#sha256^/>" & vbCrLf & _
                    "<DigestValue/>" & vbCrLf & _
                    "</Reference>" & vbCrLf & _
                    "</SignedInfo>" & vbCrLf & _
                    "<SignatureValue/>" & vbCrLf & _
                    "<KeyInfo Id=^idKeyInfo^>" & vbCrLf & _
                    "<X509Data><X509Certificate/></X509Data>" & vbCrLf & _
                    "</KeyInfo>" & vbCrLf & _
                    "<Object Id=^idObject^>" & vbCrLf & _
                    "<QualifyingProperties xmlns=^http://uri.etsi.org/01903/v1.3.2#^ Target=^xmldsig-sign-node-id^>" & vbCrLf & _
                    "<SignedProperties Id=^idSignedProperties^>" & vbCrLf & _
                    "<SignedSignatureProperties>" & vbCrLf & _
                    "<SigningTime>" & DateTime.Now.ToString("yyyyMMddHHmmsszz00") & "</SigningTime>" & vbCrLf & _
                    "</SignedSignatureProperties>" & vbCrLf & _
                    "</SignedProperties>" & vbCrLf & _
                    "</QualifyingProperties>" & vbCrLf & _
                    "</Object>" & vbCrLf & _
                    "</Signature>"
            ' Writing "^" inside the literal avoids doubling every quote; the final Replace turns
            ' each one into a double quote, so the template must not contain a real "^".
            Return Replace(signatureTemplate, "^", """")
        End Function

#End Region

#Region "Utility IUP"
        ''' <summary>
        ''' Holds 61 symbols with no zero, and a symbol's position is its digit value, so "1" plays
        ''' the role of zero and padding with "1" adds leading zeros without changing the number.
        ''' </summary>
        Private Const _ALFABETO As String = "123456789abcdefghijklmnopqrstuvwyxzABCDEFGHIJKLMNOPQRSTUVWYXZ"
        ''' <summary>
        ''' lunghezza del codice operatore in caratteri
        ''' </summary>
        Private Const _MAX_LENGTH_COD_OP As Integer = 7
        ''' <summary>
        ''' lunghezza del codice timestamp in caratteri
        ''' </summary>
        Private Const _MAX_LENGTH_TIMESTAMP As Integer = 8
        Private alfabetoSimbols As Char() = _ALFABETO.ToCharArray()
        Private base61 As Long = alfabetoSimbols.Length
        ''' <summary>
        ''' The operator code must parse as a Long, or Long.Parse throws. The result is the operator
        ''' code in base 61 padded to 7 symbols, the UTC millisecond timestamp padded to 8, and one
        ''' check symbol: 16 characters when both values fit their widths, as longer values are
        ''' never truncated. For example "100" is 1×61+39, giving symbols "2" and "E", padded to
        ''' "111112E".
        ''' </summary>
        Friend Function GeneraIUD(ByVal codiceOperatore As String) As String
            'copiato da script JS
            '/**
            '* Funzione di utilita per generare l'identificativo univoco del documento.
            '* @method IUDUtility.generateIUD 
            '* @param codiceOperatore 
            '* @return 
            '*/
            Dim x As Long = Long.Parse(codiceOperatore)
            Dim codice61 As String
            Dim codiceOperatore61 As String
            Dim timestamp As String
            'Codice 61
            Dim temp As String = ""
            Dim resto As Long
            ' Takes remainders from the least significant digit upwards and prepends each one, so
            ' temp ends up most significant first; the last quotient, below 61, becomes the
            ' leading symbol.
            While (x >= base61)
                resto = x Mod base61
                temp = alfabetoSimbols(resto) & temp
                x = Fix(x / base61) 'Evita problema della divisione in virgola mobile della Horner
            End While
            temp = alfabetoSimbols(x) & temp  'quoziente != 0
            codiceOperatore61 = temp.PadLeft(_MAX_LENGTH_COD_OP, "1")
            'Timestamp
            Dim utcNow As DateTime = DateTime.UtcNow
            Dim utcOrigin As DateTime = New DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)
            Dim span As TimeSpan = utcNow.Subtract(utcOrigin)
            ' Two calls in the same millisecond with the same operator code give the same
            ' identifier.
            Dim y As Long = CLng(span.TotalMilliseconds)
            temp = ""
            While (y >= base61)
                resto = y Mod base61
                temp = alfabetoSimbols(resto) & temp
                y = Fix(y / base61) 'Evita problema della divisione in virgola mobile della Horner
            End While
            temp = alfabetoSimbols(y) & temp  'quoziente != 0
            timestamp = temp.PadLeft(_MAX_LENGTH_TIMESTAMP, "1")
            codice61 = codiceOperatore61 & timestamp
            'Sommatoria del codice61
            Dim len As Integer = codice61.Length
            Dim i As Integer = 0
            Dim somma As Long = 0
            ' The check value is the sum of the alphabet positions of all 15 symbols; e.g.
            ' "111112E" alone sums 0+0+0+0+0+1+39 = 40.
            While ((i < len))
                somma += _ALFABETO.IndexOf(codice61.Substring(i, 1))
                i += 1
            End While
            ' Reducing the sum mod 61 picks one alphabet symbol, so any single changed symbol
            ' alters the check character.
            Dim resto61 As String = "" & _ALFABETO.Substring(somma Mod _ALFABETO.Length, 1)
            Return codice61 & resto61
        End Function
        ''' <summary>
        ''' Repeats the sum over every character except the last and compares the result with the
        ''' character at index 15, so a 16-character identifier is expected; a shorter string makes
        ''' Substring throw, and a character outside the alphabet adds -1 from IndexOf.
        ''' </summary>
        Friend Function VerificaIud(ByVal iUd As String) As Boolean

            Dim len As Integer = iUd.Length - 1
            Dim i As Integer = 0
            Dim somma As Long = 0
            While ((i < len))
                somma += _ALFABETO.IndexOf("" & iUd.Substring(i, 1))
                i += 1
            End While
            Dim resto61 As String = "" & _ALFABETO.Substring(somma Mod _ALFABETO.Length, 1)
            Return (resto61 = iUd.Substring(15, 1))
        End Function
#End Region

#Region "CDA2"
        ''' <summary>
        ''' The transformed output is placed inside a bare HTML body with an empty title.
        ''' </summary>
        Friend Function FormatCDA2(ByVal cda2 As String, ByVal xsl As String) As String
            Dim convertito As String = TransformXml(cda2, xsl)
            Return "<html><head><title></title></head><body>" & convertito & "</body></html>"
        End Function
        ''' <summary>
        ''' Null or empty input throws ArgumentException before any reader is built. Each catch
        ''' block rethrows unchanged, so load, parse and transform errors all reach the caller.
        ''' </summary>
        Private Function TransformXml(ByVal xml As String, ByVal xslt As String) As String
            If [String].IsNullOrEmpty(xml) Then Throw New ArgumentException("Param cannot be null or empty", "xml")
            If [String].IsNullOrEmpty(xslt) Then Throw New ArgumentException("Param cannot be null or empty", "xslt")

            Dim srXsl As New StringReader(xslt)
            Dim srXml As New StringReader(xml)

            Dim xslReader As New XmlTextReader(srXsl)
            Dim xmlReader As New XmlTextReader(srXml)
            ' With no resolver, external DTDs and entities referenced by either document are not
            ' fetched.
            xslReader.XmlResolver = Nothing
            xmlReader.XmlResolver = Nothing

            Dim sw As New StringWriter()
            Dim xmlWr As New XmlTextWriter(sw)
            Dim xslCompiledTransform As New XslCompiledTransform()

            Try
                xslCompiledTransform.Load(xslReader)
                xslCompiledTransform.Transform(xmlReader, xmlWr)
            Catch xmlException As XmlException
                Throw
            Catch xsltException As XsltException
                Throw
            Catch exception As System.Exception
                Throw
            End Try
            ' Returns everything the transform wrote into the StringWriter, with no XML
            ' declaration added here.
            Return sw.ToString()
        End Function
#End Region

    End Module
End Namespace
