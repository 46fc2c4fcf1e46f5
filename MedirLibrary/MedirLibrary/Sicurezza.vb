' Loads the X.509 certificates the program needs to talk to the MEDIR server and to authenticate
' and sign as a physician. The Sicurezza module offers a standalone path. In it, setServerCert
' reads two certificate file names from appConfig.xml beside the assembly, and
' GetCertificateWithGui lets the user pick a certificate from the current user's personal store by
' key usage. SosepeSecurity does the same work when integrated with smart cards: Initialize loads
' the server certificates, restores the physician's cached serials and encrypted PIN from files,
' then resolves the authentication and signing certificates and attaches the PIN. Its read-only
' properties then hand the loaded certificates to callers, and Option Compare Text makes every =
' string comparison here case-insensitive.
Option Compare Text

Imports System.Reflection
Imports System.Security.Cryptography.X509Certificates
Imports MedirLibrary.MedirLibrary


Namespace MedirLibrary
''' <summary>
''' Classe per la gestione della firma dei documenti
''' </summary>
Module Sicurezza

    ''' <summary>
    ''' Pin standard MEDIR (non il Pin del Bepassport)
    ''' </summary>
    Public Const Pin As String = "<PIN>"
    ''' <summary>
    ''' Set by setServerCert; they hold the certificates loaded from the files named by
    ''' certServerName and certSecurityName in appConfig.xml.
    ''' </summary>
    Public certificatoServer As X509Certificate2
    Public certificatoSecurity As X509Certificate2
    Private mmfInstance As New MMF
    ''' <summary>
    ''' Used by GetCertificateWithGui to attach the user's PIN to the chosen certificate's private
    ''' key.
    ''' </summary>
    Private certificateExtension As New X509Certificate2Extension
    ''' <summary>
    ''' Processo che carica i certificati di firma e sicurezza necessari per la comunicazione con il server MEDIR
    ''' </summary>
    Public Sub setServerCert()
        ' Get  path
        Dim pd As String = System.IO.Path.GetDirectoryName([Assembly].GetExecutingAssembly().Location)
        ' Fix path if DEBUG
        pd = Replace(pd, "\bin\Debug", "")

        ' Carico configurazione da file XML
        Dim doc As New Xml.XmlDocument
        ' Carica documento
        doc.Load(pd & "\appConfig.xml")
        'Carica il certificato 
        Dim certServerName As String = doc.SelectSingleNode("configuration/appSettings/certServerName").InnerText
        ' Both names are read before either file is checked; SelectSingleNode returns Nothing for
        ' a missing element, so a config without these keys fails on InnerText with a
        ' NullReferenceException.
        Dim certSecurityName As String = doc.SelectSingleNode("configuration/appSettings/certSecurityName").InnerText
        ' File names are relative to the assembly folder, with \bin\Debug removed so a debug build
        ' reads the files from the project folder; a missing file raises FileNotFoundException
        ' carrying the full path, and the server certificate is already assigned before the
        ' security file is checked.
        If System.IO.File.Exists(pd & "\" & certServerName) Then
            certificatoServer = New Security.Cryptography.X509Certificates.X509Certificate2(pd & "\" & certServerName)
        Else
            Throw New IO.FileNotFoundException("File di certificato non trovato: " & pd & "\" & certServerName, pd & "\" & certServerName)
        End If
        If System.IO.File.Exists(pd & "\" & certSecurityName) Then
            certificatoSecurity = New Security.Cryptography.X509Certificates.X509Certificate2(pd & "\" & certSecurityName)
        Else
            Throw New IO.FileNotFoundException("File di certificato non trovato: " & pd & "\" & certSecurityName, pd & "\" & certSecurityName)
        End If
    End Sub

    Private Sub ImpostaCertificati(ByVal codFis As String)

    End Sub


    ''' <summary>
    ''' Shows the Windows certificate picker over the CurrentUser personal store and returns the
    ''' user's choice, or Nothing when the dialog is cancelled or nothing is chosen.
    ''' </summary>
    Public Function GetCertificateWithGui(ByVal enTipoCertificato As enTipoCertificato, ByVal pin As String) As X509Certificate2
        Dim cert As X509Certificate2
        ' Apri lo store
        Dim certStore As New X509Store(StoreName.My, StoreLocation.CurrentUser)
        certStore.Open(OpenFlags.ReadOnly)

        'Ricava tutti i certificati
        Dim x509Certificates As X509Certificate2Collection = certStore.Certificates

        ' Seleziona il certificato in base alle proprietà necessarie
        Dim selectionMessage As String = "Seleziona un certificato"

        'usage flags 
        Dim _keyUsage As X509KeyUsageFlags
        ' Autenticazione maps to the DigitalSignature key usage and every other value, that is
        ' FirmaDigitale, maps to NonRepudiation; the Find below passes validOnly False, so
        ' certificates are matched on key usage alone, without requiring a valid chain or date.
        If enTipoCertificato = enTipoCertificato.Autenticazione Then
            _keyUsage = X509KeyUsageFlags.DigitalSignature
            selectionMessage = "Seleziona il certificato di autenticazione (Integrazione MEDIR Sardegna)"
        Else
            _keyUsage = X509KeyUsageFlags.NonRepudiation
            selectionMessage = "Seleziona il certificato di firma (Integrazione MEDIR Sardegna)"
        End If

        'optional parameter for trova by key usage 
        'specifies not to select expired certificate 
        x509Certificates = certStore.Certificates.Find(X509FindType.FindByKeyUsage, _keyUsage, False)

        ' Visualizza finestre di dialogo e lascia selezionare all'utente
        Dim selCertificates As X509Certificate2Collection = X509Certificate2UI.SelectFromCollection(x509Certificates, "Certificati", _
                                                                selectionMessage, X509SelectionFlag.SingleSelection)

        ' Restituive certificato selezionato
        If selCertificates.Count > 0 Then
            ' SingleSelection allows at most one item, so the first element of the returned
            ' collection is the chosen certificate.
            Dim iter As X509Certificate2Enumerator = selCertificates.GetEnumerator()
            iter.MoveNext()
            cert = iter.Current

            ' The pin argument is attached to the private key before the certificate is returned,
            ' so the caller receives it already bound to that PIN.
            certificateExtension.SetPinForPrivateKey(cert, pin)
        Else
            cert = Nothing
        End If

        ' Close and release the store.
        certStore.Close()

        ' The store is closed on both branches before returning.
        Return cert
    End Function


    ''' <summary>
    ''' Values are explicit (FirmaDigitale 0, Autenticazione 1); GetCertificateWithGui tests only
    ''' for Autenticazione and treats anything else as signing.
    ''' </summary>
    Public Enum enTipoCertificato
        FirmaDigitale = 0
        Autenticazione = 1
    End Enum

End Module
End Namespace

Namespace MedirLibrary
''' <summary>
''' Classe di sicurezza gestione certificati in modalità integrata con Millennium e SoSePe
''' </summary>
''' <remarks>
''' Da valorizzare in inizializzazione:
''' - Path di applicazione
''' - Path di sistema dove archiviare le impostazioni condivise (MEDIR_ID)
''' </remarks>
Friend Class SosepeSecurity

    ''' <summary>
    ''' Suffixes appended to the physician's fiscal code to name the per-physician cache files; for
    ''' fiscal code CF and folder P, Initialize uses P\CF_authCert_x509_serial,
    ''' P\CF_signCert_x509_serial and P\CF_authCert_pin.
    ''' </summary>
    Private Const authCertSerialSuffix As String = "_authCert_x509_serial"
    Private Const signCertSerialSuffix As String = "_signCert_x509_serial"
    Private Const authCertPINSuffix As String = "_authCert_pin"
    Private _certificatoServer As System.Security.Cryptography.X509Certificates.X509Certificate2
    Private _certificatoSecurity As System.Security.Cryptography.X509Certificates.X509Certificate2
    Private _authCert As System.Security.Cryptography.X509Certificates.X509Certificate2
    Private _signCert As System.Security.Cryptography.X509Certificates.X509Certificate2
    ''' <summary>
    ''' Serials read from the cache files; they stay Nothing when no file exists, which makes
    ''' GetCertificate fall back to the personal store or the picker.
    ''' </summary>
    Private _authCertSerial As String
    ''' <summary>
    ''' Decrypted authentication PIN, filled only when Initialize runs with richiestaPin False and
    ''' the PIN file exists.
    ''' </summary>
    Private _authCertPin As String
    Private _signCertSerial As String
    ''' <summary>
    ''' When not empty, SetPin uses this PIN instead of prompting the user.
    ''' </summary>
    Private _defaultCertPin As String = ""
    Private _authCertSerialFile As String
    Private _authCertPinFile As String
    Private _signCertSerialFile As String
    ''' <summary>
    ''' Folder holding appConfig.xml, the server certificates and the seed copies of the cache
    ''' files; setAppPath fills it only while it is still Nothing, so a caller may preset it.
    ''' </summary>
    Public appPath As String
    Private codiceFiscaleMedico As String

    ''' <summary>
    ''' Obtained in Initialize; here only its reader list is consulted, to require at least one
    ''' smart-card reader.
    ''' </summary>
    Private manager As Millennium.Security.SmartcardLibrary.SmartcardManager

    Public _debug As Boolean = False
    Public _useMessageBox As Boolean = False

    Private Sub setAppPath()
        If appPath Is Nothing Then
            ' Get  path
            appPath = System.IO.Path.GetDirectoryName([Assembly].GetExecutingAssembly().Location)
            ' Fix path if DEBUG
            appPath = Replace(appPath, "\bin\Debug", "")
        End If
    End Sub

    ''' <summary>
    ''' Re-reads appConfig.xml on every access and returns destinationServerName; it depends on
    ''' appPath, so it gives a meaningful path only after Initialize or after appPath has been set.
    ''' </summary>
    Public ReadOnly Property nomeServer() As String
        Get

            ' Carico configurazione da file XML
            Dim doc As New Xml.XmlDocument
            ' Carica documento
            doc.Load(appPath & "\appConfig.xml")
            Dim certServerName As String = doc.SelectSingleNode("configuration/appSettings/destinationServerName").InnerText
            Return certServerName
        End Get
    End Property

    ''' <summary>
    ''' Same pattern for the asl element, which callers combine with nomeServer to build the service
    ''' URLs.
    ''' </summary>
    Public ReadOnly Property asl() As String
        Get

            ' Carico configurazione da file XML
            Dim doc As New Xml.XmlDocument
            ' Carica documento
            doc.Load(appPath & "\appConfig.xml")
            Dim aslName As String = doc.SelectSingleNode("configuration/appSettings/asl").InnerText
            Return aslName
        End Get
    End Property

    Public ReadOnly Property certificatoServer() As System.Security.Cryptography.X509Certificates.X509Certificate2
        Get
            Return _certificatoServer
        End Get
    End Property
    Public ReadOnly Property certificatoSecurity() As System.Security.Cryptography.X509Certificates.X509Certificate2
        Get
            Return _certificatoSecurity
        End Get
    End Property
    ''' <summary>
    ''' Exposes the authentication certificate under the CNS name; it and certificatoFirma stay
    ''' Nothing until Initialize resolves them.
    ''' </summary>
    Public ReadOnly Property certificatoCNS() As System.Security.Cryptography.X509Certificates.X509Certificate2
        Get
            Return _authCert
        End Get
    End Property
    Public ReadOnly Property certificatoFirma() As System.Security.Cryptography.X509Certificates.X509Certificate2
        Get
            Return _signCert
        End Get
    End Property

    Public Property defaultCertPin() As String
        Get
            Return _defaultCertPin
        End Get
        Set(ByVal value As String)
            _defaultCertPin = value
        End Set
    End Property

    ''' <summary>
    ''' Must run before the certificate properties are used; when it returns normally the result is
    ''' True, because each failure path throws an exception instead of returning False.
    ''' </summary>
    Public Function Initialize(ByVal pathInfo As String, ByVal codiceFiscaleMedico As String, ByVal debug As Boolean, ByVal useMessageBox As Boolean, ByVal richiestaPin As Boolean) As Boolean

        Dim retcode As Boolean = True
        _debug = debug
        _useMessageBox = useMessageBox
        ' Setta percorso folder eseguibile
        setAppPath()

        ' Carico configurazione da file XML
        Dim doc As New Xml.XmlDocument
        ' Carica documento
        doc.Load(appPath & "\appConfig.xml")
        'Carica il certificato 
        Dim certServerName As String = doc.SelectSingleNode("configuration/appSettings/certServerName").InnerText
        Dim certSecurityName As String = doc.SelectSingleNode("configuration/appSettings/certSecurityName").InnerText

        ' Recupera PIN
        _authCertSerialFile = pathInfo & "\" & codiceFiscaleMedico & authCertSerialSuffix
        ' Each of the three cache files lives in pathInfo; if it is missing there but a file with
        ' the same name exists in appPath, that copy seeds it, otherwise it stays absent.
        If Not (IO.File.Exists(_authCertSerialFile)) Then
            If (IO.File.Exists(appPath & "\" & codiceFiscaleMedico & authCertSerialSuffix)) Then
                IO.File.Copy(appPath & "\" & codiceFiscaleMedico & authCertSerialSuffix, _authCertSerialFile)
            End If
        End If

        _signCertSerialFile = pathInfo & "\" & codiceFiscaleMedico & signCertSerialSuffix
        If Not (IO.File.Exists(_signCertSerialFile)) Then
            If (IO.File.Exists(appPath & "\" & codiceFiscaleMedico & signCertSerialSuffix)) Then
                IO.File.Copy(appPath & "\" & codiceFiscaleMedico & signCertSerialSuffix, _signCertSerialFile)
            End If
        End If

        _authCertPinFile = pathInfo & "\" & codiceFiscaleMedico & authCertPINSuffix
        If Not (IO.File.Exists(_authCertPinFile)) Then
            If (IO.File.Exists(appPath & "\" & codiceFiscaleMedico & authCertPINSuffix)) Then
                IO.File.Copy(appPath & "\" & codiceFiscaleMedico & authCertPINSuffix, _authCertPinFile)
            End If
        End If
        ' Debug aid that shows each resolved path in a message box before any file is read.
        If _useMessageBox Then
            MsgBox(appPath & "\" & certServerName)
            MsgBox(appPath & "\" & certSecurityName)
            MsgBox(_authCertSerialFile)
            MsgBox(_signCertSerialFile)
            MsgBox(_authCertPinFile)
        End If


        If IO.File.Exists(_authCertSerialFile) Then
            Using sr As New IO.StreamReader(_authCertSerialFile)
                ' The whole file content becomes the serial, matching GetCertificate, which writes
                ' only the serial string into this file.
                _authCertSerial = sr.ReadToEnd
            End Using
        End If
        If IO.File.Exists(_signCertSerialFile) Then
            Using sr As New IO.StreamReader(_signCertSerialFile)
                _signCertSerial = sr.ReadToEnd
            End Using
        End If
        ' With richiestaPin False the stored PIN is decrypted with DPAPI for the current Windows
        ' user; with True the stored file is deleted so SetPin obtains and saves a fresh PIN.
        If Not (richiestaPin) Then
            If IO.File.Exists(_authCertPinFile) Then
                _authCertPin = Text.Encoding.UTF8.GetString(Security.Cryptography.ProtectedData.Unprotect(IO.File.ReadAllBytes(_authCertPinFile), Nothing, Security.Cryptography.DataProtectionScope.CurrentUser))
            End If
        Else
            If (IO.File.Exists(_authCertPinFile)) Then IO.File.Delete(_authCertPinFile)
        End If

        'Carica il certificato 
        If IO.File.Exists(appPath & "\" & certServerName) Then
            ' Loaded from appPath just as setServerCert does, but stored in this instance's own
            ' fields instead of the module's.
            _certificatoServer = New Security.Cryptography.X509Certificates.X509Certificate2(appPath & "\" & certServerName)
        Else
            retcode = False
            Throw New IO.FileNotFoundException("File di certificato non trovato: " & appPath & "\" & certServerName, appPath & "\" & certServerName)
        End If
        If IO.File.Exists(appPath & "\" & certSecurityName) Then
            _certificatoSecurity = New Security.Cryptography.X509Certificates.X509Certificate2(appPath & "\" & certSecurityName)
        Else
            retcode = False
            Throw New IO.FileNotFoundException("File di certificato non trovato: " & appPath & "\" & certSecurityName, appPath & "\" & certSecurityName)
        End If

        ' Carica parametri in modalità integrata con Millennium e SoSePe
        manager = Millennium.Security.SmartcardLibrary.SmartcardManager.GetManager()

        ' A missing reader stops initialization; with at least one reader both certificates are
        ' resolved, and then only the authentication certificate receives a PIN.
        If manager.ListReaders.Count = 0 Then
            retcode = False
            Throw New Exception("Lettore di Smart Card assente. Riconnetterlo e riavviare l'applicazione.")

        Else

            ' GetCertificate also rewrites the serial file, so the next Initialize can find the
            ' certificate without asking the user.
            _authCert = GetCertificate(codiceFiscaleMedico, _authCertSerial, _authCertSerialFile, Millennium.Security.enTipoCertificato.Autenticazione)

            _signCert = GetCertificate(codiceFiscaleMedico, _signCertSerial, _signCertSerialFile, Millennium.Security.enTipoCertificato.FirmaDigitale)
            SetPin(_authCert, Millennium.Security.enTipoCertificato.Autenticazione, richiestaPin, _authCertPin, _authCertPinFile)


        End If

        Return retcode
    End Function


    ''' <summary>
    ''' Acts only on authentication certificates. With richiestaPin a preset default PIN wins;
    ''' otherwise a dialog asks for it, and on confirmation the PIN is attached and saved encrypted
    ''' to certPinFile, replacing any earlier file, while any other outcome throws PinException.
    ''' Without richiestaPin the PIN decrypted in Initialize is attached, and it is Nothing if no
    ''' PIN file existed.
    ''' </summary>
    Private Sub SetPin(ByVal myCert As X509Certificate2, ByVal tipo As Millennium.Security.enTipoCertificato, ByVal richiestaPin As Boolean, ByVal certPin As String, ByVal certPinFile As String)
        If tipo = Millennium.Security.enTipoCertificato.Autenticazione Then
            If richiestaPin Then
                If Not (_defaultCertPin = "") Then
                    Millennium.Security.X509Certificate2Extension.SetPinForPrivateKey(myCert, _defaultCertPin)
                Else
                    Dim myFormChangePin As New frmPinSoSePe
                    myFormChangePin.Label1.Text = "Inserisci Pin Autenticazione:"
                    myFormChangePin.ShowDialog()

                    ' The dialog signals confirmation through its Tag, and under Option Compare
                    ' Text this test ignores case.
                    If myFormChangePin.Tag = "OK" Then
                        Millennium.Security.X509Certificate2Extension.SetPinForPrivateKey(myCert, myFormChangePin.txt_PinBpx.Text)
                        ' The PIN is kept encrypted for the current Windows user only.
                        Using sw As New IO.BinaryWriter(IO.File.Create(certPinFile))
                            sw.Write(Security.Cryptography.ProtectedData.Protect(Text.Encoding.UTF8.GetBytes(myFormChangePin.txt_PinBpx.Text), Nothing, Security.Cryptography.DataProtectionScope.CurrentUser))
                        End Using
                    Else
                        Throw New Millennium.Security.PinException("Nessun Pin Scelto", New Exception("Nessun Pin Scelto"))
                    End If

                    myFormChangePin = Nothing
                End If
            Else
                Millennium.Security.X509Certificate2Extension.SetPinForPrivateKey(myCert, certPin)
            End If
        End If
    End Sub

    ' Caricamento certificati
    Private Function GetCertificateSilent(ByVal serial As String) As X509Certificate2
        ' Looks the serial up in the CurrentUser personal store without any UI; OpenExistingOnly
        ' avoids creating the store, Find ignores validity, and any exception is swallowed so the
        ' result is simply Nothing.
        Dim cert As X509Certificate2 = Nothing
        Try

            ' Apri lo store
            Dim certStore As New X509Store("my", StoreLocation.CurrentUser)
            certStore.Open(OpenFlags.ReadOnly Or OpenFlags.OpenExistingOnly)

            'Ricava tutti i certificati
            Dim x509Certificates As X509Certificate2Collection = certStore.Certificates

            ' Seleziona il certificato in base alle proprietà necessarie
            Dim x509RequestedCert As X509Certificate2Collection = x509Certificates.Find(X509FindType.FindBySerialNumber, serial, False)

            ' Restituive certificato selezionato
            If x509RequestedCert.Count > 0 Then
                ' Only the first match is taken when several certificates share the serial.
                Dim iter As X509Certificate2Enumerator = x509RequestedCert.GetEnumerator()
                iter.MoveNext()
                cert = iter.Current
            End If
            ' Close and release the store.
            certStore.Close()
        Catch
        End Try

        ' Return
        Return cert

    End Function

    'Seleziona il certificato da smart card,memoria
    Private Function GetCertificate(ByVal codiceFiscaleMedico As String, ByVal serialeCertificato As String, ByVal serialeCertificatoFile As String, ByVal tipo As Millennium.Security.enTipoCertificato) As X509Certificate2
        ' Resolution order: the cached serial in the Windows store, then the PersonalCertStore
        ' entry for this fiscal code and type, then the picker; whatever is found has its serial
        ' written back to serialeCertificatoFile.
        Dim cert As X509Certificate2 = Nothing

        ' Seleziona certificato
        If Not (serialeCertificato Is Nothing) And Len(serialeCertificato) > 0 Then
            ' Cerca nella memoria del computer
            cert = GetCertificateSilent(serialeCertificato)
        End If

        ' Verifica di avere recuperato il certificato dalla cache: se il serial number coincide, restituisci il certificato già esistente
        If Not (cert Is Nothing) Then
            ' The serial is checked again, ignoring case under Option Compare Text, before the
            ' store hit is accepted; on a mismatch the lookup continues as though nothing had been
            ' found.
            If cert.GetSerialNumberString() = serialeCertificato Then
                Return cert
            End If
        End If

        ' Esamina archivio personale
        If Not (Millennium.Security.CertificateManager.PersonalCertStore.ContainsKey(codiceFiscaleMedico & "_" & tipo.ToString) = True) Then
            ' Key example: fiscal code CF with type Autenticazione gives CF_Autenticazione; only a
            ' non-Nothing pick is cached, so after a cancelled picker the user is asked again on
            ' the next call.
            cert = Millennium.Security.CertificateManager.GetCertificateWithGui(tipo)

            If Not (cert Is Nothing) Then
                Millennium.Security.CertificateManager.PersonalCertStore.Add(codiceFiscaleMedico & "_" & tipo.ToString, cert)
            End If
        Else
            ' A cached entry is reused without comparing it with the serial stored in the file.
            cert = Millennium.Security.CertificateManager.PersonalCertStore(codiceFiscaleMedico & "_" & tipo.ToString)
        End If

        ' Salvo seriale su file
        If Not (cert Is Nothing) Then

            ' Len returns 0 for Nothing, so the non-short-circuit And does not fail on a Nothing
            ' serial; the StreamWriter replaces the file's previous content.
            If Not (cert.GetSerialNumberString() Is Nothing) And Len(cert.GetSerialNumberString()) > 0 Then
                Using sw As New IO.StreamWriter(serialeCertificatoFile)
                    sw.Write(cert.GetSerialNumberString())
                End Using
            End If
        End If

        ' Restituisci con dovuto controllo
        Return cert


    End Function

End Class
End Namespace
