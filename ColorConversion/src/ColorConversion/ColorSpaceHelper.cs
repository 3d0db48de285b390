/*
 * Decides when a page needs profile-based color conversion, and builds the converter from a source
 * space or profile to a target space. Equal color spaces get a plain channel copy. Otherwise an
 * ICC profile transform is built. When the target has no profile, the conversion is chained
 * through an intermediate profile and the general converter factory. A missing required profile is
 * reported through ImGearException with PROFILE_CONVERSION_FAILED.
 */
using ImageGear.Core;

namespace ColorConversion
{
	internal sealed class ColorSpaceHelper
	{
		public static readonly int BitsPerChannel = 8;

		public static bool CanConvertBetweenProfiles(ImGearColorSpace source, ImGearColorSpace target)
		{
			// True only when ImGearColorProfileManager.a returns non-null for both spaces.
			return ImGearColorProfileManager.a(source) != null && !(null == ImGearColorProfileManager.a(target));
		}

		public static bool NeedsProfileConversion(ImGearRasterPage page, ImGearColorSpace target)
		{
			// Conversion is needed only with a profile on the page, profiles enabled globally, and
			// a page color space that differs from the target.
			if (page.ColorProfile != null && ImGearColorProfileManager.EnableProfiles)
			{
				return !(page.DIB.ColorSpace.Color == target.Color);
			}
			return false;
		}

		public static ColorConverter CreateColorSpaceConverter(ColorTransform.OperatingRasterAttributes attributes, ImGearColorSpace source, ImGearColorSpace target)
		{
			if (source.Color == target.Color)
			{
				return CopyTransform.Create5(attributes, source.ColorChannelCount);
			}
			return ProfileTransform.Create8(attributes, GetRequiredProfile(source), GetRequiredProfile(target), ImGearColorProfileManager.RenderingIntent);
		}

		public static ColorConverter CreateProfileSpaceConverter(ColorTransform.OperatingRasterAttributes attributes, ImGearColorProfile sourceProfile, ImGearColorSpace target)
		{
			ImGearColorSpace sourceSpace;
			// The profile's space already matches the target, so the channels are copied.
			if (sourceProfile.ColorSpace == target.Color)
			{
				sourceSpace = new ImGearColorSpace(sourceProfile.ColorSpace);
				return CopyTransform.Create5(attributes, sourceSpace.ColorChannelCount);
			}
			ImGearColorProfile targetProfile = ImGearColorProfileManager.a(target);
			if (targetProfile != null)
			{
				return ProfileTransform.Create8(attributes, sourceProfile, targetProfile, ImGearColorProfileManager.RenderingIntent);
			}
			// The target has no profile, so the source is converted to the intermediate profile's
			// space first and CreateConverter handles the rest.
			ImGearColorProfile intermediateProfile = GetIntermediateProfile(sourceProfile);
			ImGearColorSpace intermediateSpace = new ImGearColorSpace(intermediateProfile.ColorSpace);
			ColorConverter toTarget = ColorConverter.CreateConverter(attributes, intermediateSpace, null, target);
			ColorConverter toIntermediate = ProfileTransform.Create8(attributes, sourceProfile, intermediateProfile, ImGearColorProfileManager.RenderingIntent);
			return ChainedTransform.Create6(attributes, intermediateSpace, toIntermediate, toTarget);
		}

		public static void ClearMismatchedProfile(ImGearRasterPage page)
		{
			ImGearColorProfile profile = page.ColorProfile;
			if (profile != null)
			{
				// Only the low byte of the profile's ColorSpace is compared, so higher bits never
				// cause a mismatch. A mismatched profile is dropped from the page.
				if ((int) page.DIB.ColorSpace.Color != ((int) profile.ColorSpace & 255))
				{
					page.ColorProfile = null;
				}
			}
		}

		private static ImGearColorProfile GetRequiredProfile(ImGearColorSpace colorSpace)
		{
			ImGearColorProfile profile = ImGearColorProfileManager.a(colorSpace);
			if (profile == null)
			{
				string message = string.Format("There's no profile associated with {0} colorspace.", colorSpace.Color.ToString());
				ImGearException.ThrowError(ImGearErrorCodes.PROFILE_CONVERSION_FAILED, message);
			}
			return profile;
		}

		private static ImGearColorProfile GetIntermediateProfile(ImGearColorProfile sourceProfile)
		{
			// An RGB profile is preferred as the intermediate. Otherwise the source profile's own
			// space is used, which must have a profile or an error is reported.
			ImGearColorProfile rgbProfile = ImGearColorProfileManager.a(ImGearColorSpaceIDs.RGB);
			if (rgbProfile != null)
			{
				return rgbProfile;
			}
			ImGearColorSpace colorSpace = new ImGearColorSpace(sourceProfile.ColorSpace);
			return ColorSpaceHelper.GetRequiredProfile(colorSpace);
		}
	}
}
