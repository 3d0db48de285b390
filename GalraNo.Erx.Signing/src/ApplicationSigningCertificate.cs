/*
 * Loads a signing certificate from a text resource built into this assembly. The lines are joined
 * and passed through NGEncrypt.DecryptAES with sNG_PASSWORD_KEY, then Base64-decoded and opened
 * with CertPwd, which is decrypted with the same key. A static lock makes concurrent callers take
 * turns.
 */
using System;
using System.Configuration;
using System.IO;
using System.Reflection;
using System.Security.Cryptography.X509Certificates;

using NCore = GalraNo.Core;


namespace GalraNo.Erx.Signing
{
    public class ApplicationSigningCertificate
    {

        // The certificate's password, encrypted, from this installation's settings.
        public static string CertPwd = ConfigurationManager.AppSettings["ErxSigningCertificatePassword"];
        /// <summary>
        /// Resource name, resolved relative to this class's namespace by
        /// GetManifestResourceStream(Type, string).
        /// </summary>
        public static string CertName = "Cert.txt";
        private static Object ObjLock = new Object();

        public static X509Certificate2 GetCertificate()
        {
            lock (ObjLock)
            {
                try
                {
                    X509Certificate2 oReturnCertificate = null;
                    Assembly oAssembly = Assembly.GetAssembly(typeof(ApplicationSigningCertificate));
                    Stream oCertIR = oAssembly.GetManifestResourceStream(typeof(ApplicationSigningCertificate), CertName);

                    String strEncryptedContents = String.Empty;
                    using (StreamReader sr = new StreamReader(oCertIR))
                    {
                        String strContents;
                        while ((strContents = sr.ReadLine()) != null)
                        {
                            // Lines are joined with no separator, so the resource's line breaks
                            // are dropped before decryption.
                            strEncryptedContents = String.Format("{0}{1}", strEncryptedContents, strContents);
                        }
                    }

                    strEncryptedContents = NCore.Cryptography.NGEncrypt.DecryptAES(strEncryptedContents, NCore.Cryptography.NGEncrypt.sNG_PASSWORD_KEY);

                    byte[] aContents = null;
                    // Errors from decoding or building the certificate are swallowed here, so the
                    // method returns null; only earlier errors, such as reading or decrypting the
                    // resource, reach the outer catch.
                    try
                    {
                        if (!strEncryptedContents.Equals(String.Empty))
                            aContents = Convert.FromBase64String(strEncryptedContents);

                        oReturnCertificate = new X509Certificate2(aContents, NCore.Cryptography.NGEncrypt.DecryptAES(CertPwd, NCore.Cryptography.NGEncrypt.sNG_PASSWORD_KEY));
                    }
                    catch
                    {
                    }

                    return oReturnCertificate;

                }
                catch (Exception oExc)
                {
                    // Keeps the original error as the inner exception.
                    throw new Exception("Error trying to load the GalraNo signing certificate.", oExc);
                }
            }
        }
    }
}
