/*
 * Converts integration profiles both ways between the contract enum and the exact strings in
 * HpdIntegrationProfiles. Neither direction throws on an unknown input. The enum-to-string
 * direction yields an empty string, and the string-to-enum direction yields Undefined.
 */
using System.Diagnostics.CodeAnalysis;
using HpdIntegrationProfile = GalraNo.Hie.Gateway.Contracts.HpdServices.DataContracts.HpdIntegrationProfile;

namespace GalraNo.Hie.Gateway.HpdServices.Mappers
{
  public static class HpdIntegrationProfileExtensions
  {
    public static string ToHpdIntegrationProfile(this HpdIntegrationProfile integrationProfile)
    {
      switch (integrationProfile)
      {
        case HpdIntegrationProfile.DirectProjectSMTP:
          return HpdIntegrationProfiles.DirectProjectSMTP;
        case HpdIntegrationProfile.DirectProjectXdr:
          return HpdIntegrationProfiles.DirectProjectXDR;
        default:
          //unrecognized value
          return string.Empty;
      }
    }

    /// <summary>
    /// The string switch is case-sensitive. "directprojectsmtp" falls to the default and maps to
    /// Undefined, and a null string does the same.
    /// </summary>
    [SuppressMessage("Microsoft.Performance", "CA1308:NormalizeStringsToUppercase", Justification = "Integration Profile values are case sensitive and must match strings from SDO and HPD integration point")]
    public static HpdIntegrationProfile ToHpdIntegrationProfile(this string integrationProfile)
    {
      switch (integrationProfile)
      {
        case HpdIntegrationProfiles.DirectProjectSMTP:
          return HpdIntegrationProfile.DirectProjectSMTP;
        case HpdIntegrationProfiles.DirectProjectXDR:
          return HpdIntegrationProfile.DirectProjectXdr;
        default:
          //unrecognized value
          return HpdIntegrationProfile.Undefined;
      }
    }
  }
}
