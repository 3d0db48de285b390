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
		/// A buffer that is already large enough is kept, so the copies below move only
		/// pixelSize * rasterLength values, not buffer.Length.
		/// </summary>
		public override void Init( ImGearArrayRef raster, int rasterLength )
		{		
			if (
					( buffer == null ) ||
					( (pixelSize * rasterLength) > buffer.Length ) 
				) 
				buffer = new short[pixelSize * rasterLength];	 

			fb = raster;
			this.rasterLength = rasterLength;
		}


		public override void Flush()
		{
			// exit with image in fb
			
			if (pixelScaler != null)
			{
				pixelScaler.Forward2( buffer, 0,( short[])fb.Content, fb.Offset, rasterLength );			
			}
			else
			{
				// Same element type on both sides, so a block copy is enough; fb.Content must hold
				// at least Offset + pixelSize * rasterLength elements.
				Array.Copy( buffer, 0, fb.Content, fb.Offset, pixelSize * rasterLength );
			}
		}
		
		
		public override void Cache()
		{
			// entry with image in fb
			if (pixelScaler != null)
			{
				pixelScaler.Backward2( buffer, 0, (short[])fb.Content, fb.Offset, rasterLength );
			}
			else
			{
				// Fills the current row from the frame buffer starting at its offset.
				Array.Copy( fb.Content, fb.Offset, buffer, 0, pixelSize * rasterLength );
			}
		}


		//============
		// Data
		//============
		private short[]				buffer;
		private int					pixelSize; // number of cached values per pixel
		private int					rasterLength; // pixels in the current raster
		private PixelTransformer	pixelScaler;
		private ImGearArrayRef		fb;  // frame buffer
	}
	//end class ShortChannel
}
//end namespace ColorConversion
