using ImageGear.Core;
using ImageGear.Processing;

namespace App.Imaging
{
	/// <summary>
	/// A Drawing method for Documents.
	/// Blends every pixel with its right-hand neighbour, weighted by the opacity
	/// of the shape.
	/// This method draws on the drawing surface!
	/// </summary>
	internal class NeighborBlendEffect : ShapeRowRenderer
	{
		#region Public Methods (1) 

		// Public Methods (1) 

		/// <param name="array">the data of a raster line</param>
		/// <param name="rownumber">the row in the raster of this data!</param>
		/// <param name="offset">the starting color component in this raster line</param>
		/// <param name="width">the width (number of pixels) in this raster line</param>
		public override void DoRow (System.Array array, int rownumber, int offset, int width)
		{
			byte[] arr = (byte[]) array;
			// Stops 3 pixels short so the neighbour read at +3..+5 stays inside the row.
			for (int i = 0; i < width-3; i++)
			{
				double opacity = 1.0 - shape.GetOpacityValue (i, rownumber);
				if (opacity < 0) opacity = 0;

				if (opacity > 1.0) opacity = 1.0;

				double other_op = 1.0 - opacity;

				// Left-to-right in place: each pixel blends with a neighbour that has not been
				// changed yet.
				arr[offset + i*3] = (byte) (arr[offset + i*3] * opacity +
					arr[offset + i*3+3]*other_op);
				arr[offset + i*3+1] = (byte) (arr[offset + i*3 + 1] * opacity +
					arr[offset + i*3 + 4]*other_op);
				arr[offset + i*3+2] = (byte) (arr[offset + i*3 + 2] * opacity +
					arr[offset + i*3 + 5]*other_op);
			}
		}

		#endregion Public Methods 
		#region Private Fields (1) 

		private System.Random r;

		#endregion Private Fields 

		#region Public Constructors (1) 

		public NeighborBlendEffect (ShapeBase shape, ImGearPixel fillColor, bool fillInside) : base(shape, fillColor, fillInside)
		{
			r = new System.Random();
		}

		#endregion Public Constructors 
	} // NeighborBlendEffect
} // App.Imaging
