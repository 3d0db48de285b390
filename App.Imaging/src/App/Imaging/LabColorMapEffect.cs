/*
 * Recolors a page with three bytes per pixel so that each pixel keeps its Lab lightness but takes
 * the Lab chroma of color1. The constructor does all the work. It converts color1 to Lab and fills
 * a 256-entry table that maps lightness to RGB at that chroma. It then replaces every pixel inside
 * the page's ROI, or every pixel when there is no ROI, with the table entry for its lightness.
 */
using BagOperations;
using ImageGear.Core;

namespace App.Imaging
{
	internal class LabColorMapEffect
	{
		#region Methods (5) 

		// Methods (5) 

		public void RgbToLab (ColorTriple RGB, ColorTriple LAB)
		{
			//Convert from RGB to XYZ, then to Lab
			RGB.DivideBy (maxValue);   // scale 0-255 to 0-1.0
			double X= 0.431*RGB.a+0.342*RGB.b+0.178*RGB.c;
			double Y= 0.222*RGB.a+0.707*RGB.b+0.071*RGB.c;
			double Z= 0.020*RGB.a+0.130*RGB.b+0.939*RGB.c;
			X /= 0.951;
			Z /= 1.089;
			// A neutral grey r=g=b=v gives X=0.951v, Y=v and Z=1.089v, so after the two divisions
			// all three match and both chroma terms are 0.
			LAB.a = 116 * LabCompand(Y) - 16;
			LAB.b = 500 * (LabCompand(X) - LabCompand(Y));
			LAB.c = 200 * (LabCompand(Y) - LabCompand(Z));
			//Normalize to 0-255
			LAB.Divide (100, 256, 256);
			LAB.MultiplyBy (maxValue);// scale to 0-255
			//clip to 0-255
			LAB.Add (0, halfRange, halfRange);
			LAB.Clamp (0, maxValue);
		}

		public double GetLightness (ColorTriple RGB)
		{
			//Convert from RGB to the Lab lightness, scaled to 0-255
			RGB.DivideBy (maxValue);   // scale 0-255 to 0-1.0
			double Y= 0.222*RGB.a+0.707*RGB.b+0.071*RGB.c;
			// Y=1 gives 100, which scales to 255; Y=0 gives 0.
			return (116 * LabCompand(Y) - 16) / 100 * 255;
		}

		private static double LabCompand(double d)
		{
			return ((d > 0.008856) ? System.Math.Pow(d, 1.0 / 3.0) : 7.787*d + 16.0 / 116.0);
		}

		public void LabToRgb (ColorTriple LAB, ColorTriple RGB)
		{
			//Convert from Lab to XYZ, then to RGB
			//De-normalize to 0-255
			LAB.Subtract (0, halfRange, halfRange);
			LAB.DivideBy (maxValue);
			LAB.Multiply (100, 256, 256);
			double fy= (LAB.a+16)/116;
			double fz= LabCompandInverse(fy);
			double fx= LabCompandInverse(LAB.b/500+fy)*0.951;
			double fy0 = LabCompandInverse(fy-LAB.c/200)*1.089;
			RGB.a= 3.063*fx-1.393*fz-0.476*fy0;
			RGB.b=-0.969*fx+1.876*fz+0.042*fy0;
			RGB.c= 0.068*fx-0.229*fz+1.069*fy0;
			RGB.MultiplyBy (maxValue);
			// Adds 0.5 so that the later byte cast rounds to the nearest value.
			RGB.Add (0.5, 0.5, 0.5);
			RGB.Clamp (0, maxValue);
		}

		private static double LabCompandInverse(double d)
		{
			// Its cube is the forward threshold 0.008856, so both functions switch branch at the
			// same point.
			double up= 0.206893034423;
			return ((d > up) ? d*d*d : (d - 16.0 / 116.0)/7.787);
		}

		#endregion Methods 

		#region Private Fields (3) 

		private int maxValue = 255;
		private int halfRange = 128;
		private byte[,] colorMap = new byte[256, 3];

		#endregion Private Fields 

		#region Public Constructors (1) 

		public LabColorMapEffect (ImGearRasterPage page, ImGearPixel color1)
		{
			ColorTriple rgb = new ColorTriple ();
			rgb.a = color1[0];
			rgb.b = color1[1];
			rgb.c = color1[2];
			ColorTriple lab = new ColorTriple ();
			RgbToLab(rgb, lab);
			// Only color1's chroma is kept; each table entry supplies its own lightness.
			double labA= lab.b;
			double labB= lab.c;

			for (int i = 0; i < 256; i++)
			{
				ColorTriple mapped = new ColorTriple ();
				// LabToRgb alters lab in place, so all three components are reset on each pass.
				lab.a= i;
				lab.b= labA;
				lab.c= labB;
				LabToRgb (lab, mapped);
				colorMap[i,0] = (byte) mapped.a;
				colorMap[i,1] = (byte) mapped.b;
				colorMap[i,2] = (byte) mapped.c;
			}

			int width = page.DIB.Width;
			int height = page.DIB.Height;
			for (int y = 0; y < height; y++)
			{
				ImGearArrayRef rasterRef = page.DIB.GetRaster(y);

				byte[] currscan = (byte[])rasterRef.Content;
				int offset = rasterRef.Offset;

				for (int x = 0; x < width; x++)
				{
					rgb.a = currscan[offset];
					rgb.b = currscan[offset+1];
					rgb.c = currscan[offset+2];
					double lightness = GetLightness(rgb);

					bool do_it = true;

					if (page.ROI != null)
						if (!page.ROI.PointInRegion(x,y))
							do_it = false;

					if (do_it)
					{
						// Mid grey 128 gives Y≈0.502 and L≈76.2, which scales to about 194, so
						// table row 194 is used.
						int loc = (int) ((byte) lightness);

						currscan[offset] = colorMap[loc,0];
						currscan[offset+1] = colorMap[loc,1];
						currscan[offset+2] = colorMap[loc,2];
					}

					offset += 3;
				}
			}
		}

		#endregion Public Constructors 
	} // LabColorMapEffect
} // App.Imaging
