using System;

using ImageGear.Core;


namespace ColorConversion
{

	//--------------------------------------------------------------------------
	sealed class ShortChannel : PixelAccessor3
	{
		//=============
		// Ctor's
		//=============
		public ShortChannel( int pixelSize ) { this.pixelSize = pixelSize; }
		public ShortChannel( PixelTransformer pixelScaler )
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
		/// A buffer that is already large enough is kept, so the copies below move buffer.Length
		/// values, not pixelSize * rasterLength.
		/// </summary>
		public override void Init( ImGearArrayRef raster, int rasterLength )
		{		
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
			
			if (pixelScaler != null)
			{
				pixelScaler.Forward2( buffer, 0,( short[])fb.Content, fb.Offset, buffer.Length / pixelSize );			
			}
			else
			{
				// Same element type on both sides, so a block copy is enough; fb.Content must hold
				// at least Offset + buffer.Length elements.
				Array.Copy( buffer, 0, fb.Content, fb.Offset, buffer.Length );
			}
		}
		
		
		public override void Cache()
		{
			// entry with image in fb
			if (pixelScaler != null)
			{
				pixelScaler.Backward2( buffer, 0, (short[])fb.Content, fb.Offset, buffer.Length / pixelSize );
			}
			else
			{
				// Fills the whole buffer from the frame buffer starting at its offset.
				Array.Copy( fb.Content, fb.Offset, buffer, 0, buffer.Length );
			}
		}


		//============
		// Data
		//============
		private short[]				buffer;
		private int					pixelSize; // number of cached values per pixel
		private PixelTransformer	pixelScaler;
		private ImGearArrayRef		fb;  // frame buffer
	}
	//end class ShortChannel
}
//end namespace ColorConversion
