/*
 * Picks the channel used with a frame buffer of shorts from the cached value storage: byte, short
 * and int map to ByteToShortChannel, ShortChannel and IntToShortChannel. With the PixelTransformer
 * overload, the channel converts through it and takes pixelSize from it. With the other overload,
 * values are copied one by one or as a block.
 */
using ImageGear.Core;
using App.Metadata;


namespace ColorConversion
{
	sealed class ShortRasterChannelFactory
	{
		private ShortRasterChannelFactory() {}


		//--------------------------------------------------------------------------
		public static PixelAccessor3 CreateChannel( PixelStorage.StorageType storage, int pixelSize )
		{

			switch(storage)
			{
				case PixelStorage.StorageType.BYTE:  return new ByteToShortChannel( pixelSize );				
				case PixelStorage.StorageType.SHORT: return new ShortChannel( pixelSize );			
				case PixelStorage.StorageType.INT:   return new IntToShortChannel( pixelSize );						

				// Any storage value outside the three cases is reported as an invalid parameter,
				// with the storage value passed along as an int.
				default: ImGearException.ThrowError( ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE,
															"Unsupported channel value storage type specified.",
															(int)storage );
					break;
			}
			
			return null;
		}
		
		
		//--------------------------------------------------------------------------
		public static PixelAccessor3 CreateChannel( PixelStorage.StorageType storage, PixelTransformer pixelScaler )
		{
			switch(storage)
			{
				case PixelStorage.StorageType.BYTE:  return new ByteToShortChannel( pixelScaler );				
				case PixelStorage.StorageType.SHORT: return new ShortChannel( pixelScaler );			
				case PixelStorage.StorageType.INT:   return new IntToShortChannel( pixelScaler );						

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
