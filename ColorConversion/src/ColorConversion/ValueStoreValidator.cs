/*
 * Checks an operating raster's storage type against byte, short and int, and fails a Guard
 * assertion for any other type.
 */
using App.Metadata;
using ImageGear.Core;

namespace ColorConversion
{
	using StorageType = PixelStorage.StorageType;


	internal sealed class ValueStoreValidator
	{
		//* Methods

		public static void Validate(ColorTransform.OperatingRasterAttributes descriptor)
		{
			bool bSupported = false;

			foreach (PixelStorage.StorageType storage in SupportedStores) {
				// The assignment inside the condition records whether this storage type matched,
				// and the loop stops at the first match.
				if (bSupported = (storage == descriptor.ValueStore)) break;
			}

			Guard.Assert(bSupported, "Color conversion not available for specified rasters.");
		}


		//* Fields

		private static readonly PixelStorage.StorageType[] SupportedStores = new PixelStorage.StorageType[] {
			PixelStorage.StorageType.BYTE, PixelStorage.StorageType.SHORT, PixelStorage.StorageType.INT
		};
	};
};
