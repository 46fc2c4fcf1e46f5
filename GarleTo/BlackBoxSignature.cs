/*
 * Signs an XML string with an enveloped XAdES signature and returns the signed markup with an
 * ISO-8859-1 declaration. The text is parsed with System.Xml to drop any declaration, then
 * reloaded into the signing library's DOM. It is digested through one whole-document reference and
 * signed with the certificate as key info plus XAdES qualifying properties. The signature element
 * is then moved, and the result is parsed again with System.Xml to set the declaration. SetLicense
 * runs at the start of the signing and loading entry points, before any library object is created.
 */
using SBUtils;
using SBX509;
using SBXMLAdESIntf;
using SBXMLCore;
using SBXMLSec;
using SBXMLSig;
using SBXMLTransform;
using System;
using System.IO;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Xml;
namespace GarleTo
{
    public class BlackBoxSignature
    {
        /// <summary>
        /// Passes an empty container name, so the signature goes to the default place before
        /// assignedEntity inside legalAuthenticator.
        /// </summary>
        public static string SignDocument(string xmlDocumentToSign, X509Certificate2 certFirma)
        {
            return SignDocument(xmlDocumentToSign, certFirma, string.Empty);
        }

        /// <summary>
        /// Converte una stringa in uno stream
        /// </summary>
        /// <param name="s"></param>
        /// <returns></returns>
        public static Stream GenerateStreamFromString(string s)
        {
            var stream = new MemoryStream();
            // The writer is not disposed, because disposing a StreamWriter closes its stream; the
            // caller owns the returned stream and must dispose it, as SignDocument does with its
            // using block.
            var writer = new StreamWriter(stream);
            writer.Write(s);
            writer.Flush();
            // After writing, Position sits at the end, so a reader would see no data unless the
            // stream is rewound to zero.
            stream.Position = 0;
            return stream;
        }

