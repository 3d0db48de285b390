using System;

using ImageGear.Core;


namespace ColorConversion
{

	//--------------------------------------------------------------------------
	sealed class IntChannel : PixelAccessor3
	{
		//=============
		// Ctor's
		//=============
		public IntChannel( int pixelSize ) { this.pixelSize = pixelSize; }
		public IntChannel( PixelTransformer pixelScaler )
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
		/// The buffer is sized to the raster length; a block copy below moves its whole length.
		/// </summary>
		public override void Init( ImGearArrayRef raster, int rasterLength )
		{		
			if (
					( buffer == null ) ||
					( (pixelSize * rasterLength) != buffer.Length ) 
				) 
				buffer = new int[pixelSize * rasterLength];	 

			fb = raster;
		}


		public override void Flush()
		{
			// exit with image in fb			
			
			if (pixelScaler != null)
			{
				pixelScaler.Forward6( buffer, 0, (int[])fb.Content, fb.Offset, buffer.Length / pixelSize );			
			}
			else
			{
				// Both sides are int[], so a straight Array.Copy is enough with no conversion.
				Array.Copy( buffer, 0, fb.Content, fb.Offset, buffer.Length );
			}
		}
		
		
		public override void Cache()
		{
			// entry with image in fb
			if (pixelScaler != null)
			{
				pixelScaler.Backward6( buffer, 0, (int[])fb.Content, fb.Offset, buffer.Length / pixelSize );
			}
			else
			{
				// Reads buffer.Length ints from fb starting at Offset.
				Array.Copy( fb.Content, fb.Offset, buffer, 0, buffer.Length );
			}
		}		


		//============
		// Data
		//============
		private int[]				buffer;
		private int					pixelSize; // number of cached values per pixel
		private PixelTransformer	pixelScaler;
		private ImGearArrayRef		fb;  // frame buffer
	}
	//end class IntChannel
}
//end namespace ColorConversion
