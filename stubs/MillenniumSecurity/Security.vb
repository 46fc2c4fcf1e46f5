' Stand-in for the Millennium.Security smart-card library (a device: the card reader). The card is a
' PKCS#12 file whose path is in the environment variable SMARTCARD_CERTIFICATE and whose password is
' the card's PIN; with no such file there is no reader. It shows no dialog: the PIN that the reader
' would ask for when the key is used is read from SMARTCARD_PIN.
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates

Namespace Millennium.Security

    Public Enum enTipoCertificato
        FirmaDigitale = 0
        Autenticazione = 1
        Cns = 2
    End Enum

    Public Class PinException
        Inherits Exception
        Public Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
    End Class

    Public Class X509Certificate2Extension
        ' Gives the card's PIN for the certificate's key; a wrong PIN is refused.
        Public Shared Sub SetPinForPrivateKey(ByVal cert As X509Certificate2, ByVal pin As String)
            If pin <> Environment.GetEnvironmentVariable("SMARTCARD_PIN") Then Throw New PinException("Pin errato", New CryptographicException("Pin errato"))
        End Sub
    End Class

    Public Class CertificateManager
        Public Shared PersonalCertStore As New Dictionary(Of String, X509Certificate2)

        ' The certificate of the card in the reader, with its key.
        Public Shared Function GetCertificateWithGui(ByVal tipo As enTipoCertificato) As X509Certificate2
            If SmartcardLibrary.SmartcardManager.GetManager().ListReaders.Count = 0 Then Return Nothing
            Return New X509Certificate2(SmartcardLibrary.SmartcardManager.CardFile, Environment.GetEnvironmentVariable("SMARTCARD_PIN"), X509KeyStorageFlags.Exportable)
        End Function
    End Class

End Namespace

Namespace Millennium.Security.SmartcardLibrary

    Public Class SmartcardManager
        Friend Shared ReadOnly Property CardFile As String
            Get
                Return Environment.GetEnvironmentVariable("SMARTCARD_CERTIFICATE")
            End Get
        End Property

        Public Shared Function GetManager() As SmartcardManager
            Return New SmartcardManager
        End Function

        Public ReadOnly Property ListReaders As List(Of String)
            Get
                Dim readers As New List(Of String)
                If Not String.IsNullOrEmpty(CardFile) AndAlso IO.File.Exists(CardFile) Then readers.Add(CardFile)
                Return readers
            End Get
        End Property
    End Class

End Namespace
