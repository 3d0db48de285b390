using System;
namespace ImageGear.Core
{
    public sealed class ImGearLicense 
    {
        public ImGearLicense()
		{
		}

        /// <summary>
        /// Set the solution name assigned to your project.
        /// </summary>
		/// <param name="solutionName">Solution Name</param>
        public static void SetSolutionName(String solutionName)
        {
            m_license.SetSolutionName(solutionName);
        }

        /// <summary>
        /// Set the 128 bit solution key assigned to your project.
        /// </summary>
		/// <param name="key1">First Long Value</param>
		/// <param name="key2">Second Long Value</param>
		/// <param name="key3">Third Long Value</param>
		/// <param name="key4">Fourth Long Value</param>
		public static void SetSolutionKey(uint key1, uint key2, uint key3, uint key4)
        {
            m_license.SetSolutionKey(key1, key2, key3, key4);
        }

        /// <summary>
        /// Set the OEM license key assigned to your project.
        /// </summary>
		/// <param name="licenseKey">License Key</param>
		public static void SetOEMLicenseKey(String licenseKey)
        {
            m_license.SetOemKey(licenseKey);
        }

        internal static void ApplyFeatureLimit(ImGearLicenseFeature feature,int level)
        {
            m_license.RegisterFeature(feature, level);
        }

        /// <summary>
        /// This function returns TRUE if the license is applied to the library and FALSE otherwise. 
        /// </summary>
        internal static bool IsLicensed()
        {
            return m_license.CommitPendingLicenses();
        }

        /// <summary>
        /// Each check first registers the feature at level 10 and then commits the pending
        /// licenses; the check fails when the commit returns false.
        /// </summary>
        internal static void RequireFeature(ImGearLicenseFeature feature,String featureName)
        {
            ImGearLicense.ApplyFeatureLimit(feature,10);
            bool licenseApplied = IsLicensed();
            if (licenseApplied == false)
            {
                ImGearException.ThrowError (ImGearErrorCodes.NOT_LICENSED, "Licensing Error. " + featureName + " is not licensed.");
            }
        }

        private static App.Metadata.LicenseValidator m_license = new App.Metadata.LicenseValidator();
    }
}
