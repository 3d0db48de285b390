using GalraNo.Erx.Signing;
using Xunit;

namespace GalraNo.Layer0.Tests
{
    public class ErxSigningTests
    {
        [Fact]
        public void ResourceThatHoldsNoCertificateGivesNoCertificate()
        {
            Assert.Null(ApplicationSigningCertificate.GetCertificate());
        }
    }
}
