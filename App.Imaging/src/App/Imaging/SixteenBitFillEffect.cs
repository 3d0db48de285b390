using ImageGear.Core;
using ImageGear.Processing;

namespace App.Imaging
{
	internal class SixteenBitFillEffect : ShapeRowRenderer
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
			// 16-bit RGB, 3 ushorts per pixel; the fill colour components go in unscaled, so they
			// should already be in the 0..65535 range.
			ushort[] arr = (ushort[]) array;
			for (int i = 0; i < width; i++)
			{
				double opacity = shape.GetOpacityValue (i, rownumber);
				if (opacity > 1.0) opacity = 1.0;

				// When fillInside is false the mask is inverted, so the colour is laid outside the
				// shape.
				if (!fillInside) opacity = 1.0 - opacity;

				double other_op = 1.0 - opacity;

				// Higher opacity keeps more of the existing pixel: opacity 1 leaves the pixel as
				// it is, and 0 replaces it with the fill colour.
				arr[offset + i*3] = (ushort) (arr[offset + i*3] * opacity +
					red*other_op);
				arr[offset + i*3+1] = (ushort) (arr[offset + i*3 + 1] * opacity +
					green*other_op);
				arr[offset + i*3+2] = (ushort) (arr[offset + i*3 + 2] * opacity +
					blue*other_op);
			}
		}

		#endregion Public Methods 
		#region Private Fields (3) 

		private ushort red;
		private ushort green;
		private ushort blue;

		#endregion Private Fields 

		#region Public Constructors (1) 

		public SixteenBitFillEffect (ShapeBase shape, ImGearPixel fillColor, bool fillInside) : base(shape, fillColor, fillInside)
		{
			red = (ushort)fillColor[0];
			green = (ushort)fillColor[1];
			blue = (ushort)fillColor[2];
		}

		#endregion Public Constructors 
	} // SixteenBitFillEffect
} // App.Imaging
