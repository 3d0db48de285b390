/*
 * Chooses a channel for a frame buffer of ints from how the cached values are stored: byte, short
 * and int storage map to ByteToIntChannel, ShortToIntChannel and IntChannel. One overload fixes
 * only the values per pixel. The other hands a PixelTransformer to the channel, which then takes
 * its pixel size from it.
 */
using ImageGear.Core;
using App.Metadata;


namespace ColorConversion
{
	sealed class IntRasterChannelFactory
	{
		/// <summary>
		/// The private constructor keeps the class from being instantiated, so only the static
		/// methods are used.
		/// </summary>
		private IntRasterChannelFactory() {}

		//--------------------------------------------------------------------------
		public static PixelAccessor3 CreateChannel( PixelStorage.StorageType storage, int pixelSize )
		{
			switch(storage)
			{
				case PixelStorage.StorageType.BYTE:  return new ByteToIntChannel( pixelSize );				
				case PixelStorage.StorageType.SHORT: return new ShortToIntChannel( pixelSize );			
				case PixelStorage.StorageType.INT:   return new IntChannel( pixelSize );						
				
				default: ImGearException.ThrowError( ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE,
															"Unsupported channel value storage type specified.",
															(int)storage );
					break;
			}
			
			// Reached only if ThrowError returns instead of throwing.
			return null;
		}
		

		//--------------------------------------------------------------------------
		public static PixelAccessor3 CreateChannel( PixelStorage.StorageType storage, PixelTransformer pixelScaler )
		{

			switch(storage)
			{
				case PixelStorage.StorageType.BYTE:  return new ByteToIntChannel( pixelScaler );				
				case PixelStorage.StorageType.SHORT: return new ShortToIntChannel( pixelScaler );			
				case PixelStorage.StorageType.INT:   return new IntChannel( pixelScaler );						

				default: ImGearException.ThrowError( ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE,
															"Unsupported channel value storage type specified.",
															(int)storage );
					break;
			}
			
			return null;
		}

	}
}
//end namespace ColorConversion
