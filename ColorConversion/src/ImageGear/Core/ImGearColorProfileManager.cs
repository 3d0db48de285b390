namespace ImageGear.Core
{
	/// <summary>
	/// Process-wide colour management settings: whether ICC profiles are used, the rendering intent
	/// of profile transforms, and the default profile of the RGB, CMYK and LAB colour spaces. No
	/// profile is set until the application assigns one; a space without a profile is converted by
	/// the built-in formulas.
	/// </summary>
	public sealed class ImGearColorProfileManager
	{
		private static bool enableProfiles = true;
		private static ImGearRenderingIntents renderingIntent = ImGearRenderingIntents.PERCEPTUAL;
		private static ImGearColorProfile rgbProfile;
		private static ImGearColorProfile cmykProfile;
		private static ImGearColorProfile labProfile;

		private ImGearColorProfileManager()
		{
		}

		public static bool EnableProfiles
		{
			get { return enableProfiles; }
			set { enableProfiles = value; }
		}

		public static ImGearRenderingIntents RenderingIntent
		{
			get { return renderingIntent; }
			set { renderingIntent = value; }
		}

		public static ImGearColorProfile RgbProfile
		{
			get { return rgbProfile; }
			set { rgbProfile = value; }
		}

		public static ImGearColorProfile CmykProfile
		{
			get { return cmykProfile; }
			set { cmykProfile = value; }
		}

		public static ImGearColorProfile LabProfile
		{
			get { return labProfile; }
			set { labProfile = value; }
		}

		/// <summary>
		/// The default profile of the colour space's colour model, or null.
		/// </summary>
		public static ImGearColorProfile GetICCProfile(ImGearColorSpace colorSpace)
		{
			return a(colorSpace.Color);
		}

		/// <summary>
		/// The page's own profile; a page without one takes the default of its colour space.
		/// </summary>
		public static ImGearColorProfile GetICCProfile(ImGearRasterPage page)
		{
			if (page.ColorProfile != null)
			{
				return page.ColorProfile;
			}
			return GetICCProfile(page.DIB.ColorSpace);
		}

		internal static ImGearColorProfile a(ImGearColorSpace colorSpace)
		{
			return a(colorSpace.Color);
		}

		internal static ImGearColorProfile a(ImGearColorSpaceIDs colorSpaceID)
		{
			switch (colorSpaceID & ImGearColorSpaceIDs.ColorMask)
			{
				case ImGearColorSpaceIDs.RGB:
					return rgbProfile;
				case ImGearColorSpaceIDs.CMYK:
					return cmykProfile;
				case ImGearColorSpaceIDs.LAB:
					return labProfile;
			}
			return null;
		}
	}
}
