' Part of the X1V1 gateway stand-in: the SOAP messages shared by the client library and the
' stand-in server. A call is <Call action="..."> in the Body with one <arg> per argument; the
' Header carries the security tokens; a failure is a Fault with code, subcode, reason, detail.
Imports System.Runtime.Serialization
Imports System.Xml

Namespace Eu.Teltaza.X1V1Gateway

    Public NotInheritable Class X1V1Soap
        Public Const Ns As String = "urn:x1v1gateway"
        Public Shared ReadOnly Soap11 As XNamespace = "http://schemas.xmlsoap.org/soap/envelope/"
        Public Shared ReadOnly Soap12 As XNamespace = "http://www.w3.org/2003/05/soap-envelope"
        Public Shared ReadOnly X As XNamespace = Ns

        Public Shared ReadOnly KnownTypes As Type() = {
            GetType(X1V1SecurityToken), GetType(XDSbDocumentMetadata), GetType(XDSbDocument),
            GetType(List(Of XDSbDocumentMetadata)), GetType(XDSbDocumentSet), GetType(XDSbStoredQueryFilter),
            GetType(X1V1SubscriptionPolicy), GetType(X1V1MPIPatient), GetType(PatientIdentifier),
            GetType(XDSbAssociationType), GetType(DSUBTopicExpression), GetType(XDSbQueryReturnType),
            GetType(XDSbStatus), GetType(Object()), GetType(Date?), GetType(List(Of String)), GetType(XDSbAssociations),
            GetType(X1V1ContextObject), GetType(List(Of X1V1ContextObject)), GetType(X1V1Patient), GetType(List(Of X1V1Patient)),
            GetType(X1V1PatientQueryFilter), GetType(Long?)}

        Public Shared Function ToXml(name As String, value As Object) As XElement
            Dim text As New Text.StringBuilder()
            Using w As XmlWriter = XmlWriter.Create(text)
                Call New DataContractSerializer(GetType(Object), name, Ns, KnownTypes).WriteObject(w, value)
            End Using
            Return XElement.Parse(text.ToString())
        End Function

        Public Shared Function FromXml(element As XElement) As Object
            Using r As XmlReader = XmlReader.Create(New IO.StringReader(element.ToString()))
                Return New DataContractSerializer(GetType(Object), element.Name.LocalName, Ns, KnownTypes).ReadObject(r)
            End Using
        End Function

        Public Shared Function Envelope(version As SoapVersion, header As IEnumerable(Of XElement), body As XElement) As XDocument
            Dim env As XNamespace = If(version = SoapVersion.Soap_v1_1, Soap11, Soap12)
            Return New XDocument(New XElement(env + "Envelope", New XElement(env + "Header", header), New XElement(env + "Body", body)))
        End Function

        Public Shared Function Fault(code As String, subcode As String, reason As String, detail As String) As XElement
            Return New XElement(X + "Fault", New XElement(X + "Code", code), New XElement(X + "Subcode", subcode),
                                New XElement(X + "Reason", reason), New XElement(X + "Detail", detail))
        End Function

        ''' <summary>The first element of the Body.</summary>
        Public Shared Function BodyContent(envelope As XDocument) As XElement
            Return envelope.Root.Elements().First(Function(e) e.Name.LocalName = "Body").Elements().FirstOrDefault()
        End Function

        Public Shared Function HeaderElement(envelope As XDocument, name As String) As XElement
            Dim header = envelope.Root.Elements().FirstOrDefault(Function(e) e.Name.LocalName = "Header")
            Return header?.Element(X + name)
        End Function
    End Class

End Namespace
