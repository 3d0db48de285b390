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

        /// <summary>
        /// The display's form of RequireFeature: the feature named by its trial-feature ID, the
        /// caller's name in the message.
        /// </summary>
        internal static void Check(ImGearTrialFeaturesLicense feature, String callerName)
        {
            RequireFeature((ImGearLicenseFeature)feature, callerName);
        }

        /// <summary>
        /// Commits the core licence before the display draws a page. With throwOnRefusal false a
        /// refusal does not throw; it leaves the trial watermark on. The watermark also stays for
        /// an evaluation licence.
        /// </summary>
        internal static void Draw(bool throwOnRefusal)
        {
            bool licensed = false;
            try
            {
                ApplyFeatureLimit(ImGearLicenseFeature.CORE, 10);
                licensed = IsLicensed();
            }
            catch (ImGearException)
            {
                if (throwOnRefusal)
                {
                    throw;
                }
            }
            if (!licensed && throwOnRefusal)
            {
                ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED, "Licensing Error. Core component is not licensed.");
            }
            watermarkRequired = !licensed || m_license.LicenseType == ImGearLicenseType.EVALUATION;
        }

        /// <summary>
        /// Draws the trial watermark across the image rectangle when the last Draw found no full
        /// licence. Returns the text drawn, or null when none was. The text runs along the
        /// rectangle's diagonal, which any orientation of the view keeps inside the image.
        /// </summary>
        internal static object DrawWatermark(ImageGear.Display.ImGearAbstractUIWrapper wrapper, ImGearRectangle rect, ImGearOrientationModes orientation)
        {
            if (!watermarkRequired || wrapper == null || rect.Width <= 0 || rect.Height <= 0)
            {
                return null;
            }
            System.Drawing.Graphics graphics = wrapper.GetGraphics();
            System.Drawing.Drawing2D.GraphicsState state = graphics.Save();
            try
            {
                float diagonal = (float)Math.Sqrt((double)rect.Width * rect.Width + (double)rect.Height * rect.Height);
                float angle = (float)(Math.Atan2(rect.Height, rect.Width) * 180.0 / Math.PI);
                using (System.Drawing.Font font = new System.Drawing.Font(System.Drawing.FontFamily.GenericSansSerif, Math.Max(8f, diagonal / (WatermarkText.Length + 2)), System.Drawing.GraphicsUnit.Pixel))
                using (System.Drawing.Brush brush = new System.Drawing.SolidBrush(System.Drawing.Color.FromArgb(96, 255, 0, 0)))
                using (System.Drawing.StringFormat format = new System.Drawing.StringFormat())
                {
                    format.Alignment = System.Drawing.StringAlignment.Center;
                    format.LineAlignment = System.Drawing.StringAlignment.Center;
                    graphics.TranslateTransform(rect.Left + rect.Width / 2f, rect.Top + rect.Height / 2f);
                    graphics.RotateTransform(-angle);
                    graphics.DrawString(WatermarkText, font, brush, 0f, 0f, format);
                }
            }
            finally
            {
                graphics.Restore(state);
            }
            return WatermarkText;
        }

        private const String WatermarkText = "EVALUATION";

        private static bool watermarkRequired = true;

        private static App.Metadata.LicenseValidator m_license = new App.Metadata.LicenseValidator();
    }

    /// <summary>
    /// Features the display checks by their trial-licence name; each is the licence feature of
    /// the same value.
    /// </summary>
    internal enum ImGearTrialFeaturesLicense
    {
        ImGearCoreImagingComponent = (int)ImGearLicenseFeature.CORE
    }
}
