using ImageGear.Core;


namespace ColorConversion
{
	//--------------------------------------------------------------------------
	sealed class IntToShortChannel : PixelAccessor3
	{
		//=============
		// Ctor's
		//=============
		public IntToShortChannel( int pixelSize ) { this.pixelSize = pixelSize; }
		public IntToShortChannel( PixelTransformer pixelScaler )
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
		/// The buffer only grows and is never shrunk, so the copies below cover only the values of the current raster.
		/// </summary>
		public override void Init(ImGearArrayRef raster, int rasterLength)
		{		
			if (
					( buffer == null ) ||
					( (pixelSize * rasterLength) > buffer.Length ) 
				) 
				buffer = new int[pixelSize * rasterLength];	 

			count = pixelSize * rasterLength;
			fb = raster;
		}


		public override void Flush()
		{
			// exit with image in fb			
			
			short[]	fa = (short[])fb.Content;
			int		f = fb.Offset;
			int		b = 0;
			
			if (pixelScaler != null)
			{
				pixelScaler.Forward5( buffer, b, fa, f, count / pixelSize );			
			}
			else
			{
				int nbyte = count;
				while (nbyte-- > 0)
				{
					// Casting through ushort keeps the low 16 bits, so 70000 stores 4464.
					fa[f++] = (short)(ushort)buffer[b++];
				}
			}
		}
		
		
		public override void Cache()
		{
			// entry with image in fb
			short[]	fa = (short[])fb.Content;
			int		f = fb.Offset;
			int		b = 0;

			int		nbyte = count;
			if (pixelScaler != null)
			{
				// Pixel count is the value count divided by pixelSize, for example 9 / 3 = 3.
				int nsample = (int) nbyte / pixelSize;
				
				pixelScaler.Backward5( buffer, b, fa, f, nsample );
				return;
			}
			while (nbyte-- > 0)
			{
				// Shorts are read as unsigned, so -1 in storage becomes 65535 in the cache.
				buffer[b++] = (int)(ushort)fa[f];				
				f++;
			}
		}		


		//============
		// Data
		//============
		private int[]				buffer;
		private int					pixelSize; // number of cached values per pixel
		private int					count; // number of cached values for the current raster
		private PixelTransformer	pixelScaler;
		private ImGearArrayRef		fb;  // frame buffer
	}
	//end class IntToShortChannel
}
//end namespace ColorConversion
