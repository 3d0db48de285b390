/*
 * Base for ICC profile transforms. Each instance owns a source and a destination IccProfile plus a
 * ColorTransform built from them, and Dispose releases all three. The static factories pick a
 * subclass by color space ID and return null instead of throwing when construction fails with
 * ImGearException. Subclasses feed whole rows through Converter.
 */
using System;
using ImageGear.Core;
namespace ColorConversion
{
	internal abstract class ProfileTransformBase : ColorConverter2, IDisposable
	{
		private ImageGear.Core.ImGearColorProfile sourceProfile;
		private ColorProfile.IccProfile sourceIccProfile;
		private ColorProfile.IccProfile destinationIccProfile;
		protected ColorProfile.ColorTransform Converter;
		/// <summary>
		/// Compares the source ICC profile's color space and rendering intent with the given
		/// profile. This needs sourceIccProfile, so the object must not have been disposed.
		/// </summary>
		public bool MatchesProfile(ImageGear.Core.ImGearColorProfile profile)
		{
			ImageGear.Core.ImGearColorSpace colorSpace = this.sourceIccProfile.Attribs.ColorSpace;
			return colorSpace.Value == profile.ColorSpace && this.sourceIccProfile.Attribs.RenderingIntent == profile.RenderingIntent;
		}
		/// <summary>
		/// The transform uses the manager's global RenderingIntent, not anything taken from either
		/// profile.
		/// </summary>
		public ProfileTransformBase(ImageGear.Core.ImGearColorProfile SrcProfile, ImageGear.Core.ImGearColorProfile DstProfile) : base(SrcProfile.ColorSpace)
		{
			this.sourceProfile = SrcProfile;
			bool created = false;
			try
			{
				this.sourceIccProfile = new ColorProfile.IccProfile(SrcProfile.ProfileData);
				this.destinationIccProfile = new ColorProfile.IccProfile(DstProfile.ProfileData);
				this.Converter = new ColorProfile.ColorTransform(this.sourceIccProfile, this.destinationIccProfile, ImageGear.Core.ImGearColorProfileManager.RenderingIntent);
				created = true;
			}
			finally
			{
				// If any step threw, whatever was already created is released here before the
				// exception continues to the caller.
				if (!created)
				{
					this.Dispose(false);
				}
			}
		}
		/// <summary>
		/// Finalizer path that still releases the native-backed objects when Dispose was never
		/// called.
		/// </summary>
		~ProfileTransformBase()
		{
			this.Dispose(false);
		}
		public void Dispose()
		{
			this.Dispose(true);
		}
		/// <summary>
		/// Each member is nulled after release, so repeated calls, including the finalizer after a
		/// failed constructor, do nothing more.
		/// </summary>
		private void Dispose(bool disposing)
		{
			if (this.Converter != null)
			{
				this.Converter.Dispose();
				this.Converter = null;
			}
			if (this.sourceIccProfile != null)
			{
				this.sourceIccProfile.Dispose();
				this.sourceIccProfile = null;
			}
			if (this.destinationIccProfile != null)
			{
				this.destinationIccProfile.Dispose();
				this.destinationIccProfile = null;
			}
			// Only an explicit Dispose suppresses the finalizer.
			if (disposing)
			{
				GC.SuppressFinalize(this);
			}
		}
		/// <summary>
		/// Builds the subclass for the ID, with the given profile as the source and the profile
		/// returned by ImGearColorProfileManager.a for RGB as the destination. Any other ID gives
		/// null.
		/// </summary>
		public new static ProfileTransformBase CreateForProfile(ImageGear.Core.ImGearColorSpaceIDs colorSpaceID, ImageGear.Core.ImGearColorProfile profile)
		{
			// If either profile is null, null is returned and nothing is built.
			ImageGear.Core.ImGearColorProfile rgbProfile = ImageGear.Core.ImGearColorProfileManager.a(ImageGear.Core.ImGearColorSpaceIDs.RGB);
			if (profile == null || rgbProfile == null)
			{
				return null;
			}
			ProfileTransformBase result;
			try
			{
				switch (colorSpaceID)
				{
				case ImageGear.Core.ImGearColorSpaceIDs.RGB:
					result = new RgbProfileTransform(profile, rgbProfile);
					return result;
				case ImageGear.Core.ImGearColorSpaceIDs.RGBA:
					result = new RgbaProfileTransform(profile, rgbProfile);
					return result;
				case ImageGear.Core.ImGearColorSpaceIDs.RGBPA:
					result = new PremultipliedProfileTransform(profile, rgbProfile);
					return result;
				case ImageGear.Core.ImGearColorSpaceIDs.CMYK:
					result = new CmykProfileTransform(profile, rgbProfile);
					return result;
				case ImageGear.Core.ImGearColorSpaceIDs.LAB:
					result = new LabProfileTransform(profile, rgbProfile);
					return result;
				}
			}
			catch (ImageGear.Core.ImGearException)
			{
				// Profile data that fails to load or transform gives null, so callers fall back to
				// a built-in converter.
				result = null;
				return result;
			}
			return null;
		}
		/// <summary>
		/// Uses the manager's default RGB, CMYK or Lab profile as the source; other IDs give null.
		/// </summary>
		public new static ProfileTransformBase Create(ImageGear.Core.ImGearColorSpaceIDs colorSpaceID)
		{
			switch (colorSpaceID)
			{
			case ImageGear.Core.ImGearColorSpaceIDs.RGB:
			case ImageGear.Core.ImGearColorSpaceIDs.RGBA:
			case ImageGear.Core.ImGearColorSpaceIDs.RGBPA:
				return ProfileTransformBase.CreateForProfile(colorSpaceID, ImageGear.Core.ImGearColorProfileManager.RgbProfile);
			case ImageGear.Core.ImGearColorSpaceIDs.CMYK:
				return ProfileTransformBase.CreateForProfile(colorSpaceID, ImageGear.Core.ImGearColorProfileManager.CmykProfile);
			case ImageGear.Core.ImGearColorSpaceIDs.LAB:
				return ProfileTransformBase.CreateForProfile(colorSpaceID, ImageGear.Core.ImGearColorProfileManager.LabProfile);
			}
			return null;
		}
		/// <summary>
		/// Compares with == against the profile passed to the constructor.
		/// </summary>
		public bool IsSameProfile(ImageGear.Core.ImGearColorProfile profile)
		{
			return profile == this.sourceProfile;
		}
	}
}
