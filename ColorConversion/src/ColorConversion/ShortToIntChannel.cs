using ImageGear.Core;


namespace ColorConversion
{
	//--------------------------------------------------------------------------
	sealed class ShortToIntChannel : PixelAccessor3
	{
		//=============
		// Ctor's
		//=============
		public ShortToIntChannel( int pixelSize ) { this.pixelSize = pixelSize; }
		public ShortToIntChannel( PixelTransformer pixelScaler )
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
		/// A buffer that is already large enough is reused, so loops run over the current raster length only.
		/// </summary>
		public override void Init( ImGearArrayRef raster, int rasterLength )
		{		
			if (
					( buffer == null ) ||
					( (pixelSize * rasterLength) > buffer.Length ) 
				) 
				buffer = new short[pixelSize * rasterLength];	 

			fb = raster;
			length = pixelSize * rasterLength;
		}


		public override void Flush()
		{
			// exit with image in fb
			
			if (pixelScaler != null)
			{
				pixelScaler.Forward3( buffer, 0,( int[])fb.Content, fb.Offset, length / pixelSize );			
			}
			else
			{
				int n = 0;
				while ( n < length )
				{
					((int[])fb.Content)[n + fb.Offset] = (int)(ushort)buffer[n];
					n++;
				}
			}
		}
		
		
		public override void Cache()
		{
			// entry with image in fb
			if (pixelScaler != null)
			{
				pixelScaler.Backward3( buffer, 0, (int[])fb.Content, fb.Offset, length / pixelSize );
			}
			else
			{
				int n = 0;
				while ( n < length )
				{
					// Keeps the low 16 bits of the int; 65536 caches as 0.
					buffer[n] = (short)(ushort)((int[])fb.Content)[n + fb.Offset];
					n++;
				}
			}
		}


		//============
		// Data
		//============
		private short[]				buffer;
		private int					pixelSize; // number of cached values per pixel
		private PixelTransformer	pixelScaler;
		private ImGearArrayRef		fb;  // frame buffer
		private int					length; // number of cached values in the current raster
	}
	//end class ShortToIntChannel
}
//end namespace ColorConversion
