using ImageGear.Core;
using ImageGear.Processing;

namespace App.Imaging
{
	internal class AlphaFillEffect : ShapeRowRenderer
	{
		#region Public Methods (1) 

		// Public Methods (1) 

		/// <summary>
		/// A Drawing method for Documents.
		/// This can be used to draw shapes or patterns...etc- anything basically
		/// with color.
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
			byte[] arr = (byte[]) array;
			// Pixels are 4 bytes with alpha as the 4th, so start at alpha and step 4.
			offset += 3;
			for (int i = 0; i < width; i++)
			{
				double opacity = shape.GetOpacityValue (i, rownumber);
				if (opacity > 1.0) opacity = 1.0;

				if (!fillInside) opacity = 1.0 - opacity;

				double other_op = 1.0 - opacity;

				//modify only the alpha channel
				arr[offset] = (byte) (arr[offset] * opacity +
					alpha*other_op);

				offset += 4;
			}
		}

		#endregion Public Methods 
		#region Private Fields (1) 

		private byte alpha;

		#endregion Private Fields 

		#region Public Constructors (1) 

		public AlphaFillEffect (ShapeBase shape, ImGearPixel fillColor, bool fillInside) : base(shape, fillColor, fillInside)
		{
			// Only the 4th component is used, so fillColor needs at least 4 channels.
			alpha = (byte)fillColor[3];
		}

		#endregion Public Constructors 
	} // AlphaFillEffect
} // App.Imaging
