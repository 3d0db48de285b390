/*
 * Holds optional width limits and first, last and maximum line heights as nullable doubles; the
 * constructor leaves all of them null, so an unset value stays distinct from zero.
 */
#pragma warning disable 1591
namespace ImageGear.Formats.Office
{
	internal class LineHeightSetup
	{
		public LineHeightSetup()
		{
			this.MinWidth = null;
			this.MaxWidth = null;
			this.FirstLineHeight = null;
			this.LastLineHeight = null;
			this.MaxLineHeight = null;
		}

		public double? MinWidth { get; set; }
		public double? MaxWidth { get; set; }
		public double? FirstLineHeight { get; set; }
		public double? LastLineHeight { get; set; }
		public double? MaxLineHeight { get; set; }
	}
}
