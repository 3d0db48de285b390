using App.Core;
using App.Metadata;
using Codecs;
using ImageGear.Core;

namespace TiffCodecs
{
	// The state of the TIFF-JPEG strip decoders and encoder, as their constructors set it.
	internal partial class SingleStripJpegDecoder
	{
		private ArrayDIB ui;
		private TiffCodec.TiffHeader uj;
		private JpegFormat.y uk;
		// The strip buffer when the image has more than one strip.
		private ArrayDIB b;
	}

	internal partial class InterchangeJpegDecoder
	{
		private ArrayDIB ul;
		private TiffCodec.TiffHeader um;
		private JpegFormat.y un;
		private ArrayDIB b;
	}

	internal partial class SynthesizedJpegDecoder
	{
		private ArrayDIB uo;
		private TiffCodec.TiffHeader up;
		private JpegFormat.y uq;
		private ArrayDIB b;
	}

	internal partial class JpegStripEncoder
	{
		private ImGearDIB ur;
		private TiffCodec.TiffHeader us;
		// The rows of one strip, encoded as one JPEG stream.
		private ArrayDIB ut;
		private JpegFormat.aa uu;
		private int uv;
		private JpegFormat.y uw;

		public JpegStripEncoder(ImGearDIB dib, TiffCodec.TiffHeader header, ConversionResult convInfo)
		{
			ur = dib;
			us = header;
			uv = header.Tiled ? header.TileHeight : header.RowsPerStrip;
			int width = header.Tiled ? header.TileWidth : dib.Width;
			ut = new ArrayDIB(width, uv, convInfo.ColorSpace, convInfo.ChannelDepths, true);
			JpegFormat2 jpegFormat = (JpegFormat2)ImageGear.Formats.ImGearFileFormats.Filters.Get(ImageGear.Formats.ImGearFormats.JPG);
			uu = new JpegFormat.aa((JpegFormat2.JpegOptions)((ImageFormatBase)jpegFormat).GetOptions());
		}
	}
}
