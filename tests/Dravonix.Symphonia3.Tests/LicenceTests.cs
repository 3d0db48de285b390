using Dravonix.Symphonia3;
using Xunit;

public class LicenceTests
{
    // Without an installed licence the factory refuses to start, before any message work.
    [Fact]
    public void MessageFactory_WithoutLicence_Refuses()
    {
        InvalidKeyException e = Assert.Throws<InvalidKeyException>(() => new MessageFactory());
        Assert.Contains("license", e.Message);
    }
}
