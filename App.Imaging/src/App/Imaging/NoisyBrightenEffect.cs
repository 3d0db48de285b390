using ImageGear.Core;
using ImageGear.Processing;

namespace App.Imaging
{
	/// <summary>
	/// warning, this drawer actually works quite differently from the other drawers, because it is intended to work on
	/// a nonblank canvas and process it as such...so it may have unusual behavior if the drawing object doesn't expect
	/// this functionality...it's here mainly to support the text effects object. :)
	/// </summary>
	/// 
	/// a RasterDrawerMethod that creates a glow effect...by actually altering the drawing image and NOT the 
	/// drawing canvas
	/// The drawer may expect the drawing canvas to already be filled with something when it is called...
	/// The drawer will not alter the transparency Raster
	/// 
	internal class NoisyBrightenEffect : RowRenderer
	{
		#region Public Methods (1) 

		// Public Methods (1) 

		public override void DoRow (System.Array array, int rownumber, int offset, int width)
		{
			byte[] arr = (byte[]) array;
			double blur_level = 0;
			double blur_other = 0;
			double brighten_level = 0;
			int avg = 0;
			int offs = offset;
			// Loops per byte over 3-byte pixels; the per-pixel values are worked out only on the
			// first byte of each pixel.
			for (int i = 0; i < width*3; i++)
			{
				if ((i%3)== 0)
				{
					// Grey average used as the desaturation target; saturation 1 keeps the colour,
					// 0 makes it grey.
					avg = (arr[offs] + arr[offs + 1] + arr[offs + 2]) / 3;
					// Shape opacity is inverted: at opacity 1, blur_level is 0, so the blurred
					// copy and the full brighten amount apply.
					blur_level = 1.0 - shape.GetOpacityValue (i/3, rownumber);
					if (blur_level < 0) blur_level = 0;
					blur_other = 1.0- blur_level;
					brighten_level = blur_other * brighten;

				}

				double col = arr[offs];

				//if we have any blurring to do...
				if (blurAmount > 0)
				{
					// blurImg is indexed with the same offs as the row, so this only lines up if
					// offs is a position in the whole buffer, as in the first raster's Content
					// array.
					col = col*blur_level + blurImg[offs] * blur_other;
				}

				col = col*saturation + avg * saturationother;

				if (blur_level < 1.0)
				{
					col *= (1.0 - brighten_level);
				}

				// Adds even noise in the range plus or minus noise/2 to each component before
				// clamping.
				col += (r.NextDouble() - .5)* noise;

				if (col > 255.0) col = 255;
				if (col < 0.0) col = 0;

				arr[offs] = (byte)(col);
				offs++;
			}
		}

		#endregion Public Methods 
		#region Private Fields (8) 

		private System.Random r;
		private ImGearRasterPage blurPage;
		private byte[] blurImg;
		private double noise;
		private double brighten;
		private double saturation;
		private double saturationother;
		private int blurAmount;

		#endregion Private Fields 

		#region Public Constructors (1) 

		public NoisyBrightenEffect (ImGearRasterPage Page, ShapeBase shape, double brighten_, int blurAmount_, double noise_, double saturation_)
		{
			this.shape = shape;

			brighten = brighten_;
			noise = noise_;
			saturation = saturation_;
			saturationother = 1.0 - saturation_;
			r = new System.Random();
			this.blurAmount = blurAmount_;

			// With no blur, no copy is made and blurImg stays null; DoRow only reads it when
			// blurAmount > 0.
			if (blurAmount <= 0) return;
			//i copy the image here and then blur it.
			//when we go about and dither we combine the original image
			//aswell as the blurred one...
			//this makes it slow but gives a better look.
			blurPage = (ImGearRasterPage)Page.Clone();

			// The raster reference is taken before Smooth runs, so this only sees the blurred data
			// if Smooth changes that same buffer in place.
			blurImg = (byte[]) blurPage.DIB.GetRaster (0).Content;
			ImageGear.Processing.ImGearRasterProcessing.Smooth (blurPage, (int) blurAmount);
		}

		#endregion Public Constructors 
	} // NoisyBrightenEffect
} // App.Imaging
