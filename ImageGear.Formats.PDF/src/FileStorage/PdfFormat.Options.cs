// Written from its callers: the options and set-up of the PDF format (FileStorage/PdfFormat.cs).
// The format's constructor calls InitializeOptions and RegisterFilter, and its reads and writes
// read these options; no file of the part holds them. The defaults are those of a plain read:
// no password, the format's default revision and qualities left at zero (the engine's own).
namespace FileStorage
{
	using Codecs;
	using global::ImageGear.Formats.PDF;

	internal partial class PdfFormat
	{
		private PdfFormatOptions formatOptions;

		private void InitializeOptions()
		{
			formatOptions = new PdfFormatOptions();
		}

		private void RegisterFilter()
		{
			formatId = global::ImageGear.Formats.ImGearFormats.PDF;
		}

		public override FormatOptions GetOptions()
		{
			return formatOptions;
		}

		private partial class PdfFormatOptions
		{
			public string Password = "";
			public bool GetDefaultPwd;
			public int CachingType;
			public bool EnableLayers;
			public string TargetPassword = "";
			public bool TargetGetDefaultPwd;
			public int JPEGQuality;
			public int PRGBQuality;
			public ImGearPDFSaveFlags SavingFlags;
			public int Revision;
		}
	}
}
