/*
 * STAND-IN for the SecureBlackBox XML/XAdES signing library, which no package registry serves.
 * It holds only the types and members that GarleTo/BlackBoxSignature.cs calls, written
 * from those calls. The signing work is done with System.Security.Cryptography.Xml (an enveloped
 * RSA-SHA256 signature over the whole document, with the certificate as key info).
 * Licence: this stand-in accepts no key at all, so SetLicenseKey always refuses.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Security.Cryptography.X509Certificates;
using System.Security.Cryptography.Xml;
using System.Text;
using System.Xml;

namespace SBUtils
{
    public static class __Global
    {
        public static void SetLicenseKey(string key)
        {
            throw new InvalidOperationException("SecureBlackBox: licence key refused");
        }
    }
}

namespace SBXMLCore
{
    public class TElXMLDOMNode
    {
        public TElXMLDOMNode(XmlNode node) { Node = node; }
        public XmlNode Node { get; protected set; }

        internal static TElXMLDOMNode Wrap(XmlNode node) { return node == null ? null : new TElXMLDOMNode(node); }

        public TElXMLDOMNode ParentNode { get { return Wrap(Node.ParentNode); } }

        /// <summary>First descendant element with the given local name, or null.</summary>
        public TElXMLDOMNode FindNode(string name)
        {
            foreach (XmlNode n in Node.SelectNodes(".//*"))
                if (n.LocalName == name) return Wrap(n);
            return null;
        }

        public TElXMLDOMNode CloneNode(bool deep) { return Wrap(Node.CloneNode(deep)); }
        public TElXMLDOMNode AppendChild(TElXMLDOMNode child) { return Wrap(Node.AppendChild(child.Node)); }
        public TElXMLDOMNode RemoveChild(TElXMLDOMNode child) { return Wrap(Node.RemoveChild(child.Node)); }
        public TElXMLDOMNode InsertBefore(TElXMLDOMNode child, TElXMLDOMNode refChild) { return Wrap(Node.InsertBefore(child.Node, refChild.Node)); }
    }

    public class TElXMLDOMDocument : TElXMLDOMNode
    {
        public TElXMLDOMDocument() : base(new XmlDocument { PreserveWhitespace = true }) { }
        public XmlDocument Document { get { return (XmlDocument)Node; } }

        public void LoadFromStream(Stream stream, string encoding, bool preserveWhitespace)
        {
            using (var reader = new StreamReader(stream, Encoding.GetEncoding(encoding), false, 4096, true))
                Document.LoadXml(reader.ReadToEnd());
        }

        public TElXMLDOMNode DocumentElement { get { return Wrap(Document.DocumentElement); } }
        public string OuterXML { get { return Document.OuterXml; } }
    }
}

namespace SBXMLTransform
{
    public class TElXMLTransform { }
    public class TElXMLEnvelopedSignatureTransform : TElXMLTransform { }
    public class TElXMLTransformChain : List<TElXMLTransform> { }
}

namespace SBXMLSec
{
    public class TElXMLReference
    {
        public SBXMLCore.TElXMLDOMNode URINode { get; set; }
        public string URI { get; set; }
        public string ID { get; set; }
        public int DigestMethod { get; set; }
        public SBXMLTransform.TElXMLTransformChain TransformChain { get; } = new SBXMLTransform.TElXMLTransformChain();
    }

    public class TElXMLReferenceList : List<TElXMLReference> { }
}

namespace SBX509
{
    public class TElX509Certificate
    {
        public X509Certificate2 Certificate { get; private set; }
        public void FromX509Certificate2(X509Certificate2 certificate) { Certificate = certificate; }
    }
}

namespace SBXMLAdESIntf
{
    public class TElXAdESSigner
    {
        public class TPolicyQualifier { public int IdentifierQualifier { get; set; } }
        public class TPolicyId { public TPolicyQualifier SigPolicyId { get; } = new TPolicyQualifier(); }
        public class TQualifyingProperties { public string XAdESPrefix { get; set; } public XmlElement Element { get; internal set; } }

        public int XAdESVersion { get; set; }
        public int XAdESForm { get; set; }
        public DateTime SigningTime { get; set; }
        public TPolicyId PolicyId { get; } = new TPolicyId();
        public TQualifyingProperties QualifyingProperties { get; private set; }

        /// <summary>Builds the qualifying properties (signing time) from the settings made before.</summary>
        public void Generate()
        {
            // XAdESVersion, XAdESForm, PolicyId and XAdESPrefix are ignored and only SigningTime
            // is written, whereas the library builds the qualifying properties from these
            // settings.
            var doc = new XmlDocument();
            var qp = doc.CreateElement("QualifyingProperties", "http://uri.etsi.org/01903/v1.3.2#");
            var time = doc.CreateElement("SigningTime", qp.NamespaceURI);
            time.InnerText = XmlConvert.ToString(SigningTime, XmlDateTimeSerializationMode.Utc);
            qp.AppendChild(time);
            QualifyingProperties = new TQualifyingProperties { Element = qp };
        }
    }
}

namespace SBXMLSig
{
    public class TElXMLKeyInfoX509Data
    {
        public TElXMLKeyInfoX509Data(bool ownCertificate) { }
        public SBX509.TElX509Certificate Certificate { get; set; }
        public int IncludeDataParams { get; set; }
        public bool IncludeKeyValue { get; set; }
    }

    public class TElXMLSignature
    {
        public class TSigPropRef { public int DigestMethod { get; set; } }
        public class TSignedInfo { public TSigPropRef SigPropRef { get; } = new TSigPropRef(); }

        public string SignaturePrefix { get; set; }
        public TSignedInfo SignedInfo { get; } = new TSignedInfo();
        public XmlElement Element { get; internal set; }
        public SBXMLCore.TElXMLDOMNode XMLElement { get; internal set; }
    }

    public class TElXMLSigProcessor
    {
        public TElXMLKeyInfoX509Data KeyData { get; set; }
    }

    public class TElXMLSigner : TElXMLSigProcessor, IDisposable
    {
        private SignedXml _signedXml;

        public int SignatureType { get; set; }
        public int CanonicalizationMethod { get; set; }
        public int SignatureMethodType { get; set; }
        public int SignatureMethod { get; set; }
        public bool IncludeKey { get; set; }
        public SBXMLSec.TElXMLReferenceList References { get; set; }
        public SBXMLAdESIntf.TElXAdESSigner XAdESProcessor { get; set; }
        public TElXMLSignature Signature { get; private set; }

        /// <summary>Prepares the enveloped RSA-SHA256 signature over the document of the first reference.</summary>
        public void UpdateReferencesDigest()
        {
            var document = References[0].URINode.Node.OwnerDocument;
            var certificate = KeyData.Certificate.Certificate;
            _signedXml = new SignedXml(document) { SigningKey = certificate.GetRSAPrivateKey() };
            // SignatureMethod, SignatureMethodType and CanonicalizationMethod are ignored;
            // RSA-SHA256 with SignedXml's default canonicalization is always used, whereas the
            // library signs with the chosen methods.
            _signedXml.SignedInfo.SignatureMethod = SignedXml.XmlDsigRSASHA256Url;
            foreach (var r in References)
            {
                // Every reference covers the whole document with SHA-256, ignoring the reference's
                // URI and DigestMethod, whereas the library honours them.
                var reference = new Reference("") { Id = r.ID, DigestMethod = SignedXml.XmlDsigSHA256Url };
                foreach (var t in r.TransformChain)
                    if (t is SBXMLTransform.TElXMLEnvelopedSignatureTransform) reference.AddTransform(new XmlDsigEnvelopedSignatureTransform());
                _signedXml.AddReference(reference);
            }
            if (IncludeKey)
            {
                _signedXml.KeyInfo = new KeyInfo();
                // Only the certificate is written. The ownCertificate flag, IncludeDataParams and
                // IncludeKeyValue are ignored, whereas the library uses them to choose the
                // X509Data contents and to add a KeyValue element.
                _signedXml.KeyInfo.AddClause(new KeyInfoX509Data(certificate));
            }
            if (XAdESProcessor != null && XAdESProcessor.QualifyingProperties != null)
            {
                var data = new DataObject();
                data.LoadXml(WrapObject(XAdESProcessor.QualifyingProperties.Element));
                _signedXml.AddObject(data);
            }
        }

        private static XmlElement WrapObject(XmlElement content)
        {
            var doc = new XmlDocument();
            var obj = doc.CreateElement("Object", SignedXml.XmlDsigNamespaceUrl);
            obj.AppendChild(doc.ImportNode(content, true));
            return obj;
        }

        public void GenerateSignature()
        {
            _signedXml.ComputeSignature();
            Signature = new TElXMLSignature { Element = _signedXml.GetXml() };
        }

        /// <summary>Writes the signature into the document as the last child of the given node.</summary>
        public void Save(ref SBXMLCore.TElXMLDOMNode node)
        {
            var element = node.Node.OwnerDocument.ImportNode(Signature.Element, true);
            node.Node.AppendChild(element);
            Signature.XMLElement = new SBXMLCore.TElXMLDOMNode(element);
        }

        public void Dispose() { _signedXml = null; }
    }
}
