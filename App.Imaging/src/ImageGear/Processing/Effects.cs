using ImageGear.Core;
using System;

namespace ImageGear.Processing
{
	[Obsolete("Effects is an internal class which will be removed from the public API in a future release.")]
	public class Effects 
	{
		#region Methods (1) 

		// Public Methods (1) 

		/// <summary>
		/// Turns this image into a duotone image by shifting the greyscale relative
		/// to the values in the color objects passed in.  100% black will be 'color1',
		/// 100% white will be 'color2'.
		/// </summary>
		public static void Duotone (ImGearRasterPage page, ImGearPixel color1, ImGearPixel color2)
		{
			// Works on 3 bytes per pixel: each row is read from its raster offset and stepped by
			// 3, so the page is taken to be 24-bit RGB.
			int width = page.DIB.Width;
			int height = page.DIB.Height;
			byte R1 = (byte)color1[0];
			byte G1 = (byte)color1[1];
			byte B1 = (byte)color1[2];
			// Signed differences, so color2 may be darker than color1 in any channel and the ramp
			// then runs downwards.
			int deltaR = (int)color2[0] - (int)color1[0];
			int deltaG = (int)color2[1] - (int)color1[1];
			int deltaB = (int)color2[2] - (int)color1[2];
 
			for (int y = 0; y < height; y++)
			{
				ImGearArrayRef rasterRef = page.DIB.GetRaster(y);

				byte[] currscan = (byte[])rasterRef.Content;
				int offset = rasterRef.Offset;

				for (int x = 0; x < width; x++)
				{
					// Weights 77+151+28 add up to 256, so L runs from 0 to about 1.004; pure white
					// gives 256/255, which is why the results are clamped at 255 below.
					double L = (((currscan[offset]*77)/255.0f)+
						((currscan[offset+1]*151)/255.0f)+
						((currscan[offset+2]*28)/255.0f))/255.0;

					bool do_it = true;

					// Pixels outside a set ROI keep their values; with no ROI every pixel is
					// toned.
					if (page.ROI != null)
						if (!page.ROI.PointInRegion(x,y))
							do_it = false;

					if (do_it)
					{
						// Linear ramp from color1 at L=0 to color2 at L=1, e.g. R1=20, R2=220,
						// L=0.5 gives R=120.
						int R = (int)(R1 + deltaR*L);
						int G = (int)(G1 + deltaG*L);
						int B = (int)(B1 + deltaB*L);

						if (R>255)
							R = 255;

						if (G>255)
							G = 255;

						if (B>255)
							B = 255;

						currscan[offset] = (byte)R;
						currscan[offset+1] = (byte)G;
						currscan[offset+2] = (byte)B;
					}

					offset += 3;
				}
			}
		}

		#endregion Methods 
	} // Effects
} // ImageGear.Processing
