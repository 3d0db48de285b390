using GalraNo.Hie.ExternalServiceTypes.EbXml;

namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    /// <summary>
    /// Shares its name with GalraNo.Hie.Xds.Core.XdsHelpers, so code importing both namespaces
    /// must qualify the type.
    /// </summary>
    public static class XdsHelpers
    {
        /// <summary>
        /// Creates the international string.
        /// </summary>
        /// <param name="localizedStringValue">The localized string value.</param>
        /// <returns></returns>
        public static InternationalStringType CreateInternationalString(string localizedStringValue)
        {
            // The wrapper always holds exactly one localized string, and the value is stored as
            // given, null included.
            var internationalString = new InternationalStringType() { LocalizedString = new LocalizedStringType[1] };
            internationalString.LocalizedString[0] = new LocalizedStringType() { value = localizedStringValue };

            return internationalString;
        }

        /// <summary>
        /// Creates a version info type of the form of 1.1
        /// </summary>
        /// <param name="versionValue">The version info.</param>
        /// <returns></returns>
        public static VersionInfoType CreateVersionInfo(string versionValue)
        {
            // Nothing checks the version format; the string is stored as passed.
            return new VersionInfoType()
                   {
                       versionName = versionValue
                   };
        }
    }
}
