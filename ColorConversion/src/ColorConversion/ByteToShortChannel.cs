/*
 * Caches one raster as bytes for a frame buffer of shorts, following the same Init, Cache, Pixels,
 * Flush order as the other channels. It stores the raster's pixel count and derives the value
 * count as pixelSize * rasterLength. When a PixelTransformer is set, the pixel count goes straight
 * to Forward8/Backward8.
 */
using ImageGear.Core;


namespace ColorConversion
{
	//--------------------------------------------------------------------------
	sealed class ByteToShortChannel : PixelAccessor3
	{
		//=============
		// Ctor's
		//=============
		public ByteToShortChannel( int pixelSize ) { this.pixelSize = pixelSize; }
		public ByteToShortChannel( PixelTransformer pixelScaler )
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
			// Reallocates only when the raster needs more than the current buffer; for example,
			// pixelSize 4 and 100 pixels need 400 bytes.
			if (
					( buffer == null ) ||
					( (pixelSize * rasterLength) > buffer.Length ) 
				) 
				buffer = new byte[pixelSize * rasterLength];	 

			fb = raster;
			this.rasterLength = rasterLength;
		}


		public override void Flush()
		{
			// exit with image in fb
			
			short[]	fa = (short[])fb.Content;
			int		f = fb.Offset;
			int		b = 0;
			
			if (pixelScaler != null)
			{
				pixelScaler.Forward8( buffer, b, fa, f, rasterLength );			
			}
			else
			{
				int nbyte = pixelSize * rasterLength;
				while (nbyte-- > 0)
				{
					// Each byte widens to a short from 0 to 255.
					fa[f++] = buffer[b++];
				}
			}
		}
		
		
		public override void Cache()
		{
			// entry with image in fb
			short[]	fa = (short[])fb.Content;
			int		f = fb.Offset;
			int		b = 0;

			int		nbyte = pixelSize * rasterLength;
			if (pixelScaler != null)
			{
				int nsample = rasterLength;
				
				pixelScaler.Backward8( buffer, b, fa, f, nsample );
				return;
			}
			while (nbyte-- > 0)
			{
				// Casting to byte keeps the low 8 bits of each short.
				buffer[b++] = (byte)fa[f++];
			}
		}
				

		//============
		// Data
		//============
		private byte[]				buffer;
		private int					pixelSize; // number of cached values per pixel
		private int					rasterLength; // pixels in the current raster
		private PixelTransformer	pixelScaler;
		private ImGearArrayRef		fb;  // frame buffer
	}
	//end class ByteToShortChannel
}
//end namespace ColorConversion
