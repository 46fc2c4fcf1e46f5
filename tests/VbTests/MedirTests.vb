' Tests the IntegrazioneMedirCom jobs that work without the services: Initialize with the card
' certificate and PIN, document and assunzione signing, IUP generation, XSL formatting and a
' service job whose connection fails. Each test instance creates a temp folder and sets
' SMARTCARD_CERTIFICATE and SMARTCARD_PIN; Initialized then builds a new object with the given
' defaultCertPin. AnswerForms, also used by MedirServicesTests, answers the dialogs a job shows
' while the job blocks the test thread in its modal loop.
Imports System.Security.Cryptography.Xml
Imports System.Xml
Imports MedirLibrary.MedirLibrary

' IntegrazioneMedirCom as its COM client uses it, with the smart-card stand-in holding signer.pfx (PIN "test").
<Collection("Medir")>
Public Class MedirTests
    ''' <summary>
    ''' FirmaDocumento writes signatureCode under legalAuthenticator, so that element must exist in
    ''' the recipe to be signed.
    ''' </summary>
    Private Const Ricetta As String = "<ClinicalDocument><legalAuthenticator><assignedEntity/></legalAuthenticator></ClinicalDocument>"
    Private ReadOnly infoPath As String = Path.Combine(Path.GetTempPath(), "medir-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly source As String = Path.Combine(infoPath, "ricetta.xml"), signed As String = Path.Combine(infoPath, "firmata.xml")

    Public Sub New()
        Directory.CreateDirectory(infoPath)
        Environment.SetEnvironmentVariable("SMARTCARD_CERTIFICATE", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "signer.pfx"))
        Environment.SetEnvironmentVariable("SMARTCARD_PIN", "test")
    End Sub

    Private Function Initialized(ByVal pin As String) As IntegrazioneMedirCom
        Dim medir As New IntegrazioneMedirCom()
        medir.defaultCertPin = pin
        ' The doctor code also names the stored PIN file checked in
        ' InitializeAsksThePinInItsFormAndKeepsIt.
        medir.Initialize(infoPath, "RSWGHZ06Y29J294M", True)
        Return medir
    End Function

    ' Answers, while the job runs, each form that it shows (the job's modal loop runs the timer).
    Friend Shared Function AnswerForms(ByVal answer As Action(Of System.Windows.Forms.Form)) As System.Windows.Forms.Timer
        ' A WinForms timer ticks through the message loop of the thread that created it, so Tick
        ' runs during the job's modal loop, about every 200 ms.
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   ' The form list is copied first because answering can close a
                                   ' form and change OpenForms during the loop.
                                   For Each form In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form).ToList()
                                       ' Forms that are not visible are skipped, so only dialogs
                                       ' on screen are answered.
                                       If form.Visible Then answer(form)
                                   Next
                               End Sub
        ' The caller must Stop the returned timer after the job; otherwise it keeps answering the
        ' forms of later calls.
        timer.Start()
        Return timer
    End Function

    <Fact>
    Public Sub InitializeFindsTheCardCertificatesAndTheServicesConfiguration()
        Dim medir = Initialized("test")
        Assert.True(String.IsNullOrEmpty(medir.GetErrors()))
        Assert.True(medir.SmartCardReady)
    End Sub

    <Fact>
    Public Sub InitializeReportsAWrongPinOrAMissingReader()
        ' A defaultCertPin that does not open the certificate leaves "Pin errato" in the errors.
        Assert.Contains("Pin errato", Initialized("0000").GetErrors())
        ' Without the certificate variable Initialize reports no reader; the constructor sets it
        ' again for the next test.
        Environment.SetEnvironmentVariable("SMARTCARD_CERTIFICATE", Nothing)
        Dim medir = Initialized("test")
        Assert.False(medir.SmartCardReady)
        Assert.Contains("Lettore di Smart Card assente", medir.GetErrors())
    End Sub

    <Fact>
    Public Sub AServiceJobWithoutTheServicesReportsTheFailedConnection()
        Dim medir = Initialized("test")
        ' The services host only runs during MedirServicesTests, so here the job returns Nothing
        ' and the message holds the job name and ConnectFailure.
        Assert.Null(medir.IdentificaPaziente("BNCNNA70B41H501X", "RSWGHZ06Y29J294M"))
        Assert.Contains("IdentificaPaziente: Error: ConnectFailure", medir.GetErrors())
    End Sub

    <Fact>
    Public Sub GeneraIUPAndFormatCDA2()
        Assert.StartsWith("11114ko", New IntegrazioneMedirCom().GeneraIUP("12345"))
        Dim xsl = Path.Combine(infoPath, "cda.xsl")
        File.WriteAllText(xsl, "<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform""><xsl:template match=""/"">Referto: <xsl:value-of select=""/doc/title""/></xsl:template></xsl:stylesheet>")
        ' FormatCDA2 applies the stylesheet at the given path and returns the output inside a body
        ' element.
        Assert.Contains("<body>Referto: Visita</body>", New IntegrazioneMedirCom().FormatCDA2("<doc><title>Visita</title></doc>", xsl))
    End Sub

    <Fact>
    Public Sub FirmaDocumentoSignsTheDocumentWithTheCardCertificate()
        Dim medir = Initialized("test")
        File.WriteAllText(source, Ricetta)
        Assert.NotNull(medir.FirmaDocumento(source, signed, "RSWGHZ06Y29J294M", "12345"))
        ' Whitespace is preserved because any change to it alters the digests and CheckSignature
        ' would fail.
        Dim doc As New XmlDocument With {.PreserveWhitespace = True}
        doc.Load(signed)
        Dim signer As New SignedXml(doc)
        ' CheckSignature without a key argument uses the key from the signature's KeyInfo, so it
        ' proves the document is unchanged since signing.
        signer.LoadXml(CType(doc.GetElementsByTagName("Signature", SignedXml.XmlDsigNamespaceUrl)(0), XmlElement))
        Assert.True(signer.CheckSignature())
        Assert.Equal("S", doc.SelectSingleNode("//legalAuthenticator/signatureCode/@code").Value)

        File.WriteAllText(source, "<Assunzione><MedicalRequestor/></Assunzione>")
        Assert.NotNull(medir.FirmaAssunzione(source, signed, "RSWGHZ06Y29J294M", "12345"))
        doc.Load(signed)
        ' For an assunzione the Signature element is placed inside MedicalRequestor rather than
        ' under the root.
        Assert.Equal("MedicalRequestor", doc.GetElementsByTagName("Signature", SignedXml.XmlDsigNamespaceUrl)(0).ParentNode.Name)
        signer = New SignedXml(doc)
        signer.LoadXml(CType(doc.GetElementsByTagName("Signature", SignedXml.XmlDsigNamespaceUrl)(0), XmlElement))
        Assert.True(signer.CheckSignature())
    End Sub

    <Fact>
    Public Sub InitializeAsksThePinInItsFormAndKeepsIt()
        Dim timer = AnswerForms(Sub(form)
                                    If TypeOf form Is MedirLibrary.frmPinSoSePe Then
                                        form.Controls.Find("txt_PinBpx", True)(0).Text = "test"
                                        CType(form.Controls.Find("cmdOk", True)(0), System.Windows.Forms.Button).PerformClick()
                                    End If
                                End Sub)
        ' An empty defaultCertPin makes Initialize show frmPinSoSePe, which the timer fills with
        ' the PIN and confirms.
        Dim medir = Initialized("")
        timer.Stop()
        Assert.True(String.IsNullOrEmpty(medir.GetErrors()))
        Assert.True(medir.SmartCardReady)
        ' The PIN entered is kept in the file named after the doctor code, without the PIN in
        ' plain text.
        Assert.DoesNotContain("test", File.ReadAllText(Path.Combine(infoPath, "RSWGHZ06Y29J294M_authCert_pin")))
        medir = New IntegrazioneMedirCom()
        ' A new object with False and no defaultCertPin still becomes ready, so Initialize reads
        ' the stored PIN instead of asking again.
        medir.Initialize(infoPath, "RSWGHZ06Y29J294M", False)
        Assert.True(String.IsNullOrEmpty(medir.GetErrors()))
        Assert.True(medir.SmartCardReady)
    End Sub

    <Fact>
    Public Sub FirmaDocumentoBlackBoxStopsAtTheLicenceRefusal()
        Dim medir = Initialized("test")
        File.WriteAllText(source, Ricetta)
        Dim shown = 0
        ' Closing each form refuses it; the count checks that the job shows exactly one form and
        ' stops, returning Nothing and writing no signed file.
        Dim timer = AnswerForms(Sub(form)
                                    shown += 1
                                    form.Close()
                                End Sub)
        Assert.Null(medir.FirmaDocumentoBlackBox(source, signed, "RSWGHZ06Y29J294M", "12345"))
        timer.Stop()
        Assert.Equal(1, shown)
        Assert.False(File.Exists(signed))
    End Sub
End Class
