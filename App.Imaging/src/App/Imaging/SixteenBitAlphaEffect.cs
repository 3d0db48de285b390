using ImageGear.Core;
using ImageGear.Processing;

namespace App.Imaging
{
	internal class SixteenBitAlphaEffect : ShapeRowRenderer
	{
		#region Public Methods (1) 

		// Public Methods (1) 

		/// <summary>
		/// A Drawing method for Documents.
		/// This can be used to draw shapes or patterns...etc- anything basically
		/// with color. This includes a method for Image16s.
		/// This method is used in other methods to be combined with other effects-
		/// like shadowing.
		/// Color is also determines by opacity.
		/// This method draws on the drawing surface!
		/// </summary>
		/// <param name="array">the data of a raster line</param>
		/// <param name="rownumber">the row in the raster of this data!</param>
		/// <param name="offset">the starting color component in this raster line</param>
		/// <param name="width">the width (number of pixels) in this raster line</param>
		public override void DoRow (System.Array array, int rownumber, int offset, int width)
		{
			ushort[] arr = (ushort[]) array;
			// 16-bit RGBA layout: skip to alpha, the 4th ushort, and step 4 per pixel.
			offset += 3;
			for (int i = 0; i < width; i++)
			{
				double opacity = shape.GetOpacityValue (i, rownumber);
				if (opacity > 1.0) opacity = 1.0;

				if (!fillInside) opacity = 1.0 - opacity;

				//modify only the alpha channel
				arr[offset] = (ushort)(65535.0 * opacity);

				offset += 4;
			}
		}

		#endregion Public Methods 

		#region Public Constructors (1) 

		public SixteenBitAlphaEffect (ShapeBase shape, ImGearPixel fillColor, bool fillInside) : base(shape, fillColor, fillInside)
		{
		}

		#endregion Public Constructors 
	} // SixteenBitAlphaEffect
} // App.Imaging
