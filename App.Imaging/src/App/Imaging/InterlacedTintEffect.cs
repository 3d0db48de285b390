/*
 * Recolors each raster row passed to DoRow, at three bytes per pixel. Each pixel is first blended
 * toward a smoothed copy of the page by the shape's opacity. It is then reduced to a weighted
 * luminance, scaled by a noisy, banded level, and multiplied into the fill color. The constructor
 * builds the smoothed copy and every setting DoRow reads, so it must run before any DoRow call.
 */
using ImageGear.Core;
using ImageGear.Processing;

namespace App.Imaging
{
	/// <summary>
	/// a gold rastrer drawer
	/// </summary>
	/// 
	internal class InterlacedTintEffect : RowRenderer
	{
		#region Public Methods (1) 

		// Public Methods (1) 

		public override void DoRow (System.Array array, int rownumber, int offset, int width)
		{
			byte[] arr = (byte[]) array;
			for (int i = 0; i < width; i++)
			{
				// Full opacity gives level 0, so the pixel is taken wholly from the blurred copy;
				// opacity 0.25 keeps 75% of the original.
				double level = 1.0 - shape.GetOpacityValue (i, rownumber);
				if (level < 0) level = 0;

				int pos = offset + i*3;
				double other_level = 1.0 - level;

				//mix in the blurred copy
				arr[pos] = (byte) (arr[pos] * level + blurImg[pos] * other_level);
				arr[pos+1] = (byte) (arr[pos+1] * level + blurImg[pos+1] * other_level);
				arr[pos+2] = (byte) (arr[pos+2] * level + blurImg[pos+2] * other_level);

				// Lifts level into the range [minlevel, 1]: with minlevel 0.2, a level of 0.5
				// becomes 0.6.
				level = minlevel + level * (1.0 - minlevel);
				level += (r.NextDouble() - .5) * noise;

				//darken every other band of rows
				if (interlace > 0 && (rownumber / interlace) % 2 > 0)
				{
					// With interlace 2, rows 2, 3, 6 and 7 pass the band test and are darkened.
					level -= interlacelevel;
				}

				if (level < 0.0) level = 0;
				if (level > 1.0) level = 1.0;

				double lum = arr[pos] * Luminance[0] + arr[pos+1] * Luminance[1] + arr[pos+2] * Luminance[2];
				lum *= level;

				arr[pos] = (byte) (red * lum);
				arr[pos+1] = (byte) (green * lum);
				arr[pos+2] = (byte) (blue * lum);
			}
		}

		#endregion Public Methods 
		#region Private Fields (11) 

		private byte red;
		private byte green;
		private byte blue;
		private System.Random r;
		private double noise;
		private double minlevel;
		private ImGearRasterPage blurPage;
		private byte[] blurImg;
		private double[] Luminance;
		private int interlace;
		private double interlacelevel;

		#endregion Private Fields 

		#region Public Constructors (1) 

		public InterlacedTintEffect (ImGearRasterPage Page, ShapeBase shape, ImGearPixel fillColor, ImGearPixel filterColor, double noise_, double minlevel_, int interlace_, double interlacelevel_)
		{
			this.shape = shape;

			red = (byte)fillColor[0];
			green = (byte)fillColor[1];
			blue = (byte)fillColor[2];
			this.interlace = interlace_;
			this.interlacelevel = interlacelevel_;

			noise = noise_;
			minlevel = minlevel_;
			// Channel weights come from filterColor on a 0-65535 scale, so a component of 65535
			// gives weight 1.
			Luminance = new double[3] {filterColor[0]/65535.0f,filterColor[1]/65535.0f,filterColor[2]/65535.0f} ;
			r = new System.Random();

			//gotta copy the page... for the blurrring...
			blurPage = (ImGearRasterPage)Page.Clone();
			// DoRow reads this array at the same index it uses in the row it is given.
			blurImg = (byte[]) blurPage.DIB.GetRaster (0).Content;
			ImGearRasterProcessing.Smooth (blurPage, 8);
		}

		#endregion Public Constructors 
	} // InterlacedTintEffect
} // App.Imaging
