/*
 * Base class for ICC profile conversions. The constructor parses both profiles' data, builds the
 * color transform for the rendering intent, and records each profile's channel count for
 * subclasses. Create8 picks the byte, short or int subclass by storage type. The three disposable
 * objects are released through ReleaseResources, from either Dispose or the finalizer.
 */
using ColorProfile;
using ImageGear.Core;
using App.Metadata;
using OperatingRasterAttributes = ColorConversion.ColorTransform.OperatingRasterAttributes;

namespace ColorConversion
{
	internal abstract class ProfileTransform : ColorConverter, System.IDisposable
	{
		private IccProfile sourceIccProfile;

		private IccProfile destinationIccProfile;

		/// <summary>
		/// Subclasses run the pixel conversion through this field. It is set to null once released.
		/// </summary>
		protected global::ColorProfile.ColorTransform ColorTransform;

		protected readonly int SourceChannelCount;

		protected readonly int DestinationChannelCount;

		protected ProfileTransform(ImGearColorProfile sourceProfile, ImGearColorProfile destinationProfile, ImGearRenderingIntents renderingIntent)
		{
			bool created = false;
			try
			{
				sourceIccProfile = new IccProfile(sourceProfile.ProfileData);
				destinationIccProfile = new IccProfile(destinationProfile.ProfileData);
				ColorTransform = new global::ColorProfile.ColorTransform(sourceIccProfile, destinationIccProfile, renderingIntent);
				ImGearColorSpace sourceSpace = sourceIccProfile.Attribs.ColorSpace;
				SourceChannelCount = sourceSpace.KnownChannelCount;
				ImGearColorSpace destinationSpace = destinationIccProfile.Attribs.ColorSpace;
				DestinationChannelCount = destinationSpace.KnownChannelCount;
				created = true;
			}
			finally
			{
				// An exception before created is set leaves it false, so the objects built so far
				// are disposed before the exception propagates.
				if (!created)
				{
					this.ReleaseResources(false);
				}
			}
		}

		~ProfileTransform()
		{
			this.ReleaseResources(false);
		}

		public static ProfileTransform Create8(OperatingRasterAttributes attributes, ImGearColorProfile sourceProfile, ImGearColorProfile destinationProfile, ImGearRenderingIntents renderingIntent)
		{
			ValueStoreValidator.Validate(attributes);
			switch (attributes.ValueStore)
			{
				case PixelStorage.StorageType.BYTE:
					return new ByteProfileTransform(sourceProfile, destinationProfile, renderingIntent);
				case PixelStorage.StorageType.SHORT:
					return new ShortProfileTransform(sourceProfile, destinationProfile, renderingIntent);
				case PixelStorage.StorageType.INT:
					return new IntProfileTransform(sourceProfile, destinationProfile, renderingIntent);
				default:
					return null;
			}
		}

		public void Dispose()
		{
			this.ReleaseResources(true);
		}

		/// <summary>
		/// Setting each field to null after disposing makes repeated calls do nothing. The
		/// disposing flag only decides whether finalization is suppressed.
		/// </summary>
		private void ReleaseResources(bool disposing)
		{
			if (ColorTransform != null)
			{
				ColorTransform.Dispose();
				ColorTransform = null;
			}
			if (sourceIccProfile != null)
			{
				sourceIccProfile.Dispose();
				sourceIccProfile = null;
			}
			if (destinationIccProfile != null)
			{
				destinationIccProfile.Dispose();
				destinationIccProfile = null;
			}
			if (disposing)
			{
				System.GC.SuppressFinalize(this);
			}
		}
	}
}
