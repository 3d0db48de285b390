/*
 * Lets callers work on the frame buffer directly: Pixels returns the raster given to Init, so
 * Flush and Cache have nothing to copy and rasterLength is ignored.
 */
using ImageGear.Core;


namespace ColorConversion
{
	//--------------------------------------------------------------------------
	class PassThroughChannel : PixelAccessor3
	{
		public override ImGearArrayRef Pixels
		{
			get { return fb; }
		}


		public override void Init( ImGearArrayRef raster, int rasterLength )
		{
			this.fb = raster;
		}


		public override void Flush()
		{
			return;
		} 


		public override void Cache()
		{
			return;
		}


		//============
		// Data
		//============
		private ImGearArrayRef	fb;  // frame buffer
	}
	//end class PassThroughChannel
}
//end namespace ColorConversion
