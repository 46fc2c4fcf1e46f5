using System;
using System.Text;
using System.Security.Cryptography.X509Certificates;
using System.Security.Cryptography.Xml;
using System.Xml;

namespace RalnoVan
{
    public class Signature
    {
        public static string SignFile(string xmlPath, X509Certificate2 certificate)
        {
            return SignString(System.IO.File.ReadAllText(xmlPath), certificate);
        }

        /// <summary>
        /// Signs the document with the certificate's private key: an enveloped RSA-SHA256
        /// signature over the whole document, with the certificate as key info. An empty
        /// xmldsig Signature template in the document is replaced, in its place, by the
        /// computed signature; without one the signature is appended to the root element.
        /// </summary>
        public static string SignString(string xmlDoc, X509Certificate2 certificate)
        {
            var document = new XmlDocument { PreserveWhitespace = true };
            document.LoadXml(xmlDoc);

            XmlNode template = document.GetElementsByTagName("Signature", SignedXml.XmlDsigNamespaceUrl)[0];
            XmlNode parent = template != null ? template.ParentNode : document.DocumentElement;
            XmlNode next = template != null ? template.NextSibling : null;
            if (template != null) parent.RemoveChild(template);

            var signer = new SignedXml(document) { SigningKey = certificate.GetRSAPrivateKey() };
            signer.SignedInfo.SignatureMethod = SignedXml.XmlDsigRSASHA256Url;
            var reference = new Reference("") { DigestMethod = SignedXml.XmlDsigSHA256Url };
            reference.AddTransform(new XmlDsigEnvelopedSignatureTransform());
            signer.AddReference(reference);
            signer.KeyInfo = new KeyInfo();
            signer.KeyInfo.AddClause(new KeyInfoX509Data(certificate));
            signer.ComputeSignature();

            parent.InsertBefore(document.ImportNode(signer.GetXml(), true), next);
            return document.OuterXml;
        }


        private static string DateTimeToCanonicalRepresentation()
        {
            DateTime utcDate = DateTime.Now.ToUniversalTime();
            return utcDate.Year.ToString("0000") + "-" + utcDate.Month.ToString("00") + "-" + utcDate.Day.ToString("00") +
                "T" + utcDate.Hour.ToString("00") + ":" + utcDate.Minute.ToString("00") + ":" + utcDate.Second.ToString("00") + "Z";
        }

    }
}
