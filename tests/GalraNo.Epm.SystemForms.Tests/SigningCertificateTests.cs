using System;
using System.Diagnostics;
using System.IO;
using System.Security.Cryptography.X509Certificates;
using GalraNo.Data;
using GalraNo.DataAccess;
using GalraNo.Shared.Authentication.Tests;
using Xunit;

namespace GalraNo.Epm.SystemForms.Tests
{
    // 007 ePCSCertificate: a user's signing certificate (a PKCS#12 file and its password, as the ePCS setup form 235
    // stores it) is kept encrypted in epcs_signing_certificate and read back as the certificate the user signs with.
    public class SigningCertificateTests : IDisposable
    {
        private const int User = 97147, Admin = 97146;

        private static readonly VipTokenService.VipTokenServer s_Vip = VipService.Start(new System.Collections.Generic.Dictionary<string, string>());

        private readonly string m_Folder = Path.Combine(Path.GetTempPath(), "SigningCertificateTests." + Guid.NewGuid().ToString("N"));

        public SigningCertificateTests()
        {
            Assert.NotNull(s_Vip);
            Directory.CreateDirectory(m_Folder);
            Clean();
        }

        public void Dispose()
        {
            Clean();
            Directory.Delete(m_Folder, true);
        }

        private static void Clean()
        {
            Database.Run("DELETE FROM epcs_signing_certificate WHERE user_id = @u", new SmartParam("@u", User));
            Database.Run("DELETE FROM epcs_audit_certificates WHERE user_id = @u", new SmartParam("@u", User));
        }

        /// <summary>
        /// A new self-signed certificate with its key, as a PKCS#12 file (openssl; the ciphers Mono reads). Mono's own
        /// PKCS#12 export of about two keys in a hundred reads back without its key (a Mono fault, not the store's):
        /// such a key is made again.
        /// </summary>
        private string MakeCertificate(string password)
        {
            string key = Path.Combine(m_Folder, "key.pem"), cert = Path.Combine(m_Folder, "cert.pem"), pfx = Path.Combine(m_Folder, "cert.pfx");
            for (int i = 0; ; i++)
            {
                Openssl("req -x509 -newkey rsa:2048 -nodes -keyout " + key + " -out " + cert + " -days 2 -subj /CN=SigningCertificateTests");
                Openssl("pkcs12 -export -inkey " + key + " -in " + cert + " -out " + pfx + " -passout pass:" + password
                    + " -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1");
                byte[] exported = new X509Certificate2(pfx, password, X509KeyStorageFlags.Exportable).Export(X509ContentType.Pfx, password);
                if (new X509Certificate2(exported, password).HasPrivateKey || i == 10)
                    return pfx;
            }
        }

        private static void Openssl(string arguments)
        {
            using (Process p = Process.Start(new ProcessStartInfo("openssl", arguments) { UseShellExecute = false, RedirectStandardError = true }))
            {
                p.StandardError.ReadToEnd();
                p.WaitForExit();
                Assert.Equal(0, p.ExitCode);
            }
        }

        [Fact]
        public void AStoredSigningCertificateIsReadBackWithItsKey()
        {
            string pfx = MakeCertificate("pfx-47");
            string thumbprint = new X509Certificate2(pfx, "pfx-47").Thumbprint;

            Assert.True(ePCSCertificate.SetCertificateForUser(User, "T0971", "0971", pfx, "pfx-47", Admin));
            X509Certificate2 read = ePCSCertificate.GetCertificateForUser(User, "T0971", "0971");

            Assert.NotNull(read);
            Assert.Equal(thumbprint, read.Thumbprint);
            Assert.True(read.HasPrivateKey);
        }
    }
}
