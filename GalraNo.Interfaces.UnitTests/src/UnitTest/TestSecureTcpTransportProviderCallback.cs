/*
 * Tests the static certificate validation callback of SecureTcpTransportProvider against a
 * certificate loaded from an embedded resource. Each test sets the static expected name, issuer
 * and thumbprint and the two switches, then calls the callback directly and asserts the boolean
 * result. These settings are static and shared between tests, so every test sets all five before
 * calling, and no result depends on the order the tests run in.
 */
using System;
using System.Net.Sockets;
using System.IO;
using System.Reflection;
using Rhino.Mocks;
using NUnit.Framework;
using GalraNo.Core.Configuration;
using GalraNo.Interfaces.TransportLayer;
using IConfiguration = GalraNo.Core.Configuration.IConfiguration;
using GalraNo.Core.Logging;
using System.Security.Cryptography.X509Certificates;
using System.Net.Security;

namespace GalraNo.Interfaces.UnitTest
{
    [TestFixture]
    public class TestSecureTcpTransportProviderCallback
    {
        /// <summary>
        /// This is a Rhino Mocks object with no expectations, and Init installs it as the
        /// provider's static Logger.
        /// </summary>
        private ICoreLogger logger = MockRepository.GenerateMock<ICoreLogger>();
       
        /// <summary>
        /// Stays null if the resource stream is not found, and the tests then pass null as the
        /// certificate.
        /// </summary>
        private X509Certificate2 cert;
        [SetUp]
        public void Init()
        {
            SecureTcpTransportProvider.Logger = logger;
            // A manifest resource name is the project's default namespace followed by the dotted
            // folder path and file name, and GetManifestResourceStream returns null when no
            // resource matches.
            var file = Assembly.GetExecutingAssembly().GetManifestResourceStream("GalraNo.Interfaces.UnitTests.TestFiles.GalraNoHieCA.cer");
            if (file != null)
            {
                BinaryReader reader = new BinaryReader(file);
                // The whole stream is read in one call. The cast to int caps the read at
                // int.MaxValue bytes.
                long length = file.Length;
                byte[] rawdata = reader.ReadBytes((int)length);

                cert = new X509Certificate2(rawdata);
            }
        }

        [Test]
        public void Should_return_failure_when_cnname_not_matching()
        {
            // Only the certificate name differs from the fully matching case, and the thumbprint
            // check is bypassed, so the false result can only come from the name check.
            SecureTcpTransportProvider.CertificateName = "WrongCN";
            SecureTcpTransportProvider.IssuerName = "GalraNoHieCA";
            SecureTcpTransportProvider.ThumbPrint = "4BD3E29838BC8CD37A6A97A2194283E75485BA2F";
            SecureTcpTransportProvider.BypassThumbPrintValidation = true;
            SecureTcpTransportProvider.VerifyRemoteCertificate = true;

            // The sender and chain are passed as null and the policy errors as None, so only the
            // configured name, issuer and thumbprint checks decide the result.
            Assert.That(SecureTcpTransportProvider.CertificateValidationCallback(null, cert, null, SslPolicyErrors.None).Equals(false));

        }

        [Test]
        public void Should_return_failure_when_issuername_not_matching()
        {
            SecureTcpTransportProvider.CertificateName = "GalraNoHieCA";
            // Only the issuer differs from the fully matching case, with the thumbprint check
            // bypassed.
            SecureTcpTransportProvider.IssuerName = "WrongIssuer";
            SecureTcpTransportProvider.ThumbPrint = "4BD3E29838BC8CD37A6A97A2194283E75485BA2F";
            SecureTcpTransportProvider.BypassThumbPrintValidation = true;
            SecureTcpTransportProvider.VerifyRemoteCertificate = true;
            Assert.That(SecureTcpTransportProvider.CertificateValidationCallback(null, cert, null, SslPolicyErrors.None).Equals(false));
        }

        [Test]
        public void Should_return_failure_when_thumprint_not_matching_and_thumbprint_validation_is_on()
        {
            SecureTcpTransportProvider.CertificateName = "GalraNoHieCA";
            SecureTcpTransportProvider.IssuerName = "GalraNoHieCA";
            // The thumbprint is wrong and the bypass is off, so the thumbprint comparison alone
            // must produce false.
            SecureTcpTransportProvider.ThumbPrint = "WrongThumprint";
            SecureTcpTransportProvider.BypassThumbPrintValidation = false;
            SecureTcpTransportProvider.VerifyRemoteCertificate = true;
            Assert.That(SecureTcpTransportProvider.CertificateValidationCallback(null, cert, null, SslPolicyErrors.None).Equals(false));
        }

        [Test]
        public void Should_return_success_when_thumprint_not_matching_and_thumbprint_validation_is_off()
        {
            SecureTcpTransportProvider.CertificateName = "GalraNoHieCA";
            SecureTcpTransportProvider.IssuerName = "GalraNoHieCA";
            SecureTcpTransportProvider.ThumbPrint = "WrongThumprint";
            // This is the same wrong thumbprint as the previous test, but with the bypass on the
            // result is true, which shows that the flag skips the thumbprint comparison.
            SecureTcpTransportProvider.BypassThumbPrintValidation = true;
            SecureTcpTransportProvider.VerifyRemoteCertificate = true;
            Assert.That(SecureTcpTransportProvider.CertificateValidationCallback(null, cert, null, SslPolicyErrors.None).Equals(true));
        }

        [Test]
        public void Should_return_success_when_validation_off()
        {
            SecureTcpTransportProvider.CertificateName = "WrongCN";
            SecureTcpTransportProvider.IssuerName = "WrongIssuer";
            SecureTcpTransportProvider.ThumbPrint = "WrongThumprint";
            SecureTcpTransportProvider.BypassThumbPrintValidation = false;
            // With remote verification off, the callback returns true even though the name, issuer
            // and thumbprint are all wrong.
            SecureTcpTransportProvider.VerifyRemoteCertificate = false;

            Assert.That(SecureTcpTransportProvider.CertificateValidationCallback(null, cert, null, SslPolicyErrors.None).Equals(true));
        }

        [Test]
        public void Should_return_success_when_certificate_details_matches()
        {
            SecureTcpTransportProvider.CertificateName = "GalraNoHieCA";
            SecureTcpTransportProvider.IssuerName = "GalraNoHieCA";
            // The name, issuer and thumbprint all match and the bypass is off, so every check runs
            // and passes.
            SecureTcpTransportProvider.ThumbPrint = "2A0549B77C03A6E4B5A1D3159EEBF863C2BEB4F6";
            SecureTcpTransportProvider.BypassThumbPrintValidation = false;
            SecureTcpTransportProvider.VerifyRemoteCertificate = true;
            Assert.That(SecureTcpTransportProvider.CertificateValidationCallback(null, cert, null, SslPolicyErrors.None).Equals(true));
        }
    }
}
