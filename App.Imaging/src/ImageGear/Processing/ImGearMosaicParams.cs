using ImageGear.Core;

namespace ImageGear.Processing
{
	/// <summary>
	/// Colour and opacity (0 to 1) that fill the mosaic cells.
	/// </summary>
	public class ImGearMosaicFillParams
	{
		public ImGearPixel Color;
		public double Opacity;
	}

	/// <summary>
	/// Cell size and layout; PolarCenterX/Y place the centre of polar and web layouts.
	/// </summary>
	public class ImGearMosaicCellParams
	{
		public int Width;
		public int Height;
		public ImGearMosaicType Type;
		public int PolarCenterX;
		public int PolarCenterY;
	}

	/// <summary>
	/// Border line widths (Width for vertical lines and spokes, Height for horizontal lines and
	/// rings), their jitter, colour and opacity.
	/// </summary>
	public class ImGearMosaicBorderParams
	{
		public int Width;
		public int Height;
		public int Irregularity;
		public ImGearPixel Color;
		public double Opacity;
	}

	/// <summary>
	/// The embossed shadow of the borders.
	/// </summary>
	public class ImGearMosaicShadowParams
	{
		public bool Enabled;
		public bool HighResolution;
		public ImGearDirection Direction;
		public double Intensity;
		public int Threshold;
	}
}
