using System.Security.Cryptography;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using GalraNo.Erx.Signing;
using Xunit;

namespace GalraNo.StandaloneLibraries.Tests
{
    public class ErxSigningTests
    {
        // The signing job: the certificate made for this installation is found (its resource and its
        // password setting decrypted) and signs a message with its private key.
        [Fact]
        public void InstallationCertificateIsFoundAndSignsAMessage()
        {
            X509Certificate2 certificate = ApplicationSigningCertificate.GetCertificate();

            Assert.NotNull(certificate);
            Assert.True(certificate.HasPrivateKey);
            byte[] message = Encoding.UTF8.GetBytes("<NewRx><PrescriberOrderNumber>RX-1</PrescriberOrderNumber></NewRx>");
            byte[] signature = ((RSA)certificate.PrivateKey).SignData(message, HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1);
            Assert.True(((RSA)certificate.PublicKey.Key).VerifyData(message, signature, HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1));
        }
    }
}
