using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.TIF;
using Codecs;

namespace App.Core
{
	// What each common format registers when it is made: its identity in the filter list (p), and
	// the control parameters that callers set by name (r), which GetOptions copies into the
	// format's options object. A parameter is named after the option it sets, as callers use
	// them ("CompLevel" of PNG, "Scanner16GrayEnabbled" and "Scanner16GrayType" of BMP).

	internal partial class TiffCodec
	{
		private void p()
		{
			this.formatId = ImGearFormats.TIF;
			this.formatName = "TIFF";
			this.fullFormatName = "Tagged Image File Format";
			this.defaultFileExtension = "*.tif;*.tiff";
			this.mimeTypeName = "image/tiff";
		}

		private void r()
		{
			TiffOptions defaults = new TiffOptions();
			this.formatParameters.Add(new ImGearControlParameter("BigEndian", defaults.BigEndian));
			this.formatParameters.Add(new ImGearControlParameter("Save70", defaults.Save70));
			this.formatParameters.Add(new ImGearControlParameter("SaveClassF", defaults.SaveClassF));
			this.formatParameters.Add(new ImGearControlParameter("SaveExif", defaults.SaveExif));
			this.formatParameters.Add(new ImGearControlParameter("SaveExistingExif", defaults.SaveExistingExif));
			this.formatParameters.Add(new ImGearControlParameter("IncludePageNumber", defaults.IncludePageNumber));
			this.formatParameters.Add(new ImGearControlParameter("ImageBeforeIFD", defaults.ImageBeforeIFD));
			this.formatParameters.Add(new ImGearControlParameter("LoadFirstUnknownChannelAsPAlpha", defaults.LoadFirstUnknownChannelAsPAlpha));
			this.formatParameters.Add(new ImGearControlParameter("ReadJPEGasYCBCR", defaults.ReadJPEGasYCBCR));
			this.formatParameters.Add(new ImGearControlParameter("MissingCompression", defaults.MissingCompression));
			this.formatParameters.Add(new ImGearControlParameter("StripMode", defaults.StripMode));
			this.formatParameters.Add(new ImGearControlParameter("TileWidth", defaults.TileWidth));
			this.formatParameters.Add(new ImGearControlParameter("TileHeight", defaults.TileHeight));
			this.formatParameters.Add(new ImGearControlParameter("TileHCount", defaults.TileHCount));
			this.formatParameters.Add(new ImGearControlParameter("TileVCount", defaults.TileVCount));
			this.formatParameters.Add(new ImGearControlParameter("SubIFDpath", ""));
			this.formatParameters.Add(new ImGearControlParameter("BitonalPaletteMode", defaults.BitonalPaletteMode));
		}

		public override FormatOptions GetOptions()
		{
			TiffOptions options = new TiffOptions();
			options.BigEndian = (bool)this.formatParameters.GetByName("BigEndian").Value;
			options.Save70 = (bool)this.formatParameters.GetByName("Save70").Value;
			options.SaveClassF = (bool)this.formatParameters.GetByName("SaveClassF").Value;
			options.SaveExif = (bool)this.formatParameters.GetByName("SaveExif").Value;
			options.SaveExistingExif = (bool)this.formatParameters.GetByName("SaveExistingExif").Value;
			options.IncludePageNumber = (bool)this.formatParameters.GetByName("IncludePageNumber").Value;
			options.ImageBeforeIFD = (bool)this.formatParameters.GetByName("ImageBeforeIFD").Value;
			options.LoadFirstUnknownChannelAsPAlpha = (bool)this.formatParameters.GetByName("LoadFirstUnknownChannelAsPAlpha").Value;
			options.ReadJPEGasYCBCR = (bool)this.formatParameters.GetByName("ReadJPEGasYCBCR").Value;
			options.MissingCompression = (ImGearCompressions)this.formatParameters.GetByName("MissingCompression").Value;
			options.StripMode = (ImGearStripModes)this.formatParameters.GetByName("StripMode").Value;
			options.TileWidth = (int)this.formatParameters.GetByName("TileWidth").Value;
			options.TileHeight = (int)this.formatParameters.GetByName("TileHeight").Value;
			options.TileHCount = (int)this.formatParameters.GetByName("TileHCount").Value;
			options.TileVCount = (int)this.formatParameters.GetByName("TileVCount").Value;
			options.SubIFDpath = (string)this.formatParameters.GetByName("SubIFDpath").Value;
			options.BitonalPaletteMode = (ImGearTIFFBitonalPaletteMode)this.formatParameters.GetByName("BitonalPaletteMode").Value;
			return options;
		}
	}

	internal partial class BmpFormat
	{
		private void p()
		{
			this.formatId = ImGearFormats.BMP;
			this.formatName = "BMP";
			this.fullFormatName = "Windows Bitmap";
			this.defaultFileExtension = "*.bmp;*.dib;*.rle";
			this.mimeTypeName = "image/bmp";
		}

