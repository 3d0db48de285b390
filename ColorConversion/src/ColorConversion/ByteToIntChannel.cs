/*
 * Keeps one raster of channel values in a byte buffer while the frame buffer holds ints, used in
 * the order Init, Cache, work through Pixels, Flush. When a PixelTransformer is set, both
 * directions go through its Forward9/Backward9 on whole pixels; otherwise values are copied one at
 * a time.
 */
using ImageGear.Core;


namespace ColorConversion
{
	//--------------------------------------------------------------------------
	sealed class ByteToIntChannel : PixelAccessor3
	{
		//=============
		// Ctor's
		//=============
		public ByteToIntChannel( int pixelSize ) { this.pixelSize = pixelSize; }
		public ByteToIntChannel( PixelTransformer pixelScaler )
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


		public override void Init( ImGearArrayRef raster, int rasterLength )
		{		
			// The buffer only grows, so a shorter raster reuses it, and rasterBytes rather than
			// buffer.Length bounds the copies.
			if (
					( buffer == null ) ||
					( (pixelSize * rasterLength) > buffer.Length ) 
				) 
				buffer = new byte[pixelSize * rasterLength];	 

			rasterBytes = pixelSize * rasterLength;
			fb = raster;
		}


		public override void Flush()
		{
			// exit with image in fb
			
			int[]	fa = (int[])fb.Content;
			int		f = fb.Offset;
			int		b = 0;
			
			if (pixelScaler != null)
			{
				// Passes a pixel count: 12 cached values with pixelSize 3 give 4 pixels.
				pixelScaler.Forward9( buffer, b, fa, f, rasterBytes / pixelSize );			
			}
			else
			{
				int nbyte = rasterBytes;
				while (nbyte-- > 0)
				{
					fa[f++] = buffer[b++];
				}
			}
		}
		
		
		public override void Cache()
		{
			// entry with image in fb
			int[]	fa = (int[])fb.Content;
			int		f = fb.Offset;
			int		b = 0;

			int		nbyte = rasterBytes;
			if (pixelScaler != null)
			{
				int nsample = rasterBytes / pixelSize;

				pixelScaler.Backward9( buffer, b, fa, f, nsample );
				return;
			}
			while (nbyte-- > 0)
			{
				// The cast keeps the low 8 bits, so an int of 300 is cached as 44.
				buffer[b++] = (byte)fa[f++];
			}
		}


		//============
		// Data
		//============
		private byte[]				buffer;
		private int					pixelSize; // number of cached values per pixel
		private int					rasterBytes; // cached values needed by the current raster
		private PixelTransformer	pixelScaler;
		private ImGearArrayRef		fb;  // frame buffer
	}
	//end class ByteToIntChannel
}
//end namespace ColorConversion
