Option Compare Text

Imports System.IO
Imports System.Xml
Imports System.Windows.Forms
Imports System.ServiceModel.Configuration
Imports MedirLibrary.DocumentRepositoryManager

Namespace MedirLibraryInterfaces
    Module DocumentRepositoryInterface
        ''' <summary>
        ''' Reads the unsigned document and adds the signing time and a signature code under the
        ''' first legalAuthenticator. It then has the black box sign it, saves the result to
        ''' pathDocumentoFirmato and returns the signed XML string. Any failure (unreadable file,
        ''' malformed XML, no legalAuthenticator, signer error) shows a message box and returns
        ''' Nothing; nothing is written to errors.
        ''' </summary>
        Public Function FirmaDocumentoBlackBox(ByRef sicurezza As MedirLibrary.SosepeSecurity, ByRef errors As MedirLibrary.ErrorsManager, ByVal pathDocumentoDaFirmare As String, ByVal pathDocumentoFirmato As String, ByVal certFirma As Security.Cryptography.X509Certificates.X509Certificate2,
                                    ByVal codiceFiscaleMedico As String, ByVal oidMedico As String, ByVal servicesConfiguration As Configuration.Configuration) As String
            'In questa funzione si prepara il documento e si effettua la firma tramite la black box
            Try
                Dim docPreFirma As New Xml.XmlDocument
                Dim signedDocument As String = ""
                Dim sr As New IO.StreamReader(pathDocumentoDaFirmare)
                Dim stringdoc As String = sr.ReadToEnd
                sr.Close()
                ' The placeholder becomes the local UTC offset. "zz" gives the signed hours and
                ' "00" is literal, so UTC+2 yields "+0200"; minutes are always written as 00.
                stringdoc = stringdoc.Replace("[Ricetta.TimeZone]", System.DateTime.Now.ToString("zz00"))


                '0. Carica il documento xml in memoria
                docPreFirma.XmlResolver = Nothing
                docPreFirma.LoadXml(stringdoc)

                '1. Resetta il Xml da eventuali attributi primo di firmare
                Dim templateReader As XmlReader = System.Xml.XmlReader.Create(New IO.StringReader(docPreFirma.InnerXml))
                Dim docSignInput As XmlDocument = New XmlDocument()
                docSignInput.PreserveWhitespace = True
                docSignInput.Load(templateReader)

                '2. Crea o sovrascrive la dichiarazione tipo di encoding
                Dim newDeclaration As XmlDeclaration = docSignInput.CreateXmlDeclaration("1.0", Nothing, Nothing)
                newDeclaration.Encoding = "iso-8859-1"
                ' An XML declaration node is named "xml", and under Option Compare Text the test
                ' is case-insensitive. Replacing it keeps a single declaration, and the text
                ' handed to the signer names iso-8859-1.
                If docSignInput.FirstChild.Name = "xml" Then
                    docSignInput.ReplaceChild(newDeclaration, docSignInput.FirstChild)
                Else
                    docSignInput.InsertBefore(newDeclaration, docSignInput.FirstChild)
                End If

                '3. aggiunta data firmatario
                'Aggiungo come attributo di time preceduto da uno spazio: value="20100529121901"
                Dim nodeAttrtimestamp As XmlAttribute = docSignInput.CreateAttribute("value")
                ' Signing time with offset, e.g. 29 May 2010 12:19:01 at UTC+2 gives
                ' "20100529121901+0200".
                nodeAttrtimestamp.Value = System.DateTime.Now.ToString("yyyyMMddHHmmsszz00")
                Dim nodetimestamp As XmlNode = docSignInput.CreateNode(XmlNodeType.Element, "time", "")
                nodetimestamp.Attributes.Append(nodeAttrtimestamp)
                ' InsertAfter with Nothing as reference makes time the first child. Without a
                ' legalAuthenticator element, (0) returns Nothing and the call fails into the
                ' Catch.
                docSignInput.DocumentElement.GetElementsByTagName("legalAuthenticator")(0).InsertAfter(nodetimestamp, Nothing)

                '4. aggiunta tipologia di firma
                'si aggiunge come figlio di legalAuthenticator
                Dim codeAttribute As XmlAttribute = docSignInput.CreateAttribute("code")
                codeAttribute.Value = "S"
                Dim codeChildNode As XmlNode = docSignInput.CreateNode(XmlNodeType.Element, "signatureCode", "")
                codeChildNode.Attributes.Append(codeAttribute)
                ' signatureCode goes straight after time, so the children start with time,
                ' signatureCode.
                docSignInput.DocumentElement.GetElementsByTagName("legalAuthenticator")(0).InsertAfter(codeChildNode, nodetimestamp)

                '5. Effettua la firma del documento tramite la black box
                signedDocument = GarleTo.BlackBoxSignature.SignDocument(Replace(docSignInput.InnerXml, "xmlns=""""", "", , , CompareMethod.Text), certFirma, "")

                '7. Crea il documento Xml in memoria e lo formatta in modo da eliminare eventuali spazi/caratteri a capo aggiuntivi
                Dim readerOutput As XmlReader = System.Xml.XmlReader.Create(New IO.StringReader(signedDocument))
                Dim docOutputXml As XmlDocument = New XmlDocument()
                docOutputXml.PreserveWhitespace = True
                docOutputXml.Load(readerOutput)

                '8. Salva il documento
                docOutputXml.Save(pathDocumentoFirmato)

                Return signedDocument
            Catch ex As Exception
                MessageBox.Show(ex.Message)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Same flow for an assunzione document, but without the timezone placeholder, time or
        ''' signatureCode; the signer gets "MedicalRequestor", the element FirmaAssunzione appends
        ''' its signature tags to. The input is loaded without its whitespace; the signer's output is
        ''' saved as it is, so the saved signature still holds.
        ''' </summary>
        Public Function FirmaAssunzioneBlackBox(ByRef sicurezza As MedirLibrary.SosepeSecurity, ByRef errors As MedirLibrary.ErrorsManager, ByVal pathDocumentoDaFirmare As String, ByVal pathDocumentoFirmato As String, ByVal certFirma As Security.Cryptography.X509Certificates.X509Certificate2,
                                    ByVal codiceFiscaleMedico As String, ByVal oidMedico As String, ByVal servicesConfiguration As Configuration.Configuration) As String
            'In questa funzione si prepara il documento e si effettua la firma tramite la black box
            Try
                Dim docPreFirma As New Xml.XmlDocument
                Dim signedDocument As String = ""
                Dim sr As New IO.StreamReader(pathDocumentoDaFirmare)
                Dim stringdoc As String = sr.ReadToEnd
                sr.Close()

                '0. Carica il documento xml in memoria
                docPreFirma.XmlResolver = Nothing
                docPreFirma.LoadXml(stringdoc)

                '1. Resetta il Xml da eventuali attributi primo di firmare
                Dim templateReader As XmlReader = System.Xml.XmlReader.Create(New IO.StringReader(docPreFirma.InnerXml))
                Dim docSignInput As XmlDocument = New XmlDocument()
                docSignInput.Load(templateReader)

                '2. Crea o sovrascrive la dichiarazione tipo di encoding
                Dim newDeclaration As XmlDeclaration = docSignInput.CreateXmlDeclaration("1.0", Nothing, Nothing)
                newDeclaration.Encoding = "iso-8859-1"
                If docSignInput.FirstChild.Name = "xml" Then
                    docSignInput.ReplaceChild(newDeclaration, docSignInput.FirstChild)
                Else
                    docSignInput.InsertBefore(newDeclaration, docSignInput.FirstChild)
                End If

                '5. Effettua la firma del documento tramite la black box
                signedDocument = GarleTo.BlackBoxSignature.SignDocument(Replace(docSignInput.InnerXml, "xmlns=""""", "", , , CompareMethod.Text), certFirma, "MedicalRequestor")

                '7. Crea il documento Xml in memoria e lo formatta in modo da eliminare eventuali spazi/caratteri a capo aggiuntivi
                Dim readerOutput As XmlReader = System.Xml.XmlReader.Create(New IO.StringReader(signedDocument))
                Dim docOutputXml As XmlDocument = New XmlDocument()
                docOutputXml.PreserveWhitespace = True
                docOutputXml.Load(readerOutput)

                '8. Salva il documento
                docOutputXml.Save(pathDocumentoFirmato)

                Return signedDocument
            Catch ex As Exception
                MessageBox.Show(ex.Message)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Like FirmaDocumentoBlackBox, but empty signature tags are placed under
        ''' legalAuthenticator before signing with RalnoVan.Signature.SignString, which takes no
        ''' third argument.
        ''' </summary>
        Public Function FirmaDocumento(ByRef sicurezza As MedirLibrary.SosepeSecurity, ByRef errors As MedirLibrary.ErrorsManager, ByVal pathDocumentoDaFirmare As String, ByVal pathDocumentoFirmato As String, ByVal certFirma As Security.Cryptography.X509Certificates.X509Certificate2,
                                    ByVal codiceFiscaleMedico As String, ByVal oidMedico As String, ByVal servicesConfiguration As Configuration.Configuration) As String
            'FUNZIONE DI FIRMA RICETTA
            Try
                Dim docPreFirma As New Xml.XmlDocument
                Dim signedDocument As String = ""
                Dim sr As New IO.StreamReader(pathDocumentoDaFirmare)
                Dim stringdoc As String = sr.ReadToEnd
                sr.Close()
                stringdoc = stringdoc.Replace("[Ricetta.TimeZone]", System.DateTime.Now.ToString("zz00"))


                '0. Carica il documento xml in memoria
                docPreFirma.XmlResolver = Nothing
                docPreFirma.LoadXml(stringdoc)

                '1. Resetta il Xml da eventuali attributi primo di firmare
                Dim templateReader As XmlReader = System.Xml.XmlReader.Create(New IO.StringReader(docPreFirma.InnerXml))
                Dim docSignInput As XmlDocument = New XmlDocument()
                docSignInput.PreserveWhitespace = True
                docSignInput.Load(templateReader)

                '2. Crea o sovrascrive la dichiarazione tipo di encoding
                Dim newDeclaration As XmlDeclaration = docSignInput.CreateXmlDeclaration("1.0", Nothing, Nothing)
                newDeclaration.Encoding = "iso-8859-1"
                If docSignInput.FirstChild.Name = "xml" Then
                    docSignInput.ReplaceChild(newDeclaration, docSignInput.FirstChild)
                Else
                    docSignInput.InsertBefore(newDeclaration, docSignInput.FirstChild)
                End If

                '3. aggiunta data firmatario
                'Aggiungo come attributo di time preceduto da uno spazio: value="20100529121901"
                Dim nodeAttrtimestamp As XmlAttribute = docSignInput.CreateAttribute("value")
                nodeAttrtimestamp.Value = System.DateTime.Now.ToString("yyyyMMddHHmmsszz00")
                Dim nodetimestamp As XmlNode = docSignInput.CreateNode(XmlNodeType.Element, "time", "")
                nodetimestamp.Attributes.Append(nodeAttrtimestamp)
                docSignInput.DocumentElement.GetElementsByTagName("legalAuthenticator")(0).InsertAfter(nodetimestamp, Nothing)

                '4. aggiunta tipologia di firma
                'si aggiunge come figlio di legalAuthenticator
                Dim codeAttribute As XmlAttribute = docSignInput.CreateAttribute("code")
                codeAttribute.Value = "S"
                Dim codeChildNode As XmlNode = docSignInput.CreateNode(XmlNodeType.Element, "signatureCode", "")
                codeChildNode.Attributes.Append(codeAttribute)
                docSignInput.DocumentElement.GetElementsByTagName("legalAuthenticator")(0).InsertAfter(codeChildNode, nodetimestamp)

                '4. Inserisce i tag di firma vuoti nel Xml
                Dim xmlTagsSign As Xml.XmlDocument = New XmlDocument
                ' Only FirstChild is imported, so MedirSignatureTags must return markup whose
                ' first node is the signature element, with no declaration ahead of it. ImportNode
                ' is required because the node belongs to another document.
                xmlTagsSign.LoadXml(MedirLibrary.UtilityDocumenti.MedirSignatureTags())
                Dim nodeElementSigner As XmlNode = docSignInput.ImportNode(xmlTagsSign.FirstChild, True)
                ' Resulting order under legalAuthenticator: time, signatureCode, signature tags,
                ' then the original children.
                docSignInput.DocumentElement.GetElementsByTagName("legalAuthenticator")(0).InsertAfter(nodeElementSigner, codeChildNode)
                '5. Effettua la firma del documento tramite la libreria Torviria
                signedDocument = RalnoVan.Signature.SignString(Replace(docSignInput.InnerXml, "xmlns=""""", "", , , CompareMethod.Text), certFirma)

                '7. Crea il documento Xml in memoria e lo formatta in modo da eliminare eventuali spazi/caratteri a capo aggiuntivi
                Dim readerOutput As XmlReader = System.Xml.XmlReader.Create(New IO.StringReader(signedDocument))
                Dim docOutputXml As XmlDocument = New XmlDocument()
                docOutputXml.PreserveWhitespace = True
                docOutputXml.Load(readerOutput)

                '8. Salva il documento
                docOutputXml.Save(pathDocumentoFirmato)

                Return signedDocument
            Catch ex As Exception
                MessageBox.Show(ex.Message)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Assunzione counterpart of FirmaDocumento: no timezone placeholder, time or
        ''' signatureCode. The signature tags become the last child of the first MedicalRequestor; a
        ''' document without that element ends in the Catch.
        ''' </summary>
        Public Function FirmaAssunzione(ByRef sicurezza As MedirLibrary.SosepeSecurity, ByRef errors As MedirLibrary.ErrorsManager, ByVal pathDocumentoDaFirmare As String, ByVal pathDocumentoFirmato As String, ByVal certFirma As Security.Cryptography.X509Certificates.X509Certificate2,
                                    ByVal codiceFiscaleMedico As String, ByVal oidMedico As String, ByVal servicesConfiguration As Configuration.Configuration) As String
            'FUNZIONE DI FIRMA ASSUNZIONE
            Try
                Dim docPreFirma As New Xml.XmlDocument
                Dim signedDocument As String = ""
                Dim sr As New IO.StreamReader(pathDocumentoDaFirmare)
                Dim stringdoc As String = sr.ReadToEnd
                sr.Close()

                '0. Carica il documento xml in memoria
                docPreFirma.XmlResolver = Nothing
                docPreFirma.LoadXml(stringdoc)

                '1. Resetta il Xml da eventuali attributi primo di firmare
                Dim templateReader As XmlReader = System.Xml.XmlReader.Create(New IO.StringReader(docPreFirma.InnerXml))
                Dim docSignInput As XmlDocument = New XmlDocument()
                docSignInput.Load(templateReader)

                '2. Crea o sovrascrive la dichiarazione tipo di encoding
                Dim newDeclaration As XmlDeclaration = docSignInput.CreateXmlDeclaration("1.0", Nothing, Nothing)
                newDeclaration.Encoding = "iso-8859-1"
                If docSignInput.FirstChild.Name = "xml" Then
                    docSignInput.ReplaceChild(newDeclaration, docSignInput.FirstChild)
                Else
                    docSignInput.InsertBefore(newDeclaration, docSignInput.FirstChild)
                End If


                '4. Inserisce i tag di firma vuoti nel Xml
                Dim xmlTagsSign As Xml.XmlDocument = New XmlDocument
                xmlTagsSign.LoadXml(MedirLibrary.UtilityDocumenti.MedirSignatureTags())
                Dim nodeElementSigner As XmlNode = docSignInput.ImportNode(xmlTagsSign.FirstChild, True)
                docSignInput.DocumentElement.GetElementsByTagName("MedicalRequestor")(0).AppendChild(nodeElementSigner)
                '5. Effettua la firma del documento tramite la libreria Torviria
                signedDocument = RalnoVan.Signature.SignString(Replace(docSignInput.InnerXml, "xmlns=""""", "", , , CompareMethod.Text), certFirma)

                '7. Crea il documento Xml in memoria e lo formatta in modo da eliminare eventuali spazi/caratteri a capo aggiuntivi
                Dim readerOutput As XmlReader = System.Xml.XmlReader.Create(New IO.StringReader(signedDocument))
                Dim docOutputXml As XmlDocument = New XmlDocument()
                docOutputXml.PreserveWhitespace = True
                docOutputXml.Load(readerOutput)

                '8. Salva il documento
                docOutputXml.Save(pathDocumentoFirmato)

                Return signedDocument
            Catch ex As Exception
                MessageBox.Show(ex.Message)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Sends the signed bytes to the document repository and returns {DocumentID,
        ''' RepositoryID}, the pair RecuperaDocumento takes. On failure it records a message in
        ''' errors and returns Nothing; exceptions raised after the reachability check do not leave
        ''' the function.
        ''' </summary>
        Public Function InviaDocumento(ByRef sicurezza As MedirLibrary.SosepeSecurity, ByRef errors As MedirLibrary.ErrorsManager, ByVal documento As Byte(), ByVal codiceFiscaleMedico As String, ByVal oidMedico As String, ByVal servicesConfiguration As Configuration.Configuration) As String()
            'La funzione prende il documento composto con le firme e lo invia all'Asl referente.
            Dim result(2) As String
            ' A failed ping returns before any channel is built.
            If Not MedirLibrary.UtilityNetwork.PingServer(sicurezza.nomeServer) Then
                errors.SetErrors("Si è verificato un errore in InviaDocumento: Server non raggiungibile")
                Return Nothing
            End If
            Dim ProvideAndRegisterReq As ProvideDocumentRequestType = New ProvideDocumentRequestType
            Dim prRegBody As ProvideDocumentRequest
            Dim prRegRes As ProvideDocumentResponse
            Try
                ' The endpoint is read by name from servicesConfiguration, not from the
                ' application config file.
                Using cf As ConfigurationChannelFactory(Of DocumentRepositoryManager.DocumentRepositoryPortType) = New ConfigurationChannelFactory(Of DocumentRepositoryManager.DocumentRepositoryPortType)("DocumentRepositoryPort_IssuedTokenForCertificateSecureConversationMutualCertificate11_policy", servicesConfiguration, Nothing)
                    ' Scoped certificates are chosen by target URI, so these addresses, built from
                    ' nomeServer and asl, have to match the STS and gateway addresses the binding
                    ' contacts.
                    cf.Credentials.ServiceCertificate.ScopedCertificates.Add(
                    New Uri("https://" + sicurezza.nomeServer + "/SecurityTokenServiceWS/" + sicurezza.asl + "/SecurityTokenService.svc/x509"), sicurezza.certificatoSecurity)
                    cf.Credentials.ServiceCertificate.ScopedCertificates.Add(
                    New Uri("https://" + sicurezza.nomeServer + "/GatewayWS/" + sicurezza.asl + "/Service.svc/DocumentRepository/saml"), sicurezza.certificatoServer)
                    ' The client authenticates with the CNS certificate.
                    cf.Credentials.ClientCertificate.Certificate = sicurezza.certificatoCNS
                    ' Finally aborts the factory on every path, success included. The Using's
                    ' Dispose then runs on an aborted factory instead of trying to close a faulted
                    ' one and masking the original exception.
                    Try
                        Dim DocumentManagerClient As DocumentRepositoryManager.DocumentRepositoryPortType = cf.CreateChannel
                        ProvideAndRegisterReq.Document = documento
                        prRegBody = New ProvideDocumentRequest(ProvideAndRegisterReq)
                        prRegRes = DocumentManagerClient.ProvideDocument(prRegBody)
                        If prRegRes IsNot Nothing Then
                            result(0) = prRegRes.ProvideDocumentResponse1.DocumentID
                            result(1) = prRegRes.ProvideDocumentResponse1.RepositoryID
                            Return result
                        Else
                            Return Nothing
                        End If
                    Catch ex As Exception
                        'GESTIONE ECCEZIONI
                        If TypeOf ex.InnerException Is ServiceModel.FaultException Then
                            Dim fault As ServiceModel.FaultException = ex.InnerException
                            cf.Abort()
                            Throw fault
                        Else
                            cf.Abort()
                            If Not ex.InnerException Is Nothing Then
                                Throw ex.InnerException
                            Else
                                errors.SetErrors("Si è verificato un errore in InviaDocumento: " + ex.Message)
                                Return Nothing
                            End If
                        End If
                    Finally
                        'ANNULLA LE MODIFICHE NON INVIATE DEL CANALE
                        cf.Abort()
                    End Try
                End Using
            Catch ex As Exception
                errors.SetErrors("Si è verificato un errore in InviaDocumento: " + ex.Message)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Downloads the document identified by documentId and repositoryId and returns it as text,
        ''' with the same channel setup and error handling as InviaDocumento.
        ''' </summary>
        Public Function RecuperaDocumento(ByRef sicurezza As MedirLibrary.SosepeSecurity, ByRef errors As MedirLibrary.ErrorsManager, ByVal documentId As String, ByVal repositoryId As String, ByVal codiceFiscaleMedico As String, ByVal oidMedico As String, ByVal servicesConfiguration As Configuration.Configuration) As String
            'La funzione permette lo scaricamento del documento identificato da DocumentId e RepositoryId
            If Not MedirLibrary.UtilityNetwork.PingServer(sicurezza.nomeServer) Then
                errors.SetErrors("Si è verificato un errore in RecuperaDocumento: Server non raggiungibile")
                Return Nothing
            End If
            Dim RetrieveDocumentReq As RetrieveDocumentRequestType = New RetrieveDocumentRequestType
            Dim reqBody As RetrieveDocumentRequest = New RetrieveDocumentRequest
            Dim RetrieveDocRes As RetrieveDocumentResponse
            Try
                Using cf As ConfigurationChannelFactory(Of DocumentRepositoryManager.DocumentRepositoryPortType) = New ConfigurationChannelFactory(Of DocumentRepositoryManager.DocumentRepositoryPortType)("DocumentRepositoryPort_IssuedTokenForCertificateSecureConversationMutualCertificate11_policy", servicesConfiguration, Nothing)
                    cf.Credentials.ServiceCertificate.ScopedCertificates.Add(
                    New Uri("https://" + sicurezza.nomeServer + "/SecurityTokenServiceWS/" + sicurezza.asl + "/SecurityTokenService.svc/x509"), sicurezza.certificatoSecurity)
                    cf.Credentials.ServiceCertificate.ScopedCertificates.Add(
                    New Uri("https://" + sicurezza.nomeServer + "/GatewayWS/" + sicurezza.asl + "/Service.svc/DocumentRepository/saml"), sicurezza.certificatoServer)
                    cf.Credentials.ClientCertificate.Certificate = sicurezza.certificatoCNS
                    Try
                        Dim DocumentManagerClient As DocumentRepositoryManager.DocumentRepositoryPortType = cf.CreateChannel
                        ' Every space is removed, including inner ones. A Nothing id fails with no
                        ' inner exception and is recorded in errors.
                        RetrieveDocumentReq.RepositoryID = repositoryId.Replace(" ", "")
                        RetrieveDocumentReq.DocumentID = documentId.Replace(" ", "")
                        reqBody = New RetrieveDocumentRequest(RetrieveDocumentReq)
                        RetrieveDocRes = DocumentManagerClient.RetrieveDocument(reqBody)
                        If RetrieveDocRes IsNot Nothing Then
                            Dim doc As Byte() = RetrieveDocRes.RetrieveDocumentResponse1.Document
                            ' The bytes are decoded as UTF-8 whatever encoding the document's own
                            ' declaration names.
                            Dim docEncoding As Text.Encoding = Text.Encoding.UTF8
                            Dim stringDocument As String = docEncoding.GetString(doc)
                            Return stringDocument
                        Else
                            Return Nothing
                        End If
                    Catch ex As Exception
                        'GESTIONE ECCEZIONI
                        If TypeOf ex.InnerException Is ServiceModel.FaultException Then
                            Dim fault As ServiceModel.FaultException = ex.InnerException
                            cf.Abort()
                            Throw fault
                        Else
                            cf.Abort()
                            If Not ex.InnerException Is Nothing Then
                                Throw ex.InnerException
                            Else
                                errors.SetErrors("Si è verificato un errore in RecuperaDocumento: " + ex.Message)
                                Return Nothing
                            End If
                        End If
                    Finally
                        'ANNULLA LE MODIFICHE NON INVIATE DEL CANALE
                        cf.Abort()
                    End Try
                End Using
            Catch ex As Exception
                errors.SetErrors("Si è verificato un errore in RecuperaDocumento: " + ex.Message)
                Return Nothing
            End Try
        End Function
    End Module
End Namespace