        public static string SignDocument(string xmlDocumentToSign, X509Certificate2 certFirma, string tagContainerForSign)
        {
            SetLicense();

            byte[] encodedString;

            // Creo una stringa in utf-8
            encodedString = Encoding.UTF8.GetBytes(xmlDocumentToSign);
            var msg       = Encoding.UTF8.GetString(encodedString);

            var parsedDocument = new XmlDocument();
            parsedDocument.LoadXml(msg);


            // A leading XML declaration is dropped, so the InnerXml given to the signing DOM
            // starts with the document content and names no encoding of its own.
            if (parsedDocument.FirstChild.Name == "xml") parsedDocument.RemoveChild(parsedDocument.FirstChild);

            var document = new TElXMLDOMDocument();
            using (var stream = GenerateStreamFromString(parsedDocument.InnerXml))
            {
                document.LoadFromStream(stream, "utf-8",true);
            }


            // A single reference covers the whole document through the document element;
            // "rootReference" is the Id it carries in the signature.
            var refs = new TElXMLReferenceList();
            var root = new TElXMLReference();
            root.URINode           = document.DocumentElement;
            root.URI               = "#xpointer(/)";
            root.ID                = "rootReference";
            root.DigestMethod      = 3;

            // The enveloped transform leaves the Signature element out of the digest, because the
            // signature is saved inside the same document it signs.
            var transform = new TElXMLEnvelopedSignatureTransform();

            root.TransformChain.Add(transform);
            refs.Add(root);

            using (var signer = new TElXMLSigner())
            {
                try
                {
                    signer.SignatureType         = 4;
                    signer.CanonicalizationMethod = 7;
                    signer.SignatureMethodType    = 0;
                    signer.SignatureMethod        = 3;
                    signer.References             = refs;

                    signer.IncludeKey = true;


                    // IncludeKey puts this key info in the output, holding the certificate
                    // converted from the .NET certificate.
                    var keyInfoData = new TElXMLKeyInfoX509Data(false);
                    keyInfoData.Certificate = new TElX509Certificate();

                    keyInfoData.Certificate.FromX509Certificate2(certFirma);

                    ((TElXMLSigProcessor) signer).KeyData = keyInfoData;

                    // Generate builds the qualifying properties from the settings made before it,
                    // so version, policy qualifier, signing time and form must be set first. The
                    // signing time is the call moment in UTC.
                    var qualifier = new TElXAdESSigner();
                    signer.XAdESProcessor                = qualifier;

                    qualifier.XAdESVersion              = 3;

                    qualifier.PolicyId.SigPolicyId.IdentifierQualifier = 1;

                    qualifier.SigningTime = DateTime.Now.ToUniversalTime();

                    qualifier.XAdESForm = 2;
                    qualifier.Generate();

                    qualifier.QualifyingProperties.XAdESPrefix           = "#default";
                    keyInfoData.IncludeDataParams    = 8;
                    keyInfoData.IncludeKeyValue      = false;

                    // Reference digests are computed before GenerateSignature signs the SignedInfo
                    // that holds them.
                    signer.UpdateReferencesDigest();

                    signer.GenerateSignature();
                    signer.Signature.SignaturePrefix = "#default";

                    // Save writes the signature into the document at this node. The variable is
                    // then pointed at the signature's own element, so its ParentNode is the
                    // element that received it.
                    var signatureNode = root.URINode;
                    try
                    {
                        signer.Signature.SignedInfo.SigPropRef.DigestMethod = 3;
                        signer.Save(ref signatureNode);

                        signatureNode = signer.Signature.XMLElement;

                        // A deep copy goes into the named container and the original is removed.
                        // If the name isn't found, for example a container tag absent from the
                        // document, the signature stays where Save put it.
                        if (!string.IsNullOrEmpty(tagContainerForSign))
                        {
                            if (signatureNode.ParentNode.FindNode(tagContainerForSign) != null)
                            {
                                signatureNode.ParentNode.FindNode(tagContainerForSign).AppendChild(signatureNode.CloneNode(true));
                                signatureNode.ParentNode.RemoveChild(signatureNode);
                            }
                        }
                        else
                        {
                            // The copy goes before the assignedEntity child of legalAuthenticator.
                            // If either node is missing, the signature is left in place. Moving it
                            // keeps the digested content unchanged, because the enveloped
                            // transform excludes the Signature element.
                            var legalAuthenticatorNode = signatureNode.ParentNode.FindNode("legalAuthenticator");
                            if (legalAuthenticatorNode!=null)
                            {
                                var assignedEntityNode = legalAuthenticatorNode.FindNode("assignedEntity");
                                if (assignedEntityNode!= null )
                                {
                                    signatureNode.ParentNode.FindNode("legalAuthenticator").InsertBefore(signatureNode.CloneNode(true), assignedEntityNode);
                                    signatureNode.ParentNode.RemoveChild(signatureNode);
                                }
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        throw ex;
                    }
                }
                catch (Exception ex)
                {
                    throw ex;
                }
            }

            // The library DOM is parsed again with System.Xml so that a declaration with encoding
            // iso-8859-1 either replaces the existing one or is added first. The returned InnerXml
            // then starts with that declaration.
            var outputDocument = new XmlDocument();
            
           
            outputDocument.LoadXml(document.OuterXML);
            var decl = outputDocument.CreateXmlDeclaration("1.0", null, null);
            decl.Encoding = "iso-8859-1";


            if (outputDocument.FirstChild.Name == "xml")
                outputDocument.ReplaceChild(decl, outputDocument.FirstChild);
            else
                outputDocument.InsertBefore(decl, outputDocument.FirstChild);
            return outputDocument.InnerXml;
        }

        public static TElXMLDOMDocument LoadDocumentFromPath(string xmlDocumentToSign, X509Certificate2 certFirma, string tagContainerForSign,
             string documentPath)
        {
            SetLicense();

            // Create a node containing an XML document to be signed.
            var content  = new TElXMLDOMDocument();

            FileStream fs = null;

            try
            {
                fs = new FileStream(documentPath, FileMode.Open, FileAccess.Read);
                // The file is opened read-only and decoded as ISO-8859-1 into a new library DOM.
                content.LoadFromStream(fs, "iso-8859-1", true);
            }
            catch
            {
                fs?.Close();
                throw;
            }

            // Errors reach the caller; fs is closed here once the document is loaded.
            if (fs != null)
                fs.Close();
           
            return content;
        }
        

        /// <summary>
        /// Sets the library's global license key.
        /// </summary>
        private static void SetLicense()
        {
            __Global.SetLicenseKey("YOUR_SECUREBLACKBOX_LICENSE_KEY");
        }
    }
}
