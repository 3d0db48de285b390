using ImageGear.Core;


namespace ColorConversion
{
	// Notes:
	//	1. Short channel values are 16 bit UNSIGNED
	//--------------------------------------------------------------------------
	sealed class ShortToByteChannel : PixelAccessor3
	{
		//=============
		// Ctor's
		//=============
		public ShortToByteChannel( int pixelSize ) { this.pixelSize = pixelSize; }
		public ShortToByteChannel( PixelTransformer pixelScaler )
		{
			this.pixelScaler = pixelScaler;
			pixelSize = pixelScaler.PixelSize;	
		}

		
		//================
		// Properties
		//================
		public override ImGearArrayRef Pixels
		{
			get { return new ImGearArrayRef(buffer); }
		}


		/// <summary>
		/// Reuses the existing buffer when it is already large enough, so Flush and Cache work
		/// only on the first pixelSize * rasterLength values of a buffer that may be longer from an
		/// earlier, larger raster.
		/// </summary>
		public override void Init( ImGearArrayRef raster, int rasterLength )
		{		
			count = pixelSize * rasterLength;
			if (
					( buffer == null ) ||
					( (pixelSize * rasterLength) > buffer.Length ) 
				) 
				buffer = new short[pixelSize * rasterLength];	 

			fb = raster;
		}


		public override void Flush()
		{
			// exit with image in fb
			
			byte[]	fa = (byte[])fb.Content;
			int		f = fb.Offset;
			int		b = 0;
			
			if (pixelScaler != null)
			{
				// The sample count is the cached value count divided by pixelSize; for example 30 values
				// with pixelSize 3 give 10 pixels.
				pixelScaler.Forward4( buffer, b, fa, f, count / pixelSize );			
			}
			else
			{
				int nbyte = count;
				while (nbyte-- > 0)
				{
					// Without a scaler the 16-bit value is cast down and keeps only its low 8
					// bits; 0x1234 becomes 0x34.
					fa[f++] = (byte)(ushort)buffer[b++];
				}
			}
		}
		
		
		public override void Cache()
		{
			// entry with image in fb
			byte[]	fa = (byte[])fb.Content;
			int		f = fb.Offset;
			int		b = 0;

			int		nbyte = count;
			if (pixelScaler != null)
			{
				pixelScaler.Backward4( buffer, b, fa, f, count / pixelSize );
				return;
			}
			while (nbyte-- > 0)
			{
				// Bytes widen into the short buffer unchanged, so 0..255 stays 0..255 with no
				// scaling up.
				buffer[b++] = fa[f++];
			}
		}


		//============
		// Data
		//============
		private short[]				buffer;
		private int					pixelSize; // number of cached values per pixel
		private int					count; // number of cached values for the current raster
		private PixelTransformer	pixelScaler;
		private ImGearArrayRef		fb;  // frame buffer
	}
	//end class ShortToByteChannel
}
//end namespace ColorConversion
