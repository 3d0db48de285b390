namespace ImageGear.Processing
{
	/// <summary>
	/// How strongly (0 to 1) the fill colour covers the pixelated area.
	/// </summary>
	public class ImGearPixelateFillParams
	{
		public double Opacity;
	}

	/// <summary>
	/// How strongly (0 to 1) each cell's colour covers its pixels.
	/// </summary>
	public class ImGearPixelateCellParams
	{
		public double Opacity;
	}

	public class ImGearPixelateBorderParams
	{
	}
}
