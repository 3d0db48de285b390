/*
 * Profile strings compared exactly by HpdIntegrationProfileExtensions in both conversion
 * directions.
 */
namespace GalraNo.Hie.Gateway.HpdServices.Mappers
{
  internal static class HpdIntegrationProfiles
  {
    public const string DirectProjectSMTP = "DirectProjectSMTP";
    public const string DirectProjectXDR = "DirectProjectXDR";
  }
}
