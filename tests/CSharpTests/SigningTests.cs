/*
 * The tests sign a small HL7 document with a certificate from signer.pfx, using RalnoVan.Signature
 * on a string and on a file. Each result is verified with SignedXml against the certificate's
 * public key, and edited copies must fail. The GarleTo.BlackBoxSignature path is expected to throw
 * at its licence check.
 */
using System;
using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.Security.Cryptography.Xml;
using System.Xml;
using Xunit;

public class SigningTests
{
    const string Cda = "<ClinicalDocument xmlns=\"urn:hl7-org:v3\"><id root=\"1.2\" extension=\"42\"/><component>text</component></ClinicalDocument>";

    internal static X509Certificate2 TestCertificate()
    {
        string path = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "signer.pfx");
        return new X509Certificate2(path, "test", X509KeyStorageFlags.Exportable);
    }

    static bool Verifies(string signed, X509Certificate2 cert)
    {
        // Keeping whitespace loads the text exactly as signed, since whitespace changes alter the
        // canonical form and break the digest.
        var doc = new XmlDocument { PreserveWhitespace = true };
        doc.LoadXml(signed);
        var signedXml = new SignedXml(doc);
        signedXml.LoadXml((XmlElement)doc.GetElementsByTagName("Signature", SignedXml.XmlDsigNamespaceUrl)[0]);
        // Verification uses the given certificate's key rather than any key carried in the
        // signature's KeyInfo.
        return signedXml.CheckSignature(cert.GetRSAPublicKey());
    }

    [Fact]
    public void SignStringVerifiesAndDetectsChanges()
    {
        var cert = TestCertificate();
        string signed = RalnoVan.Signature.SignString(Cda, cert);
        Assert.True(Verifies(signed, cert));
        // Changing the signed text changes the reference digest, so CheckSignature must return
        // false.
        Assert.False(Verifies(signed.Replace(">text<", ">other<"), cert));
    }

    [Fact]
    public void SignFileSignsTheFilesDocument()
    {
        var cert = TestCertificate();
        string path = System.IO.Path.GetTempFileName();
        System.IO.File.WriteAllText(path, Cda);
        string signed = RalnoVan.Signature.SignFile(path, cert);
        Assert.True(Verifies(signed, cert));
        Assert.False(Verifies(signed.Replace("extension=\"42\"", "extension=\"43\""), cert));
        // A missing path is expected to surface as FileNotFoundException rather than a signing
        // error.
        Assert.Throws<System.IO.FileNotFoundException>(() => RalnoVan.Signature.SignFile(path + ".missing", cert));
    }

    [Fact]
    public void SignStringFillsTheSignatureTemplateInPlace()
    {
        var cert = TestCertificate();
        string template = "<a><Signature xmlns=\"http://www.w3.org/2000/09/xmldsig#\"/><b>x</b></a>";
        var doc = new XmlDocument();
        doc.LoadXml(RalnoVan.Signature.SignString(template, cert));
        Assert.Equal(1, doc.GetElementsByTagName("Signature", SignedXml.XmlDsigNamespaceUrl).Count);
        // The template's empty Signature element is expected to be filled where it stands, so
        // exactly one remains and it stays first.
        Assert.Equal("Signature", doc.DocumentElement.FirstChild.LocalName);
        Assert.True(Verifies(doc.OuterXml, cert));
    }

    [Fact]
    public void BlackBoxSignDocumentIsRefusedAtTheLicenceCheck()
    {
        var cert = TestCertificate();
        var ex = Assert.ThrowsAny<Exception>(() => GarleTo.BlackBoxSignature.SignDocument(Cda, cert));
        // ThrowsAny accepts any exception type, and ToString includes inner exceptions, so the
        // word may come from a wrapped exception.
        Assert.Contains("licence", ex.ToString());
    }
}
