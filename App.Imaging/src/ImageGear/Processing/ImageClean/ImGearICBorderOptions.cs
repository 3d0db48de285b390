using ImageGear.Core;

namespace ImageGear.Processing.ImageClean
{
	/// <summary>
	/// ImGearICBorderOptions - class, which stores options for ImGearICBorder (IC Border).
	/// </summary>
	public sealed class ImGearICBorderOptions
	{
		/// <summary>
		/// Stores max width of border from the left (in pixels).
		/// </summary>
		public int nLeftBorderSize;
		/// <summary>
		/// Stores max width of border from the right (in pixels).
		/// </summary>
		public int nRightBorderSize;
		/// <summary>
		/// Stores max height of border from the top (in pixels).
		/// </summary>
		public int nTopBorderSize;
		/// <summary>
		/// Stores max height of border from the bottom (in pixels).
		/// </summary>
		public int nBottomBorderSize;
		/// <summary>
		/// Stores min number of lines in a block.
		/// </summary>
		public int nMinLinesNum;
		/// <summary>
		/// Stores min length (in pixels) of line in a block.
		/// </summary> 
		public int nMinLineWidth;
		
		/// <summary>
		/// Creates a new ImGearICBorderOptions object, with parameters for
		/// ImagerGear.ICBorder.
		/// </summary>
		public ImGearICBorderOptions()
		{
			// All limits start at zero and must be set before use.
			SetValues(0, 0, 0, 0, 0, 0);
		}
		
		/// <summary>
		/// Creates a new ImGearICBorderOptions object, with the speciffied
		/// parameters.
		/// </summary>
		/// <param name="maxLeftBorderSize">Left border size.</param>
		/// <param name="maxRightBorderSize">Right border size.</param>
		/// <param name="maxTopBorderSize">Top border size.</param>
		/// <param name="maxBottomBorderSize">Bottom border size.</param>
		/// <param name="minLineCountInBlock">Min number of lines in a block.</param>
		/// <param name="minLineWidthInBlock">Min length of line in a block.</param>
		public ImGearICBorderOptions(int maxLeftBorderSize, int maxRightBorderSize, int maxTopBorderSize, int maxBottomBorderSize, int minLineCountInBlock, int minLineWidthInBlock)
		{
			// Arguments map in order to the left, right, top and bottom maxima, then the minimum
			// line count and the minimum line width.
			SetValues(maxLeftBorderSize, maxRightBorderSize, maxTopBorderSize, maxBottomBorderSize, minLineCountInBlock, minLineWidthInBlock);
		}
		
		/// <summary>
		/// Stores the speciffied parameters.
		/// </summary>
		/// <param name="left">Left border size.</param>
		/// <param name="right">Right border size.</param>
		/// <param name="top">Top border size.</param>
		/// <param name="bottom">Bottom border size.</param>
		/// <param name="lineCount">Min number of lines in a block.</param>
		/// <param name="lineWidth">Min length of line in a block.</param>
		private void  SetValues(int left, int right, int top, int bottom, int lineCount, int lineWidth)
		{
			// Stored as given; no range check is made on any value.
			nLeftBorderSize = left;
			nRightBorderSize = right;
			nTopBorderSize = top;
			nBottomBorderSize = bottom;
			nMinLinesNum = lineCount;
			nMinLineWidth = lineWidth;
		}
	}
}
