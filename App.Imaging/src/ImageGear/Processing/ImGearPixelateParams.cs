using ImageGear.Core;

namespace ImageGear.Processing
{
	/// <summary>
	/// Colour and opacity (0 to 1) of the fill, which covers what the cell shape leaves out.
	/// </summary>
	public class ImGearPixelateFillParams
	{
		public ImGearPixel Color;
		public double Opacity;
	}

	/// <summary>
	/// Cell size, shape and the way a cell's colour is taken; Opacity (0 to 1) is how strongly
	/// that colour covers the cell's pixels.
	/// </summary>
	public class ImGearPixelateCellParams
	{
		public int Width;
		public int Height;
		public ImGearPixelateCellType Type;
		public ImGearPixelateFillMethod Method;
		public double Opacity;
	}

	public class ImGearPixelateBorderParams
	{
	}
}
