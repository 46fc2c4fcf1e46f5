using System;
using System.Text;
using System.Security.Cryptography.X509Certificates;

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

        public static unsafe string SignString(string xmlDoc, X509Certificate2 certificate)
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
                retPtr = FirmaStream(xmlDoc, certificateSubject, pBuf, buffer.Length);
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


        private static string DateTimeToCanonicalRepresentation()
        {
            DateTime utcDate = DateTime.Now.ToUniversalTime();
            return utcDate.Year.ToString("0000") + "-" + utcDate.Month.ToString("00") + "-" + utcDate.Day.ToString("00") +
                "T" + utcDate.Hour.ToString("00") + ":" + utcDate.Minute.ToString("00") + ":" + utcDate.Second.ToString("00") + "Z";
        }

    }
}
