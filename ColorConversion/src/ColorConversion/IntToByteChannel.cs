using ImageGear.Core;


namespace ColorConversion
{
	//--------------------------------------------------------------------------
	sealed class IntToByteChannel : PixelAccessor3
	{
		//=============
		// Ctor's
		//=============
		public IntToByteChannel( int pixelSize ) { this.pixelSize = pixelSize; }
		public IntToByteChannel( PixelTransformer pixelScaler )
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
		/// The buffer only grows and is never shrunk; only the current raster length is copied
		/// into fb.
		/// </summary>
		public override void Init( ImGearArrayRef raster, int rasterLength )
		{		
			if (
					( buffer == null ) ||
					( (pixelSize * rasterLength) > buffer.Length ) 
				) 
				buffer = new int[pixelSize * rasterLength];	 

			length = pixelSize * rasterLength;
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
				// The scaler receives the pixel count, not the value count: 12 ints with pixelSize
				// 4 give 3 pixels.
				pixelScaler.Forward7( buffer, b, fa, f, length / pixelSize );			
			}
			else
			{
				int nbyte = length;
				while (nbyte-- > 0)
				{
					// The unscaled cast keeps the low 8 bits only; 300 is written as 44.
					fa[f++] = (byte)buffer[b++];
				}
			}
		}
		
		
		public override void Cache()
		{
			// entry with image in fb
			byte[]	fa = (byte[])fb.Content;
			int		f = fb.Offset;
			int		b = 0;

			int		nbyte = length;
			if (pixelScaler != null)
			{
				// The scaler path ignores nbyte and passes whole pixels.
				int nsample = length / pixelSize;
				
				pixelScaler.Backward7( buffer, b, fa, f, nsample );
				return;
			}
			while (nbyte-- > 0)
			{
				buffer[b++] = fa[f++];
			}
		}		


		//============
		// Data
		//============
		private int[]				buffer;
		private int					pixelSize; // number of cached values per pixel
		private int					length; // number of values in the current raster
		private PixelTransformer	pixelScaler;
		private ImGearArrayRef		fb;  // frame buffer
	}
	//end class IntToByteChannel
}
//end namespace ColorConversion
