namespace App.Core
{
	internal partial class ExifMetadataHandler
	{
		public partial class ThumbnailDecoder
		{
			/// <summary>
			/// The header of the thumbnail, read as a TIFF page from the metadata.
			/// </summary>
			private Codecs.FormatInfoBase a;
		}
	}
}
