using System;
using System.Text;
using System.Security.Cryptography.X509Certificates;
using System.Security.Cryptography.Xml;
using System.Xml;

namespace RalnoVan
{
    public class Signature
    {
        [System.Runtime.InteropServices.DllImport("SignDll\\dedacns.dll")]
        private static extern unsafe IntPtr FirmaStream(string szStreamDaFirmare, string szNomeChiavePrivata, void* szErrorBuffer, int cErrorBuffer);
        [System.Runtime.InteropServices.DllImport("SignDll\\dedacns.dll")]
        private static extern unsafe IntPtr FirmaFile(string szStreamDaFirmare, string szNomeChiavePrivata, void* szErrorBuffer, int cErrorBuffer);
        [System.Runtime.InteropServices.DllImport("SignDll\\dedacns.dll")]
        private static extern unsafe int InizializzaAmbienteFirma(void* szErrorBuffer, int cErrorBuffer);

        public static unsafe string SignFile(string xmlPath, X509Certificate2 certificate)
        {
            IntPtr retPtr;
            string certificateSubject = certificate.GetNameInfo(X509NameType.SimpleName, false);

            byte[] buffer = new byte[4096];
            fixed (byte* pBuf = buffer)
            {
                System.Environment.CurrentDirectory = System.IO.Path.Combine(System.Environment.CurrentDirectory, "SignDll");
                int ret = InizializzaAmbienteFirma(pBuf, buffer.Length);
                if (ret < 0)
                {
                    System.Environment.CurrentDirectory = System.AppDomain.CurrentDomain.BaseDirectory;
                    string str = System.Text.Encoding.UTF8.GetString(buffer);
                    throw new Exception(str);
                }
                retPtr = FirmaFile(xmlPath, certificateSubject, pBuf, buffer.Length);
                if (retPtr.ToInt32() == 0)
                {
                    System.Environment.CurrentDirectory = System.AppDomain.CurrentDomain.BaseDirectory;
                    string str = System.Text.Encoding.UTF8.GetString(buffer);
                    throw new Exception(str);
                }

                System.Environment.CurrentDirectory = System.AppDomain.CurrentDomain.BaseDirectory;
            }
            string str2 = System.Runtime.InteropServices.Marshal.PtrToStringAnsi(retPtr);
            return str2;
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