		private void r()
		{
			BmpFormatOptions defaults = new BmpFormatOptions();
			this.formatParameters.Add(new ImGearControlParameter("UpsideDown", defaults.UpsideDown));
			this.formatParameters.Add(new ImGearControlParameter("Type", defaults.Type));
			this.formatParameters.Add(new ImGearControlParameter("Scanner16GrayEnabbled", defaults.Scanner16GrayEnabbled));
			this.formatParameters.Add(new ImGearControlParameter("Scanner16GrayType", defaults.Scanner16GrayType));
		}

		public override FormatOptions GetOptions()
		{
			BmpFormatOptions options = new BmpFormatOptions();
			options.UpsideDown = (bool)this.formatParameters.GetByName("UpsideDown").Value;
			options.Type = (int)this.formatParameters.GetByName("Type").Value;
			options.Scanner16GrayEnabbled = (bool)this.formatParameters.GetByName("Scanner16GrayEnabbled").Value;
			options.Scanner16GrayType = (int)this.formatParameters.GetByName("Scanner16GrayType").Value;
			return options;
		}
	}

	internal partial class PngFormat
	{
		private void p()
		{
			this.formatId = ImGearFormats.PNG;
			this.formatName = "PNG";
			this.fullFormatName = "Portable Network Graphics";
			this.defaultFileExtension = "*.png";
			this.mimeTypeName = "image/png";
		}

		private void r()
		{
			PngWriteOptions defaults = new PngWriteOptions();
			this.formatParameters.Add(new ImGearControlParameter("StripConfig", defaults.a.nStripConfig));
			this.formatParameters.Add(new ImGearControlParameter("BufferSize", defaults.a.dwBufferSize));
			this.formatParameters.Add(new ImGearControlParameter("StripCount", defaults.a.nStripCount));
			this.formatParameters.Add(new ImGearControlParameter("CompLevel", defaults.a.comp_level));
			this.formatParameters.Add(new ImGearControlParameter("KeepAlpha", defaults.a.bKeepAlpha));
		}

		public override FormatOptions GetOptions()
		{
			PngWriteOptions options = new PngWriteOptions();
			options.a.nStripConfig = (ImGearPNGStrip)this.formatParameters.GetByName("StripConfig").Value;
			options.a.dwBufferSize = (int)this.formatParameters.GetByName("BufferSize").Value;
			options.a.nStripCount = (int)this.formatParameters.GetByName("StripCount").Value;
			options.a.comp_level = (int)this.formatParameters.GetByName("CompLevel").Value;
			options.a.bKeepAlpha = (bool)this.formatParameters.GetByName("KeepAlpha").Value;
			return options;
		}
	}

	internal partial class GifCodec
	{
		private void RegisterMetadataTags()
		{
			this.formatId = ImGearFormats.GIF;
			this.formatName = "GIF";
			this.fullFormatName = "Graphics Interchange Format";
			this.defaultFileExtension = "*.gif";
			this.mimeTypeName = "image/gif";
		}

		/// <summary>
		/// The GIF options add nothing of their own, so no parameter is registered.
		/// </summary>
		private void RegisterSaveOptions()
		{
		}

		public override FormatOptions GetOptions()
		{
			return new GifFormatOptions();
		}
	}

	internal partial class ContainerFormat
	{
		private void p()
		{
			this.formatId = ImGearFormats.CLP;
			this.formatName = "CLP";
			this.fullFormatName = "Windows Clipboard";
			this.defaultFileExtension = "*.clp";
			this.mimeTypeName = "application/octet-stream";
		}
	}

	internal partial class IcoCurFormat
	{
		private void InitializeFormatOptions()
		{
			this.formatId = ImGearFormats.ICO;
			this.formatName = "ICO";
			this.fullFormatName = "Windows Icon";
			this.defaultFileExtension = "*.ico";
			this.mimeTypeName = "image/x-icon";
		}

		private void InitializeReadingOptions()
		{
			this.formatParameters.Add(new ImGearControlParameter("ReadAsRGBA", false));
		}

		public override FormatOptions GetOptions()
		{
			IcoCurOptions options = new IcoCurOptions();
			options.ReadAsRGBA = (bool)this.formatParameters.GetByName("ReadAsRGBA").Value;
			return options;
		}

		public partial class IcoCurOptions
		{
			public bool ReadAsRGBA;
		}
	}

	internal partial class IcoCurFormatHandler
	{
		/// <summary>
		/// The cursor handler: the core's format list has no cursor entry of its own, so it is
		/// listed under the icon format, after the icon handler.
		/// </summary>
		private void Initialize()
		{
			this.formatId = ImGearFormats.ICO;
			this.formatName = "CUR";
			this.fullFormatName = "Windows Cursor";
			this.defaultFileExtension = "*.cur";
			this.mimeTypeName = "image/x-icon";
		}
	}
}
